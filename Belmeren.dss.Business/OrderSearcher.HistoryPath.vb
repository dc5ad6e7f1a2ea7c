' Chooses how order history is loaded: a SystemInfo flag selects one of two loaders, and the
' caller receives whichever observable collection of order rows that loader returns.
Imports System.Collections.ObjectModel
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Extensions
Imports Belmeren.Tools.Win32.WMI
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Common.MivetiaHelper
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Mivetia.Commands
Imports Belmeren.Mivetia.Reports
Imports Belmeren.dss.Forms2
Imports GrapeCity.Win.MultiRow
Imports TextAlignment = GrapeCity.Win.MultiRow.TextAlignment
Imports Belmeren.dss.Business.My.Resources

Partial Public NotInheritable Class OrderSearcher


    Public Function GetHistoryCollection() As ObservableCollection(Of OrderRow)
        ' The flag is evaluated on each call, so successive calls can take different paths if it
        ' changes.
        If SystemInfo.UseTemporaryTable Then
            Return GetHistoryCollection1()
        Else
            Return GetHistoryCollection2()
        End If
    End Function

End Class
