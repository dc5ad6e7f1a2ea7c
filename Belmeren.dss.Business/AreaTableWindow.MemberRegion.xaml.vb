Imports System.Windows
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class AreaTableWindow
  Inherits Window
  Implements IOperatable

#Region "メンバ"


#End Region

End Class
