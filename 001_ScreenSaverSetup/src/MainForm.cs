using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using ScreenSaverSetup.My.Resources;

namespace ScreenSaverSetup
{
	[DesignerGenerated]
	public partial class MainForm : Form
	{
		private IContainer components;

		private TextBox _ExeTextBox;

		private TextBox _OptionBeforeTextBox;

		private TextBox _FileNameTextBox;

		private TextBox _OptionAfterTextBox;

		private Button _ShortcutLoadButton;

		private OpenFileDialog _ShortcutDialog;

		private Label _LinkLabel;

		private Button _SaveButton;

		private Button _LoadButton;

		private Button _RunButton;

		private PictureBox _ExePictureBox;

		private PictureBox _FilePictureBox;

		private System.Windows.Forms.Timer _ScreenTimer;

		public bool IsShortcutLoaded;

		public string ShortcutArguments;

		public string ShortcutIconLocation;

		public bool IsAutoClose;

		public string ShortcutDescription;

		public string ShortcutHotkey;

		public int ShortcutWindowStyle;

		public string ShortcutWorkingDirectory;

		public bool IsExeOnly;

		public string exePath;

		private string commandLine;

		private string shortcutPath;

		private string settingsFolder;

		private string settingsFile;

		private string savedExePath;

		private string savedFileName;

		private string savedOptionBefore;

		private string savedOptionAfter;

		private string shortcutFolder;

		private bool isReloadingShortcut;

		private string optionBefore;

		private string fileName;

		private string optionAfter;

		private bool hasExeIcon;

		private bool hasFileIcon;

		private bool isPicList;

		private bool isGifList;

		private bool isSaved;

		public string scrFileName;

		public MainForm()
		{
			this.FormClosing += this.MainForm_FormClosing;
			this.Load += this.MainForm_Load;
			this.IsShortcutLoaded = false;
			this.IsAutoClose = false;
			this.IsExeOnly = false;
			this.commandLine = Interaction.Command();
			this.settingsFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Galrero\\DragDrop";
			this.settingsFile = this.settingsFolder + "\\ScreenSaverCommand.dat";
			this.isReloadingShortcut = false;
			this.hasExeIcon = false;
			this.hasFileIcon = false;
			this.isPicList = false;
			this.isGifList = false;
			this.isSaved = false;
			this.scrFileName = "\\びゅう改スクリーンセーバー.scr";
			this.InitializeComponent();
		}

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && this.components != null)
				{
					this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.components = new Container();
			this.ExeTextBox = new TextBox();
			this.OptionBeforeTextBox = new TextBox();
			this.FileNameTextBox = new TextBox();
			this.OptionAfterTextBox = new TextBox();
			this.ShortcutLoadButton = new Button();
			this.ShortcutDialog = new OpenFileDialog();
			this.LinkLabel = new Label();
			this.SaveButton = new Button();
			this.LoadButton = new Button();
			this.RunButton = new Button();
			this.ExePictureBox = new PictureBox();
			this.FilePictureBox = new PictureBox();
			this.ScreenTimer = new System.Windows.Forms.Timer(this.components);
			((ISupportInitialize)this.ExePictureBox).BeginInit();
			((ISupportInitialize)this.FilePictureBox).BeginInit();
			base.SuspendLayout();
			this.ExeTextBox.AllowDrop = true;
			this.ExeTextBox.Location = new Point(48, 8);
			this.ExeTextBox.Multiline = true;
			this.ExeTextBox.Name = "TextBoxExe";
			this.ExeTextBox.Size = new Size(448, 48);
			this.ExeTextBox.TabIndex = 0;
			this.OptionBeforeTextBox.AllowDrop = true;
			this.OptionBeforeTextBox.Location = new Point(48, 56);
			this.OptionBeforeTextBox.Multiline = true;
			this.OptionBeforeTextBox.Name = "TextBoxOption前";
			this.OptionBeforeTextBox.Size = new Size(448, 48);
			this.OptionBeforeTextBox.TabIndex = 1;
			this.FileNameTextBox.AllowDrop = true;
			this.FileNameTextBox.Location = new Point(48, 107);
			this.FileNameTextBox.Multiline = true;
			this.FileNameTextBox.Name = "TextBoxFileName";
			this.FileNameTextBox.Size = new Size(448, 48);
			this.FileNameTextBox.TabIndex = 2;
			this.OptionAfterTextBox.AllowDrop = true;
			this.OptionAfterTextBox.Location = new Point(48, 160);
			this.OptionAfterTextBox.Multiline = true;
			this.OptionAfterTextBox.Name = "TextBoxOption後";
			this.OptionAfterTextBox.Size = new Size(448, 48);
			this.OptionAfterTextBox.TabIndex = 3;
			this.ShortcutLoadButton.Location = new Point(8, 248);
			this.ShortcutLoadButton.Name = "Button短切読込";
			this.ShortcutLoadButton.Size = new Size(80, 40);
			this.ShortcutLoadButton.TabIndex = 4;
			this.ShortcutLoadButton.Text = "短切読込";
			this.ShortcutLoadButton.UseVisualStyleBackColor = true;
			this.ShortcutDialog.FileName = "OpenFileDialog1";
			this.LinkLabel.Location = new Point(8, 216);
			this.LinkLabel.Name = "LabelLink";
			this.LinkLabel.Size = new Size(392, 23);
			this.LinkLabel.TabIndex = 5;
			this.LinkLabel.Text = "リンク名\r\nここのボックス上に半透明Viewerの短切をドラッグドロップして下さい";
			this.SaveButton.Location = new Point(184, 248);
			this.SaveButton.Name = "Button保存";
			this.SaveButton.Size = new Size(80, 40);
			this.SaveButton.TabIndex = 6;
			this.SaveButton.Text = "保存";
			this.SaveButton.UseVisualStyleBackColor = true;
			this.LoadButton.Location = new Point(96, 248);
			this.LoadButton.Name = "Button読込";
			this.LoadButton.Size = new Size(80, 40);
			this.LoadButton.TabIndex = 7;
			this.LoadButton.Text = "読込";
			this.LoadButton.UseVisualStyleBackColor = true;
			this.RunButton.Location = new Point(272, 248);
			this.RunButton.Name = "Button実行";
			this.RunButton.Size = new Size(80, 40);
			this.RunButton.TabIndex = 8;
			this.RunButton.Text = "実行";
			this.RunButton.UseVisualStyleBackColor = true;
			this.ExePictureBox.Location = new Point(0, 8);
			this.ExePictureBox.Name = "PictureBoxExe";
			this.ExePictureBox.Size = new Size(48, 48);
			this.ExePictureBox.SizeMode = PictureBoxSizeMode.Zoom;
			this.ExePictureBox.TabIndex = 9;
			this.ExePictureBox.TabStop = false;
			this.FilePictureBox.Location = new Point(0, 112);
			this.FilePictureBox.Name = "PictureBoxFile";
			this.FilePictureBox.Size = new Size(48, 48);
			this.FilePictureBox.SizeMode = PictureBoxSizeMode.Zoom;
			this.FilePictureBox.TabIndex = 10;
			this.FilePictureBox.TabStop = false;
			this.ScreenTimer.Interval = 5000;
			base.AutoScaleDimensions = new SizeF(6f, 12f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(505, 289);
			base.Controls.Add(this.FilePictureBox);
			base.Controls.Add(this.ExePictureBox);
			base.Controls.Add(this.RunButton);
			base.Controls.Add(this.LoadButton);
			base.Controls.Add(this.SaveButton);
			base.Controls.Add(this.LinkLabel);
			base.Controls.Add(this.ShortcutLoadButton);
			base.Controls.Add(this.OptionAfterTextBox);
			base.Controls.Add(this.FileNameTextBox);
			base.Controls.Add(this.OptionBeforeTextBox);
			base.Controls.Add(this.ExeTextBox);
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = "FormMain";
			base.Opacity = 0.01;
			this.Text = "びゅう改スクリーンセーバー";
			base.WindowState = FormWindowState.Minimized;
			((ISupportInitialize)this.ExePictureBox).EndInit();
			((ISupportInitialize)this.FilePictureBox).EndInit();
			base.ResumeLayout(false);
			base.PerformLayout();
		}

		internal virtual TextBox ExeTextBox
		{
			get
			{
				return this._ExeTextBox;
			}
			// Each control setter unhooks the handlers from the old control before hooking them to
			// the new one, so replacing a control never leaves its events firing twice or on a
			// discarded instance.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler mouseLeaveHandler = this.ExeTextBox_MouseLeave;
				DragEventHandler dragDropHandler = this.TextBox_DragDrop;
				DragEventHandler dragEnterHandler = this.TextBox_DragEnter;
				EventHandler textChangedHandler = new EventHandler(this.ExeTextBox_TextChanged);
				if (this._ExeTextBox != null)
				{
					this._ExeTextBox.MouseLeave -= mouseLeaveHandler;
					this._ExeTextBox.DragDrop -= dragDropHandler;
					this._ExeTextBox.DragEnter -= dragEnterHandler;
					this._ExeTextBox.TextChanged -= textChangedHandler;
				}
				this._ExeTextBox = value;
				if (this._ExeTextBox != null)
				{
					this._ExeTextBox.MouseLeave += mouseLeaveHandler;
					this._ExeTextBox.DragDrop += dragDropHandler;
					this._ExeTextBox.DragEnter += dragEnterHandler;
					this._ExeTextBox.TextChanged += textChangedHandler;
				}
			}
		}

		internal virtual TextBox OptionBeforeTextBox
		{
			get
			{
				return this._OptionBeforeTextBox;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				DragEventHandler dragDropHandler = this.TextBox_DragDrop;
				DragEventHandler dragEnterHandler = this.TextBox_DragEnter;
				EventHandler mouseLeaveHandler = new EventHandler(this.OptionBeforeTextBox_MouseLeave);
				if (this._OptionBeforeTextBox != null)
				{
					this._OptionBeforeTextBox.DragDrop -= dragDropHandler;
					this._OptionBeforeTextBox.DragEnter -= dragEnterHandler;
					this._OptionBeforeTextBox.MouseLeave -= mouseLeaveHandler;
				}
				this._OptionBeforeTextBox = value;
				if (this._OptionBeforeTextBox != null)
				{
					this._OptionBeforeTextBox.DragDrop += dragDropHandler;
					this._OptionBeforeTextBox.DragEnter += dragEnterHandler;
					this._OptionBeforeTextBox.MouseLeave += mouseLeaveHandler;
				}
			}
		}

		internal virtual TextBox FileNameTextBox
		{
			get
			{
				return this._FileNameTextBox;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				DragEventHandler dragDropHandler = this.TextBox_DragDrop;
				DragEventHandler dragEnterHandler = this.TextBox_DragEnter;
				EventHandler textChangedHandler = new EventHandler(this.FileNameTextBox_TextChanged);
				EventHandler mouseLeaveHandler = new EventHandler(this.FileNameTextBox_MouseLeave);
				if (this._FileNameTextBox != null)
				{
					this._FileNameTextBox.DragDrop -= dragDropHandler;
					this._FileNameTextBox.DragEnter -= dragEnterHandler;
					this._FileNameTextBox.TextChanged -= textChangedHandler;
					this._FileNameTextBox.MouseLeave -= mouseLeaveHandler;
				}
				this._FileNameTextBox = value;
				if (this._FileNameTextBox != null)
				{
					this._FileNameTextBox.DragDrop += dragDropHandler;
					this._FileNameTextBox.DragEnter += dragEnterHandler;
					this._FileNameTextBox.TextChanged += textChangedHandler;
					this._FileNameTextBox.MouseLeave += mouseLeaveHandler;
				}
			}
		}

		internal virtual TextBox OptionAfterTextBox
		{
			get
			{
				return this._OptionAfterTextBox;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				DragEventHandler dragDropHandler = this.TextBox_DragDrop;
				DragEventHandler dragEnterHandler = this.TextBox_DragEnter;
				EventHandler mouseLeaveHandler = new EventHandler(this.OptionAfterTextBox_MouseLeave);
				if (this._OptionAfterTextBox != null)
				{
					this._OptionAfterTextBox.DragDrop -= dragDropHandler;
					this._OptionAfterTextBox.DragEnter -= dragEnterHandler;
					this._OptionAfterTextBox.MouseLeave -= mouseLeaveHandler;
				}
				this._OptionAfterTextBox = value;
				if (this._OptionAfterTextBox != null)
				{
					this._OptionAfterTextBox.DragDrop += dragDropHandler;
					this._OptionAfterTextBox.DragEnter += dragEnterHandler;
					this._OptionAfterTextBox.MouseLeave += mouseLeaveHandler;
				}
			}
		}

		internal virtual Button ShortcutLoadButton
		{
			get
			{
				return this._ShortcutLoadButton;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler clickHandler = new EventHandler(this.ShortcutLoadButton_Click);
				if (this._ShortcutLoadButton != null)
				{
					this._ShortcutLoadButton.Click -= clickHandler;
				}
				this._ShortcutLoadButton = value;
				if (this._ShortcutLoadButton != null)
				{
					this._ShortcutLoadButton.Click += clickHandler;
				}
			}
		}

		internal virtual OpenFileDialog ShortcutDialog
		{
			get
			{
				return this._ShortcutDialog;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._ShortcutDialog = value;
			}
		}

		internal virtual Label LinkLabel
		{
			get
			{
				return this._LinkLabel;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._LinkLabel = value;
			}
		}

		internal virtual Button SaveButton
		{
			get
			{
				return this._SaveButton;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler clickHandler = new EventHandler(this.SaveButton_Click);
				if (this._SaveButton != null)
				{
					this._SaveButton.Click -= clickHandler;
				}
				this._SaveButton = value;
				if (this._SaveButton != null)
				{
					this._SaveButton.Click += clickHandler;
				}
			}
		}

		internal virtual Button LoadButton
		{
			get
			{
				return this._LoadButton;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler clickHandler = new EventHandler(this.LoadButton_Click);
				if (this._LoadButton != null)
				{
					this._LoadButton.Click -= clickHandler;
				}
				this._LoadButton = value;
				if (this._LoadButton != null)
				{
					this._LoadButton.Click += clickHandler;
				}
			}
		}

		internal virtual Button RunButton
		{
			get
			{
				return this._RunButton;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler clickHandler = new EventHandler(this.RunButton_Click);
				if (this._RunButton != null)
				{
					this._RunButton.Click -= clickHandler;
				}
				this._RunButton = value;
				if (this._RunButton != null)
				{
					this._RunButton.Click += clickHandler;
				}
			}
		}

		internal virtual PictureBox ExePictureBox
		{
			get
			{
				return this._ExePictureBox;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._ExePictureBox = value;
			}
		}

		internal virtual PictureBox FilePictureBox
		{
			get
			{
				return this._FilePictureBox;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._FilePictureBox = value;
			}
		}

		internal virtual System.Windows.Forms.Timer ScreenTimer
		{
			get
			{
				return this._ScreenTimer;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler tickHandler = new EventHandler(this.ScreenTimer_Tick);
				if (this._ScreenTimer != null)
				{
					this._ScreenTimer.Tick -= tickHandler;
				}
				this._ScreenTimer = value;
				if (this._ScreenTimer != null)
				{
					this._ScreenTimer.Tick += tickHandler;
				}
			}
		}

		private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
		{
			// HasValidSettings runs first and refreshes isSaved as a side effect, so the isSaved
			// test that follows sees current values. The prompt appears only when the settings are
			// valid and differ from the last saved or loaded ones.
			if (this.HasValidSettings() && !this.isSaved)
			{
				if (Interaction.MsgBox("この設定を保存しますか", MsgBoxStyle.YesNo, null) == MsgBoxResult.Yes)
				{
					this.SaveSettings();
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void MainForm_Load(object sender, EventArgs e)
		{
			// The form starts minimized at opacity 0.01, so it stays effectively invisible until
			// the last two lines of this method. Exits above happen before that point.
			new StartupDialog().ShowDialog();
			base.WindowState = FormWindowState.Minimized;
			if (!Directory.Exists(this.settingsFolder))
			{
				Directory.CreateDirectory(this.settingsFolder);
			}
			this.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath);
			this.commandLine = "";
			if (!Operators.CompareString(this.commandLine, "", false).Equals(0))
			{
				this.RemoveQuotes(ref this.commandLine);
				this.shortcutPath = this.commandLine;
				this.ApplyShortcut();
			}
			string startupFolder = Application.StartupPath.ToLower();
			string systemFolder = Environment.GetFolderPath(Environment.SpecialFolder.System).ToLower();
			// Started from the system folder with no settings file: the timer is enabled before
			// the message box. The box is modal, but the message loop keeps running, so the timer
			// still ticks and ends the app after 5000 ms even if the box is never answered.
			if (Operators.CompareString(startupFolder, systemFolder, false).Equals(0) && !File.Exists(this.settingsFile))
			{
				this.ScreenTimer.Enabled = true;
				Interaction.MsgBox("実行に必要な設定がありません", MsgBoxStyle.OkOnly, null);
				this.ExitApplication();
			}
			// In the system folder, the tool only loads the settings, launches the target and
			// ends. The form is never made visible.
			if (Operators.CompareString(startupFolder, systemFolder, false).Equals(0))
			{
				this.LoadSettings();
				this.RunTarget();
				ProjectData.EndApp();
			}
			// A yellow button marks the suggested next step: Load when settings exist, otherwise
			// Shortcut Load when one of the two desktop shortcut folders exists.
			string candidateFolder;
			if (File.Exists(this.settingsFile))
			{
				this.LoadButton.BackColor = Color.Yellow;
			}
			else
			{
				candidateFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\\半透明ViewerIcons\\短切色々\\球状";
				if (Directory.Exists(candidateFolder))
				{
					this.ShortcutLoadButton.BackColor = Color.Yellow;
					this.shortcutFolder = candidateFolder;
				}
				else
				{
					candidateFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\\短切色々\\球状";
					if (Directory.Exists(candidateFolder))
					{
						this.ShortcutLoadButton.BackColor = Color.Yellow;
						this.shortcutFolder = candidateFolder;
					}
				}
			}
			base.WindowState = FormWindowState.Normal;
			this.Opacity = 1.0;
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void ExitApplication()
		{
			ProjectData.EndApp();
		}

		/// <summary>
		/// Opens in the remembered shortcut folder when one was found at startup, otherwise on the
		/// desktop. isReloadingShortcut is set only around ApplyShortcut, so the forced icon redraw
		/// happens for this load only.
		/// </summary>
		private void ShortcutLoadButton_Click(object sender, EventArgs e)
		{
			if (Operators.CompareString(this.shortcutFolder, "", false).Equals(0))
			{
				this.ShortcutDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
			}
			else
			{
				this.ShortcutDialog.InitialDirectory = this.shortcutFolder;
			}
			this.ShortcutDialog.Filter = "*.lnk|*.lnk";
			if (!DialogResult.Cancel.Equals(this.ShortcutDialog.ShowDialog()))
			{
				this.shortcutPath = this.ShortcutDialog.FileName;
				this.isReloadingShortcut = true;
				this.ApplyShortcut();
				this.isReloadingShortcut = false;
				this.ShortcutLoadButton.BackColor = Control.DefaultBackColor;
			}
		}

		public void ReadShortcut(string fileName, ref string TargetFile, ref string IconFile, ref bool blnInstalled)
		{
			object shell = Interaction.CreateObject("WScript.Shell", "");
			object shortcut = null;
			try
			{
				object[] arguments = new object[]
				{
					fileName
				};
				bool[] copyBack = new bool[]
				{
					true
				};
				// Late-bound call into the WScript.Shell COM object. The copy-back flag lets a
				// changed argument flow back into fileName.
				object created = NewLateBinding.LateGet(shell, null, "createshortcut", arguments, null, null, copyBack);
				if (copyBack[0])
				{
					fileName = (string)Conversions.ChangeType(arguments[0], typeof(string));
				}
				shortcut = created;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
			// Target path is required. If reading it fails, every shortcut field gets a default:
			// window style 1, and the working directory becomes the shortcut's own folder. Then
			// the method returns before any other property is read.
			try
			{
				TargetFile = Conversions.ToString(NewLateBinding.LateGet(shortcut, null, "targetpath", new object[0], null, null, null));
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
				TargetFile = "";
				this.ShortcutArguments = "";
				this.ShortcutDescription = "";
				this.ShortcutHotkey = "";
				this.ShortcutWindowStyle = 1;
				this.ShortcutWorkingDirectory = Path.GetDirectoryName(fileName);
				IconFile = "";
				this.ShortcutIconLocation = "";
				return;
			}
			try
			{
				this.ShortcutArguments = Conversions.ToString(NewLateBinding.LateGet(shortcut, null, "arguments", new object[0], null, null, null));
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
				this.ShortcutArguments = "";
			}
			try
			{
				this.ShortcutDescription = Conversions.ToString(NewLateBinding.LateGet(shortcut, null, "Description", new object[0], null, null, null));
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
				this.ShortcutDescription = "";
			}
			try
			{
				this.ShortcutHotkey = Conversions.ToString(NewLateBinding.LateGet(shortcut, null, "Hotkey", new object[0], null, null, null));
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
				this.ShortcutHotkey = "";
			}
			try
			{
				this.ShortcutWindowStyle = Conversions.ToInteger(NewLateBinding.LateGet(shortcut, null, "windowstyle", new object[0], null, null, null));
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
				this.ShortcutWindowStyle = 1;
			}
			try
			{
				this.ShortcutWorkingDirectory = Conversions.ToString(NewLateBinding.LateGet(shortcut, null, "WorkingDirectory", new object[0], null, null, null));
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
				// When the working directory cannot be read, it falls back to the target's folder.
				this.ShortcutWorkingDirectory = Path.GetDirectoryName(TargetFile);
			}
			// blnInstalled is true when the target exists as either a file or a folder.
			blnInstalled = false;
			if (File.Exists(TargetFile))
			{
				blnInstalled = true;
			}
			else
			{
				if (Directory.Exists(TargetFile))
				{
					blnInstalled = true;
				}
			}
			// This line runs only after targetpath succeeded, so shortcut is set here. A
			// failed createshortcut leaves shortcut null, which makes targetpath throw and return
			// early above.
			this.ShortcutIconLocation = NewLateBinding.LateGet(shortcut, null, "Iconlocation", new object[0], null, null, null).ToString();
			IconFile = NewLateBinding.LateGet(shortcut, null, "Iconlocation", new object[0], null, null, null).ToString();
			string iconPath = IconFile;
			int keptLength = Strings.Len(iconPath);
			int length = Strings.Len(iconPath);
			// Scans backwards for the last comma and cuts there, dropping the icon index. For
			// example, "C:\x\app.exe,2" gives keptLength = 12 and yields "C:\x\app.exe". With no comma,
			// keptLength stays the full length and the string is unchanged.
			while (length >= 1)
			{
				if (Operators.CompareString(Strings.Mid(iconPath, length, 1), ",", false).Equals(0))
				{
					keptLength = length - 1;
					// Setting length to 1 makes the decrement below end the loop at the first
					// comma found from the right.
					length = 1;
				}
				length--;
			}
			iconPath = Strings.Mid(iconPath, 1, keptLength);
			IconFile = iconPath;
		}

		/// <summary>
		/// Strips leading and then trailing spaces. For example, "  ab  " becomes "ab". A string of
		/// only spaces is left as it is, because neither scan finds a non-space character.
		/// </summary>
		private void TrimSpaces(ref string text)
		{
			if (!Operators.CompareString(text, "", false).Equals(0))
			{
				string character = Strings.Mid(text, 1, 1);
				if (Operators.CompareString(character, " ", false).Equals(0))
				{
					int length = Strings.Len(text);
					int index = 1;
					while (index <= length)
					{
						character = Strings.Mid(text, index, 1);
						if (!Operators.CompareString(character, " ", false).Equals(0))
						{
							text = Strings.Right(text, Strings.Len(text) - index + 1);
							// 10000 pushes the index past the length so the loop stops after the
							// first cut.
							index = 10000;
						}
						index++;
					}
				}
				character = Strings.Mid(text, Strings.Len(text), 1);
				if (Operators.CompareString(character, " ", false).Equals(0))
				{
					for (int i = Strings.Len(text); i >= 1; i += -1)
					{
						character = Strings.Mid(text, i, 1);
						if (!Operators.CompareString(character, " ", false).Equals(0))
						{
							text = Strings.Left(text, i);
							// Setting i to 0 ends the backward loop after the first non-space
							// character.
							i = 0;
						}
					}
				}
			}
		}

		/// <summary>
		/// Removes one pair of enclosing double quotes, and only when the first and last characters
		/// are both quotes. For example, "\"C:\a b\"" becomes "C:\a b".
		/// </summary>
		private void RemoveQuotes(ref string text)
		{
			if (!Operators.CompareString(text, "", false).Equals(0))
			{
				string first = Strings.Mid(text, 1, 1);
				string last = Strings.Mid(text, Strings.Len(text), 1);
				if (Operators.CompareString(first, last, false).Equals(0) & Operators.CompareString(first, "\"", false).Equals(0))
				{
					text = Strings.Mid(text, 2, Strings.Len(text) - 2);
				}
			}
		}

		private static Version FileVersionOf(string path)
		{
			FileVersionInfo info = FileVersionInfo.GetVersionInfo(path);
			return new Version(info.FileMajorPart, info.FileMinorPart, info.FileBuildPart, info.FilePrivatePart);
		}

		private void SaveButton_Click(object sender, EventArgs e)
		{
			if (!this.HasValidSettings())
			{
				Interaction.MsgBox("実行に必要なファイルが揃っていないので保存できません", MsgBoxStyle.OkOnly, null);
			}
			else
			{
				this.SaveSettings();
				// The .scr is copied only when it sits beside this program. The copy happens when
				// the system folder lacks it, or when this copy's file version is higher.
				string sourceScrPath = Application.StartupPath + this.scrFileName;
				if (File.Exists(sourceScrPath))
				{
					string systemFolder = Environment.GetFolderPath(Environment.SpecialFolder.System);
					string systemScrPath = systemFolder + this.scrFileName;
					bool shouldCopy = false;
					bool isNewer = false;
					if (!File.Exists(systemScrPath))
					{
						shouldCopy = true;
					}
					else
					{
						Version sourceVersion = FileVersionOf(sourceScrPath);
						Version systemVersion = FileVersionOf(systemScrPath);
						if (sourceVersion > systemVersion)
						{
							shouldCopy = true;
							isNewer = true;
						}
					}
					if (shouldCopy)
					{
						try
						{
							// isNewer is set only on a newer version, so an existing older system
							// copy is overwritten. When the file is absent, the second test covers
							// the copy.
							if (isNewer || (File.Exists(sourceScrPath) && !File.Exists(systemScrPath)))
							{
								FileSystemProxy.FileSystem.CopyFile(sourceScrPath, systemScrPath, UIOption.OnlyErrorDialogs);
							}
						}
						catch (Exception ex)
						{
							ProjectData.SetProjectError(ex);
							Interaction.MsgBox(this.scrFileName + "の転送に失敗しました ", MsgBoxStyle.OkOnly, null);
							ProjectData.ClearProjectError();
						}
					}
				}
			}
		}

		private void SaveSettings()
		{
			try
			{
				// The old file is deleted first because the writer below opens in append mode. A
				// missing file makes the delete a no-op or throw, and either case is ignored.
				File.Delete(this.settingsFile);
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
			StreamWriter streamWriter = FileSystemProxy.FileSystem.OpenTextFileWriter(this.settingsFile, true, Encoding.Unicode);
			// Four lines in a fixed order: program, options before, file, options after.
			// LoadSettings reads them back in the same order.
			streamWriter.WriteLine(this.exePath);
			streamWriter.WriteLine(this.optionBefore);
			streamWriter.WriteLine(this.fileName);
			streamWriter.WriteLine(this.optionAfter);
			streamWriter.Close();
			this.savedExePath = this.exePath;
			this.savedFileName = this.fileName;
			this.savedOptionBefore = this.optionBefore;
			this.savedOptionAfter = this.optionAfter;
		}

		private void LoadButton_Click(object sender, EventArgs e)
		{
			if (File.Exists(this.settingsFile))
			{
				this.LoadSettings();
				this.LoadButton.BackColor = Control.DefaultBackColor;
			}
		}

		private void RunButton_Click(object sender, EventArgs e)
		{
			if (!File.Exists(this.exePath))
			{
				Interaction.MsgBox("EXEファイルがないので実行できません", MsgBoxStyle.OkOnly, null);
			}
			else
			{
				this.RunTarget();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void RunTarget()
		{
			if (!File.Exists(this.exePath))
			{
				ProjectData.EndApp();
			}
			// The target runs only when the program exists and the file entry is empty or names
			// an existing file or folder. Otherwise the whole app ends here.
			if (!(Operators.CompareString(this.fileName, "", false).Equals(0) | File.Exists(this.fileName) | Directory.Exists(this.fileName)))
			{
				ProjectData.EndApp();
			}
			string quote = "\"";
			try
			{
				// Arguments are built as options-before, space, quoted file, space, options-after.
				// For example, "-a", "C:\p.png" and "-b" give -a "C:\p.png" -b. An empty file
				// still passes an empty quoted argument.
				Process.Start(this.exePath, this.optionBefore + " " + quote + this.fileName + quote + " " + this.optionAfter);
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		private void LoadSettings()
		{
			// ReadLine returns null for any line the file lacks, so a short file leaves the later
			// fields null.
			StreamReader streamReader = FileSystemProxy.FileSystem.OpenTextFileReader(this.settingsFile, Encoding.Unicode);
			this.exePath = streamReader.ReadLine();
			this.optionBefore = streamReader.ReadLine();
			this.fileName = streamReader.ReadLine();
			this.optionAfter = streamReader.ReadLine();
			streamReader.Close();
			if (File.Exists(this.exePath))
			{
				this.hasExeIcon = false;
			}
			if (File.Exists(this.fileName))
			{
				this.hasFileIcon = false;
			}
			// Setting Text fires TextChanged on the program and file boxes, which redraw their
			// icons. The flags cleared above let those redraws happen.
			this.ExeTextBox.Text = this.exePath;
			this.OptionBeforeTextBox.Text = this.optionBefore;
			this.FileNameTextBox.Text = this.fileName;
			this.OptionAfterTextBox.Text = this.optionAfter;
			// The saved copies are the baseline HasValidSettings compares against to decide
			// whether there are unsaved changes.
			this.savedExePath = this.exePath;
			this.savedFileName = this.fileName;
			this.savedOptionBefore = this.optionBefore;
			this.savedOptionAfter = this.optionAfter;
		}

		/// <summary>
		/// Resets the fields that the shortcut fills, then sorts the target into a box. With no
		/// arguments, a folder or a non-.exe file goes to the file box and an .exe goes to the
		/// program box. A target with no extension is left unplaced. With arguments naming an
		/// existing file or folder, the target itself goes to the file box. Any other arguments are
		/// split into the before, file and after parts.
		/// </summary>
		private void ApplyShortcut()
		{
			this.LinkLabel.Text = this.shortcutPath;
			bool isInstalled = false;
			string iconFile = "";
			this.fileName = "";
			this.optionBefore = "";
			this.optionAfter = "";
			// exePath receives the target path here, so every branch below tests it as the target
			// rather than as a confirmed program.
			this.ReadShortcut(this.shortcutPath, ref this.exePath, ref iconFile, ref isInstalled);
			// An empty target means ReadShortcut failed, and it has already cleared the shortcut
			// fields, so nothing is placed.
			if (!Operators.CompareString(this.exePath, "", false).Equals(0))
			{
				if (Operators.CompareString(this.ShortcutArguments, "", false).Equals(0))
				{
					if (Directory.Exists(this.exePath))
					{
						this.hasFileIcon = false;
						this.FileNameTextBox.Text = this.exePath;
						return;
					}
					if (File.Exists(this.exePath))
					{
						string extension = Path.GetExtension(this.exePath);
						if (Operators.CompareString(extension, "", false).Equals(0))
						{
							return;
						}
						if (Operators.CompareString(extension.ToLower(), ".exe", false).Equals(0))
						{
							this.hasExeIcon = false;
							this.ExeTextBox.Text = this.exePath;
							return;
						}
						this.hasFileIcon = false;
						this.FileNameTextBox.Text = this.exePath;
						return;
					}
				}
				else
				{
					if (File.Exists(this.ShortcutArguments))
					{
						this.hasFileIcon = false;
						this.FileNameTextBox.Text = this.exePath;
					}
					else
					{
						if (Directory.Exists(this.ShortcutArguments))
						{
							this.hasFileIcon = false;
							this.FileNameTextBox.Text = this.exePath;
						}
						else
						{
							this.hasExeIcon = false;
							this.hasFileIcon = false;
							this.ExeTextBox.Text = this.exePath;
							this.ParseShortcutArguments();
							this.TrimSpaces(ref this.optionBefore);
							this.RemoveQuotes(ref this.fileName);
							this.TrimSpaces(ref this.optionAfter);
							this.OptionBeforeTextBox.Text = this.optionBefore;
							this.FileNameTextBox.Text = this.fileName;
							this.OptionAfterTextBox.Text = this.optionAfter;
						}
					}
				}
			}
		}

		private void ExeTextBox_MouseLeave(object sender, EventArgs e)
		{
			this.UpdateExeIcon();
		}

		private void ExeTextBox_TextChanged(object sender, EventArgs e)
		{
			this.UpdateExeIcon();
		}

		/// <summary>
		/// Copies the box into exePath on every edit or mouse leave. A missing path turns the text
		/// red, and an empty one only clears the icon. hasExeIcon prevents extracting the icon
		/// again while the path stays valid.
		/// </summary>
		private void UpdateExeIcon()
		{
			this.exePath = this.ExeTextBox.Text;
			if (!File.Exists(this.exePath) & !Operators.CompareString(this.exePath, "", false).Equals(0))
			{
				this.ExeTextBox.ForeColor = Color.Red;
				if (this.hasExeIcon)
				{
					// A blank 32x32 bitmap replaces the old icon, clearing the picture.
					Bitmap blank = new Bitmap(32, 32);
					this.ExePictureBox.Image = (Bitmap)blank.Clone();
					this.hasExeIcon = false;
				}
			}
			else
			{
				if (Operators.CompareString(this.exePath, "", false).Equals(0))
				{
					if (this.hasExeIcon)
					{
						Bitmap blank = new Bitmap(32, 32);
						this.ExePictureBox.Image = (Bitmap)blank.Clone();
						this.hasExeIcon = false;
					}
				}
				else
				{
					this.ExeTextBox.ForeColor = Color.Black;
					if (!this.hasExeIcon)
					{
						Icon icon = Icon.ExtractAssociatedIcon(this.exePath);
						this.ExePictureBox.Image = (Bitmap)icon.ToBitmap().Clone();
						this.hasExeIcon = true;
					}
				}
			}
		}

		/// <summary>
		/// The option values reach their fields only on mouse leave, unlike the program and file
		/// boxes, which also update on every text change.
		/// </summary>
		private void OptionBeforeTextBox_MouseLeave(object sender, EventArgs e)
		{
			this.optionBefore = this.OptionBeforeTextBox.Text;
		}

		private void FileNameTextBox_MouseLeave(object sender, EventArgs e)
		{
			this.UpdateFileIcon();
		}

		/// <summary>
		/// Same pattern as the program icon, with green marking a folder, red a missing file and
		/// black an existing file.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void UpdateFileIcon()
		{
			this.fileName = this.FileNameTextBox.Text;
			if (Operators.CompareString(this.fileName, "", false).Equals(0))
			{
				if (this.hasFileIcon)
				{
					Bitmap blank = new Bitmap(32, 32);
					this.FilePictureBox.Image = (Bitmap)blank.Clone();
					this.hasFileIcon = false;
				}
			}
			else
			{
				if (Directory.Exists(this.fileName) & !Operators.CompareString(this.fileName, "", false).Equals(0))
				{
					if (!this.hasFileIcon)
					{
						try
						{
							this.FilePictureBox.Image = (Bitmap)Resources.folder.Clone();
							this.hasFileIcon = true;
						}
						catch (Exception ex)
						{
							ProjectData.SetProjectError(ex);
							this.hasFileIcon = false;
							ProjectData.ClearProjectError();
						}
					}
					this.FileNameTextBox.ForeColor = Color.Green;
				}
				else
				{
					if (!File.Exists(this.fileName) & !Operators.CompareString(this.fileName, "", false).Equals(0))
					{
						if (this.hasFileIcon)
						{
							Bitmap blank = new Bitmap(32, 32);
							this.FilePictureBox.Image = (Bitmap)blank.Clone();
							this.hasFileIcon = false;
						}
						this.FileNameTextBox.ForeColor = Color.Red;
					}
					else
					{
						if (File.Exists(this.fileName) & !Operators.CompareString(this.fileName, "", false).Equals(0))
						{
							// isReloadingShortcut forces a redraw after loading a shortcut, even
							// if an icon is already shown.
							if (!this.hasFileIcon | this.isReloadingShortcut)
							{
								// IsImageFile also sets isPicList and isGifList, which the
								// branches below read. Those two extensions return false, so they
								// fall through to the stock list icons.
								if (this.IsImageFile(this.fileName))
								{
									Bitmap picture;
									try
									{
										picture = (Bitmap)Image.FromFile(this.fileName);
									}
									catch (Exception ex)
									{
										ProjectData.SetProjectError(ex);
										// An unreadable image falls back to a blank 48x48 picture.
										picture = new Bitmap(48, 48);
										ProjectData.ClearProjectError();
									}
									// The picture is copied into a fresh bitmap so the source can
									// be disposed. Image.FromFile otherwise keeps the file locked
									// while the image lives.
									Bitmap copy = new Bitmap(picture.Width, picture.Height);
									Graphics graphics = Graphics.FromImage(copy);
									graphics.DrawImage(picture, 0, 0, picture.Width, picture.Height);
									this.FilePictureBox.Image = (Bitmap)copy.Clone();
									copy.Dispose();
									picture.Dispose();
								}
								else
								{
									if (this.isPicList)
									{
										this.FilePictureBox.Image = (Bitmap)Resources.PNG.ToBitmap().Clone();
									}
									else
									{
										if (this.isGifList)
										{
											this.FilePictureBox.Image = (Bitmap)Resources.GIF.ToBitmap().Clone();
										}
										else
										{
											try
											{
												Icon icon = Icon.ExtractAssociatedIcon(this.fileName);
												this.FilePictureBox.Image = (Bitmap)icon.ToBitmap().Clone();
											}
											catch (Exception ex)
											{
												ProjectData.SetProjectError(ex);
												this.FilePictureBox.Image = new Bitmap(48, 48);
												ProjectData.ClearProjectError();
											}
										}
									}
								}
								this.hasFileIcon = true;
							}
							this.FileNameTextBox.ForeColor = Color.Black;
						}
					}
				}
			}
		}

		/// <summary>
		/// True for the common raster extensions, compared case-insensitively. Both list flags are
		/// reset on every call, so they reflect only the latest path.
		/// </summary>
		private bool IsImageFile(object path)
		{
			this.isPicList = false;
			this.isGifList = false;
			bool result;
			if (Operators.ConditionalCompareObjectEqual(path, "", false))
			{
				result = false;
			}
			else
			{
				string extension = Path.GetExtension(Conversions.ToString(path));
				if (Operators.CompareString(extension, "", false).Equals(0))
				{
					result = false;
				}
				else
				{
					extension = extension.ToLower();
					bool isImage = false;
					if (Operators.CompareString(extension, ".png", false).Equals(0))
					{
						isImage = true;
					}
					else
					{
						if (Operators.CompareString(extension, ".jpg", false).Equals(0))
						{
							isImage = true;
						}
						else
						{
							if (Operators.CompareString(extension, ".bmp", false).Equals(0))
							{
								isImage = true;
							}
							else
							{
								if (Operators.CompareString(extension, ".gif", false).Equals(0))
								{
									isImage = true;
								}
								else
								{
									if (Operators.CompareString(extension, ".tiff", false).Equals(0))
									{
										isImage = true;
									}
									else
									{
										if (Operators.CompareString(extension, ".tif", false).Equals(0))
										{
											isImage = true;
										}
										else
										{
											if (Operators.CompareString(extension, ".piclist", false).Equals(0))
											{
												this.isPicList = true;
											}
											else
											{
												if (Operators.CompareString(extension, ".giflist", false).Equals(0))
												{
													this.isGifList = true;
												}
												else
												{
													if (Operators.CompareString(extension, ".jpeg", false).Equals(0))
													{
														isImage = true;
													}
													else
													{
														if (Operators.CompareString(extension, ".jpe", false).Equals(0))
														{
															isImage = true;
														}
														else
														{
															if (Operators.CompareString(extension, ".jfif", false).Equals(0))
															{
																isImage = true;
															}
															else
															{
																if (Operators.CompareString(extension, ".dib", false).Equals(0))
																{
																	isImage = true;
																}
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
					result = isImage;
				}
			}
			return result;
		}

		private void FileNameTextBox_TextChanged(object sender, EventArgs e)
		{
			this.UpdateFileIcon();
		}

		private void OptionAfterTextBox_MouseLeave(object sender, EventArgs e)
		{
			this.optionAfter = this.OptionAfterTextBox.Text;
		}

		private void TextBox_DragEnter(object sender, DragEventArgs e)
		{
			// Every drag is accepted as a copy. The drop handler filters what it uses.
			e.Effect = DragDropEffects.Copy;
		}

		/// <summary>
		/// The dropped path is routed by its extension, not by which box received it. An .exe goes
		/// to the program box, an .lnk is applied as a shortcut, and any other existing file goes
		/// to the file box. An extensionless path is accepted only as an existing folder.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void TextBox_DragDrop(object sender, DragEventArgs e)
		{
			string droppedPath = this.GetDroppedPath(sender, e);
			if (!Operators.CompareString(droppedPath, "", false).Equals(0))
			{
				// Clearing both flags makes the resulting TextChanged redraw the icons even if the
				// same path was shown before.
				this.hasExeIcon = false;
				this.hasFileIcon = false;
				string extension = Path.GetExtension(droppedPath);
				if (!Operators.CompareString(extension, "", false).Equals(0))
				{
					if (Operators.CompareString(extension.ToLower(), ".exe", false).Equals(0))
					{
						this.ExeTextBox.Text = droppedPath;
					}
					else
					{
						if (Operators.CompareString(extension.ToLower(), ".lnk", false).Equals(0))
						{
							this.RemoveQuotes(ref droppedPath);
							this.shortcutPath = droppedPath;
							this.ApplyShortcut();
						}
						else
						{
							if (File.Exists(droppedPath))
							{
								this.RemoveQuotes(ref droppedPath);
								this.FileNameTextBox.Text = droppedPath;
							}
						}
					}
				}
				else
				{
					if (Directory.Exists(droppedPath))
					{
						this.RemoveQuotes(ref droppedPath);
						this.FileNameTextBox.Text = droppedPath;
					}
				}
			}
		}

		/// <summary>
		/// Only the first of several dropped files is used. Anything other than a file drop yields
		/// "".
		/// </summary>
		private string GetDroppedPath(object MyObject, DragEventArgs MyDragEvent)
		{
			string[] files = MyDragEvent.Data.GetData(DataFormats.FileDrop) as string[];
			if (files == null || files.Length == 0)
			{
				return "";
			}
			// Appending CRLF and then cutting the last two characters returns files[0] unchanged.
			string firstFile = files[0] + "\r\n";
			return Strings.Mid(firstFile, 1, Strings.Len(firstFile) - 2);
		}

		/// <summary>
		/// Ends the app, used as the fallback exit when settings are missing.
		/// </summary>
		private void ScreenTimer_Tick(object sender, EventArgs e)
		{
			this.ExitApplication();
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private bool HasValidSettings()
		{
			// Invalid when both program and file are empty, or when the program is missing. A file
			// entry may be empty, or name an existing file or folder.
			bool result;
			if (Operators.CompareString(this.exePath, "", false).Equals(0) & Operators.CompareString(this.fileName, "", false).Equals(0))
			{
				result = false;
			}
			else
			{
				if (!File.Exists(this.exePath))
				{
					result = false;
				}
				else
				{
					if (!(Operators.CompareString(this.fileName, "", false).Equals(0) | File.Exists(this.fileName) | Directory.Exists(this.fileName)))
					{
						result = false;
					}
					else
					{
						// All four values matching the last save or load marks the settings as
						// saved. The result is true either way, since validity does not depend on
						// it.
						if (Operators.CompareString(this.savedExePath, this.exePath, false).Equals(0) & Operators.CompareString(this.savedFileName, this.fileName, false).Equals(0) & Operators.CompareString(this.savedOptionBefore, this.optionBefore, false).Equals(0) & Operators.CompareString(this.savedOptionAfter, this.optionAfter, false).Equals(0))
						{
							this.isSaved = true;
							result = true;
						}
						else
						{
							this.isSaved = false;
							result = true;
						}
					}
				}
			}
			return result;
		}

		private void InstallScreenSaver()
		{
			bool shouldCopy = false;
			string sourceScrPath = Application.StartupPath + this.scrFileName;
			if (File.Exists(sourceScrPath))
			{
				string systemFolder = Environment.GetFolderPath(Environment.SpecialFolder.System);
				string systemScrPath = systemFolder + this.scrFileName;
				if (!File.Exists(systemScrPath))
				{
					shouldCopy = true;
				}
				else
				{
					string sourceVersion = FileVersionInfo.GetVersionInfo(sourceScrPath).FileVersion;
					string systemVersion = FileVersionInfo.GetVersionInfo(systemScrPath).FileVersion;
					if (Operators.CompareString(sourceVersion, systemVersion, false) > 0)
					{
						shouldCopy = true;
					}
				}
				if (shouldCopy)
				{
					try
					{
						// Here the copy runs only when the system file is absent, so a newer
						// version sets shouldCopy but does not replace the existing file.
						if (File.Exists(sourceScrPath) && !File.Exists(systemScrPath))
						{
							FileSystemProxy.FileSystem.CopyFile(sourceScrPath, systemScrPath, UIOption.OnlyErrorDialogs, UICancelOption.ThrowException);
						}
					}
					catch (Exception ex)
					{
						ProjectData.SetProjectError(ex);
						Interaction.MsgBox(this.scrFileName + "の転送に失敗しました ", MsgBoxStyle.OkOnly, null);
						ProjectData.ClearProjectError();
					}
				}
			}
		}
	}
}
