Imports System.Reflection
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

        Private _operator As OperatorInfo
        Private ReadOnly _errors As New List(Of Exception)

        ''' <summary>Call from a test class's constructor, before any screen type is touched.</summary>
        Public Sub Prepare()
            If _operator IsNot Nothing Then
                Return
            End If
            ' WPF's assemblies, as the C# tests give them (one set of stand-ins for both test runs).
            Belmeren.Tests.WpfStandIns.Install()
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

        ''' <summary>
        ''' Opens a screen the way the navigator does: ShowWindow, which returns when the screen is closed, then
        ''' Dispose. Once the screen shows, the test's steps run on it while its modal loop runs; a screen the steps
        ''' leave open is then closed. A message the screen shows while it opens, or a failed step, fails the test.
        ''' Returns the closed screen, for what it leaves behind (DialogResult, chosen values).
        ''' </summary>
        Public Function Open(Of T As {Form, IOperatable})(ByVal screen As T, ByVal steps As Action(Of T)) As T
            screen.OperatorInfo = _operator
            Dim opening As New List(Of String)
            Dim returned = False
            Dim ran = False
            Dim failure As Exception = Nothing
            Using timer As New Timer With {.Interval = 50}, quitWindow As New Control()
                quitWindow.CreateControl()
                ' Answers the messages the screen shows while it opens, until it shows.
                AddHandler timer.Tick,
                    Sub()
                        Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f IsNot screen AndAlso f.Visible AndAlso Not f.InvokeRequired)
                        If dialog Is Nothing Then
                            Return
                        End If
                        opening.Add(dialog.Text)
                        LastMessages.Add(dialog.Text & ": " & MessageText(dialog))
                        dialog.DialogResult = DialogResult.OK
                    End Sub
                ' The steps run from the screen's message loop, once it has shown.
                Dim run As Action =
                    Sub()
                        ran = True
                        Try
                            If returned Then
                                Throw New InvalidOperationException("ShowWindow returned while the screen was open.")
                            End If
                            If opening.Count > 0 Then
                                Throw New InvalidOperationException("The screen showed messages while it opened: " & String.Join(" / ", LastMessages.Skip(LastMessages.Count - opening.Count)))
                            End If
                            steps(screen)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        Try
                            If Not screen.IsDisposed AndAlso screen.Visible Then
                                ' Closed as the user closes it; a question before closing is answered Yes.
                                Answering(Sub() screen.Close(), DialogResult.Yes)
                            End If
                        Catch ex As Exception
                            ' An error of the screen's handlers, which Answering rethrows once the screen is closed.
                            failure = If(failure, ex)
                        End Try
                        If screen.IsDisposed Then
                            EndLoopOfDisposed(quitWindow)
                        ElseIf screen.Visible Then
                            ' It did not close: hidden, which ends its modal loop, so the test fails instead of waiting.
                            failure = If(failure, New InvalidOperationException("The screen did not close."))
                            screen.Hide()
                        End If
                    End Sub
                Dim onShown As EventHandler = Nothing
                onShown =
                    Sub()
                        RemoveHandler screen.Shown, onShown
                        timer.Stop()
                        screen.BeginInvoke(run)
                    End Sub
                AddHandler screen.Shown, onShown
                timer.Start()
                Using screen
                    screen.ShowWindow(Nothing)
                    returned = True
                    If Not ran Then
                        ' Steps of a screen that ShowWindow left open run now, and fail with the message above.
                        Application.DoEvents()
                    End If
                End Using
            End Using
            If failure Is Nothing AndAlso Not ran Then
                failure = New InvalidOperationException("ShowWindow returned before the screen showed.")
            End If
            If failure IsNot Nothing Then
                Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
            End If
            ThrowErrors()
            Return screen
        End Function

        ''' <summary>
        ''' Ends Mono's modal loop of a screen that disposed itself while it closed (.NET's loop ends by itself): that
        ''' loop waits for WM_QUIT, which Application.ExitThread would post to the disposed screen's window, so it is
        ''' posted here to a window of this thread instead.
        ''' </summary>
        Private Sub EndLoopOfDisposed(ByVal window As Control)
            Dim winForms = GetType(Form).Assembly
            Dim msg = winForms.GetType("System.Windows.Forms.Msg")
            winForms.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing).
                Invoke(Nothing, {window.Handle, [Enum].ToObject(msg, &H12), IntPtr.Zero, IntPtr.Zero})
        End Sub

        ''' <summary>
        ''' Makes the data bindings of the control and its children follow their sources' PropertyChanged, as
        ''' .NET's bindings do (Mono's listen only for "...Changed" events). Call after the screen has loaded.
        ''' </summary>
        Public Sub FollowBindings(ByVal control As Control)
            For Each binding As Binding In control.DataBindings
                Dim source = TryCast(binding.DataSource, System.ComponentModel.INotifyPropertyChanged)
                If source Is Nothing Then
                    Continue For
                End If
                Dim field = binding.BindingMemberInfo.BindingField
                Dim current = binding
                ' Changes made before this call are shown now.
                current.ReadValue()
                AddHandler source.PropertyChanged,
                    Sub(sender, e)
                        If e.PropertyName = field AndAlso current.Control IsNot Nothing AndAlso Not current.Control.IsDisposed Then
                            current.ReadValue()
                        End If
                    End Sub
            Next
            For Each child As Control In control.Controls
                FollowBindings(child)
            Next
        End Sub

        ''' <summary>A control of the form by name.</summary>
        Public Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
            Dim found = form.Controls.Find(name, True)
            If found.Length = 0 Then
                Throw New ArgumentException("no control " & name)
            End If
            Return DirectCast(found(0), T)
        End Function

        ''' <summary>Types the code into a customer control's code box and presses Enter, as a user picks a customer by code.</summary>
        Public Sub TypeCode(ByVal customerControl As Control, ByVal code As String)
            Dim box = Find(Of Belmeren.Tools.Controls2.ExGcTextBox)(customerControl, "txtCustomerCode")
            box.Text = code
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {New KeyEventArgs(Keys.Enter)})
        End Sub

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
                        Dim choose As Action(Of Form) = Nothing
                        If Choices.TryGetValue(dialog.GetType(), choose) Then
                            choose(dialog)
                            Return
                        End If
                        dialog.DialogResult = If(answers.Length = 0, DialogResult.OK, answers(Math.Min(captions.Count, answers.Length) - 1))
                    End Sub
                timer.Start()
                action()
                Application.DoEvents()
            End Using
            ThrowErrors()
            Return captions
        End Function

        ''' <summary>
        ''' How Answering handles a dialog of a type instead of answering it (e.g. choosing a row and pressing
        ''' its button). A test that adds a choice removes it when done.
        ''' </summary>
        Public ReadOnly Property Choices As New Dictionary(Of Type, Action(Of Form))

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

        ''' <summary>
        ''' A customer of the master in Tokyo (prefecture 13) at the address, closing on the 20th, with the code, name and
        ''' kana; billed to itself (account_id) when asked. Returns its id.
        ''' </summary>
        Public Function NewCustomer(ByVal code As String, ByVal name As String, ByVal kana As String,
                                    Optional ByVal address As String = "千代田区1-1", Optional ByVal billedToItself As Boolean = False) As Integer
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, shime_bi, sakujo_flg) values (@p0, @p1, @p2, 13, @p3, 20, 0)", code, name, kana, address)
            If billedToItself Then
                Execute("update m_kokyaku set account_id = id where kokyaku_code = @p0", code)
            End If
            Return CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code))
        End Function

        Private Function Command(ByVal sql As String, ByVal values() As Object) As MySql.Data.MySqlClient.MySqlCommand
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sql)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function

    End Module

End Namespace
