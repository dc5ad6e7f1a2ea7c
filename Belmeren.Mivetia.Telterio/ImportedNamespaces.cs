// A namespace that the part's files import (using) but take nothing from, which no library holds.
// C# needs an imported namespace to exist; this declaration gives it, with no members.
namespace Belmeren.dss.Business.Database { }
