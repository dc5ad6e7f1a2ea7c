Option Explicit On

Imports Belmeren.dss.Forms2
Imports GrapeCity.Windows.InputMan


Partial Public NotInheritable Class AreaTableWindow
    Inherits System.Windows.Window
    Implements IOperatable

End Class
