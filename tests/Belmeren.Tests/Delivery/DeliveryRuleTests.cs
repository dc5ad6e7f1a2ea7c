/*
 * Checks, without the database, the rules the delivery screens rely on, each test building its own
 * values. These are the status captions and order, the order's highway flags surviving a
 * CustomOption JSON round trip alongside keys it does not model, a stop's day surviving JSON that
 * writes dates as times only, and the comma-joined text that stores which patterns and groups are
 * checked.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Xunit;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// The rules the delivery screens rest on: the statuses' names, the order's highway options,
    /// a stop's day through the instruction sheet's JSON, and the selections kept in the settings.
    /// </summary>
    public class DeliveryRuleTests
    {
        [Fact]
        public void EveryNameOfAStatusShowsTheSameCaption()
        {
            Assert.Equal("求車中", EnumUtilities.GetDescription(SlipStatus.Seeking));
            // SeekingCar and Received are separate members asserted to share one description, so
            // either value shows the same caption.
            Assert.Equal(EnumUtilities.GetDescription(SlipStatus.SeekingCar), EnumUtilities.GetDescription(SlipStatus.Received));
            Assert.Equal("完了", EnumUtilities.GetDescription(SlipStatus.Delivered));
            // Only relative order is checked: ARRIVE before Reserve, and Receipt before Deliver
            // before Finish. The members' numeric values are left free.
            Assert.True(SlipStatus.ARRIVE < SlipStatus.Reserve && SlipStatus.Receipt < SlipStatus.Deliver && SlipStatus.Deliver < SlipStatus.Finish);
        }

        [Fact]
        public void TheHighwayOptionsAreKeptWithTheOrdersOtherOptions()
        {
            // The input has only an unmodelled key, so the highway flag missing from it must read
            // as false.
            var option = CustomOption.Deserialize("{\"Other\":\"x\"}");
            Assert.False(option.IsHighwayNight);

            option.IsHighwayClient = true;
            var read = CustomOption.Deserialize(CustomOption.Serialize(option));

            Assert.True(read.IsHighwayClient);
            Assert.False(read.IsHighwayNight);
            // The unmodelled "Other" key is still present after a read and a write, so options
            // CustomOption has no property for are carried through.
            Assert.Contains("\"Other\":\"x\"", CustomOption.Serialize(read));
            // A string where a boolean belongs reads as false, and does not throw, since a throw
            // would fail the test.
            Assert.False(CustomOption.Deserialize("{\"IsHighwayNight\":\"yes\"}").IsHighwayNight);
        }

        [Fact]
        public void AStopKeepsItsDayWhenOnlyTimesAreWritten()
        {
            var stop = new Schedule { OperatedDate = new DateTime(2024, 5, 10), ArrivalTime = new DateTime(2024, 5, 10, 9, 30, 0), Work = "荷積み" };
            // With the "HH:mm" format every DateTime is written as a bare time, so the day is
            // carried only by the OperatedDateString field asserted below.
            var json = JsonConvert.SerializeObject(new[] { stop }, new IsoDateTimeConverter { DateTimeFormat = "HH:mm" });

            var read = JsonConvert.DeserializeObject<IEnumerable<Schedule>>(json, new IsoDateTimeConverter { DateTimeFormat = "HH:mm" }).Single();

            Assert.Contains("\"OperatedDateString\":\"2024/05/10\"", json);
            Assert.Equal(new DateTime(2024, 5, 10), read.OperatedDate);
            // The arrival keeps its 09:30 time of day; its date part is not asserted.
            Assert.Equal(new TimeSpan(9, 30, 0), read.ArrivalTime.Value.TimeOfDay);
            // TimeJoin keeps the receiver's day and takes the argument's time. A 09:00 on another
            // day joined onto the stop's day gives 09:00 on the stop's day.
            Assert.Equal(new DateTime(2024, 5, 10, 9, 0, 0), new DateTime(2024, 5, 10).TimeJoin(new DateTime(2000, 1, 1, 9, 0, 0)));
        }

        [Fact]
        public void TheSelectedPatternsAndGroupsAreKeptAsTextAndRestored()
        {
            var patterns = new[] { new PatternInfo { Id = 1, IsChecked = true }, new PatternInfo { Id = 2 }, new PatternInfo { Id = 3, IsChecked = true } };
            var groups = new[] { new DriverGroup { GroupId = 5, IsChecked = true }, new DriverGroup { GroupId = 6, IsChecked = true } };

            // Checked ids are joined with commas in list order: patterns 1 and 3 give "1,3", and
            // groups 5 and 6 give "5,6".
            Assert.Equal("1,3", PatternInfos.GetSelectedInfos(patterns));
            Assert.Equal("5,6", DriverGroups.GetSelectedGroups(groups));

            // Setting "2" checks pattern 2 and unchecks 1 and 3, so the text replaces the whole
            // selection.
            PatternInfos.SetSelectedInfos(patterns, "2");
            // An empty text leaves both groups checked rather than clearing them.
            DriverGroups.SetSelectedGroups(groups, "");

            Assert.Equal(new[] { false, true, false }, patterns.Select(p => p.IsChecked).ToArray());
            Assert.True(groups.All(g => g.IsChecked));
        }
    }
}
