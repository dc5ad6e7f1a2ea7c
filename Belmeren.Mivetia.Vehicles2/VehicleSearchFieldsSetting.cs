/*
 * Declares VehicleSearchFieldsSetting, a sealed FieldsSetting subclass that adds no members.
 */
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Vehicles2
{
    public sealed class VehicleSearchFieldsSetting : FieldsSetting
    {
    }
}
