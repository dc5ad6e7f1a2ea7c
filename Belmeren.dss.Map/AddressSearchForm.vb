' Lets the user pick an administrative address from a tree of place names supplied by the
' MapSearch control, starting from an initial address text. On load, the initial text is
' normalized and resolved into its chain of ancestor place names in _placies. Each level's lower
' names are then fetched into detached TreeNodes, grafted under the matching prefecture root, and
' the deepest node is selected. Double-clicking a node fetches its lower names on demand, and
' selecting a node rebuilds the full address in lblAddress and records the root text as
' _prefecture. Address and Prefecture expose the result after the form closes with OK.
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

''' <summary>住所検索フォーム</summary>
Public NotInheritable Class AddressSearchForm
    Inherits Form

#Region "内部クラス・列挙体"

    ''' <summary>選択された住所の情報</summary>
    Private Class AddressInfo
        ''' <summary>住所名称</summary>
        Public Property Address As String
        ''' <summary>下位ノード</summary>
        Public Property Children As New System.Windows.Forms.TreeNode
        ''' <summary>表示名称</summary>
        Public Property LowerName As String
            Get
                Return _LowerName
            End Get
            Set(value As String)
                ' Skips the assignment when the value is unchanged; Equals also treats two Nothing
                ' values as equal.
                If Equals(_LowerName, value) Then Return
                _LowerName = value
            End Set
        End Property : Private _LowerName As String
    End Class

#End Region

#Region "定数・変数"

    ''' <summary>住所検索要求（文字列）</summary>
    Private ReadOnly _target As String
    ''' <summary>選択された住所情報</summary>
    Private ReadOnly _placies As New List(Of AddressInfo)
    ''' <summary>選択されている都道府県が格納されます。</summary>
    Private _prefecture As String = ""
    ''' <summary>都道府県リスト</summary>
    Private ReadOnly _prefectureList As String() = {"北海道", "青森県", "岩手県", "宮城県", "秋田県", "山形県", "福島県", _
                                            "茨城県", "栃木県", "群馬県", "埼玉県", "千葉県", "東京都", "神奈川県", _
                                            "新潟県", "富山県", "石川県", "福井県", "山梨県", "長野県", "岐阜県", _
                                            "静岡県", "愛知県", "三重県", "滋賀県", "京都府", "大阪府", "兵庫県", _
                                            "奈良県", "和歌山県", "鳥取県", "島根県", "岡山県", "広島県", "山口県", _
                                            "徳島県", "香川県", "愛媛県", "高知県", "福岡県", "佐賀県", "長崎県", _
                                            "熊本県", "大分県", "宮崎県", "鹿児島県", "沖縄県"}

#End Region

#Region "コンストラクタ"

    ''' <summary>住所検索フォームを初期化します。</summary>
    ''' <param name="operatorInfo">オペレータ情報</param>
    ''' <param name="target">初期設定</param>
    Public Sub New(operatorInfo As OperatorInfo, target As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        '住所検索CTRLの初期化
        MapSearch.SearchServerURL = MapControl.GetMapServerUrl()
        ' The search server is accessed with the map credentials of the operator passed in by the
        ' caller.
        MapSearch.SearchServerUserID = operatorInfo.MapLoginId
        MapSearch.SearchServerPassword = operatorInfo.MapPassword
        MapSearch.SearchServerUsed = True
        MapSearch.MaxSearchCount = 12000

        ' Only stored here; the tree is built from it in OnLoad.
        _target = target

    End Sub

#End Region

#Region "プロパティ"

    ''' <summary>住所を取得します。</summary>
    Public ReadOnly Property Address As String
        Get
            ' Strips the prefecture prefix, e.g. label "東京都千代田区" with _prefecture "東京都" gives
            ' "千代田区". A label no longer than the prefecture, such as a bare prefecture, gives "".
            If lblAddress.Text.Length > _prefecture.Length Then
                Return lblAddress.Text.Substring(_prefecture.Length)
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>現在選択されている都道府県を取得します。</summary>
    Public ReadOnly Property Prefecture As String
        Get
            Return _prefecture
        End Get
    End Property

#End Region

#Region "ボタンイベント"

    ''' <summary>コントロールの「クリック」イベント（btnAccept）</summary>
    Private Sub btnAccept_Click(sender As System.Object, e As System.EventArgs) Handles btnAccept.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>コントロールの「クリック」イベント（btnClose）</summary>
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' No DialogResult is set here, so a caller checking for OK treats this as cancelled.
        Me.Close()
    End Sub

#End Region

#Region "そのほかコントロール"

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        SetTreeNode(_target)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' F11 and F12 mirror the accept and close buttons; F11 returns OK even while btnAccept is
        ' disabled.
        Select Case e.KeyCode
            Case Keys.F11
                DialogResult = DialogResult.OK
                Me.Close()
            Case Keys.F12
                Me.Close()
        End Select
    End Sub

    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles treeAddress.AfterSelect
        ' Besides building the full address, GetNodeText sets _prefecture to the root node's text,
        ' which the Address property relies on.
        lblAddress.Text = GetNodeText(treeAddress.SelectedNode, treeAddress.SelectedNode.Text)
        ' Accept is only allowed once a node is selected and the rebuilt address is non-empty.
        btnAccept.Enabled = treeAddress.SelectedNode IsNot Nothing AndAlso lblAddress.Text <> ""
    End Sub

    Private Sub TreeAddress_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles treeAddress.NodeMouseDoubleClick
        ' Loads the node's lower place names on demand; the Boolean result is not used here.
        SetPlaceNameList(e.Node)
    End Sub

#End Region

#Region "一般関数"

    ''' <summary>現在選択しているノードのテキストを取得します。</summary>
    Private Function GetNodeText(node As TreeNode, text As String) As String
        ' Walks up to the root, prepending each parent's text: node "丸の内" under "千代田区" under "東京都"
        ' yields "東京都千代田区丸の内".
        Dim value As String = text
        If node.Parent Is Nothing Then
            _prefecture = node.Text
            Return value
        End If
        value = node.Parent.Text & value
        Return GetNodeText(node.Parent, value)
    End Function

    ''' <summary>正規化された行政区名を取得します。</summary>
    Public Function GetPlaceName(address As String) As String
        ' GetUpperPlaceName and IsPlaceNameOK are called but their results are discarded; only
        ' JustifyPlaceName determines the return value.
        Dim value As String = address
        Dim upper As String = ""
        MapSearch.GetUpperPlaceName(address, upper)
        MapSearch.IsPlaceNameOK(address)
        ' On failure or an empty result, value is returned without trimming.
        If Not MapSearch.JustifyPlaceName(address, value) OrElse String.IsNullOrEmpty(value) Then Return value
        value = value.Trim()
        Return value
    End Function

    ''' <summary>子ノードのリストを更新します。</summary>
    ''' <param name="node">子ノードを保持している親ノード</param>
    ''' <returns>読込まれたとき、TRUE を返します。それ以外で FALSE を返します。</returns>
    Private Function SetPlaceNameList(node As TreeNode) As Boolean
        Dim isRead As Boolean = False
        Try
            ' Synchronous mode lasts for the whole search, and the outer Finally restores it even
            ' if the search or tree update throws.
            InternetSettings.SetSyncMode()
            Dim address As String = GetNodeText(node, node.Text)
            isRead = MapSearch.SearchLowerPlaceName(address)
            If isRead Then
                ' _placies is shared with SetTreeNode; after this it holds only LowerName entries
                ' with no Address.
                _placies.Clear()
                For i As Integer = 0 To MapSearch.PlaceNameListCount - 1
                    Dim value As String = MapSearch.PlaceNameList(i)
                    ' Each result is assumed to start with the parent address, e.g. "東京都千代田区"
                    ' under "東京都" becomes "千代田区".
                    value = value.Substring(address.Length)
                    _placies.Add(New AddressInfo() With {.LowerName = value.Trim()})
                Next
                Try
                    Me.SuspendLayout()
                    treeAddress.BeginUpdate()
                    ' Existing children are replaced, so repeated double-clicks do not duplicate
                    ' nodes.
                    node.Nodes.Clear()
                    For Each item As AddressInfo In _placies
                        node.Nodes.Add(item.LowerName)
                    Next
                    node.Expand()
                    lblAddress.Text = address
                Finally
                    treeAddress.EndUpdate()
                    Me.ResumeLayout()
                End Try
                ' A place with no lower names is a leaf, so the form accepts it and closes
                ' immediately with OK.
                If MapSearch.PlaceNameListCount = 0 Then btnAccept_Click(Me, Nothing)
            End If
        Finally
            InternetSettings.ResetSyncMode()
        End Try
        Return isRead
    End Function

    ''' <summary>指定された住所より住所情報を取得します。</summary>
    ''' <param name="targetAddress">入力されたテキスト</param>
    Private Sub SetPlacies(targetAddress As String)

        '最新行政区名の取得
        Dim placeName As String = targetAddress
        Dim upper As String = ""
        ' Drops one trailing character at a time until JustifyPlaceName accepts the text; if
        ' nothing is left, _placies stays empty.
        Do While Not MapSearch.JustifyPlaceName(placeName, upper)
            placeName = placeName.Substring(0, placeName.Length - 1)
            If placeName.Length = 0 Then Exit Sub
        Loop
        If Not String.IsNullOrEmpty(upper) Then upper = upper.Trim()
        _placies.Add(New AddressInfo() With {.Address = upper})
        ' Climbs through the upper place names, collecting each ancestor until GetUpperPlaceName
        ' reports no more.
        While MapSearch.GetUpperPlaceName(upper, upper)
            If Not String.IsNullOrEmpty(upper) Then upper = upper.Trim()
            _placies.Add(New AddressInfo() With {.Address = upper})
        End While
        ' After reversing, index 0 is the top level and the last entry is the most specific
        ' address.
        _placies.Reverse()

        ' LowerName is each level's own part, e.g. "東京都", "東京都千代田区", "東京都千代田区丸の内" become "東京都",
        ' "千代田区", "丸の内".
        For i As Integer = 0 To _placies.Count - 1
            If i = 0 Then
                _placies(i).LowerName = _placies(i).Address
            Else
                _placies(i).LowerName = _placies(i).Address.Substring(_placies(i - 1).Address.Length)
            End If
        Next

    End Sub

    ''' <summary>指定されたテキストの行政区を都道府県より検索し選択する</summary>
    Private Function SetPrefectures(value As String) As Boolean
        Dim find As Boolean = False
        ' Empty input finds nothing and loads nothing.
        If String.IsNullOrEmpty(value) Then Return find
        For Each prefecture As TreeNode In treeAddress.Nodes
            If prefecture.Text = value Then
                find = SetPlaceNameList(prefecture)
                ' Selecting the node raises AfterSelect, which updates lblAddress and the accept
                ' button.
                treeAddress.SelectedNode = prefecture
                Exit For
            End If
        Next
        Return find
    End Function

    ''' <summary>指定された文字列が都道府県かを返します。</summary>
    Private Function IsPrefectureName(value As String) As Boolean
        ' True only when exactly one root node matches the trimmed text.
        Return (From node As TreeNode In treeAddress.Nodes Where node.Text = value.Trim()).Select(Function(node) node).Count() = 1
    End Function

    ''' <summary>指定された文字列を元にツリービューを作成します。</summary>
    Private Sub SetTreeNode(targetAddress As String)

        If String.IsNullOrEmpty(targetAddress) Then Return

        SetPlacies(targetAddress)
        ' Nothing could be normalized, so the tree is left as designed.
        If _placies.Count = 0 Then Return

        ' When the top level is not itself a root node, falls back to the first prefecture that
        ' prefixes it. The tree is then only loaded to that prefecture's children.
        If Not IsPrefectureName(_placies(0).LowerName) Then
            For Each prefecture As String In _prefectureList
                If _placies(0).LowerName.IndexOf(prefecture) = 0 Then
                    SetPrefectures(prefecture)
                    Exit For
                End If
            Next
            Exit Sub
        End If
        ' Stages each level's lower names in its own detached Children node; keys and texts are
        ' both the name without the parent prefix.
        For i As Integer = 0 To _placies.Count - 1
            Dim anAddy As AddressInfo = _placies(i)
            anAddy.Children.Text = anAddy.LowerName
            Dim treeNode As TreeNode = anAddy.Children
            If MapSearch.SearchLowerPlaceName(anAddy.Address) Then
                For j As Integer = 0 To MapSearch.PlaceNameListCount - 1
                    Dim value As String = MapSearch.PlaceNameList(j)
                    value = value.Substring(anAddy.Address.Length)
                    treeNode.Nodes.Add(value, value)
                Next
            End If
        Next

        ' Links the chain: under level i, the child named like level i+1 receives level i+1's
        ' staged children.
        For i As Integer = 0 To _placies.Count - 2
            Dim parent As TreeNode = _placies(i).Children
            For Each node As TreeNode In parent.Nodes
                If node.Text = _placies(i + 1).LowerName Then
                    For Each sel As TreeNode In _placies(i + 1).Children.Nodes
                        node.Nodes.Add(sel)
                    Next
                    Exit For
                End If
            Next
        Next

        ' Grafts the linked chain under the matching prefecture root, then selects the deepest
        ' address.
        If _placies.Any() AndAlso _placies(0).Children IsNot Nothing Then
            treeAddress.BeginUpdate()
            For Each node As TreeNode In treeAddress.Nodes
                If node.Text = _placies(0).LowerName Then
                    For Each sel As TreeNode In _placies(0).Children.Nodes
                        node.Nodes.Add(sel)
                    Next
                    treeAddress.SelectedNode = SelectNode(node)
                    Exit For
                End If
            Next
            treeAddress.EndUpdate()
            treeAddress.ExpandAll()
            treeAddress.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search for the node whose path matches the last entry in _placies. Returns
    ''' Nothing if none matches.
    ''' </summary>
    Private Function SelectNode(node As TreeNode) As System.Windows.Forms.TreeNode
        Dim selectedNode As System.Windows.Forms.TreeNode = Nothing
        For Each n As TreeNode In node.Nodes
            ' FullPath joins node texts with backslashes, so removing them rebuilds the
            ' concatenated address for comparison.
            If n.FullPath.Replace("\", "") = _placies(_placies.Count - 1).Address Then
                selectedNode = n
                Exit For
            Else
                selectedNode = SelectNode(n)
                If selectedNode IsNot Nothing Then
                    Exit For
                End If
            End If
        Next
        Return selectedNode
    End Function

#End Region

End Class
