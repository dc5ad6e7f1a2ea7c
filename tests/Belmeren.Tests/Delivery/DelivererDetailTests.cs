using System;
using System.Windows.Forms;
using Belmeren.dss.Business;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// The deliverer's detail the delivery screen opens: it shows the driver, and taking him off
    /// work there registers his attendance and tells the screen to reload.
    /// </summary>
    [Collection("Database")]
    public class DelivererDetailTests
    {
        public DelivererDetailTests()
        {
            Prepare();
        }

        [Fact]
        public void TakingTheDriverOffWorkRegistersItAndAsksForAReload()
        {
            var code = "2" + Unique(3);
            var driverId = NewDriver(code, "詳細 九郎");

            using (var form = new RiderDetailForm { DriverId = driverId, OperatorInfo = SignedIn })
            {
                form.Show();
                var attend = (CheckBox)form.Controls.Find("chkAttend", true)[0];
                Assert.Equal("詳細 九郎", form.Driver.Name);
                Assert.True(attend.Checked);

                attend.Checked = false;
                ((Button)form.Controls.Find("btnUpdate", true)[0]).PerformClick();

                Assert.True(form.IsUpdate);
            }
            Assert.Equal(2, Convert.ToInt32(Scalar("select rider_kintai_id from d_rider where rider_id = @p0", driverId)));
        }
    }
}
