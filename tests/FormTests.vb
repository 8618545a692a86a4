''' <summary>
''' frmTestRecorder's buttons against the recorder stand-in, through the Declare functions. Where a
''' button's result is a message box, the test makes the handler's call and checks the record.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance of the test class for each test, so every test gets its own
    ''' form, its own RecHandle and its own Dispose.
    ''' </summary>
    Private ReadOnly Form As New frmTestRecorder

    Public Sub New()
        ' PerformClick raises Click only when the button can be selected, which needs a visible
        ' form, so the form is shown before any field is set or any button is clicked.
        Form.Show()
        Form.txtServerName.Text = "recsrv"
        Form.txtNrLines.Text = "4"
        Form.txtLine.Text = "1"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every test ends by disconnecting, so a connection opened by one test is closed before
        ' the next test builds its form; the click happens whether or not Init ever succeeded.
        Form.btnDeInit.PerformClick()
        Form.Close()
    End Sub

    ''' <summary>
    ''' PerformClick runs the handler synchronously and each handler writes its result to txtStatus,
    ''' so the text read right after the click is that button's result.
    ''' </summary>
    Private Function Click(Button As Button) As String
        Button.PerformClick()
        Return Form.txtStatus.Text
    End Function

    ''' <summary>The form's private RecHandle, the handle its calls use.</summary>
    Private ReadOnly Property RecHandle As Integer
        Get
            ' RecHandle is a private instance field, so it is read by reflection; if the field is
            ' renamed, GetField returns Nothing and the GetValue call throws.
            Return CInt(GetType(frmTestRecorder).GetField("RecHandle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form))
        End Get
    End Property

    ''' <summary>GetLineStav's call for line 1, as its handler makes it; DTMF gets the digits.</summary>
    Private Function LineStav(Optional ByRef DTMF As String = Nothing) As RS_LineStav
        Dim Stav As New RS_LineStav
        ' The handle is the one the form holds, so this reads the line through the same connection
        ' the buttons use.
        Assert.Equal(rs_error.ERREC_OK, CType(STLRec_GetLineStav(RecHandle, 1, Stav), rs_error))
        DTMF = GetStringFromVariant(Stav.DTMF)
        ' The text is copied into DTMF before Marshal.FreeBSTR releases the buffer at p, so these
        ' two lines must stay in this order.
        Marshal.FreeBSTR(Stav.DTMF.p)
        Return Stav
    End Function

    ''' <summary>Clicks Button and counts the message boxes it opens; a timer closes each, so none is waited on.</summary>
    Private Function BoxesOpenedBy(Button As Button) As Integer
        Dim Boxes As Integer
        ' A WinForms Timer ticks on the UI thread, and a modal box keeps pumping messages, so a
        ' tick can close the box that PerformClick is blocked on; Using stops the timer once the
        ' click returns.
        Using Closer As New Timer With {.Interval = 100}
            AddHandler Closer.Tick, Sub()
                                        ' ToList takes a snapshot of the modal forms first,
                                        ' because closing a form changes Application.OpenForms
                                        ' while the loop runs.
                                        For Each Box In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
                                            Boxes += 1
                                            Box.Close()
                                        Next
                                    End Sub
            Closer.Start()
            Button.PerformClick()
        End Using
        Return Boxes
    End Function

    <Fact>
    Public Sub InitTakesThePositiveResultAsHandle()
        ' A positive Init result is shown as a plain number, not an enum name, and it must be
        ' above 1 so it cannot be taken for ERREC_OK, which is 1.
        Assert.Matches("^GlobalInit = ERREC_OK; Init = \d+$", Click(Form.btnInit))
        Assert.EndsWith("= " & RecHandle, Form.txtStatus.Text)
        Assert.True(RecHandle > 1)
    End Sub

    <Fact>
    Public Sub FailedInitKeepsTheEarlierHandle()
        Click(Form.btnInit)
        Dim Handle = RecHandle
        Form.txtServerName.Text = ""
        ' An empty server name makes Init fail with ERREC_NOCOMPUTERNAME (-10); StartRecording
        ' then succeeds, which shows the handle from the first Init is still in use.
        Assert.Equal("GlobalInit = ERREC_OK; Init = ERREC_NOCOMPUTERNAME", Click(Form.btnInit))
        Assert.Equal(Handle, RecHandle)
        Assert.Equal("StartRecording = ERREC_OK;", Click(Form.btnStartRecording))
    End Sub

    <Fact>
    Public Sub DeInitClosesTheConnectionAndPutsTheHandleBackToZero()
        Click(Form.btnInit)
        Assert.Equal("DeInit = ERREC_OK; GlobalDeInit = ERREC_OK", Click(Form.btnDeInit))
        Assert.Equal(0, RecHandle)
        ' After DeInit the handle is 0, and a call on handle 0 returns ERREC_NOCONNECTION (-11).
        Assert.Equal("StartRecording = ERREC_NOCONNECTION;", Click(Form.btnStartRecording))
    End Sub

    <Fact>
    Public Sub RecordingStartsAndStops()
        Click(Form.btnInit)
        Assert.Equal("StartRecording = ERREC_OK;", Click(Form.btnStartRecording))
        Assert.True(LineStav().IsNahravano)
        Assert.Equal("StopRecording = ERREC_OK;", Click(Form.btnStopRecording))
        Assert.False(LineStav().IsNahravano)
    End Sub

    <Fact>
    Public Sub WatchingStartsAndStops()
        Click(Form.btnInit)
        Assert.Equal("StartWatching = ERREC_OK;", Click(Form.btnStartWatching))
        Assert.Equal(1, LineStav().Watching)
        Assert.Equal("StopWatching = ERREC_OK;", Click(Form.btnStopWatching))
        Assert.Equal(0, LineStav().Watching)
    End Sub

    <Fact>
    Public Sub SetDTMFHandsTheDigitsToTheLine()
        Click(Form.btnInit)
        ' This handler writes "SetDTMF=" with no space before the equals sign, so the expected
        ' text has to match it exactly.
        Assert.Equal("SetDTMF= ERREC_OK;", Click(Form.btnSetDTMF))
        Dim DTMF As String = Nothing
        LineStav(DTMF)
        ' The test never sets the digits, so this value is the DTMF text the form already holds.
        Assert.Equal("42012345678", DTMF)
    End Sub

    <Fact>
    Public Sub SetDirectionSendsTheCharacterCode()
        Click(Form.btnInit)
        ' 79 is &H4F, which is RS_DIRECTIONOUTPUT, so the text box takes the character code as a
        ' decimal number rather than the letter.
        Form.txtDirection.Text = "79"
        Assert.Equal("SetDirection= ERREC_OK;", Click(Form.btnSetDirection))
        Assert.Equal(RS_DIRECTIONOUTPUT, LineStav().SmerNahravky)
    End Sub

    <Fact>
    Public Sub GetLineNastaveniReturnsTheLine()
        Click(Form.btnInit)
        Dim Nastaveni As New RS_LineNastaveni
        Assert.Equal(rs_error.ERREC_OK, CType(STLRec_GetLineNastaveni(RecHandle, 1, Nastaveni), rs_error))
        Assert.Equal(2, Nastaveni.CisloLinky)
        Assert.Contains("2", GetStringFromVariant(Nastaveni.NameLine))
        ' RS_CAP_DTMF Or RS_CAP_HOOK is 1 Or 8, which gives 9.
        Assert.Equal(RS_CAP_DTMF Or RS_CAP_HOOK, Nastaveni.Capability)
        ' Both PropVariant strings are freed, not only the one the test reads.
        Marshal.FreeBSTR(Nastaveni.NameLine.p)
        Marshal.FreeBSTR(Nastaveni.NameOfSoundCard.p)
    End Sub

    <Fact>
    Public Sub GetLineStavReturnsTheRecordingLine()
        Click(Form.btnInit)
        Click(Form.btnStartRecording)
        Dim Stav = LineStav()
        Assert.True(Stav.IsInit)
        Assert.Equal(1, Stav.PocetNahravek)
        Assert.InRange(Date.FromOADate(Stav.CasStartNahravani), Date.Now.AddMinutes(-1), Date.Now.AddMinutes(1))
    End Sub

    <Fact>
    Public Sub GetServerNastaveniReturnsTheRecorder()
        Click(Form.btnInit)
        Dim Nastaveni As New RS_Nastaveni
        Assert.Equal(rs_error.ERREC_OK, CType(STLRec_GetNastaveni(RecHandle, Nastaveni), rs_error))
        Assert.Equal(4, Nastaveni.NrLines)
        Assert.Equal(Environment.CurrentDirectory, GetStringFromVariant(Nastaveni.MainDirectory))
        Assert.InRange(Date.FromOADate(Nastaveni.TimeOfStart), Date.Now.AddMinutes(-1), Date.Now.AddMinutes(1))
        Marshal.FreeBSTR(Nastaveni.MainDirectory.p)
    End Sub

    <Fact>
    Public Sub GetServerStavReturnsTheStatus()
        Click(Form.btnInit)
        Click(Form.btnStartRecording)
        Dim Stav As New RS_Stav
        Assert.Equal(rs_error.ERREC_OK, CType(STLRec_GetStav(RecHandle, Stav), rs_error))
        Assert.Equal(RS_STATUS_RUN, Stav.Status)
        Assert.Equal(LineStav().Unikat, Stav.LastUnikat)
    End Sub

    <Fact>
    Public Sub MessageBoxesOnlyOnSuccess()
        Click(Form.btnInit)
        Form.txtLine.Text = "99"
        Assert.Equal(0, BoxesOpenedBy(Form.btnLineNastaveni))
        Assert.Equal("GetLineNastaveni = ERREC_NOLINE;", Form.txtStatus.Text)
        Assert.Equal(0, BoxesOpenedBy(Form.btnGetLineStav))
        Assert.Equal("GetLineStav = ERREC_NOLINE;", Form.txtStatus.Text)
        Click(Form.btnDeInit)
        Assert.Equal(0, BoxesOpenedBy(Form.btnGetServerNastaveni))
        Assert.Equal("GetServerNastaveni= ERREC_NOCONNECTION;", Form.txtStatus.Text)
        Assert.Equal(0, BoxesOpenedBy(Form.btnGetServerStav))
        Assert.Equal("GetServerStav= ERREC_NOCONNECTION;", Form.txtStatus.Text)
    End Sub

    <Fact>
    Public Sub BatchRunsTxtKratCalls()
        Click(Form.btnInit)
        ' txtKrat is left as the form set it, so the 1000 in the status text comes from the form's
        ' initial count.
        Assert.Equal(0, BoxesOpenedBy(Form.btnGetLineNastaveniKrat))
        Assert.Equal("GetLineNastaveni  1000x done", Form.txtStatus.Text)
    End Sub

    <Fact>
    Public Sub BatchEndsAtTheFirstFailingCall()
        Click(Form.btnInit)
        Form.txtLine.Text = "99"
        Form.txtKrat.Text = "5"
        ' Five calls are asked for, but only one box opens, because the batch ends at the first
        ' failing call.
        Assert.Equal(1, BoxesOpenedBy(Form.btnGetLineNastaveniKrat))
    End Sub

    <Fact>
    Public Sub ForeverRunsBatchesUntilUnchecked()
        Click(Form.btnInit)
        Form.txtKrat.Text = "10"
        Form.chkForever.Checked = True
        Dim Until = Date.Now.AddSeconds(5)
        ' DoEvents lets Timer1 tick while the test waits, and the five-second limit keeps the loop
        ' from running forever if the status never appears.
        While Form.txtStatus.Text <> "GetLineNastaveni  10x done" AndAlso Date.Now < Until
            Application.DoEvents()
        End While
        Assert.Equal("GetLineNastaveni  10x done", Form.txtStatus.Text)
        Form.chkForever.Checked = False
        Assert.False(Form.Timer1.Enabled)
    End Sub

End Class
