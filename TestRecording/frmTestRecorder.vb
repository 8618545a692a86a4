''' <summary>
''' Windows Forms test harness for the STLRec recorder API. Init stores the returned handle in
''' RecHandle, every later call passes that handle, and DeInit releases and clears it. Each
''' line-level action first parses the line number from txtLine, and every action writes the call's
''' rs_error result into txtStatus. Getters fill a structure whose string fields the form frees with
''' FreeBSTR after showing them, but only when the call returned ERREC_OK. A repeat routine calls
''' GetLineNastaveni in batches, started by a button or by a 100 ms timer while chkForever is
''' checked.
''' </summary>
Public Class frmTestRecorder


    ''' <summary>
    ''' Handle from the last positive STLRec_Init result; zero means no connection, and every other
    ''' API call on the form passes this value as it stands.
    ''' </summary>
    Dim RecHandle As Int64

    ''' <summary>
    ''' A positive Init result replaces any handle already held. For example, with RecHandle 3 and
    ''' Init returning 5, handle 3 is deinitialised and its global pairing undone before RecHandle
    ''' becomes 5.
    ''' </summary>
    Private Sub btnInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInit.Click
        Dim Init As rs_error
        Dim GlobInit As rs_error
        Dim NrLines As Long
        Dim Port As Long
        Dim ServerName As Object


        ' GlobalInit runs on every Init click. Its matching GlobalDeInit comes with DeInit, with the
        ' next Init that replaces this connection, or at once when Init fails.
        GlobInit = STLRec_GlobalInit()
        ' The TryParse results are ignored, so empty or non-numeric port and line-count text is
        ' passed to Init as 0.
        Long.TryParse(txtServerPort.Text, Port)
        Long.TryParse(txtNrLines.Text, NrLines)
        ServerName = txtServerName.Text
        Init = STLRec_Init(NrLines, ServerName, Port)
        txtStatus.Text = "GlobalInit = " & GlobInit.ToString & "; Init = " & Init.ToString
        ' The rs_error result doubles as the handle: any value above zero is kept as a handle, and
        ' zero or below is treated as a failed Init.
        If Init > 0 Then
            If RecHandle > 0 Then
                STLRec_DeInit(RecHandle)
                STLRec_GlobalDeInit()
            End If
            RecHandle = Init
        ElseIf GlobInit = rs_error.ERREC_OK Then
            STLRec_GlobalDeInit()
        End If

    End Sub

    ''' <summary>
    ''' Releases the current handle and then the global state. This runs even when RecHandle is
    ''' already 0, and the API's results are only shown.
    ''' </summary>
    Private Sub btnDeInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeInit.Click
        Dim DeInit As rs_error
        Dim GlobDeInit As rs_error
        DeInit = STLRec_DeInit(RecHandle)
        ' Clearing the handle stops a later successful Init from deinitialising this released
        ' handle a second time.
        RecHandle = 0
        GlobDeInit = STLRec_GlobalDeInit()
        txtStatus.Text = "DeInit = " & DeInit.ToString & "; GlobalDeInit = " & GlobDeInit.ToString

    End Sub

    Private Sub btnStartRecording_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartRecording.Click

        Dim Line As Long
        Dim retval As rs_error

        Long.TryParse(txtLine.Text, Line)
        retval = STLRec_Recording(RecHandle, Line, True)
        txtStatus.Text = "StartRecording = " & retval.ToString & ";"

    End Sub

    Private Sub btnStopRecording_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopRecording.Click
        Dim Line As Long
        Dim retval As rs_error

        Long.TryParse(txtLine.Text, Line)
        retval = STLRec_Recording(RecHandle, Line, False)
        txtStatus.Text = "StopRecording = " & retval.ToString & ";"

    End Sub

    Private Sub btnLineNastaveni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineNastaveni.Click
        Dim LineNastaveni As New RS_LineNastaveni

        Dim Line As Long
        Dim retval As rs_error

        Long.TryParse(txtLine.Text, Line)
        LineNastaveni.IsFullDuplex = False

        ' On success the structure comes back filled with string fields held as BSTR pointers plus
        ' numeric line data.
        retval = STLRec_GetLineNastaveni(RecHandle, Line, LineNastaveni)
        If retval = rs_error.ERREC_OK Then
            MsgBox("NameLine:" & vbTab & GetStringFromVariant(LineNastaveni.NameLine) & vbCrLf & _
                   "NameOfSoundCard:" & vbTab & GetStringFromVariant(LineNastaveni.NameOfSoundCard) & vbCrLf & _
                   "CisloLinky:" & vbTab & LineNastaveni.CisloLinky.ToString & vbCrLf & _
                   "Capability:" & vbTab & LineNastaveni.Capability.ToString & vbCrLf & _
                   "CisloSoundCard:" & vbTab & LineNastaveni.CisloSoundCard.ToString & vbCrLf & _
                   "KanalOfSoundCard: " & vbTab & LineNastaveni.KanalOfSoundCard.ToString & vbCrLf & _
                   "IsFullDuplex: " & vbTab & LineNastaveni.IsFullDuplex.ToString & vbCrLf)


            ' The form owns the returned BSTRs and frees each one after GetStringFromVariant has
            ' read it. On failure nothing is freed.
            Runtime.InteropServices.Marshal.FreeBSTR(LineNastaveni.NameLine.p)

            Runtime.InteropServices.Marshal.FreeBSTR(LineNastaveni.NameOfSoundCard.p)

        End If
        txtStatus.Text = "GetLineNastaveni = " & retval.ToString & ";"
    End Sub

    Private Sub frmTestRecorder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub btnGetLineStav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetLineStav.Click
        Dim LineStav As New RS_LineStav

        Dim Line As Long
        Dim retval As rs_error

        Long.TryParse(txtLine.Text, Line)

        retval = STLRec_GetLineStav(RecHandle, Line, LineStav)
        If retval = rs_error.ERREC_OK Then
            ' Times arrive as OLE Automation date numbers, so Date.FromOADate(0) shows 30 Dec 1899
            ' 00:00 and 1.5 shows noon on 31 Dec 1899.
            MsgBox("DTMF:" & vbTab & GetStringFromVariant(LineStav.DTMF) & vbCrLf & _
                   "AktivniOd: " & vbTab & Date.FromOADate(LineStav.CasAktivni).ToString & vbCrLf & _
                   "StartNahravani: " & vbTab & Date.FromOADate(LineStav.CasStartNahravani).ToString & vbCrLf & _
                   "StopNahravani : " & vbTab & Date.FromOADate(LineStav.CasStopNahravani).ToString & vbCrLf & _
                   "PocetNahravek: " & vbTab & LineStav.PocetNahravek.ToString & vbCrLf & _
                   "PocetNahravekDnes: " & vbTab & LineStav.PocetNahravekDnes.ToString & vbCrLf & _
                   "Unikat: " & vbTab & LineStav.Unikat.ToString & vbCrLf & _
                   "WriteStatus: " & vbTab & LineStav.WriteStatus.ToString & vbCrLf & _
                   "Watching: " & vbTab & LineStav.Watching.ToString & vbCrLf & _
                   "IsInit: " & vbTab & LineStav.IsInit.ToString & vbCrLf & _
                   "IsAktivni: " & vbTab & LineStav.IsAktivni.ToString & vbCrLf & _
                   "IsZvednuto: " & vbTab & LineStav.IsZvednuto.ToString & vbCrLf & _
                   "IsNahravano: " & vbTab & LineStav.IsNahravano.ToString & vbCrLf & _
                   "IsZvoni: " & vbTab & LineStav.IsZvoni.ToString & vbCrLf & _
                   "IsAdeptPrichoziHovor: " & vbTab & LineStav.IsAdeptPrichoziHovor.ToString & vbCrLf & _
                   "IsPriposlech: " & vbTab & LineStav.IsPriposlech.ToString & vbCrLf & _
                   "IsDirthy: " & vbTab & LineStav.IsDirthy.ToString & vbCrLf & _
                   "IsWrite: " & vbTab & LineStav.IsWrite.ToString & vbCrLf)

            ' DTMF is the only string field in the line status, so it is the only BSTR freed here.
            Runtime.InteropServices.Marshal.FreeBSTR(LineStav.DTMF.p)
        End If
        txtStatus.Text = "GetLineStav = " & retval.ToString & ";"
    End Sub

    Private Sub btnGetServerNastaveni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetServerNastaveni.Click
        Dim ServerNastaveni As New RS_Nastaveni
        Dim retval As rs_error

        retval = STLRec_GetNastaveni(RecHandle, ServerNastaveni)
        If retval = rs_error.ERREC_OK Then
            ' Each version is shown as major.minor, so major 2 with minor 5 displays as 2.5.
            MsgBox("MainDirectory:" & vbTab & GetStringFromVariant(ServerNastaveni.MainDirectory) & vbCrLf & _
                   "NrLines: " & vbTab & ServerNastaveni.NrLines.ToString & vbCrLf & _
                   "Version Recorder: " & vbTab & ServerNastaveni.VerzeRecorderMajor.ToString & "." & ServerNastaveni.VerzeRecorderMinor.ToString & vbCrLf & _
                   "Version Interface: " & vbTab & ServerNastaveni.VerzeStelaInterfaceMajor.ToString & "." & ServerNastaveni.VerzeStelaInterfaceMinor.ToString & vbCrLf & _
                   "Version Interface: " & vbTab & ServerNastaveni.VerzeStelaWriterMajor.ToString & "." & ServerNastaveni.VerzeStelaWriterMinor.ToString & vbCrLf & _
                   "TimeOfStart: " & vbTab & Date.FromOADate(ServerNastaveni.TimeOfStart).ToString & vbCrLf)

            ' Only MainDirectory is a string in the server settings, so only that BSTR is
            ' released.
            Runtime.InteropServices.Marshal.FreeBSTR(ServerNastaveni.MainDirectory.p)
        End If
        txtStatus.Text = "GetServerNastaveni= " & retval.ToString & ";"
    End Sub

    Private Sub btnGetServerStav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetServerStav.Click
        Dim retval As rs_error
        Dim ServerStav As New RS_Stav
        ' The server status holds just a numeric status, so nothing needs freeing after it is
        ' shown.
        retval = STLRec_GetStav(RecHandle, ServerStav)
        If retval = rs_error.ERREC_OK Then
            MsgBox("Status:" & vbTab & ServerStav.Status.ToString & vbCrLf)
        End If
        txtStatus.Text = "GetServerStav= " & retval.ToString & ";"
    End Sub

    Private Sub btnSetDTMF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDTMF.Click
        Dim Line As Long
        Dim retval As rs_error
        Dim DTMF As Object

        Long.TryParse(txtLine.Text, Line)
        ' The DTMF text is handed to the API as an Object rather than a String.
        DTMF = txtDTMF.Text
        retval = STLRec_SetDTMF(RecHandle, Line, DTMF)
        txtStatus.Text = "SetDTMF= " & retval.ToString & ";"
    End Sub

    Private Sub btnSetDirection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDirection.Click
        Dim Line As Long
        Dim retval As rs_error
        Dim Direction As Byte

        Long.TryParse(txtLine.Text, Line)
        ' Direction must parse as a Byte, so text such as 300 or -1 fails TryParse and sends 0.
        Byte.TryParse(txtDirection.Text, Direction)
        retval = STLRec_SetDirection(RecHandle, Line, Direction)
        txtStatus.Text = "SetDirection= " & retval.ToString & ";"
    End Sub

    Private Sub btnStartWatching_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartWatching.Click
        Dim Line As Long
        Dim retval As rs_error

        Long.TryParse(txtLine.Text, Line)
        ' Watching uses the same on/off pattern as recording, with True to start and False to
        ' stop.
        retval = STLRec_Watching(RecHandle, Line, True)
        txtStatus.Text = "StartWatching = " & retval.ToString & ";"
    End Sub

    Private Sub btnStopWatching_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopWatching.Click
        Dim Line As Long
        Dim retval As rs_error

        Long.TryParse(txtLine.Text, Line)
        retval = STLRec_Watching(RecHandle, Line, False)
        txtStatus.Text = "StopWatching = " & retval.ToString & ";"
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub txtDirection_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDirection.TextChanged

    End Sub

    Private Sub txtDTMF_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDTMF.TextChanged

    End Sub

    Private Sub txtLine_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLine.TextChanged

    End Sub

    Private Sub txtServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.TextChanged

    End Sub

    Private Sub btnGetLineNastaveniKrat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetLineNastaveniKrat.Click
        ObsluhaGetLineNastaveniKrat()

    End Sub

    ''' <summary>
    ''' Repeats GetLineNastaveni on one reused structure, freeing both returned BSTRs after each
    ''' call so repeated calls do not keep the strings. It runs once per count from 1 to NrTimes, so
    ''' a count of 0 or invalid text runs nothing and goes straight to the done message.
    ''' </summary>
    Private Sub ObsluhaGetLineNastaveniKrat()
        Dim LineNastaveni As New RS_LineNastaveni

        Dim Line As Long
        Dim NrTimes As Long
        Dim retval As rs_error
        Dim I As Long

        Long.TryParse(txtLine.Text, Line)
        Long.TryParse(txtKrat.Text, NrTimes)
        For I = 1 To NrTimes
            retval = STLRec_GetLineNastaveni(RecHandle, Line, LineNastaveni)
            If retval = rs_error.ERREC_OK Then
                Runtime.InteropServices.Marshal.FreeBSTR(LineNastaveni.NameLine.p)

                Runtime.InteropServices.Marshal.FreeBSTR(LineNastaveni.NameOfSoundCard.p)

            Else
                ' The first non-OK result ends the batch, and the error is shown once rather than
                ' per call.
                MsgBox("Err" & retval.ToString)
                Exit For
            End If
            ' The status is refreshed and messages are pumped every 100 calls, so 1000 calls give
            ' 10 updates. DoEvents also lets queued clicks, and a tick during a clicked batch, run
            ' here, so this method can start again while a batch is still running.
            If I Mod 100 = 0 Then
                txtStatus.Text = "GetLineNastaveni " & I.ToString & "x working ..."
                My.Application.DoEvents()
            End If
        Next
        ' The done message quotes the count as typed in txtKrat, not the number of calls made.
        txtStatus.Text = "GetLineNastaveni  " & txtKrat.Text & "x done"
    End Sub

    Private Sub chkForever_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForever.CheckedChanged
        If chkForever.CheckState = CheckState.Checked Then
            ' While checked, a batch is started every 100 ms, using the count and line typed at
            ' each tick.
            Timer1.Interval = 100
            Timer1.Start()
        Else
            Timer1.Stop()
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer waits while its batch runs, so no tick starts a batch inside it.
        Timer1.Stop()
        ObsluhaGetLineNastaveniKrat()
        ' The checkbox is read again after the batch because DoEvents inside it can let the user
        ' uncheck it, and then the timer stays stopped.
        Timer1.Enabled = chkForever.Checked
    End Sub
End Class
