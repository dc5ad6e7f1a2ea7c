' Holds one row of a distance-based price table (a distance in metres, a price in yen, a surcharge
' flag and a step unit) as bindable properties via Livet's NotificationObject. Every setter
' compares against the stored value and returns early when it is unchanged, so PropertyChanged
' fires only on real changes.
Option Explicit On
Option Strict On

Imports Livet.Messaging

''' <summary>
''' 距離別料金表クラス
''' </summary>
Public NotInheritable Class DistancePrice
  Inherits Livet.NotificationObject

  Private _Distance As Integer
  '距離（m）
  Public Property Distance() As Integer
    <DebuggerNonUserCode()>
    Get
      Return _Distance
    End Get
    Set(ByVal value As Integer)
      If Me._Distance = value Then Return
      Me._Distance = value
      Me.RaisePropertyChanged("Distance")
    End Set
  End Property

  Private _Price As Decimal
  ''' <summary>
  ''' 料金（円）
  ''' </summary>
  Public Property Price() As Decimal
    <DebuggerNonUserCode()>
    Get
      Return Me._Price
    End Get
    Set(value As Decimal)
      If Me._Price = value Then Return
      Me._Price = value
      Me.RaisePropertyChanged("Price")
    End Set
  End Property

  Private _IsStep As Boolean
  ''' <summary>
  ''' 割増かどうか
  ''' </summary>
  Public Property IsStep() As Boolean
    <DebuggerNonUserCode()>
    Get
      Return Me._IsStep
    End Get
    Set(value As Boolean)
      If Me._IsStep = value Then Return
      Me._IsStep = value
      Me.RaisePropertyChanged("IsStep")
    End Set
  End Property

  Private _StepUnit As Integer
  ''' <remarks>距離別料金ステップ単位　nm</remarks>
  Public Property StepUnit() As Integer
    <DebuggerNonUserCode()>
    Get
      Return Me._StepUnit
    End Get
    Set(value As Integer)
      ' Zero or negative input is replaced with 1 before the equality check, so setting -5 stores
      ' 1 and any value set is at least 1. Until the first set, the field still reads 0.
      If value <= 0 Then value = 1
      If Me._StepUnit = value Then Return
      Me._StepUnit = value
      Me.RaisePropertyChanged("StepUnit")
    End Set
  End Property

End Class
