Namespace Commands

    ''' <summary>
    ''' 名前空間 Belmeren.dss.Map.Commands の印です。003 の TrashViewModel がこの名前空間を取り込みますが、
    ''' その型を使うコードはありません。C# は型のない名前空間の取り込みを許さないため、この印で名前空間を示します。
    ''' </summary>
    Friend NotInheritable Class NamespaceMarker
        Private Sub New()
        End Sub
    End Class

End Namespace
