// Stand-in for the route control's tollway charge record: holds what the route server answered.
namespace AMRTV20Lib
{
    /// <summary>
    /// One tollway charge of a computed route for one vehicle class.
    /// </summary>
    public class TollWayCharge
    {
        public TollWayCharge(int normalCharge)
        {
            NormalCharge = normalCharge;
        }

        /// <summary>Charge in yen without discounts.</summary>
        public int NormalCharge { get; }
    }
}
