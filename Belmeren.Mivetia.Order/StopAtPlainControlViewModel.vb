' Shows the stop-at rows of an order as a list that cannot be edited in place. StopAtList is
' assigned from outside, and its setter records Count once at that moment. The view's events are
' not observed, so later row changes do not update Count. IsReadOnly drives IsEdit as its inverse.
' GetAddressList turns the rows into address strings.
Imports Livet
Imports Belmeren.dss.Forms2
Imports System.Data

''' <summary>
''' 訪問先情報コントロールのビュモデルを表すクラス
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class StopAtPlainControlViewModel
    Inherits ViewModel

    Private _Count As Integer

    Private _IsAccept As Boolean

    Private _IsEdit As Boolean

    Private _IsReadOnly As Boolean

    Private _StopAtList As DataView

    Public Sub New()
        If SystemInfo.HasInstance Then
            ' With SystemInfo available the control starts read-only, which through the setter
            ' also makes IsEdit False; otherwise both stay False.
            IsReadOnly = True
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If _StopAtList IsNot Nothing Then
            ' The view is disposed here, so a DataView handed to StopAtList must not be used
            ' elsewhere after this view model is disposed.
            _StopAtList.Dispose()
            _StopAtList = Nothing
        End If
    End Sub

    Public Property Count As Integer
        Get
            Return _Count
        End Get
        Private Set(value As Integer)
            If _Count <> value Then
                _Count = value
                RaisePropertyChanged(NameOf(Count))
            End If
        End Set
    End Property

    Public Property IsAccept As Boolean
        Get
            Return _IsAccept
        End Get
        Set(value As Boolean)
            If _IsAccept <> value Then
                _IsAccept = value
                RaisePropertyChanged(NameOf(IsAccept))
            End If
        End Set
    End Property

    Public Property IsEdit As Boolean
        Get
            Return _IsEdit
        End Get
        Set(value As Boolean)
            If _IsEdit <> value Then
                _IsEdit = value
                RaisePropertyChanged(NameOf(IsEdit))
            End If
        End Set
    End Property

    Public Property IsReadOnly As Boolean
        Get
            Return _IsReadOnly
        End Get
        Set(value As Boolean)
            If _IsReadOnly <> value Then
                _IsReadOnly = value
                RaisePropertyChanged(NameOf(IsReadOnly))
                ' IsEdit follows only this setter; assigning IsEdit directly does not change
                ' IsReadOnly.
                IsEdit = Not value
            End If
        End Set
    End Property

    Public Property StopAtList As DataView
        Get
            Return _StopAtList
        End Get
        Set(value As DataView)
            _StopAtList = value
            RaisePropertyChanged(NameOf(StopAtList))
            If _StopAtList Is Nothing Then
                Count = 0
            Else
                Count = _StopAtList.Count
            End If
        End Set
    End Property

    Public Sub Clear()
        StopAtList = Nothing
    End Sub

    ''' <summary>
    ''' 住所文字列のリストを取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAddressList() As IEnumerable(Of String)
        Dim result As New List(Of String)
        If StopAtList Is Nothing Then Return result
        ' Reads the underlying table rather than the view, so a RowFilter on the view is ignored;
        ' deleted rows are skipped because their values cannot be read. Each string is juusho1
        ' followed directly by juusho2, with no separator.
        For Each row In StopAtList.Table.AsEnumerable.Where(Function(r) r.RowState <> DataRowState.Deleted)
            result.Add(String.Concat(row.Item("juusho1").ToString, row.Item("juusho2").ToString))
        Next
        Return result
    End Function

End Class
