Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Windows.Forms
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports LoginManager = Belmeren.Mivetia.LoginManager

' Screens of different test classes share the application's open forms and answer their dialogs, so test classes must not run at the same time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
Namespace Forms

    ''' <summary>
    ''' Runs the Windows Forms screens under Mono: WPF's Window (named by IOperatable.ShowWindow) resolves
    ''' to an empty type, the settings are read, an operator signs in, and modal message boxes are answered.
    ''' </summary>
    Friend Module FormTesting

        Private _presentationFramework As Assembly
        Private _presentationCore As Assembly
        Private _operator As OperatorInfo
        Private ReadOnly _errors As New List(Of Exception)

        ''' <summary>Call from a test class's constructor, before any screen type is touched.</summary>
        Public Sub Prepare()
            If _operator IsNot Nothing Then
                Return
            End If
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveWpf
        AddHandler Application.ThreadException, Sub(sender, e) _errors.Add(e.Exception)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                SystemInfo.Reset(db)
            End Using
            Dim manager As New LoginManager With {.Division = "0001", .UserId = "admin", .Password = "admin"}
            If Not manager.Authenticate() Then
                Throw New InvalidOperationException(manager.ErrorMessage)
            End If
            _operator = manager.OperatorInfo
        End Sub

        ''' <summary>The signed-in operator.</summary>
        Public ReadOnly Property SignedIn As OperatorInfo
            Get
                Return _operator
            End Get
        End Property

        ''' <summary>Opens a screen the way the navigator does.</summary>
        Public Function Open(Of T As {Form, IOperatable})(ByVal screen As T) As T
            screen.OperatorInfo = _operator
            Dim captions = Answering(Sub() screen.ShowWindow(Nothing), DialogResult.OK)
            If captions.Count > 0 Then
                Throw New InvalidOperationException("The screen showed messages while it opened: " & String.Join(" / ", LastMessages.Skip(LastMessages.Count - captions.Count)))
            End If
            Return screen
        End Function

        ''' <summary>A control of the form by name.</summary>
        Public Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
            Dim found = form.Controls.Find(name, True)
            If found.Length = 0 Then
                Throw New ArgumentException("no control " & name)
            End If
            Return DirectCast(found(0), T)
        End Function

        ''' <summary>
        ''' Runs an action while every modal dialog it opens is answered with the next of the answers
        ''' (the last one repeats). Returns the captions of the dialogs in the order they opened.
        ''' </summary>
        Public Function Answering(ByVal action As Action, ByVal ParamArray answers() As DialogResult) As List(Of String)
            Dim captions As New List(Of String)
            Dim before = Application.OpenForms.Cast(Of Form)().ToList()
            Using timer As New Timer With {.Interval = 50}
                AddHandler timer.Tick,
                    Sub()
                        Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso Not before.Contains(f) AndAlso Not f.InvokeRequired)
                        If dialog Is Nothing OrElse Not dialog.Visible Then
                            Return
                        End If
                        captions.Add(dialog.Text)
                        LastMessages.Add(dialog.Text & ": " & MessageText(dialog))
                        dialog.DialogResult = If(answers.Length = 0, DialogResult.OK, answers(Math.Min(captions.Count, answers.Length) - 1))
                    End Sub
                timer.Start()
                action()
                Application.DoEvents()
            End Using
            ThrowErrors()
            Return captions
        End Function

            ''' <summary>The captions and texts of the dialogs answered so far (for a failing test's message).</summary>
        Public ReadOnly Property LastMessages As New List(Of String)

        ''' <summary>The text a message box shows (the longest text field of the dialog).</summary>
        Private Function MessageText(ByVal dialog As Form) As String
            Dim texts = dialog.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).
                Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) TryCast(f.GetValue(dialog), String)).Where(Function(t) t IsNot Nothing)
            Return texts.OrderByDescending(Function(t) t.Length).FirstOrDefault()
        End Function

        ''' <summary>Rethrows an exception that an event handler of a screen raised.</summary>
        Public Sub ThrowErrors()
            If _errors.Count = 0 Then
                Return
            End If
            Dim first = _errors(0)
            _errors.Clear()
            Throw New InvalidOperationException("A screen's event handler failed: " & first.ToString(), first)
        End Sub

        ''' <summary>Runs a query and returns its first value.</summary>
        Public Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Return db.ExecuteScalar(Command(sql, values))
            End Using
        End Function

        ''' <summary>Runs a statement with @p0, @p1 ... as the values.</summary>
        Public Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Return db.ExecuteNonQuery(Command(sql, values))
            End Using
        End Function

        ''' <summary>A name no earlier run used.</summary>
        Public Function Unique(ByVal prefix As String) As String
            Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
        End Function

        Private Function Command(ByVal sql As String, ByVal values() As Object) As MySql.Data.MySqlClient.MySqlCommand
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sql)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' Gives WPF's assemblies as empty stand-ins: Window (which IOperatable names), the message box
        ''' enums (in signatures of error helpers) and MessageBox (see DefineMessageBox), Color (of PatternInfo), BitmapImage (Biller's seal) and Visibility (a field of OrderRow), so the classes
        ''' and methods that name them load.
        ''' </summary>
        Private Function ResolveWpf(ByVal sender As Object, ByVal e As ResolveEventArgs) As Assembly
            Select Case New AssemblyName(e.Name).Name
                Case "PresentationFramework"
                    If _presentationFramework Is Nothing Then
                        Dim builder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("PresentationFramework"), AssemblyBuilderAccess.Run)
                        Dim moduleBuilder = builder.DefineDynamicModule("PresentationFramework")
                        ' A window can be made and kept on top (the view models own their message boxes by one).
                        Dim window = moduleBuilder.DefineType("System.Windows.Window", TypeAttributes.Public Or TypeAttributes.Class)
                        window.DefineMethod("set_Topmost", MethodAttributes.Public, GetType(Void), {GetType(Boolean)}).GetILGenerator().Emit(OpCodes.Ret)
                        Dim enums As New Dictionary(Of String, Type)
                        enums("Window") = window.CreateType()
                        For Each name In {"MessageBoxResult", "MessageBoxButton", "MessageBoxImage", "MessageBoxOptions"}
                            enums(name) = moduleBuilder.DefineEnum("System.Windows." & name, TypeAttributes.Public, GetType(Integer)).CreateType()
                        Next
                        DefineMessageBox(moduleBuilder, enums)
                        _presentationFramework = builder
                    End If
                    Return _presentationFramework
                Case "PresentationCore"
                    If _presentationCore Is Nothing Then
                        Dim builder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("PresentationCore"), AssemblyBuilderAccess.Run)
                        Dim moduleBuilder = builder.DefineDynamicModule("PresentationCore")
                        moduleBuilder.DefineType("System.Windows.Media.Color", TypeAttributes.Public Or TypeAttributes.Sealed Or TypeAttributes.SequentialLayout, GetType(ValueType)).CreateType()
                        moduleBuilder.DefineType("System.Windows.Media.Imaging.BitmapImage", TypeAttributes.Public Or TypeAttributes.Class).CreateType()
                        Dim visibility = moduleBuilder.DefineEnum("System.Windows.Visibility", TypeAttributes.Public, GetType(Integer))
                        visibility.DefineLiteral("Visible", 0)
                        visibility.DefineLiteral("Hidden", 1)
                        visibility.DefineLiteral("Collapsed", 2)
                        visibility.CreateType()
                        _presentationCore = builder
                    End If
                    Return _presentationCore
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' WPF's MessageBox.Show (text[, caption[, buttons[, image[, default]]]]) as the map's route search and the
        ''' drivers' allowances call it: it throws with the caption and text, so a message the code shows fails the
        ''' test that reaches it. Owned by a window (window, text[, caption[, buttons[, image[, default]]]]), as the drivers'
        ''' daily bill screens call it, the message is kept and answered (see <see cref="WpfMessages"/>).
        ''' </summary>
        Private Sub DefineMessageBox(ByVal moduleBuilder As ModuleBuilder, ByVal enums As Dictionary(Of String, Type))
            Dim box = moduleBuilder.DefineType("System.Windows.MessageBox", TypeAttributes.Public Or TypeAttributes.Class Or TypeAttributes.Sealed)
            Dim longForm = {GetType(String), GetType(String), enums("MessageBoxButton"), enums("MessageBoxImage"), enums("MessageBoxResult")}
            For count = 1 To longForm.Length
                Dim il = box.DefineMethod("Show", MethodAttributes.Public Or MethodAttributes.Static, enums("MessageBoxResult"), longForm.Take(count).ToArray()).GetILGenerator()
                If count = 1 Then
                    il.Emit(OpCodes.Ldstr, "")
                Else
                    il.Emit(OpCodes.Ldarg_1)
                End If
                il.Emit(OpCodes.Ldstr, ": ")
                il.Emit(OpCodes.Ldarg_0)
                il.Emit(OpCodes.Call, GetType(String).GetMethod("Concat", {GetType(String), GetType(String), GetType(String)}))
                il.Emit(OpCodes.Newobj, GetType(InvalidOperationException).GetConstructor({GetType(String)}))
                il.Emit(OpCodes.Throw)
            Next
            Dim ownedForm = {enums("Window"), GetType(String), GetType(String), enums("MessageBoxButton"), enums("MessageBoxImage"), enums("MessageBoxResult")}
            For count = 2 To ownedForm.Length
                Dim il = box.DefineMethod("Show", MethodAttributes.Public Or MethodAttributes.Static, enums("MessageBoxResult"), ownedForm.Take(count).ToArray()).GetILGenerator()
                il.Emit(OpCodes.Ldarg_1)
                If count = 2 Then
                    il.Emit(OpCodes.Ldstr, "")
                Else
                    il.Emit(OpCodes.Ldarg_2)
                End If
                If count = 3 Then
                    il.Emit(OpCodes.Ldc_I4_M1)
                Else
                    il.Emit(OpCodes.Ldarg_3)
                End If
                il.Emit(OpCodes.Call, GetType(WpfMessages).GetMethod("Show"))
                il.Emit(OpCodes.Ret)
            Next
            box.CreateType()
        End Sub

        ''' <summary>
        ''' Listens to a view model's messenger the way a window's message trigger does (the trigger itself is WPF,
        ''' which Mono lacks). The messenger holds the receiver weakly, so the caller keeps it alive.
        ''' </summary>
        Public Sub Listen(ByVal messenger As Livet.Messaging.InteractionMessenger, ByVal receiver As Action(Of Livet.Messaging.InteractionMessage))
            GetType(Livet.Messaging.InteractionMessenger).GetMethod("Subscribe", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(messenger, {receiver})
        End Sub

    End Module

    ''' <summary>
    ''' The WPF message boxes owned by a window that the code showed ("caption: text", in order), and their answers:
    ''' a question (Yes/No buttons) is answered Yes, any other message OK.
    ''' </summary>
    Public NotInheritable Class WpfMessages

        Public Shared ReadOnly Property Shown As New List(Of String)

        ''' <summary>
        ''' Called by the stand-in MessageBox.Show with the MessageBoxButton's value (-1 when none is given); returns
        ''' the MessageBoxResult's value.
        ''' </summary>
        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal button As Integer) As Integer
            Shown.Add(caption & ": " & text)
            ' YesNoCancel (3) and YesNo (4) are answered Yes (6), the others OK (1).
            Return If(button = 3 OrElse button = 4, 6, 1)
        End Function

    End Class

End Namespace
