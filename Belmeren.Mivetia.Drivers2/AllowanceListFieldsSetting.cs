/*
 * An empty subclass whose behaviour comes entirely from FieldsSetting.
 */
using Belmeren.dss.Business;
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Drivers2
{
    public class AllowanceListFieldsSetting : FieldsSetting
    {
    }
}
