using System.Drawing;
using System.Resources;

namespace ScreenSaverSetup.My.Resources
{
	// My.Resources of this part: the pictures MainForm shows for a folder, a .piclist and a
	// .giflist (blank placeholders for the missing art, in Resources.resx).
	internal static class Resources
	{
		private static ResourceManager resourceMan;

		internal static ResourceManager ResourceManager
		{
			get
			{
				if (resourceMan == null)
				{
					resourceMan = new ResourceManager("ScreenSaverSetup.My.Resources.Resources", typeof(Resources).Assembly);
				}
				return resourceMan;
			}
		}

		internal static Bitmap folder
		{
			get { return (Bitmap)ResourceManager.GetObject("folder"); }
		}

		internal static Icon PNG
		{
			get { return (Icon)ResourceManager.GetObject("PNG"); }
		}

		internal static Icon GIF
		{
			get { return (Icon)ResourceManager.GetObject("GIF"); }
		}
	}
}
