Imports Livet.EventListeners
Imports Livet.SeriesEventListeners
Imports System.Windows

Partial Public NotInheritable Class AreaTableWindow
	Inherits System.Windows.Window
	Implements Forms2.IOperatable

End Class
