namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// ドライバーの種別 (m_rider.driver_type) です。未設定の行は 1 (二輪配送) として読まれます。
    /// </summary>
    public enum DriverType
    {
        /// <summary>二輪配送</summary>
        TwoWheengDelivery = 1,
        /// <summary>四輪配送</summary>
        FourWheelDelivery = 2,
        /// <summary>四輪専属</summary>
        FourWheelExclusive = 3,
    }
}
