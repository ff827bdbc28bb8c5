/*
 * Builds the main window with a Tools menu whose Options item asks, in a Yes/No box, whether to
 * show the splash screen at start and stores the answer as the boolean Splash value under the
 * current user's Options registry key.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace FireCode2004
{
	internal sealed class frmMain : Form
	{
		public frmMain()
		{
			Text = "FireCode 2004";
			MenuStrip menu = new MenuStrip();
			ToolStripMenuItem mnuTools = new ToolStripMenuItem("Tools");
			mnuTools.DropDownItems.Add("Options", null, mnuOptions_Click);
			menu.Items.Add(mnuTools);
			Controls.Add(menu);
			MainMenuStrip = menu;
		}

		private void mnuOptions_Click(object sender, EventArgs e)
		{
			bool splash = Interaction.MsgBox("Show the splash screen at start?", MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Options") == MsgBoxResult.Yes;
			// CreateSubKey opens the key if it exists and creates it otherwise, so the first save
			// also works.
			Microsoft.Win32.RegistryKey keyOptions = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Valbefen\FireCode2004\Options");
			keyOptions.SetValue("Splash", splash);
			keyOptions.Close();
		}
	}
}
