using System.Linq;
using Belmeren.dss.Business;
using Xunit;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// The delivery instruction sheet the delivery screen prints names the driver's telephone and
    /// fax, and the agreed amount only when the settings show it.
    /// </summary>
    public class DelivererSheetTests
    {
        [Fact]
        public void TheSheetNamesTheDriversTelephoneAndShowsTheAgreedAmountOnlyWhenAsked()
        {
            using (var report = new DelivererReport { DriverName = "佐藤 一郎", DriverTelephone = "03-1234-5678", DriverFax = "", Agreed = 8000m, VisibleAgreed = false })
            {
                report.Run();
                var page = report.Document.Pages[0].Items.Select(item => item.Text).ToList();
                Assert.Contains("TEL 03-1234-5678", page);
                Assert.DoesNotContain(page, text => text.StartsWith("FAX"));
                Assert.DoesNotContain("8,000 円", page);
            }
            using (var report = new DelivererReport { Agreed = 8000m, VisibleAgreed = true })
            {
                report.Run();
                Assert.Contains("8,000 円", report.Document.Pages[0].Items.Select(item => item.Text));
            }
        }
    }
}
