Imports System.ComponentModel

''' <summary>
''' 数値入力コントロールの描画設定の記録です。デザイナーが各項目の設定元を書き込みます。描画には使いません。
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public NotInheritable Class AbsolutePaintSettings

    ''' <summary>
    ''' Content makes the designer write the inner MemberPathWithCategory rather than assign a new
    ''' object, which it could not do because each property is read-only.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property BorderRectangleStyle As New PaintMember()

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property BorderStyle As New PaintMember()

    ''' <summary>
    ''' Like the other items, ControlStyle's record is only stored for the designer and is never
    ''' read when drawing.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property ControlStyle As New PaintMember()

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property FieldStyles As New PaintMember()

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property SeparatorLineColor As New PaintMember()

    ''' <summary>
    ''' All six items are independent PaintMember instances, each created with an empty
    ''' MemberPathWithCategory.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property SingleBorderColor As New PaintMember()

End Class

''' <summary>
''' 描画設定の 1 項目です。
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public NotInheritable Class PaintMember

    ''' <summary>
    ''' 設定元のメンバーの名前 (分類付き) を取得または設定します。
    ''' </summary>
    Public Property MemberPathWithCategory As String = ""

End Class
