Partial Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboDevices As System.Windows.Forms.ComboBox
    Friend WithEvents lblDevices As System.Windows.Forms.Label
    Friend WithEvents lblWaveFile As System.Windows.Forms.Label
    Friend WithEvents txtAudioFile As System.Windows.Forms.TextBox
    Friend WithEvents froRecord As System.Windows.Forms.GroupBox
    Friend WithEvents chkMeterIn As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreScreen As System.Windows.Forms.CheckBox
    Friend WithEvents chkCutSilence As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRecord As System.Windows.Forms.Button
    Friend WithEvents cmdStopRec As System.Windows.Forms.Button
    Friend WithEvents cmdPauseIn As System.Windows.Forms.Button
    Friend WithEvents cmdUnPauseIn As System.Windows.Forms.Button
    Friend WithEvents prgMeter As System.Windows.Forms.ProgressBar
    Friend WithEvents froPlay As System.Windows.Forms.GroupBox
    Friend WithEvents cmdFileDetails As System.Windows.Forms.Button
    Friend WithEvents cmdPauseOut As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents cmdPlay As System.Windows.Forms.Button
    Friend WithEvents cmdUnPauseOut As System.Windows.Forms.Button
    Friend WithEvents cSlider1 As System.Windows.Forms.TrackBar
    Friend WithEvents lblCurrentPositionSec As System.Windows.Forms.Label
    Friend WithEvents lbTotalLengthSec As System.Windows.Forms.Label
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents AxcWave1 As AxWAV_Player_Recorder.AxcWave

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.cboDevices = New System.Windows.Forms.ComboBox
        Me.lblDevices = New System.Windows.Forms.Label
        Me.lblWaveFile = New System.Windows.Forms.Label
        Me.txtAudioFile = New System.Windows.Forms.TextBox
        Me.froRecord = New System.Windows.Forms.GroupBox
        Me.prgMeter = New System.Windows.Forms.ProgressBar
        Me.cmdUnPauseIn = New System.Windows.Forms.Button
        Me.cmdPauseIn = New System.Windows.Forms.Button
        Me.cmdStopRec = New System.Windows.Forms.Button
        Me.cmdRecord = New System.Windows.Forms.Button
        Me.chkCutSilence = New System.Windows.Forms.CheckBox
        Me.chkPreScreen = New System.Windows.Forms.CheckBox
        Me.chkMeterIn = New System.Windows.Forms.CheckBox
        Me.froPlay = New System.Windows.Forms.GroupBox
        Me.lbTotalLengthSec = New System.Windows.Forms.Label
        Me.lblCurrentPositionSec = New System.Windows.Forms.Label
        Me.cSlider1 = New System.Windows.Forms.TrackBar
        Me.cmdUnPauseOut = New System.Windows.Forms.Button
        Me.cmdPauseOut = New System.Windows.Forms.Button
        Me.cmdStop = New System.Windows.Forms.Button
        Me.cmdPlay = New System.Windows.Forms.Button
        Me.cmdFileDetails = New System.Windows.Forms.Button
        Me.txtResults = New System.Windows.Forms.TextBox
        Me.AxcWave1 = New AxWAV_Player_Recorder.AxcWave
        Me.froRecord.SuspendLayout()
        Me.froPlay.SuspendLayout()
        CType(Me.cSlider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxcWave1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboDevices
        '
        Me.cboDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDevices.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cboDevices.Location = New System.Drawing.Point(24, 24)
        Me.cboDevices.Name = "cboDevices"
        Me.cboDevices.Size = New System.Drawing.Size(472, 21)
        Me.cboDevices.TabIndex = 0
        '
        'lblDevices
        '
        Me.lblDevices.Location = New System.Drawing.Point(24, 8)
        Me.lblDevices.Name = "lblDevices"
        Me.lblDevices.Size = New System.Drawing.Size(40, 16)
        Me.lblDevices.TabIndex = 1
        Me.lblDevices.Text = "Devices:"
        '
        'lblWaveFile
        '
        Me.lblWaveFile.Location = New System.Drawing.Point(24, 56)
        Me.lblWaveFile.Name = "lblWaveFile"
        Me.lblWaveFile.Size = New System.Drawing.Size(40, 16)
        Me.lblWaveFile.TabIndex = 2
        Me.lblWaveFile.Text = "Wave File:"
        '
        'txtAudioFile
        '
        Me.txtAudioFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtAudioFile.Location = New System.Drawing.Point(24, 72)
        Me.txtAudioFile.Name = "txtAudioFile"
        Me.txtAudioFile.Size = New System.Drawing.Size(472, 21)
        Me.txtAudioFile.TabIndex = 3
        Me.txtAudioFile.Text = ""
        '
        'froRecord
        '
        Me.froRecord.Controls.Add(Me.prgMeter)
        Me.froRecord.Controls.Add(Me.cmdUnPauseIn)
        Me.froRecord.Controls.Add(Me.cmdPauseIn)
        Me.froRecord.Controls.Add(Me.cmdStopRec)
        Me.froRecord.Controls.Add(Me.cmdRecord)
        Me.froRecord.Controls.Add(Me.chkCutSilence)
        Me.froRecord.Controls.Add(Me.chkPreScreen)
        Me.froRecord.Controls.Add(Me.chkMeterIn)
        Me.froRecord.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.froRecord.Location = New System.Drawing.Point(24, 104)
        Me.froRecord.Name = "froRecord"
        Me.froRecord.Size = New System.Drawing.Size(472, 168)
        Me.froRecord.TabIndex = 4
        Me.froRecord.TabStop = False
        Me.froRecord.Text = "Record"
        '
        'prgMeter
        '
        Me.prgMeter.Location = New System.Drawing.Point(16, 136)
        Me.prgMeter.Name = "prgMeter"
        Me.prgMeter.Size = New System.Drawing.Size(440, 16)
        Me.prgMeter.TabIndex = 7
        '
        'cmdUnPauseIn
        '
        Me.cmdUnPauseIn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdUnPauseIn.Location = New System.Drawing.Point(352, 104)
        Me.cmdUnPauseIn.Name = "cmdUnPauseIn"
        Me.cmdUnPauseIn.Size = New System.Drawing.Size(104, 16)
        Me.cmdUnPauseIn.TabIndex = 6
        Me.cmdUnPauseIn.Text = "Unpause Record"
        '
        'cmdPauseIn
        '
        Me.cmdPauseIn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdPauseIn.Location = New System.Drawing.Point(240, 104)
        Me.cmdPauseIn.Name = "cmdPauseIn"
        Me.cmdPauseIn.Size = New System.Drawing.Size(104, 16)
        Me.cmdPauseIn.TabIndex = 5
        Me.cmdPauseIn.Text = "Pause Record"
        '
        'cmdStopRec
        '
        Me.cmdStopRec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdStopRec.Location = New System.Drawing.Point(128, 104)
        Me.cmdStopRec.Name = "cmdStopRec"
        Me.cmdStopRec.Size = New System.Drawing.Size(104, 16)
        Me.cmdStopRec.TabIndex = 4
        Me.cmdStopRec.Text = "Stop"
        '
        'cmdRecord
        '
        Me.cmdRecord.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdRecord.Location = New System.Drawing.Point(16, 104)
        Me.cmdRecord.Name = "cmdRecord"
        Me.cmdRecord.Size = New System.Drawing.Size(104, 16)
        Me.cmdRecord.TabIndex = 3
        Me.cmdRecord.Text = "Record"
        '
        'chkCutSilence
        '
        Me.chkCutSilence.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkCutSilence.Location = New System.Drawing.Point(16, 80)
        Me.chkCutSilence.Name = "chkCutSilence"
        Me.chkCutSilence.Size = New System.Drawing.Size(432, 16)
        Me.chkCutSilence.TabIndex = 2
        Me.chkCutSilence.Text = "Cut the silence section from the end of recorded audio file"
        '
        'chkPreScreen
        '
        Me.chkPreScreen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkPreScreen.Location = New System.Drawing.Point(16, 56)
        Me.chkPreScreen.Name = "chkPreScreen"
        Me.chkPreScreen.Size = New System.Drawing.Size(432, 16)
        Me.chkPreScreen.TabIndex = 1
        Me.chkPreScreen.Text = "Play the recorded audio buffers to a diferent sound device (for pre-screen)"
        '
        'chkMeterIn
        '
        Me.chkMeterIn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkMeterIn.Location = New System.Drawing.Point(16, 32)
        Me.chkMeterIn.Name = "chkMeterIn"
        Me.chkMeterIn.Size = New System.Drawing.Size(432, 16)
        Me.chkMeterIn.TabIndex = 0
        Me.chkMeterIn.Text = "Display meter"
        '
        'froPlay
        '
        Me.froPlay.Controls.Add(Me.lbTotalLengthSec)
        Me.froPlay.Controls.Add(Me.lblCurrentPositionSec)
        Me.froPlay.Controls.Add(Me.cSlider1)
        Me.froPlay.Controls.Add(Me.cmdUnPauseOut)
        Me.froPlay.Controls.Add(Me.cmdPauseOut)
        Me.froPlay.Controls.Add(Me.cmdStop)
        Me.froPlay.Controls.Add(Me.cmdPlay)
        Me.froPlay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.froPlay.Location = New System.Drawing.Point(24, 280)
        Me.froPlay.Name = "froPlay"
        Me.froPlay.Size = New System.Drawing.Size(472, 128)
        Me.froPlay.TabIndex = 5
        Me.froPlay.TabStop = False
        Me.froPlay.Text = "Play"
        '
        'lbTotalLengthSec
        '
        Me.lbTotalLengthSec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lbTotalLengthSec.Location = New System.Drawing.Point(80, 104)
        Me.lbTotalLengthSec.Name = "lbTotalLengthSec"
        Me.lbTotalLengthSec.Size = New System.Drawing.Size(56, 16)
        Me.lbTotalLengthSec.TabIndex = 13
        Me.lbTotalLengthSec.Text = "0:00:00"
        '
        'lblCurrentPositionSec
        '
        Me.lblCurrentPositionSec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCurrentPositionSec.Location = New System.Drawing.Point(16, 104)
        Me.lblCurrentPositionSec.Name = "lblCurrentPositionSec"
        Me.lblCurrentPositionSec.Size = New System.Drawing.Size(56, 16)
        Me.lblCurrentPositionSec.TabIndex = 12
        Me.lblCurrentPositionSec.Text = "0:00:00"
        '
        'cSlider1
        '
        Me.cSlider1.Location = New System.Drawing.Point(8, 56)
        Me.cSlider1.Maximum = 100
        Me.cSlider1.Name = "cSlider1"
        Me.cSlider1.Size = New System.Drawing.Size(456, 45)
        Me.cSlider1.TabIndex = 11
        Me.cSlider1.TickFrequency = 10
        '
        'cmdUnPauseOut
        '
        Me.cmdUnPauseOut.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdUnPauseOut.Location = New System.Drawing.Point(352, 24)
        Me.cmdUnPauseOut.Name = "cmdUnPauseOut"
        Me.cmdUnPauseOut.Size = New System.Drawing.Size(104, 16)
        Me.cmdUnPauseOut.TabIndex = 10
        Me.cmdUnPauseOut.Text = "Unpause Play"
        '
        'cmdPauseOut
        '
        Me.cmdPauseOut.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdPauseOut.Location = New System.Drawing.Point(240, 24)
        Me.cmdPauseOut.Name = "cmdPauseOut"
        Me.cmdPauseOut.Size = New System.Drawing.Size(104, 16)
        Me.cmdPauseOut.TabIndex = 9
        Me.cmdPauseOut.Text = "Pause Play"
        '
        'cmdStop
        '
        Me.cmdStop.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdStop.Location = New System.Drawing.Point(128, 24)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(104, 16)
        Me.cmdStop.TabIndex = 8
        Me.cmdStop.Text = "Stop"
        '
        'cmdPlay
        '
        Me.cmdPlay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdPlay.Location = New System.Drawing.Point(16, 24)
        Me.cmdPlay.Name = "cmdPlay"
        Me.cmdPlay.Size = New System.Drawing.Size(104, 16)
        Me.cmdPlay.TabIndex = 7
        Me.cmdPlay.Text = "Play"
        '
        'cmdFileDetails
        '
        Me.cmdFileDetails.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmdFileDetails.Location = New System.Drawing.Point(392, 48)
        Me.cmdFileDetails.Name = "cmdFileDetails"
        Me.cmdFileDetails.Size = New System.Drawing.Size(104, 16)
        Me.cmdFileDetails.TabIndex = 10
        Me.cmdFileDetails.Text = "File Details"
        '
        'txtResults
        '
        Me.txtResults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtResults.Location = New System.Drawing.Point(24, 416)
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResults.Size = New System.Drawing.Size(472, 104)
        Me.txtResults.TabIndex = 11
        Me.txtResults.Text = ""
        '
        'AxcWave1
        '
        Me.AxcWave1.Enabled = True
        Me.AxcWave1.Location = New System.Drawing.Point(464, 96)
        Me.AxcWave1.Name = "AxcWave1"
        Me.AxcWave1.OcxState = CType(resources.GetObject("AxcWave1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxcWave1.Size = New System.Drawing.Size(40, 40)
        Me.AxcWave1.TabIndex = 12
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(520, 534)
        Me.Controls.Add(Me.AxcWave1)
        Me.Controls.Add(Me.txtResults)
        Me.Controls.Add(Me.froPlay)
        Me.Controls.Add(Me.froRecord)
        Me.Controls.Add(Me.txtAudioFile)
        Me.Controls.Add(Me.lblWaveFile)
        Me.Controls.Add(Me.lblDevices)
        Me.Controls.Add(Me.cboDevices)
        Me.Controls.Add(Me.cmdFileDetails)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMain"
        Me.froRecord.ResumeLayout(False)
        Me.froPlay.ResumeLayout(False)
        CType(Me.cSlider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxcWave1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
