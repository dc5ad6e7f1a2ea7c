' Wraps a ScheduleViewModel taken from the DataContext and exposes its date as the nullable
' Schedule property. When the DataContext becomes a ScheduleViewModel, the control adopts it and
' gives it a new Scheduler if it has none. Changes reported to dateSchedule_ValueChanged are
' re-raised as ScheduleChanged with the original sender and arguments.
Imports System.Windows
Imports System.Windows.Controls
Imports Belmeren.dss.Business

Public NotInheritable Class ScheduleControl
    Inherits UserControl

    ''' <summary>値変更通知</summary>
    Public Event ScheduleChanged(sender As Object, e As RoutedEventArgs)

    ''' <summary>
    ''' 本体（非公開）
    ''' </summary>
    Dim _ViewModel As ScheduleViewModel

    ''' <summary>    
    ''' Schedule プロパティ
    ''' </summary>
    Public Property Schedule() As Nullable(Of Date)
        Get
            ' When HasSchedule is false, the getter returns Nothing whatever Schedule holds, while
            ' the setter writes through without checking HasSchedule.
            If Me._ViewModel.HasSchedule Then
                If IsDBNull(Me._ViewModel.Schedule) Then
                    Me._ViewModel.Schedule = Nothing
                End If

                Return Me._ViewModel.Schedule
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._ViewModel.Schedule = value
        End Set
    End Property

    ''' <summary>    
    ''' ViewModel プロパティ
    ''' </summary>
    Public Property ViewModel() As ScheduleViewModel
        Get
            Return Me._ViewModel
        End Get
        Set(ByVal value As ScheduleViewModel)
            If Not Equals(Me._ViewModel, value) Then
                Me._ViewModel = value
            End If
        End Set
    End Property

    Private Sub dateSchedule_ValueChanged(sender As Object, e As RoutedEventArgs)
        RaiseEvent ScheduleChanged(sender, e)
    End Sub

    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        ' A DataContext of any other type leaves the previously adopted view model in place.
        If TypeOf Me.DataContext Is ScheduleViewModel Then
            Me._ViewModel = CType(Me.DataContext, ScheduleViewModel)

            If Me._ViewModel.Scheduler Is Nothing Then
                Me._ViewModel.Scheduler = New Scheduler()
            End If
        End If
    End Sub

End Class
