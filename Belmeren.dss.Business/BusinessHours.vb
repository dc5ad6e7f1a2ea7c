' Holds a business-hours range as four two-character text fields (start hour, start minute, end
' hour, end minute), each defaulting to "00", for data binding through Livet's NotificationObject.
' Each setter stores the text as given, without validation or conversion, and then raises
' PropertyChanged with the property name so bound views refresh.
Option Explicit On
Option Strict On

Imports Livet.Messaging

''' <summary>
''' 営業時間を表すクラス
''' </summary>
Public NotInheritable Class BusinessHours
  Inherits Livet.NotificationObject

  '開始時（hh）
  Private _startHour As String = "00"
  Public Property StartHour() As String
    Get
      Return _startHour
    End Get
    Set(ByVal value As String)
      ' Unlike the guarded setters of DistancePrice, this raises the notification even when the
      ' new text equals the old, so assigning "09" twice notifies twice.
      _startHour = value
      Me.RaisePropertyChanged("StartHour")
    End Set
  End Property

  '開始分（mm）
  Private m_StartMinute As String = "00"
  Public Property StartMinute() As String
    Get
      Return m_StartMinute
    End Get
    Set(ByVal value As String)
      m_StartMinute = value
      Me.RaisePropertyChanged("StartMinute")
    End Set
  End Property

  '終了時（hh）
  Private m_EndHour As String = "00"
  Public Property EndHour() As String
    Get
      Return m_EndHour
    End Get
    Set(ByVal value As String)
      m_EndHour = value
      Me.RaisePropertyChanged("EndHour")
    End Set
  End Property

  '終了分（mm）
  Private m_EndMinute As String = "00"
  Public Property EndMinute() As String
    Get
      Return m_EndMinute
    End Get
    Set(ByVal value As String)
      m_EndMinute = value
      Me.RaisePropertyChanged("EndMinute")
    End Set
  End Property

End Class
