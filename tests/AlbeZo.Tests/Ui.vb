Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests on one thread with a message loop, where the program's default frmMain lives,
''' and answers the modal dialogs that the program opens, in the order the test gives.
''' </summary>
Friend Module Ui

    ''' <summary>The captions and texts of the message boxes answered, "caption|text".</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New Queue(Of Object)
    Private ReadOnly unexpected As New List(Of String)
    Private invoker As Control

    ''' <summary>Starts the UI thread, on the first test, with no settings stored.</summary>
    Private Sub Start()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\AlbeZo", False)
        Dim ready As New ManualResetEvent(False)
        Dim uiThread As New Thread(Sub()
                                       invoker = New Control
                                       invoker.Handle.ToString()
                                       Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                                       AddHandler timer.Tick, AddressOf AnswerDialog
                                       timer.Start()
                                       ready.Set()
                                       Application.Run()
                                   End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.WaitOne()
        ' Mono may hang at exit while a message loop still runs: it is ended first.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() Stopping(uiThread)
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Stopping(uiThread)
    End Sub

    ''' <summary>
    ''' Runs action on the UI thread. Each modal dialog it opens takes the next answer: a
    ''' DialogResult, a file path for a file dialog, or an Action(Of Form) that answers it.
    ''' </summary>
    Sub Run(ByVal action As Action, ByVal ParamArray dialogAnswers() As Object)
        Dim failure As Exception = Nothing
        If invoker Is Nothing Then Start()
        Messages.Clear()
        unexpected.Clear()
        answers.Clear()
        For Each answer As Object In dialogAnswers
            answers.Enqueue(answer)
        Next
        invoker.Invoke(New MethodInvoker(Sub()
                                             Try
                                                 action()
                                             Catch ex As Exception
                                                 failure = ex
                                             End Try
                                         End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.Empty(unexpected)
        Assert.Empty(answers)
    End Sub

    Private Sub Stopping(ByVal uiThread As Thread)
        If Not uiThread.IsAlive Then Return
        invoker.BeginInvoke(New MethodInvoker(Sub()
                                                  For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray
                                                      form.Dispose()
                                                  Next
                                                  Application.ExitThread()
                                              End Sub))
        uiThread.Join(5000)
    End Sub

    ''' <summary>The program's main window, shown, as the program's default instance.</summary>
    ReadOnly Property Main() As frmMain
        Get
            Dim form As frmMain = Global.AlbeZo.My.MyProject.Forms.frmMain
            If Not form.Visible Then
                form.Show()
                ' Xvfb has no window manager to activate a new window: its activation stands in.
                GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {EventArgs.Empty})
            End If
            Application.DoEvents()
            Return form
        End Get
    End Property

    ''' <summary>The program's key grid.</summary>
    ReadOnly Property Grid() As newDataGridView
        Get
            Return myKeyViewer
        End Get
    End Property

    ''' <summary>The menu of the main window's tray icon.</summary>
    Function TrayMenu(ByVal form As frmMain) As ContextMenuStrip
        Return CType(GetType(frmMain).GetProperty("myNotifyIcon", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), NotifyIcon).ContextMenuStrip
    End Function

    ''' <summary>The main window with a new, empty key list showing the given cryption.</summary>
    Function NewList(ByVal cryption As String) As frmMain
        Dim form As frmMain = Main
        ' What an earlier test left unsaved is dropped without the question.
        form.mnuSave.Enabled = False
        form.mnuCreate.PerformClick()
        form.ToolComboCrypt.SelectedItem = cryption
        Return form
    End Function

    ''' <summary>Adds an entry of the shown cryption at the end of the grid, as the program does.</summary>
    Sub AddEntry(ByVal key As String, ByVal name As String)
        Dim rangeIndex As Integer
        Dim entry As New KeyString With {.Cryption = ReadKeys.currentCryption, .KeyLength = key.Length \ 2,
            .CA = ReadKeys.FindCA(ReadKeys.currentCryption), .ID = "00", .ProviderIdent = "000000",
            .Type = If(key.Length = 16, "00", "01"), .Index = "00", .Key = key, .Frequency = "11785", .ProviderName = name}
        Grid.AddInsertKeyStringAndRange(True, rangeIndex, entry)
    End Sub

    ''' <summary>
    ''' Does what a user does with the pointer at a point of a control: xdotool's commands, such as
    ''' "click 1" or "key F2 a Return"; then lets the window take the clicks and keys.
    ''' </summary>
    Sub UserInput(ByVal control As Control, ByVal point As Point, ByVal commands As String)
        Dim screen As Point = control.PointToScreen(point)
        Process.Start("xdotool", String.Format("mousemove {0} {1} {2}", screen.X, screen.Y, commands)).WaitForExit()
        Dim until As Date = Now.AddSeconds(1)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Now < until
    End Sub

    ''' <summary>
    ''' Keys that xdotool types while no test action runs, so that the program's own message loop
    ''' takes them: DoEvents hands no key to the menus' shortcuts.
    ''' </summary>
    Sub ShortcutInput(ByVal keys As String)
        Process.Start("xdotool", "key " & keys).WaitForExit()
        Thread.Sleep(1000)
    End Sub

    ''' <summary>A path for a file in the tests' own temporary folder, with no file there.</summary>
    Function TempPath(ByVal name As String) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "AlbeZo.Tests")
        IO.Directory.CreateDirectory(folder)
        IO.File.Delete(IO.Path.Combine(folder, name))
        Return IO.Path.Combine(folder, name)
    End Function

    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms
            If form.Modal AndAlso form.Visible Then
                If answers.Count = 0 Then
                    unexpected.Add(form.GetType.Name & ": " & form.Text)
                    form.DialogResult = DialogResult.Cancel
                Else
                    Try
                        Answer(form, answers.Dequeue())
                    Catch ex As Exception
                        unexpected.Add(ex.ToString)
                    End Try
                End If
                Return
            End If
        Next
    End Sub

    Private Sub Answer(ByVal form As Form, ByVal answer As Object)
        Const hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        If TypeOf answer Is Action(Of Form) Then
            CType(answer, Action(Of Form))(form)
        ElseIf TypeOf answer Is String Then
            ' Mono's file dialog: its file name box and its Open / Save button.
            Dim dialog As Object = form.GetType.GetField("owner", hidden).GetValue(form)
            Dim fields As Type = GetType(FileDialog)
            CType(fields.GetField("fileNameComboBox", hidden).GetValue(dialog), ComboBox).Text = answer
            CType(fields.GetField("openSaveButton", hidden).GetValue(dialog), Button).PerformClick()
        Else
            Dim text As FieldInfo = form.GetType.GetField("msgbox_text", hidden)
            Messages.Add(form.Text & "|" & If(text Is Nothing, "", text.GetValue(form)))
            form.DialogResult = answer
        End If
    End Sub

End Module
