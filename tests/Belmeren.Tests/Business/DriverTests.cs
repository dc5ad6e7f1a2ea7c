using System.Collections.ObjectModel;
using Belmeren.dss.Business;
using Xunit;

namespace Belmeren.Tests.Business
{
    /// <summary>
    /// The driver master's record: a copy taken to register a new driver from an existing one.
    /// </summary>
    public class DriverTests
    {
        [Fact]
        public void ACloneHasItsOwnPaymentsAndLeavesTheSourcesStored()
        {
            var source = new Driver { Paiments = new ObservableCollection<Paiment> { new Paiment { Id = 7, Rate = 0.1m } } };

            var clone = source.Clone();

            Assert.Equal(7, source.Paiments[0].Id);
            Assert.Equal(0, clone.Paiments[0].Id);
            Assert.Equal(0.1m, clone.Paiments[0].Rate);
            Assert.NotSame(source.Paiments[0], clone.Paiments[0]);
        }
    }
}
