/*
 * Declares VehicleSearchFieldsSection, a sealed FieldsSection subclass that adds no members.
 */
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Vehicles2
{
    public sealed class VehicleSearchFieldsSection : FieldsSection
    {
    }
}
