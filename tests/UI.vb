Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one UI thread, behind the copy-protection check, on a copy of the
''' program's data; answers modal dialogs and message boxes from a queue so no test waits for a person.
''' </summary>
Public Module UI
    Private host As Form
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly handled As New HashSet(Of Form)
    ''' <summary>Title and text of every message box and dialog seen, in order.</summary>
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>Dialogs that came with no answer queued: closed with Cancel.</summary>
    Public ReadOnly Unexpected As New List(Of String)

    Public ReadOnly ProgramDir As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "bin", "Debug", "net48"))
    Public ReadOnly FixtureDir As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "Data"))

    ''' <summary>Runs the action on the UI thread and hands back its exception.</summary>
    Public Sub Run(ByVal action As Action)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    host = New Form With {.ShowInTaskbar = False}
                                    Dim handle = host.Handle
                                    Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                                    AddHandler timer.Tick, AddressOf Answer
                                    timer.Start()
                                    ready.Set()
                                    Application.Run()
                                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            ready.WaitOne()
            ' Mono's finalizers break on forms still alive when the test domain unloads: close them and end the UI thread first
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() host.Invoke(New MethodInvoker(Sub()
                                                                                                 CloseForms()
                                                                                                 host.Dispose()
                                                                                                 Application.ExitThread()
                                                                                             End Sub))
        End If
        Dim err As Exception = Nothing
        host.Invoke(New MethodInvoker(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              err = ex
                                          End Try
                                      End Sub))
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    ''' <summary>Queues answers for the next modal dialogs or message boxes, in order.</summary>
    Public Sub Expect(ByVal ParamArray handlers() As Action(Of Form))
        SyncLock answers
            For Each h In handlers
                answers.Enqueue(h)
            Next
        End SyncLock
    End Sub

    ''' <summary>An answer that closes the dialog with the given result.</summary>
    Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse handled.Contains(f) Then Continue For
            handled.Add(f)
            Seen.Add(f.Text & ": " & MessageText(f))
            Dim h As Action(Of Form) = Nothing
            SyncLock answers
                If answers.Count > 0 Then h = answers.Dequeue()
            End SyncLock
            If h Is Nothing Then
                Unexpected.Add(f.Text & ": " & MessageText(f))
                f.DialogResult = DialogResult.Cancel
            Else
                h(f)
            End If
            Return
        Next
    End Sub

    ''' <summary>The text of a message box (a field of Mono's message box form), or "".</summary>
    Public Function MessageText(ByVal f As Form) As String
        Dim fi = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(fi Is Nothing, "", CStr(fi.GetValue(f)))
    End Function

    ''' <summary>
    ''' Behind the check: a fresh copy of the program's data (with the named fixture store, if any),
    ''' the paths of the start pointed at it, RC without its constructor, and frmMain shown.
    ''' </summary>
    Public Function Start(Optional ByVal store As String = Nothing) As frmMain
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wa2-" & Guid.NewGuid().ToString("N"))
        CopyDir(Path.Combine(ProgramDir, "Data"), dir)
        If store IsNot Nothing Then CopyDir(Path.Combine(FixtureDir, store), Path.Combine(dir, "Smeta"))
        sPath = dir
        smPath = dir & "\Smeta"
        mbPath = dir & "\tsn.mdb"
        et_date = New Date(2015, 3, 1)
        nGur = "20153"
        Dim check = CType(FormatterServices.GetUninitializedObject(GetType(frmRepeatCall)), frmRepeatCall)
        For Each buffer In {"Lables_some", "Lables_any"}
            GetType(frmRepeatCall).GetField(buffer, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(check, New Byte(1000) {})
        Next
        RC = check
        Seen.Clear()
        Unexpected.Clear()
        SyncLock answers
            answers.Clear()
        End SyncLock
        Dim f As frmMain = Nothing
        Run(Sub()
                CloseForms()
                frmBB = Nothing : frmA = Nothing : frmFindBB = Nothing : frmS = Nothing
                f = New frmMain()
                f.Show()
            End Sub)
        Return f
    End Function

    ''' <summary>Disposes the answered dialogs (one left to Mono's finalizer breaks on its disposed owner's fonts), then the open forms.</summary>
    Private Sub CloseForms()
        For Each open In handled.Concat(Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot host)).ToList()
            open.Dispose()
        Next
        handled.Clear()
    End Sub

    Private Sub CopyDir(ByVal src As String, ByVal dst As String)
        Directory.CreateDirectory(dst)
        For Each file In Directory.GetFiles(src)
            IO.File.Copy(file, Path.Combine(dst, Path.GetFileName(file)), True)
        Next
        For Each d In Directory.GetDirectories(src)
            CopyDir(d, Path.Combine(dst, Path.GetFileName(d)))
        Next
    End Sub

    ''' <summary>Calls a handler of the program that is private to its form (a toolbar click, say).</summary>
    Public Sub Handler(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    ''' <summary>
    ''' Clicks the middle of a rectangle of a control, then runs each xdotool command ("type 1,2", "key Tab") as a person
    ''' types; called outside Run, so the UI thread's own loop takes the events (Mono's DoEvents skips the dialog keys' preprocessing).
    ''' </summary>
    Public Sub ClickAndType(ByVal c As Control, ByVal at As Func(Of Drawing.Rectangle), ByVal ParamArray commands() As String)
        Dim p As Drawing.Point
        Run(Sub()
                Dim r = at()
                p = c.PointToScreen(New Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
            End Sub)
        For Each arguments In {"mousemove " & p.X & " " & p.Y & " click 1"}.Concat(commands)
            Process.Start("xdotool", arguments).WaitForExit()
            Thread.Sleep(300)
        Next
    End Sub

    ''' <summary>Clicks a toolbar button as a person does: the toolbar raises ButtonClick.</summary>
    Public Sub Press(ByVal button As ToolBarButton)
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button.Parent, {New ToolBarButtonClickEventArgs(button)})
    End Sub
End Module
