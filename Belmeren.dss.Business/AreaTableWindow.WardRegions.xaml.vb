Imports Belmeren.dss.Forms2
Imports GrapeCity.Win.MultiRow
Imports Belmeren.Tools.Presentation
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Windows.Media.Animation

Partial Public NotInheritable Class AreaTableWindow
    Inherits System.Windows.Window
    Implements IOperatable

#Region "Edogawa"
#End Region

#Region "イタバシク"
#End Region

#Region " Ota "
#End Region

#Region " Meguro "
#End Region

#Region "Shinagawa"
#End Region

#Region "Nakano"
#End Region

End Class
