' Test harness: runs a job on its own UI thread (the program's default form instances belong to
' the thread that makes them), answers the dialogs the job opens and records what they said.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Public Module UI

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Object)
    Private CurrentForm As Form
    Public Dir As String

    ' Each answer, in order, closes the next dialog: "OK", "Yes", "No", "Cancel" click that button;
    ' a path fills a file dialog; "=text" types text into an InputBox; an Action(Of Form) does
    ' what it says. A dialog with no answer left is closed with Cancel or OK.
    Public Sub Answer(ParamArray items() As Object)
        For Each i In items : Answers.Enqueue(i) : Next
    End Sub

    ' Runs body on a new thread in a fresh copy of the data folder; fails on a hang or an error.
    Public Sub Run(body As Action, Optional seconds As Integer = 120)
        Seen.Clear() : Answers.Clear()
        Dir = Path.Combine(Path.GetTempPath(), "pl2260t-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Dir)
        Dim src = AppDomain.CurrentDomain.BaseDirectory ' the test folder; the assembly itself may run from a shadow copy
        For Each f In Directory.GetFiles(src)
            If ".csv.txt.str".Contains(Path.GetExtension(f).ToLower()) Then File.Copy(f, Path.Combine(Dir, Path.GetFileName(f)))
        Next
        Environment.CurrentDirectory = Dir
        PL2260B_Plus.Module2260.comport = "" ' each start of the program begins with no port in use
        Dim err As Exception = Nothing
        Dim t As New Thread(Sub()
                                Dim tm As New Windows.Forms.Timer With {.Interval = 150}
                                AddHandler tm.Tick, AddressOf Tick
                                tm.Start()
                                Try
                                    body()
                                Catch ex As Exception
                                    err = ex
                                Finally
                                    tm.Stop()
                                    For Each f In Application.OpenForms.Cast(Of Form).ToList() : f.Dispose() : Next
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True ' a hung job must not keep the test process alive
        t.Start()
        If Not t.Join(seconds * 1000) Then Throw New TimeoutException("job hung; dialogs: " & String.Join(" | ", Seen))
        If err IsNot Nothing Then Throw New Exception(err.Message & " | dialogs: " & String.Join(" | ", Seen), err)
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dlg Is Nothing OrElse dlg Is CurrentForm Then Return
        Dim outer = CurrentForm ' a dialog opened from inside an answer hands back to the one it came from
        CurrentForm = dlg
        Dim a As Object = If(Answers.Count > 0, Answers.Dequeue(), Nothing)
        Seen.Add(Describe(dlg))
        Try
            If TypeOf a Is Action(Of Form) Then
                ' Mono fires no timer inside its own Tick, so the dialogs the action opens get one of their own.
                Using inner As New Windows.Forms.Timer With {.Interval = 150}
                    AddHandler inner.Tick, AddressOf Tick
                    inner.Start()
                    DirectCast(a, Action(Of Form))(dlg)
                End Using
            ElseIf a IsNot Nothing AndAlso (CStr(a).Contains("/") OrElse CStr(a).StartsWith("=")) Then
                Dim box = AllControls(dlg).FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse
                    (TypeOf c Is ComboBox AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown))
                box.Text = CStr(a).TrimStart("="c)
                PressButton(dlg, "OK", "Open", "Save")
            Else
                PressButton(dlg, If(a Is Nothing, "Cancel", CStr(a)), "OK", "Cancel")
            End If
        Finally
            CurrentForm = outer
        End Try
    End Sub

    Private Sub PressButton(dlg As Form, ParamArray names() As String)
        For Each n In names
            Dim b = AllControls(dlg).OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = n)
            If b IsNot Nothing Then Fire(b, "OnClick") : Return
        Next
        dlg.Close()
    End Sub

    Private Function Describe(dlg As Form) As String
        Dim fld = dlg.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim body = If(fld IsNot Nothing, CStr(fld.GetValue(dlg)), String.Join(" ", AllControls(dlg).OfType(Of Label)().Select(Function(l) l.Text)))
        Return dlg.Text & ": " & body
    End Function

    Public Function AllControls(root As Control) As IEnumerable(Of Control)
        Dim list As New List(Of Control)
        For Each c As Control In root.Controls
            list.Add(c) : list.AddRange(AllControls(c))
        Next
        Return list
    End Function

    ' Raises a control's own event (OnClick, OnDoubleClick, ...) so its handler runs as the user's
    ' action would.
    Public Sub Fire(c As Control, method As String, Optional args As EventArgs = Nothing)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance,
                              Nothing, {If(args, EventArgs.Empty).GetType()}, Nothing).Invoke(c, {If(args, EventArgs.Empty)})
    End Sub

    Public Function Said(part As String) As Boolean
        Return Seen.Any(Function(s) s.Contains(part))
    End Function

    ' A freshly powered programmer stand-in on virtual serial line n (stubs/line.sh; tests/run.sh
    ' stops the lines); the test process needs LD_PRELOAD of stubs/bin/ptymodem.so to open it.
    Public Function Line(n As Integer) As String
        Dim sh = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/line.sh"))
        Dim p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("bash", sh & " start " & n) With
                                          {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim port = p.StandardOutput.ReadToEnd().Trim()
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)
        Return port
    End Function

    ' Establish/Test Connection on that port as a user does, with the answers its questions need.
    Public Function Connect(port As String, ParamArray answers() As Object) As PL2260B_Plus.frmMainMenu
        Dim f = Main()
        Fire(f.btnLstPorts, "OnClick")
        f.lbxCOMMPort.SelectedItem = port
        ' A second click, as a user would make, when a reply was lost on the virtual line (seen
        ' now and then under load); a job that cannot connect still fails.
        For attempt = 1 To 2
            Answer(answers)
            Fire(f.btnTestCOMMPort, "OnClick")
            If Said("Programmer connection successful!") Then Exit For
        Next
        Assert.True(Said("Programmer connection successful!"), String.Join(" | ", Seen))
        Return f
    End Function

    ' Select Programmer on the main form, choosing model in frmModel as a user does.
    Public Function PickModel(model As String) As PL2260B_Plus.frmMainMenu
        Dim f = Main()
        Answer(New Action(Of Form)(Sub(d)
                                       Dim m = DirectCast(d, PL2260B_Plus.frmModel)
                                       m.lstModels.SelectedItem = model
                                       Fire(m.btnOK, "OnClick")
                                   End Sub))
        Fire(f.btnSelectProg, "OnClick")
        Return f
    End Function

    ' The program's main form, shown (its Load reads Settings.txt from the data folder).
    Public Function Main() As PL2260B_Plus.frmMainMenu
        Dim f = PL2260B_Plus.My.MyProject.Forms.frmMainMenu
        If Not f.Visible Then f.Show() : Application.DoEvents()
        Return f
    End Function
End Module
