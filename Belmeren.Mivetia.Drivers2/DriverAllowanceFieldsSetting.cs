/*
 * XML-serialized snapshot of the driver allowance window's settings, used when the application is
 * network deployed: the inherited column layout plus the selected driver group name.
 */
using System;
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Drivers2
{
    public class DriverAllowanceFieldsSetting : FieldsSetting
    {
        /// <summary>
        /// Starts empty, so a setting serialized with no group selected still has a non-null value
        /// until one is assigned.
        /// </summary>
        private string _DriverGroupName = "";

        #region プロパティ

        public string DriverGroupName
        {
            get => _DriverGroupName; set
            {
                // Object.Equals handles null on either side, so assigning null to null or an equal
                // string is a no-op.
                if (System.Object.Equals(_DriverGroupName, value))
                    return;
                _DriverGroupName = value;
            }
        }

        #endregion

    }
}
