/*
 * Configuration section that stores the driver allowance grid's column layout, inherited from
 * FieldsSection, plus the driver group name last selected in the window.
 */
using System;
using System.Configuration;
using Belmeren.dss.Business;
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Drivers2
{
    public class DriverAllowanceFieldsSection : FieldsSection
    {
        #region プロパティ

        /// <summary>
        /// Reads back null only when the stored value is null; any other value goes through
        /// Convert.ToString. An unset property yields the empty-string default.
        /// </summary>
        [ConfigurationProperty("DriverGroupName", DefaultValue = "")]
        public string DriverGroupName { get => this["DriverGroupName"] == null ? null : Convert.ToString(this["DriverGroupName"]); set => this["DriverGroupName"] = value; }

        #endregion
    }
}
