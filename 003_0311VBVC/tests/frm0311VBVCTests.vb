''' <summary>
''' Drives the running program's window from xUnit tests. Each test hands a lambda to RunProgram,
''' which starts the program's Main on its own STA thread, waits for the window, runs the lambda on
''' that window's UI thread and then closes the window. Inside those lambdas, ClickForError presses
''' the calculate button and captures any message box it raises, and Dropped feeds a keystroke
''' through the protected KeyPress path.
''' </summary>
Public Class frm0311VBVCTests

    '--  Starts the program through frm0311VBVC's own Sub Main, runs job with the window it opened on
    '--  the UI thread, then closes the window and waits for Main to return.
    Private Shared Sub RunProgram(ByVal job As Action(Of Form))
        ' Main runs on a separate thread so this thread can keep polling; STA is set because a
        ' Windows Forms UI thread needs a single-threaded apartment.
        Dim program As New Thread(AddressOf frm0311VBVC.Main)
        program.SetApartmentState(ApartmentState.STA)
        program.Start()
        Dim form As Form = Nothing
        ' Invoke needs a window handle, so the loop also waits for the handle; the assert inside
        ' stops the polling with a failure if Main returns early.
        Do While form Is Nothing OrElse Not form.IsHandleCreated
            Assert.True(program.IsAlive, "the program ended before its window opened")
            Thread.Sleep(50)
            form = Application.OpenForms.OfType(Of frm0311VBVC)().FirstOrDefault()
        Loop
        Try
            form.Invoke(job, form)
        Finally
            ' Closing in Finally lets Main's message loop end even when the job's assertions
            ' throw, so the Join below is not left waiting.
            form.Invoke(New Action(AddressOf form.Close))
        End Try
        ' The test fails if Main has not returned within 10 seconds of the close.
        Assert.True(program.Join(10000))
    End Sub

    '--  Clicks 計算(&C); a timer in the message box's own loop reads its caption and text (Mono's
    '--  MessageBoxForm keeps the text in msgbox_text) and closes it. Nothing when no box was shown.
    Private Shared Function ClickForError(ByVal form As Form) As String
        Dim message As String = Nothing
        ' This helper runs inside a job, so the timer belongs to the UI thread; its ticks run only
        ' while a message loop pumps, here the message box's loop during PerformClick.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' Any open form other than the main window is taken to be the
                                   ' message box.
                                   Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                                   If box Is Nothing Then Exit Sub
                                   ' Stopping first keeps a later tick from reading the box again
                                   ' while it closes.
                                   timer.Stop()
                                   message = box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                   box.Close()
                               End Sub
        timer.Start()
        DirectCast(form.Controls("cmdCalc"), Button).PerformClick()
        ' When the click showed no box, no loop ran during it, so the timer never ticked and
        ' message is still Nothing.
        timer.Dispose()
        Return message
    End Function

    '--  Raises KeyPress on the box as a typed key would and tells whether a handler dropped the key.
    Private Shared Function Dropped(ByVal box As Control, ByVal key As Char) As Boolean
        Dim e As New KeyPressEventArgs(key)
        ' OnKeyPress is protected, so it is called through reflection; it raises KeyPress, and a
        ' handler sets Handled to drop the key.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {e})
        Return e.Handled
    End Function

    <Fact>
    Public Sub Start_OpensWindowWithOperatorsAndEmptyBoxes()
        RunProgram(Sub(form)
                       Dim cboTerm = DirectCast(form.Controls("cboTerm"), ComboBox)
                       Assert.Equal("VB → C++ Sample", form.Text)
                       Assert.Equal(ComboBoxStyle.DropDownList, cboTerm.DropDownStyle)
                       Assert.Equal(New Object() {"＋", "－", "×", "÷"}, cboTerm.Items.Cast(Of Object)())
                       Assert.All({"txtNum1", "txtNum2", "txtAns"}, Sub(name) Assert.Equal("", form.Controls(name).Text))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Calculate_ShowsVC04ResultInTxtAns()
        RunProgram(Sub(form)
                       form.Controls("txtNum1").Text = "7.5"
                       form.Controls("txtNum2").Text = "2"
                       ' Index 2 is "×", so 7.5 × 2 gives the expected 15.
                       DirectCast(form.Controls("cboTerm"), ComboBox).SelectedIndex = 2
                       Assert.Null(ClickForError(form))
                       Assert.Equal("15", form.Controls("txtAns").Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub InputFilter_TakesDigitsOnePeriodAndBackspace()
        RunProgram(Sub(form)
                       For Each box In {form.Controls("txtNum1"), form.Controls("txtNum2")}
                           Assert.False(Dropped(box, "7"c))
                           Assert.False(Dropped(box, "."c))
                           ' ChrW(8) is backspace.
                           Assert.False(Dropped(box, ChrW(8)))
                           Assert.True(Dropped(box, "a"c))
                           box.Text = "1.5"
                           ' With a period already in the text, a second one is expected to be
                           ' dropped.
                           Assert.True(Dropped(box, "."c))
                       Next
                   End Sub)
    End Sub

    <Fact>
    Public Sub FocusColour_FocusedFieldIsLimeAndLeftFieldInfo()
        RunProgram(Sub(form)
                       ' txtNum1 is expected to hold focus when the window opens.
                       Assert.Equal(Color.Lime, form.Controls("txtNum1").BackColor)
                       form.Controls("txtNum2").Focus()
                       Assert.Equal(SystemColors.Info, form.Controls("txtNum1").BackColor)
                       Assert.Equal(Color.Lime, form.Controls("txtNum2").BackColor)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Error_VC04MessageShowsInBoxWithFormTitle()
        RunProgram(Sub(form)
                       form.Controls("txtNum1").Text = "1"
                       ' txtNum2 is left empty here, so the first click expects the number message
                       ' and a 0 in txtAns.
                       DirectCast(form.Controls("cboTerm"), ComboBox).SelectedIndex = 0
                       Assert.Equal("VB → C++ Sample: 数値を指定してください。", ClickForError(form))
                       Assert.Equal("0", form.Controls("txtAns").Text)

                       form.Controls("txtNum2").Text = "2"
                       ' Index -1 clears the operator choice while both numbers are filled.
                       DirectCast(form.Controls("cboTerm"), ComboBox).SelectedIndex = -1
                       Assert.Equal("VB → C++ Sample: 演算子を選択してください。", ClickForError(form))
                   End Sub)
    End Sub

End Class
