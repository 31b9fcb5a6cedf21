namespace ScreenSaverSetup
{
	public partial class MainForm
	{
		/// <summary>
		/// Splits ShortcutArguments around the file, the first argument that is not a "/" option:
		/// a quoted file runs to its closing quote, a bare one up to the next " /". What stands
		/// before it goes to optionBefore and what follows to optionAfter. With no file, all goes
		/// to optionAfter, as the viewer's shortcuts hold "file" /options.
		/// </summary>
		private void ParseShortcutArguments()
		{
			string text = this.ShortcutArguments;
			int start = 0;
			while (start < text.Length && (text[start] == ' ' || text[start] == '/'))
			{
				bool quoted = false;
				while (start < text.Length && (quoted || text[start] != ' '))
				{
					quoted ^= text[start] == '"';
					start++;
				}
				if (start < text.Length)
				{
					start++;
				}
			}
			int end;
			if (start == text.Length)
			{
				start = 0;
				end = 0;
			}
			else if (text[start] == '"')
			{
				end = text.IndexOf('"', start + 1) + 1;
				end = end == 0 ? text.Length : end;
			}
			else
			{
				end = text.IndexOf(" /", start);
				end = end < 0 ? text.Length : end;
			}
			this.optionBefore = text.Substring(0, start);
			this.fileName = text.Substring(start, end - start);
			this.optionAfter = text.Substring(end);
		}
	}
}
