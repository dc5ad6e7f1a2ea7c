using System;
using Belmeren.Database;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Telterio;
using Xunit;

namespace Belmeren.Tests.Telterio
{
    /// <summary>
    /// The rules the import and the registration rest on: the fee lookups in the partner's fee table (seeded by
    /// TelterioTesting), the assembly fee, the date in the file's name, a line's time slot and the service's status
    /// texts.
    /// </summary>
    [Collection("Database")]
    public class MelbefenRuleTests
    {
        public MelbefenRuleTests()
        {
            TelterioTesting.Prepare();
        }

        /// <summary>
        /// The delivery fee is the smallest size and weight that fit, valid on the date (valid_to excluded); in
        /// Ibaraki a municipality that begins the address comes before the prefecture's fee; no row gives 0.
        /// </summary>
        [Fact]
        public void TheDeliveryFeeIsTheSmallestFittingRowValidOnTheDate()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                Assert.Equal(2800m, MelbefenPriceCalculator.TryCalculateDeliveryFee(db, 13, null, 150, 40m, new DateTime(2024, 6, 19)));
                Assert.Equal(3000m, MelbefenPriceCalculator.TryCalculateDeliveryFee(db, 13, null, 150, 40m, new DateTime(2024, 6, 20)));
                Assert.Equal(5000m, MelbefenPriceCalculator.TryCalculateDeliveryFee(db, 13, null, 161, 40m, new DateTime(2024, 6, 20)));
                Assert.Equal(6500m, MelbefenPriceCalculator.TryCalculateDeliveryFee(db, 8, " 水戸市三の丸1-1-1 ", 200, 80m, new DateTime(2024, 6, 20)));
                Assert.Equal(7000m, MelbefenPriceCalculator.TryCalculateDeliveryFee(db, 8, "つくば市竹園1-1", 200, 80m, new DateTime(2024, 6, 20)));
                Assert.Equal(0m, MelbefenPriceCalculator.TryCalculateDeliveryFee(db, 13, null, 400, 40m, new DateTime(2024, 6, 20)));
                Assert.Throws<ArgumentOutOfRangeException>(() => MelbefenPriceCalculator.TryCalculateDeliveryFee(db, 13, null, 150, 0m, new DateTime(2024, 6, 20)));
            }
        }

        /// <summary>From 80 kg an item is looked up at 80, as the other fees are.</summary>
        [Fact]
        public void TheDeliveryFeeOfAnItemOver80IsLookedUpAt80()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                Assert.Equal(5000m, MelbefenPriceCalculator.TryCalculateDeliveryFee(db, 13, null, 150, 95m, new DateTime(2024, 6, 20)));
            }
        }

        /// <summary>
        /// Collection and unpacking are charged only when the delivery style names them; from 80 kg an item up to
        /// size 300 is looked up as 300/80. Assembly is charged by the minutes the line gives, in steps.
        /// </summary>
        [Fact]
        public void CollectionUnpackingAndAssemblyAreChargedWhenTheStyleNamesThem()
        {
            var date = new DateTime(2024, 6, 20);
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                Assert.Equal(0m, MelbefenPriceCalculator.TryCalculateSimultaneousCollection(db, 100, 95m, "配送", date));
                Assert.Equal(1000m, MelbefenPriceCalculator.TryCalculateSimultaneousCollection(db, 100, 20m, "配送・回収", date));
                Assert.Equal(2000m, MelbefenPriceCalculator.TryCalculateSimultaneousCollection(db, 100, 95m, "配送・回収", date));
                Assert.Equal(1500m, MelbefenPriceCalculator.TryCalculateUnpackingFee(db, 150, 40m, "開梱", date));
                Assert.Equal(0m, MelbefenPriceCalculator.TryCalculateUnpackingFee(db, 150, 40m, "配送・回収", date));
            }

            int minutes;
            Assert.Equal(0m, MelbefenPriceCalculator.TryCalculateAssemblyFee("配送", "30", out minutes));
            Assert.Equal(2500m, MelbefenPriceCalculator.TryCalculateAssemblyFee("組み立て", "15分", out minutes));
            Assert.Equal(20000m, MelbefenPriceCalculator.TryCalculateAssemblyFee("組立", "61", out minutes));
            Assert.Equal(60000m, MelbefenPriceCalculator.TryCalculateAssemblyFee("組立て", "約301分", out minutes));
            Assert.Equal(301, minutes);
            Assert.Equal(0m, MelbefenPriceCalculator.TryCalculateAssemblyFee("組立", "なし", out minutes));
        }

        /// <summary>
        /// The file's date: a month and day take the year nearest the reference; a full date is taken as it is;
        /// a name with no date gives none.
        /// </summary>
        [Fact]
        public void TheReceivedDateIsReadFromTheFileName()
        {
            DateTime date;
            Assert.True(FilenameDateParser.TryParseDateFromFilename("配送 1月10日.xlsx", out date, new DateTime(2024, 12, 20)));
            Assert.Equal(new DateTime(2025, 1, 10), date);
            Assert.True(FilenameDateParser.TryParseDateFromFilename("melbefen_２０２４０６１０.xlsx", out date));
            Assert.Equal(new DateTime(2024, 6, 10), date);
            Assert.False(FilenameDateParser.TryParseDateFromFilename("配送データ.xlsx", out date));
        }

        /// <summary>A name with a full date in kanji form keeps the year it gives.</summary>
        [Fact]
        public void AFullDateInKanjiKeepsItsYear()
        {
            DateTime date;
            Assert.True(FilenameDateParser.TryParseDateFromFilename("配送 2018年1月10日.xlsx", out date, new DateTime(2024, 12, 20)));
            Assert.Equal(new DateTime(2018, 1, 10), date);
        }

        /// <summary>
        /// A slot "H-H" gives its start hour and its length in minutes (past midnight when it ends earlier); one hour
        /// gives that hour; other text gives 0.
        /// </summary>
        [Fact]
        public void TheTimeSlotGivesTheHourAndTheMinutesOfTheDelivery()
        {
            var item = new MelbefenDeliveryItem { DeliveryTimeSlot = "14-16" };
            Assert.Equal(14, item.GetDeliveryTimeSlotHour());
            Assert.Equal(120, item.GetDeliveryTimeSlotSubId());
            item.DeliveryTimeSlot = "22:30～2";
            Assert.Equal(22, item.GetDeliveryTimeSlotHour());
            Assert.Equal(210, item.GetDeliveryTimeSlotSubId());
            item.DeliveryTimeSlot = "9";
            Assert.Equal(9, item.GetDeliveryTimeSlotHour());
            Assert.Equal(0, item.GetDeliveryTimeSlotSubId());
            item.DeliveryTimeSlot = "午前中";
            Assert.Equal(0, item.GetDeliveryTimeSlotHour());
        }

        /// <summary>The service's status texts name the slip statuses; an enum name is read too; others are none.</summary>
        [Fact]
        public void TheServiceStatusTextsNameTheSlipStatuses()
        {
            Func<string, SlipStatus> status = text => new MelbefenDeliveryItem { Status = text }.ToSlipStatus();
            Assert.Equal(SlipStatus.None, status("日程調整中"));
            Assert.Equal(SlipStatus.Accepted, status("未配車"));
            Assert.Equal(SlipStatus.SeekingCar, status(" 求車中 "));
            Assert.Equal(SlipStatus.Arranged, status("手配中"));
            Assert.Equal(SlipStatus.Receipt, status("引取中"));
            Assert.Equal(SlipStatus.Deliver, status("配送中"));
            Assert.Equal(SlipStatus.Finished, status("完了済み"));
            Assert.Equal(SlipStatus.Fixed, status("確定"));
            Assert.Equal(SlipStatus.Cancel, status("cancel"));
            Assert.Equal(SlipStatus.None, status("保留中"));
        }
    }
}
