using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Drivers2;
using Belmeren.Mivetia.Vehicles2;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Utilities;
using Infragistics.Windows.DataPresenter;
using Xunit;

namespace Belmeren.Tests.Controls2
{
    /// <summary>
    /// The lists' column layouts, saved on closing through FieldsSection and put back on the next
    /// opening. (A network deployed install keeps them through FieldsSetting, which asks
    /// System.Deployment, missing from Mono, where the install is.) The saves go to the program's own
    /// configuration, here the test assembly's (ConfigurationExpress.GetConfiguration), which each
    /// test puts back as it was (in the database tests' collection, as the gantt tests save the
    /// same file). The grid's fields are made by hand (the windows are WPF).
    /// </summary>
    [Collection("Database")]
    public class FieldsSectionTests : IDisposable
    {
        /// <summary>The columns of <see cref="Arranged" />: Kana moved first and widened, Name hidden.</summary>
        private const string Expected = "Kana Visible 120, Code Visible NaN, Name Collapsed NaN";

        private readonly string _config;
        private readonly string _kept;

        public FieldsSectionTests()
        {
            WpfStandIns.Install();
            _config = ConfigurationExpress.GetConfiguration().FilePath;
            _kept = File.ReadAllText(_config);
        }

        public void Dispose()
        {
            File.WriteAllText(_config, _kept);
        }

        /// <summary>
        /// The customer list (007 CustomerListWindow) and the driver report list (014
        /// DriverReportListWindow) save through SaveFieldsFromConfigSection and read their section of
        /// ConfigurationExpress.GetConfiguration() themselves, as "name|visibility|width|position;"
        /// entries that SetField applies.
        /// </summary>
        [Fact]
        public void TheCustomerListAndTheDriverReportListGetTheirColumnsBack()
        {
            FieldsSection.SaveFieldsFromConfigSection<CustomerListFieldsSection>(Arranged());
            Assert.Equal(Expected, AsTheListsSetThem(FieldsSection.GetSection<CustomerListFieldsSection>(ConfigurationExpress.GetConfiguration())?.Fields));
            FieldsSection.SaveFieldsFromConfigSection<DriverReportListFieldsSection>(Arranged());
            Assert.Equal(Expected, AsTheListsSetThem(FieldsSection.GetSection<DriverReportListFieldsSection>(ConfigurationExpress.GetConfiguration())?.Fields));
        }

        /// <summary>
        /// The screens that save and set their columns through FieldsSection alone (017
        /// VehicleSearchWindow, 014 DriverSalesWindow, 009 and 014 AllowanceListWindow, 019
        /// OperationIdMatcningWindow, 020 OrderHistroyWindow) get them back too.
        /// </summary>
        [Fact]
        public void TheScreensThatSaveAndSetThroughFieldsSectionGetTheirColumnsBack()
        {
            FieldsSection.SaveFieldsFromConfigSection<VehicleSearchFieldsSection>(Arranged());
            var fields = Columns();
            FieldsSection.SetFieldsFromConfigSection<VehicleSearchFieldsSection>(fields);
            Assert.Equal(Expected, Describe(fields));
        }

        /// <summary>A grid's columns as its layout first gives them.</summary>
        private static FieldCollection Columns()
        {
            var layout = new FieldLayout();
            foreach (var name in new[] { "Code", "Name", "Kana" }) layout.Fields.Add(new Field { Name = name });
            return layout.Fields;
        }

        /// <summary>The columns as the user left them: Kana moved first and widened, Name hidden.</summary>
        private static FieldCollection Arranged()
        {
            var fields = Columns();
            fields["Name"].Visibility = Visibility.Collapsed;
            fields["Kana"].Width = 120;
            fields.Move(2, 0);
            return fields;
        }

        /// <summary>The columns of a list opened anew once the saved entries are set as the two lists' SetSettings set them.</summary>
        private static string AsTheListsSetThem(string saved)
        {
            var fields = Columns();
            if (!string.IsNullOrEmpty(saved))
            {
                foreach (var infos in saved.Split(';').Select(f => f.Split('|')).Where(i => i.Length >= 4 && fields.IndexOf(i[0]) != -1))
                {
                    FieldsSection.SetField(fields[infos[0]], infos);
                }
            }
            return Describe(fields);
        }

        private static string Describe(FieldCollection fields)
        {
            return string.Join(", ", fields.Select(f => f.Name + " " + f.Visibility + " " + f.Width.ToString(CultureInfo.InvariantCulture)));
        }
    }
}
