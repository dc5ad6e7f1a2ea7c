// Namespaces that the part's files import (using) but take nothing from, which no library holds.
// C# needs an imported namespace to exist; these declarations give it, with no members.
namespace Belmeren.Data { }
namespace Belmeren.Tools.Controls2.Calendar { }
