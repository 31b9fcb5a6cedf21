using System;
using System.Drawing;
using System.IO;
using System.Media;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace ScreenSaverSetup
{
	/// <summary>
	/// The suite's start check (StartupForm / StartupCheckForm in the other parts). It closes at
	/// once unless %APPDATA%\TestFile.Flag exists. Otherwise it shows this exe's name, waits 100 ms
	/// when the flag holds "速い" or 3 s for any other text, writes the exe name into the flag and
	/// ends the process.
	/// </summary>
	public class StartupDialog : Form
	{
		private string flagFilePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\TestFile.Flag";

		private bool isFast = false;

		internal Label StatusLabel;

		public StartupDialog()
		{
			this.Load += this.StartupDialog_Load;
			this.InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.StatusLabel = new Label();
			base.SuspendLayout();
			this.StatusLabel.Font = new Font("MS UI Gothic", 24f, FontStyle.Regular, GraphicsUnit.Point, 128);
			this.StatusLabel.Location = new Point(8, 8);
			this.StatusLabel.Name = "Label1";
			this.StatusLabel.Size = new Size(264, 56);
			this.StatusLabel.TabIndex = 0;
			this.StatusLabel.Text = "起動動作確認";
			this.StatusLabel.TextAlign = ContentAlignment.MiddleCenter;
			base.AutoScaleDimensions = new SizeF(6f, 12f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(284, 70);
			base.ControlBox = false;
			base.Controls.Add(this.StatusLabel);
			base.Name = "Form動作確認各EXE用";
			base.Opacity = 0.01;
			base.ShowIcon = false;
			base.ShowInTaskbar = false;
			base.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "Form動作確認";
			base.TopMost = true;
			base.ResumeLayout(false);
		}

		private void StartupDialog_Load(object sender, EventArgs e)
		{
			// Without the flag file the form closes while still at opacity 0.01.
			if (!File.Exists(this.flagFilePath))
			{
				base.Close();
				return;
			}
			if (File.ReadAllText(this.flagFilePath) == "速い")
			{
				this.isFast = true;
			}
			base.Opacity = 1.0;
			string exeName = Path.GetFileName(Application.ExecutablePath);
			this.Text = exeName;
			base.Show();
			// Lets the form paint before the sleep blocks the UI thread.
			Application.DoEvents();
			SystemSounds.Asterisk.Play();
			Thread.Sleep(this.isFast ? 100 : 3000);
			File.WriteAllText(this.flagFilePath, exeName);
			SystemSounds.Asterisk.Play();
			base.Close();
			ProjectData.EndApp();
		}
	}
}
