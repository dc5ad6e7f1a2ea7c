// Models/Drivers.cs imports this namespace and uses nothing from it; C# needs the namespace to
// exist for the import to compile, and this declaration makes it exist in this assembly.
namespace Belmeren.dss.Business.Enums
{
}
