// Stand-in for the map scale bar ActiveX control: a plain control the map view is linked to.
using System.ComponentModel;
using System.Windows.Forms;

namespace AxAMV20Lib
{
    /// <summary>
    /// Scale, direction and legend bar of the map.
    /// </summary>
    public class AxAMSBar : Control, ISupportInitialize
    {
        /// <summary>Saved state of the control from the designer's resources.</summary>
        public AxHost.State OcxState { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>
        /// The object the map view takes as its bar: the control itself.
        /// </summary>
        public object GetOcx()
        {
            return this;
        }
    }
}
