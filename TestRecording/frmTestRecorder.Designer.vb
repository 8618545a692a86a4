<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestRecorder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnInit = New System.Windows.Forms.Button
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.txtServerPort = New System.Windows.Forms.TextBox
        Me.txtNrLines = New System.Windows.Forms.TextBox
        Me.btnDeInit = New System.Windows.Forms.Button
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.btnStartRecording = New System.Windows.Forms.Button
        Me.btnStopRecording = New System.Windows.Forms.Button
        Me.txtLine = New System.Windows.Forms.TextBox
        Me.btnLineNastaveni = New System.Windows.Forms.Button
        Me.btnGetLineStav = New System.Windows.Forms.Button
        Me.btnGetServerNastaveni = New System.Windows.Forms.Button
        Me.btnGetServerStav = New System.Windows.Forms.Button
        Me.btnSetDTMF = New System.Windows.Forms.Button
        Me.btnSetDirection = New System.Windows.Forms.Button
        Me.txtDTMF = New System.Windows.Forms.TextBox
        Me.txtDirection = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnStartWatching = New System.Windows.Forms.Button
        Me.btnStopWatching = New System.Windows.Forms.Button
        Me.btnGetLineNastaveniKrat = New System.Windows.Forms.Button
        Me.txtKrat = New System.Windows.Forms.TextBox
        Me.chkForever = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'btnInit
        '
        Me.btnInit.Location = New System.Drawing.Point(12, 21)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(69, 21)
        Me.btnInit.TabIndex = 0
        Me.btnInit.Text = "Init"
        Me.btnInit.UseVisualStyleBackColor = True
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(119, 24)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(78, 20)
        Me.txtServerName.TabIndex = 1
        '
        'txtServerPort
        '
        Me.txtServerPort.Location = New System.Drawing.Point(203, 24)
        Me.txtServerPort.Name = "txtServerPort"
        Me.txtServerPort.Size = New System.Drawing.Size(52, 20)
        Me.txtServerPort.TabIndex = 2
        Me.txtServerPort.Text = "5124"
        '
        'txtNrLines
        '
        Me.txtNrLines.Location = New System.Drawing.Point(261, 24)
        Me.txtNrLines.Name = "txtNrLines"
        Me.txtNrLines.Size = New System.Drawing.Size(50, 20)
        Me.txtNrLines.TabIndex = 3
        Me.txtNrLines.Text = "16"
        '
        'btnDeInit
        '
        Me.btnDeInit.Location = New System.Drawing.Point(367, 21)
        Me.btnDeInit.Name = "btnDeInit"
        Me.btnDeInit.Size = New System.Drawing.Size(69, 21)
        Me.btnDeInit.TabIndex = 4
        Me.btnDeInit.Text = "DeInit"
        Me.btnDeInit.UseVisualStyleBackColor = True
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(3, 255)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Size = New System.Drawing.Size(558, 20)
        Me.txtStatus.TabIndex = 5
        '
        'btnStartRecording
        '
        Me.btnStartRecording.Location = New System.Drawing.Point(235, 105)
        Me.btnStartRecording.Name = "btnStartRecording"
        Me.btnStartRecording.Size = New System.Drawing.Size(141, 21)
        Me.btnStartRecording.TabIndex = 6
        Me.btnStartRecording.Text = "StartRecording"
        Me.btnStartRecording.UseVisualStyleBackColor = True
        '
        'btnStopRecording
        '
        Me.btnStopRecording.Location = New System.Drawing.Point(235, 132)
        Me.btnStopRecording.Name = "btnStopRecording"
        Me.btnStopRecording.Size = New System.Drawing.Size(141, 21)
        Me.btnStopRecording.TabIndex = 7
        Me.btnStopRecording.Text = "StopRecording"
        Me.btnStopRecording.UseVisualStyleBackColor = True
        '
        'txtLine
        '
        Me.txtLine.Location = New System.Drawing.Point(167, 121)
        Me.txtLine.Name = "txtLine"
        Me.txtLine.Size = New System.Drawing.Size(50, 20)
        Me.txtLine.TabIndex = 8
        Me.txtLine.Text = "1"
        '
        'btnLineNastaveni
        '
        Me.btnLineNastaveni.Location = New System.Drawing.Point(7, 105)
        Me.btnLineNastaveni.Name = "btnLineNastaveni"
        Me.btnLineNastaveni.Size = New System.Drawing.Size(141, 21)
        Me.btnLineNastaveni.TabIndex = 9
        Me.btnLineNastaveni.Text = "GetLineNastaveni"
        Me.btnLineNastaveni.UseVisualStyleBackColor = True
        '
        'btnGetLineStav
        '
        Me.btnGetLineStav.Location = New System.Drawing.Point(7, 132)
        Me.btnGetLineStav.Name = "btnGetLineStav"
        Me.btnGetLineStav.Size = New System.Drawing.Size(141, 21)
        Me.btnGetLineStav.TabIndex = 10
        Me.btnGetLineStav.Text = "GetLineStav"
        Me.btnGetLineStav.UseVisualStyleBackColor = True
        '
        'btnGetServerNastaveni
        '
        Me.btnGetServerNastaveni.Location = New System.Drawing.Point(12, 69)
        Me.btnGetServerNastaveni.Name = "btnGetServerNastaveni"
        Me.btnGetServerNastaveni.Size = New System.Drawing.Size(141, 21)
        Me.btnGetServerNastaveni.TabIndex = 11
        Me.btnGetServerNastaveni.Text = "GetServerNastaveni"
        Me.btnGetServerNastaveni.UseVisualStyleBackColor = True
        '
        'btnGetServerStav
        '
        Me.btnGetServerStav.Location = New System.Drawing.Point(235, 69)
        Me.btnGetServerStav.Name = "btnGetServerStav"
        Me.btnGetServerStav.Size = New System.Drawing.Size(141, 21)
        Me.btnGetServerStav.TabIndex = 12
        Me.btnGetServerStav.Text = "GetServerStav"
        Me.btnGetServerStav.UseVisualStyleBackColor = True
        '
        'btnSetDTMF
        '
        Me.btnSetDTMF.Location = New System.Drawing.Point(235, 159)
        Me.btnSetDTMF.Name = "btnSetDTMF"
        Me.btnSetDTMF.Size = New System.Drawing.Size(141, 21)
        Me.btnSetDTMF.TabIndex = 13
        Me.btnSetDTMF.Text = "SetDTMF"
        Me.btnSetDTMF.UseVisualStyleBackColor = True
        '
        'btnSetDirection
        '
        Me.btnSetDirection.Location = New System.Drawing.Point(235, 186)
        Me.btnSetDirection.Name = "btnSetDirection"
        Me.btnSetDirection.Size = New System.Drawing.Size(141, 21)
        Me.btnSetDirection.TabIndex = 14
        Me.btnSetDirection.Text = "Set Direction"
        Me.btnSetDirection.UseVisualStyleBackColor = True
        '
        'txtDTMF
        '
        Me.txtDTMF.Location = New System.Drawing.Point(395, 160)
        Me.txtDTMF.Name = "txtDTMF"
        Me.txtDTMF.Size = New System.Drawing.Size(154, 20)
        Me.txtDTMF.TabIndex = 15
        Me.txtDTMF.Text = "42012345678"
        '
        'txtDirection
        '
        Me.txtDirection.Location = New System.Drawing.Point(395, 187)
        Me.txtDirection.Name = "txtDirection"
        Me.txtDirection.Size = New System.Drawing.Size(154, 20)
        Me.txtDirection.TabIndex = 16
        Me.txtDirection.Text = "80"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(396, 215)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "P=80,O=79,-=45"
        '
        'btnStartWatching
        '
        Me.btnStartWatching.Location = New System.Drawing.Point(395, 105)
        Me.btnStartWatching.Name = "btnStartWatching"
        Me.btnStartWatching.Size = New System.Drawing.Size(141, 21)
        Me.btnStartWatching.TabIndex = 18
        Me.btnStartWatching.Text = "StartWatching"
        Me.btnStartWatching.UseVisualStyleBackColor = True
        '
        'btnStopWatching
        '
        Me.btnStopWatching.Location = New System.Drawing.Point(395, 133)
        Me.btnStopWatching.Name = "btnStopWatching"
        Me.btnStopWatching.Size = New System.Drawing.Size(141, 21)
        Me.btnStopWatching.TabIndex = 19
        Me.btnStopWatching.Text = "StopWatching"
        Me.btnStopWatching.UseVisualStyleBackColor = True
        '
        'btnGetLineNastaveniKrat
        '
        Me.btnGetLineNastaveniKrat.Location = New System.Drawing.Point(7, 207)
        Me.btnGetLineNastaveniKrat.Name = "btnGetLineNastaveniKrat"
        Me.btnGetLineNastaveniKrat.Size = New System.Drawing.Size(141, 21)
        Me.btnGetLineNastaveniKrat.TabIndex = 20
        Me.btnGetLineNastaveniKrat.Text = "GetLineNastaveni x"
        Me.btnGetLineNastaveniKrat.UseVisualStyleBackColor = True
        '
        'txtKrat
        '
        Me.txtKrat.Location = New System.Drawing.Point(167, 207)
        Me.txtKrat.Name = "txtKrat"
        Me.txtKrat.Size = New System.Drawing.Size(50, 20)
        Me.txtKrat.TabIndex = 21
        Me.txtKrat.Text = "1000"
        '
        'chkForever
        '
        Me.chkForever.AutoSize = True
        Me.chkForever.Location = New System.Drawing.Point(12, 234)
        Me.chkForever.Name = "chkForever"
        Me.chkForever.Size = New System.Drawing.Size(145, 17)
        Me.chkForever.TabIndex = 22
        Me.chkForever.Text = "getLineNastaveni forever"
        Me.chkForever.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'frmTestRecorder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 273)
        Me.Controls.Add(Me.chkForever)
        Me.Controls.Add(Me.txtKrat)
        Me.Controls.Add(Me.btnGetLineNastaveniKrat)
        Me.Controls.Add(Me.btnStopWatching)
        Me.Controls.Add(Me.btnStartWatching)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDirection)
        Me.Controls.Add(Me.txtDTMF)
        Me.Controls.Add(Me.btnSetDirection)
        Me.Controls.Add(Me.btnSetDTMF)
        Me.Controls.Add(Me.btnGetServerStav)
        Me.Controls.Add(Me.btnGetServerNastaveni)
        Me.Controls.Add(Me.btnGetLineStav)
        Me.Controls.Add(Me.btnLineNastaveni)
        Me.Controls.Add(Me.txtLine)
        Me.Controls.Add(Me.btnStopRecording)
        Me.Controls.Add(Me.btnStartRecording)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.btnDeInit)
        Me.Controls.Add(Me.txtNrLines)
        Me.Controls.Add(Me.txtServerPort)
        Me.Controls.Add(Me.txtServerName)
        Me.Controls.Add(Me.btnInit)
        Me.Name = "frmTestRecorder"
        Me.Text = "Test Stela Recorder ()"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnInit As System.Windows.Forms.Button
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents txtServerPort As System.Windows.Forms.TextBox
    Friend WithEvents txtNrLines As System.Windows.Forms.TextBox
    Friend WithEvents btnDeInit As System.Windows.Forms.Button
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents btnStartRecording As System.Windows.Forms.Button
    Friend WithEvents btnStopRecording As System.Windows.Forms.Button
    Friend WithEvents txtLine As System.Windows.Forms.TextBox
    Friend WithEvents btnLineNastaveni As System.Windows.Forms.Button
    Friend WithEvents btnGetLineStav As System.Windows.Forms.Button
    Friend WithEvents btnGetServerNastaveni As System.Windows.Forms.Button
    Friend WithEvents btnGetServerStav As System.Windows.Forms.Button
    Friend WithEvents btnSetDTMF As System.Windows.Forms.Button
    Friend WithEvents btnSetDirection As System.Windows.Forms.Button
    Friend WithEvents txtDTMF As System.Windows.Forms.TextBox
    Friend WithEvents txtDirection As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnStartWatching As System.Windows.Forms.Button
    Friend WithEvents btnStopWatching As System.Windows.Forms.Button
    Friend WithEvents btnGetLineNastaveniKrat As System.Windows.Forms.Button
    Friend WithEvents txtKrat As System.Windows.Forms.TextBox
    Friend WithEvents chkForever As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
