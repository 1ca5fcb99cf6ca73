/*
 * Provides a Windows Forms front end for an ActiveX recorder control. On load, the form fills one
 * shared 16-bit mono 8000 Hz PCM format and lists the capture devices. The Record button applies
 * the silence, meter and pre-screen options, then starts recording the selected device into the
 * path in the text box. Stop, Pause and Unpause pass straight through to the control. The
 * control's Err, InMeter and DoneRecord events write to the results box and meter. While a
 * recording runs, the silence option and file details button are disabled, and Stop or DoneRecord
 * re-enables them.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace MIC_Recorder_Sample
{
	/// <summary>
	/// The static _InstancePtr lets other code reach a form instance without holding a reference to
	/// it.
	/// </summary>
	public class frmMain: System.Windows.Forms.Form
	{
		private AxMIC_Recorder.AxcMIC axcMIC1;

		public frmMain()
		{
			InitializeComponent();
			// Only the first form constructed becomes the shared instance; later instances leave
			// it unchanged.
			if (_InstancePtr == null)
				_InstancePtr = this;
		}

		/// <summary>
		/// frmMain instance pointer
		/// </summary>

		public static frmMain InstancePtr
		{
			// Returns the shared form if there is one, otherwise builds one. The constructor
			// already stores the new form, so the assignment below writes the same reference
			// again.
			get
			{
				frmMain temp;
				if (_InstancePtr != null)
				{
					temp = _InstancePtr;
				}
				else
				{
					temp = new frmMain();
					_InstancePtr = temp;
				}

				return temp;
			}
		}
		protected static frmMain _InstancePtr = null;
		#region "Windows Form Designer generated code "
		//Form overrides dispose to clean up the component list.

		protected override void Dispose(bool Disposing)
		{
			// Components are released only when called through Dispose(), not from finalization;
			// the base call runs in both cases.
			if (Disposing)
			{
				if (!(components == null))
				{
					components.Dispose();
				}
			}
			base.Dispose(Disposing);
		}
		internal System.Windows.Forms.TextBox txtAudioFile;
		internal System.Windows.Forms.Label lblWaveFile;
		internal System.Windows.Forms.Label lblDevices;
		internal System.Windows.Forms.ComboBox cboDevices;
		internal System.Windows.Forms.Button cmdFileDetails;
		internal System.Windows.Forms.TextBox txtResults;
		internal System.Windows.Forms.ProgressBar prgMeter;
		internal System.Windows.Forms.Button cmdUnPauseIn;
		internal System.Windows.Forms.Button cmdPauseIn;
		internal System.Windows.Forms.Button cmdStopRec;
		internal System.Windows.Forms.Button cmdRecord;
		internal System.Windows.Forms.CheckBox chkCutSilence;
		internal System.Windows.Forms.CheckBox chkPreScreen;
		internal System.Windows.Forms.CheckBox chkMeterIn;
		private System.Windows.Forms.GroupBox froRecord;
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// One format object is passed by ref to both RecordStart and PreScreenOpen, so recording
		/// and monitoring always use identical settings.
		/// </summary>
		private MIC_Recorder.WaveFormat WaveFormat_PCM = new MIC_Recorder.WaveFormat();

		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMain));
			this.txtAudioFile = new System.Windows.Forms.TextBox();
			this.lblWaveFile = new System.Windows.Forms.Label();
			this.lblDevices = new System.Windows.Forms.Label();
			this.cboDevices = new System.Windows.Forms.ComboBox();
			this.cmdFileDetails = new System.Windows.Forms.Button();
			this.txtResults = new System.Windows.Forms.TextBox();
			this.prgMeter = new System.Windows.Forms.ProgressBar();
			this.cmdUnPauseIn = new System.Windows.Forms.Button();
			this.cmdPauseIn = new System.Windows.Forms.Button();
			this.cmdStopRec = new System.Windows.Forms.Button();
			this.cmdRecord = new System.Windows.Forms.Button();
			this.chkCutSilence = new System.Windows.Forms.CheckBox();
			this.chkPreScreen = new System.Windows.Forms.CheckBox();
			this.chkMeterIn = new System.Windows.Forms.CheckBox();
			this.froRecord = new System.Windows.Forms.GroupBox();
			this.axcMIC1 = new AxMIC_Recorder.AxcMIC();
			((System.ComponentModel.ISupportInitialize) (this.axcMIC1)).BeginInit();
			this.SuspendLayout();
			//
			//txtAudioFile
			//
			this.txtAudioFile.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.txtAudioFile.Location = new System.Drawing.Point(8, 80);
			this.txtAudioFile.Name = "txtAudioFile";
			this.txtAudioFile.Size = new System.Drawing.Size(472, 21);
			this.txtAudioFile.TabIndex = 14;
			this.txtAudioFile.Text = "C:\\TestWavFile.wav";
			//
			//lblWaveFile
			//
			this.lblWaveFile.Location = new System.Drawing.Point(8, 64);
			this.lblWaveFile.Name = "lblWaveFile";
			this.lblWaveFile.Size = new System.Drawing.Size(128, 16);
			this.lblWaveFile.TabIndex = 13;
			this.lblWaveFile.Text = "Wave File:";
			//
			//lblDevices
			//
			this.lblDevices.Location = new System.Drawing.Point(8, 16);
			this.lblDevices.Name = "lblDevices";
			this.lblDevices.Size = new System.Drawing.Size(80, 16);
			this.lblDevices.TabIndex = 12;
			this.lblDevices.Text = "Devices:";
			//
			//cboDevices
			//
			this.cboDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboDevices.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.cboDevices.Location = new System.Drawing.Point(8, 32);
			this.cboDevices.Name = "cboDevices";
			this.cboDevices.Size = new System.Drawing.Size(472, 21);
			this.cboDevices.TabIndex = 11;
			//
			//cmdFileDetails
			//
			this.cmdFileDetails.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.cmdFileDetails.Location = new System.Drawing.Point(376, 56);
			this.cmdFileDetails.Name = "cmdFileDetails";
			this.cmdFileDetails.Size = new System.Drawing.Size(104, 16);
			this.cmdFileDetails.TabIndex = 15;
			this.cmdFileDetails.Text = "File Details";
			this.cmdFileDetails.Click += new System.EventHandler(this.cmdFileDetails_Click);
			//
			//txtResults
			//
			this.txtResults.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.txtResults.Location = new System.Drawing.Point(8, 280);
			this.txtResults.Multiline = true;
			this.txtResults.Name = "txtResults";
			this.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.txtResults.Size = new System.Drawing.Size(472, 104);
			this.txtResults.TabIndex = 24;
			this.txtResults.Text = "";
			//
			//prgMeter
			//
			this.prgMeter.Location = new System.Drawing.Point(16, 248);
			this.prgMeter.Name = "prgMeter";
			this.prgMeter.Size = new System.Drawing.Size(440, 16);
			this.prgMeter.TabIndex = 23;
			//
			//cmdUnPauseIn
			//
			this.cmdUnPauseIn.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.cmdUnPauseIn.Location = new System.Drawing.Point(352, 216);
			this.cmdUnPauseIn.Name = "cmdUnPauseIn";
			this.cmdUnPauseIn.Size = new System.Drawing.Size(104, 16);
			this.cmdUnPauseIn.TabIndex = 22;
			this.cmdUnPauseIn.Text = "Unpause Record";
			this.cmdUnPauseIn.Click += new System.EventHandler(this.cmdUnPauseIn_Click);
			//
			//cmdPauseIn
			//
			this.cmdPauseIn.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.cmdPauseIn.Location = new System.Drawing.Point(240, 216);
			this.cmdPauseIn.Name = "cmdPauseIn";
			this.cmdPauseIn.Size = new System.Drawing.Size(104, 16);
			this.cmdPauseIn.TabIndex = 21;
			this.cmdPauseIn.Text = "Pause Record";
			this.cmdPauseIn.Click += new System.EventHandler(this.cmdPauseIn_Click);
			//
			//cmdStopRec
			//
			this.cmdStopRec.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.cmdStopRec.Location = new System.Drawing.Point(128, 216);
			this.cmdStopRec.Name = "cmdStopRec";
			this.cmdStopRec.Size = new System.Drawing.Size(104, 16);
			this.cmdStopRec.TabIndex = 20;
			this.cmdStopRec.Text = "Stop";
			this.cmdStopRec.Click += new System.EventHandler(this.cmdStopRec_Click);
			//
			//cmdRecord
			//
			this.cmdRecord.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.cmdRecord.Location = new System.Drawing.Point(16, 216);
			this.cmdRecord.Name = "cmdRecord";
			this.cmdRecord.Size = new System.Drawing.Size(104, 16);
			this.cmdRecord.TabIndex = 19;
			this.cmdRecord.Text = "Record";
			this.cmdRecord.Click += new System.EventHandler(this.cmdRecord_Click);
			//
			//chkCutSilence
			//
			this.chkCutSilence.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.chkCutSilence.Location = new System.Drawing.Point(16, 192);
			this.chkCutSilence.Name = "chkCutSilence";
			this.chkCutSilence.Size = new System.Drawing.Size(432, 16);
			this.chkCutSilence.TabIndex = 18;
			this.chkCutSilence.Text = "Cut the silence section from the end of recorded audio file";
			//
			//chkPreScreen
			//
			this.chkPreScreen.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.chkPreScreen.Location = new System.Drawing.Point(16, 168);
			this.chkPreScreen.Name = "chkPreScreen";
			this.chkPreScreen.Size = new System.Drawing.Size(432, 16);
			this.chkPreScreen.TabIndex = 17;
			this.chkPreScreen.Text = "Play the recorded audio buffers to a diferent sound device (for pre-screen)";
			this.chkPreScreen.CheckedChanged += new System.EventHandler(this.chkPreScreen_CheckedChanged);
			//
			//chkMeterIn
			//
			this.chkMeterIn.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point, ((byte) (177)));
			this.chkMeterIn.Location = new System.Drawing.Point(16, 144);
			this.chkMeterIn.Name = "chkMeterIn";
			this.chkMeterIn.Size = new System.Drawing.Size(432, 16);
			this.chkMeterIn.TabIndex = 16;
			this.chkMeterIn.Text = "Display meter";
			this.chkMeterIn.CheckedChanged += new System.EventHandler(this.chkMeterIn_CheckedChanged);
			//
			//froRecord
			//
			this.froRecord.Location = new System.Drawing.Point(8, 112);
			this.froRecord.Name = "froRecord";
			this.froRecord.Size = new System.Drawing.Size(472, 160);
			this.froRecord.TabIndex = 25;
			this.froRecord.TabStop = false;
			this.froRecord.Text = "Record";
			//
			//axcMIC1
			//
			this.axcMIC1.Enabled = true;
			this.axcMIC1.Location = new System.Drawing.Point(464, 160);
			this.axcMIC1.Name = "axcMIC1";
			this.axcMIC1.OcxState = ((System.Windows.Forms.AxHost.State) (resources.GetObject("axcMIC1.OcxState")));
			this.axcMIC1.Size = new System.Drawing.Size(40, 40);
			this.axcMIC1.TabIndex = 26;
			this.axcMIC1.DoneRecord += new System.EventHandler(this.axcMIC1_DoneRecord);
			this.axcMIC1.InMeter += new AxMIC_Recorder.__cMIC_InMeterEventHandler(this.axcMIC1_InMeter);
			this.axcMIC1.Err += new AxMIC_Recorder.__cMIC_ErrEventHandler(this.axcMIC1_Err);
			//
			//frmMain
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = System.Drawing.SystemColors.Control;
			this.ClientSize = new System.Drawing.Size(496, 419);
			this.Controls.Add(this.axcMIC1);
			this.Controls.Add(this.txtResults);
			this.Controls.Add(this.prgMeter);
			this.Controls.Add(this.cmdUnPauseIn);
			this.Controls.Add(this.cmdPauseIn);
			this.Controls.Add(this.cmdStopRec);
			this.Controls.Add(this.cmdRecord);
			this.Controls.Add(this.chkCutSilence);
			this.Controls.Add(this.chkPreScreen);
			this.Controls.Add(this.chkMeterIn);
			this.Controls.Add(this.txtAudioFile);
			this.Controls.Add(this.lblWaveFile);
			this.Controls.Add(this.lblDevices);
			this.Controls.Add(this.cboDevices);
			this.Controls.Add(this.cmdFileDetails);
			this.Controls.Add(this.froRecord);
			this.ForeColor = System.Drawing.SystemColors.ControlText;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmMain";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Wave Player Recorder ActiveX - General Sample 1.0";
			this.Load += new System.EventHandler(this.frmMain_Load);
			((System.ComponentModel.ISupportInitialize) (this.axcMIC1)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Windows Forms and ActiveX hosting need a single-threaded COM apartment on the UI thread.
		/// </summary>
		[STAThread]

		static void Main() 
		{
			Application.Run(new frmMain());
		}

		/// <summary>
		/// return the now string
		/// </summary>

		private string Now()
		{
			// Uses 24-hour time so that log entries sort by time within a day.
			return DateTime.Now.ToString("HH:mm:ss");
		}
		private void cmdFileDetails_Click(System.Object sender, System.EventArgs e)
		{
			// An empty path does nothing, with no message; a missing file gets a message box
			// instead.
			if (txtAudioFile.Text != "") {
				System.IO.FileInfo mFile = new System.IO.FileInfo(txtAudioFile.Text);
				if (mFile.Exists) {
					int errorNum = 0;
					MIC_Recorder.WaveFileDetails wfd = new MIC_Recorder.WaveFileDetails();

					// A nonzero return is an error code; wfd then holds no details to show.
					errorNum = axcMIC1.GetDetailsWaveFile(txtAudioFile.Text, ref wfd);
					if (errorNum != 0) {
						txtResults.Text = txtResults.Text + Now() + ": Error GetDetailsWaveFile ." + axcMIC1.WaveInErrText(errorNum) + "\r\n";
						return;
					}

					txtResults.Text = txtResults.Text + Now() + ":\r\n";
					txtResults.Text = txtResults.Text + "FileName: " + wfd.FileName + "\r\n";
					txtResults.Text = txtResults.Text + "FilePath: " + wfd.FilePath + "\r\n";
					// The length comes from the file system, not from the control's details.
					txtResults.Text = txtResults.Text + "FileLen: " + mFile.Length.ToString() + "\r\n";
					txtResults.Text = txtResults.Text + "SecondsLength: " + wfd.SecondsLength + "\r\n";
					txtResults.Text = txtResults.Text + "cbSize: " + wfd.cbSize + "\r\n";
					txtResults.Text = txtResults.Text + "wFormatTag: " + wfd.wFormatTag + "\r\n";
					txtResults.Text = txtResults.Text + "nAvgBytesPerSec: " + wfd.nAvgBytesPerSec + "\r\n";
					txtResults.Text = txtResults.Text + "nBlockAlign: " + wfd.nBlockAlign + "\r\n";
					txtResults.Text = txtResults.Text + "nChannels: " + wfd.nChannels + "\r\n";
					txtResults.Text = txtResults.Text + "nSamplesPerSec: " + wfd.nSamplesPerSec + "\r\n";
					txtResults.Text = txtResults.Text + "wBitsPerSample: " + wfd.wBitsPerSample + "\r\n";
				} else {
					MessageBox.Show("The audio file " + txtAudioFile.Text + " doesn't exists");
				}
			}
		}

		/// <summary>
		/// when checked play the captured sound to the output sound device
		/// </summary>

		private void chkPreScreen_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (chkPreScreen.Checked == true) {
				// Opening pre-screen as soon as the box is ticked lets the input be monitored
				// before recording starts; output device 0 is used, the same as in the Record
				// handler.
				axcMIC1.PreScreenOpen(ref WaveFormat_PCM, 0);
				txtResults.Text = txtResults.Text + Now() + ": PreScreenOpen.\r\n";
			} else {
				axcMIC1.PreScreenClose();
				txtResults.Text = txtResults.Text + Now() + ": PreScreenClose.\r\n";
			}
		}

		/// <summary>
		/// select the wave format and wave in device
		/// </summary>

		private void frmMain_Load(System.Object sender, System.EventArgs e)
		{
			int i;

			// Load runs before any button can be clicked, so Init comes before every other call
			// this form makes to the control.
			axcMIC1.Init("Trial Mode.");

			// The PCM tag with cbSize 0 describes plain PCM with no extra format bytes. This
			// format is used both for recording and for the monitoring output, so changing it
			// changes both.
			WaveFormat_PCM.wFormatTag = (short)MIC_Recorder.WaveTags.WAVE_FORMAT_PCM;
			WaveFormat_PCM.nChannels = 1;
			WaveFormat_PCM.wBitsPerSample = 16;
			WaveFormat_PCM.nSamplesPerSec = 8000;
			// Block align is bytes per sample frame: 1 channel × (16 / 8) = 2, so the average rate
			// is 8000 × 2 = 16000 bytes per second.
			WaveFormat_PCM.nBlockAlign = (short)(WaveFormat_PCM.nChannels * (WaveFormat_PCM.wBitsPerSample/8));
			WaveFormat_PCM.nAvgBytesPerSec = WaveFormat_PCM.nSamplesPerSec * WaveFormat_PCM.nBlockAlign;
			WaveFormat_PCM.cbSize = 0;

			MIC_Recorder.WaveDeviceDetails WaveDeviceDetails = new MIC_Recorder.WaveDeviceDetails();
			string waveCapDetails = null;

			// Device i is added at combo index i, so SelectedIndex later maps directly back to the
			// device number.
			for (i = 0; i <= axcMIC1.NumOfWaveDevices(MIC_Recorder.InOut.WAVEIN) - 1; i++) {
				axcMIC1.GetDetailsDevice(i, ref WaveDeviceDetails, MIC_Recorder.InOut.WAVEIN);
				waveCapDetails =  WaveDeviceDetails.DeviceName + " - " + WaveDeviceDetails.DeviceFormat; 
				cboDevices.Items.Add(i + " - " + waveCapDetails);
			}
			// With no capture devices, nothing is selected and SelectedIndex stays -1.
			if (cboDevices.Items.Count > 0)
				cboDevices.SelectedIndex = 0;
		}

		/// <summary>
		/// start the record process
		/// </summary>

		private void cmdRecord_Click(System.Object sender, System.EventArgs e)
		{
			int ret = 0;

			// CutSilence follows the box on every run; MeterIn is applied only when its box is
			// checked, since the box's own handler turns it off.
			if (chkCutSilence.Checked == true) { 
				axcMIC1.CutSilence = true;
				axcMIC1.CutSilenceVal = 20;
				txtResults.Text = txtResults.Text + Now() + ": CutSilence=True, Val=20.\r\n";
			} else {
				axcMIC1.CutSilence = false;
			}

			if (chkMeterIn.Checked == true) {
				axcMIC1.MeterIn = true;
				txtResults.Text = txtResults.Text + Now() + ": MeterIn=True.\r\n";
			}

			// Pre-screen is opened or closed again at each start, so the option matches the
			// checkbox even if its handler was never triggered.
			int output = 0;

			if (chkPreScreen.Checked == true) { 
				axcMIC1.PreScreenOpen(ref WaveFormat_PCM, output); 
				txtResults.Text = txtResults.Text + Now() + ": PreScreenOpen.\r\n";
			} else {
				axcMIC1.PreScreenClose();
				txtResults.Text = txtResults.Text + Now() + ": PreScreenClose.\r\n";
			}

			int input = 0;
			// Passed by ref, so the control may change it; the value is not read after the call.
			int Buffers = 1600;
		
			input = cboDevices.SelectedIndex;
			// A nonzero return is an error code, turned into text by WaveInErrText.
			ret = axcMIC1.RecordStart( input,  txtAudioFile.Text, ref WaveFormat_PCM,ref Buffers);
			
			if (ret != 0) {
				txtResults.Text = txtResults.Text + Now() + ": Error RecordStart ." + axcMIC1.WaveInErrText(ret) + "\r\n";
			} else {
				txtResults.Text = txtResults.Text + Now() + ": RecordStart Success.\r\n";
				// These stay disabled until Stop or the DoneRecord event turns them back on.
				chkCutSilence.Enabled = false;
				cmdFileDetails.Enabled = false;
			}
		}

		/// <summary>
		/// stop the record process
		/// </summary>

		private void cmdStopRec_Click(System.Object sender, System.EventArgs e)
		{
			// The options are re-enabled here as well as in DoneRecord, so a manual stop frees
			// them at once.
			axcMIC1.RecordStop(); 
			txtResults.Text = txtResults.Text + Now() + ": RecordStop Success.\r\n";
			chkCutSilence.Enabled = true;
			cmdFileDetails.Enabled = true;
		}

		/// <summary>
		/// pause the record process
		/// </summary>

		private void cmdPauseIn_Click(System.Object sender, System.EventArgs e)
		{
			axcMIC1.RecordPause(); 
			txtResults.Text = txtResults.Text + Now() + ": RecordPause.\r\n";
		}

		/// <summary>
		/// unpause the record process
		/// </summary>

		private void cmdUnPauseIn_Click(System.Object sender, System.EventArgs e)
		{
			// Unpause is sent only while the control reports a paused recording; otherwise the
			// click does nothing.
			if (axcMIC1.IsPausedIn() == true) {
				axcMIC1.RecordUnPause(); 
				txtResults.Text = txtResults.Text + Now() + ": RecordUnPause.\r\n";
			}
		}

		/// <summary>
		/// display the meter from the record process
		/// </summary>

		private void chkMeterIn_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			// Toggling this during a recording switches metering on or off immediately; Record
			// reapplies only the on state.
			if (chkMeterIn.Checked == true) {
				axcMIC1.MeterIn = true;
				txtResults.Text = txtResults.Text + Now() + ": MeterIn=True.\r\n";
			} else {
				axcMIC1.MeterIn = false;
				txtResults.Text = txtResults.Text + Now() + ": MeterIn=False.\r\n";
			}
		}

		private void axcMIC1_Err(System.Object sender, AxMIC_Recorder.__cMIC_ErrEvent e)
		{
			// Replaces the whole results box with the error instead of appending to the log.
			txtResults.Text = e.errorDecription + " (" + e.errorNumber + ")";
		}

		/// <summary>
		/// update the meter
		/// </summary>

		private void axcMIC1_InMeter(System.Object sender, AxMIC_Recorder.__cMIC_InMeterEvent e)
		{
			// Each meter event overwrites the results box with the level and moves the progress
			// bar to the same value.
			txtResults.Text = " " + e.meter;
			prgMeter.Value = e.meter;
		}

		/// <summary>
		/// Raised by the control when recording finishes; it restores the controls that were
		/// disabled when recording started.
		/// </summary>
		private void axcMIC1_DoneRecord(System.Object sender, System.EventArgs e)
		{
			chkCutSilence.Enabled = true;
			txtResults.Text = txtResults.Text + Now() + ": DoneRecord Event.\r\n";
			cmdFileDetails.Enabled = true;
		}
	}
}
