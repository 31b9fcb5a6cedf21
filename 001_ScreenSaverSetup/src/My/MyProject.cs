using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.Devices;

namespace ScreenSaverSetup
{
	// The start: runs MainForm, the part's only window.
	internal static class Program
	{
		[STAThread]
		private static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new MainForm());
		}
	}

	// VB's My.Computer.FileSystem, which MainForm reaches as FileSystemProxy.FileSystem.
	internal static class FileSystemProxy
	{
		internal static Microsoft.VisualBasic.MyServices.FileSystemProxy FileSystem
		{
			get { return new Computer().FileSystem; }
		}
	}
}
