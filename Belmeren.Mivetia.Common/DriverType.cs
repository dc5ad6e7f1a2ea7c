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
        /// <summary>給与 (下払請求は基本給・給与小計・支払金額、消費税なし)</summary>
        Salary = 4,
        /// <summary>役員報酬 (下払請求は役員報酬・報酬小計・支払金額、消費税なし)</summary>
        Remuneration = 5,
        /// <summary>法人 (下払請求は基本請負額・課税額小計・消費税・請求金額)</summary>
        Corporation = 6,
        /// <summary>個人 (下払請求は基本請負額・課税額小計・消費税・請求金額)</summary>
        Individual = 7,
    }
}
