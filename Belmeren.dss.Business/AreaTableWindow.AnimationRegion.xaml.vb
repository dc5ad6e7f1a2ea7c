Option Strict Off
Imports System.Windows
Imports System.Windows.Controls
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms
Imports Belmeren.dss.Forms2
Imports System.Windows.Threading
Imports Belmeren.Tools.Utilities
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.Editors
Imports Belmeren.Tools.Presentation

Partial Public NotInheritable Class AreaTableWindow
    Inherits Window
    Implements IOperatable

#Region "アニメーション"
#End Region 'アニメーション

End Class
