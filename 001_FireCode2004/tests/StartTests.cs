/*
 * Drives start-up and the Options menu through real windows and the current user's registry. Watch
 * polls every 100 ms while the action runs. It records each visible window by title, or "splash"
 * for the splash. It presses the named button on each dialog and closes the main window so the
 * action can return. Each test first sets the install flag and the Options key, then checks the
 * window sequence or the stored Splash value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace FireCode2004
{
	public class StartTests
	{
		private const string Root = @"SOFTWARE\Valbefen\FireCode2004";

		// Runs act while a timer notes each window that shows, answers each box with the button
		// named answer and closes the main window.
		private static List<string> Watch(Action act, string answer)
		{
			List<string> seen = new List<string>();
			Timer tmr = new Timer { Interval = 100 };
			tmr.Tick += delegate
			{
				// ToList copies the open forms first, because closing or clicking one can change
				// Application.OpenForms during the loop.
				foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Visible).ToList())
				{
					string name = f is frmSplash ? "splash" : f.Text;
					// A window seen on several ticks is listed once, in the order it first
					// appeared.
					if (seen.LastOrDefault() != name)
						seen.Add(name);
					if (f is frmMain)
						f.Close();
					else if (!(f is frmSplash))
						f.Controls.OfType<Button>().First(b => b.Text == answer).PerformClick();
				}
			};
			tmr.Start();
			act();
			tmr.Dispose();
			return seen;
		}

		private static void Set(string sub, string name, object value)
		{
			using (RegistryKey key = Registry.CurrentUser.CreateSubKey(Root + sub))
				key.SetValue(name, value);
		}

		[Fact]
		public void UnfinishedSetupShowsOnlyTheIncompleteBox()
		{
			Registry.CurrentUser.DeleteSubKeyTree(Root, false);
			Assert.Equal(new[] { "Installation Incomplete" }, Watch(modStart.Main, "OK"));
			Set(@"\Other", "InstllCompltd", 0);
			// A stored flag of 0 must act like a missing one.
			Assert.Equal(new[] { "Installation Incomplete" }, Watch(modStart.Main, "OK"));
		}

		[Fact]
		public void SplashShowsThenTheMainWindow()
		{
			Set(@"\Other", "InstllCompltd", 1);
			Set(@"\Options", "Splash", true);
			Assert.Equal(new[] { "splash", "FireCode 2004" }, Watch(modStart.Main, "OK"));
		}

		[Fact]
		public void MissingOptionsAlertsThenShowsTheMainWindow()
		{
			Set(@"\Other", "InstllCompltd", 1);
			Registry.CurrentUser.DeleteSubKeyTree(Root + @"\Options", false);
			Assert.Equal(new[] { "Alert", "FireCode 2004" }, Watch(modStart.Main, "OK"));
		}

		[Fact]
		public void OptionsWritesTheSplashAnswer()
		{
			Registry.CurrentUser.DeleteSubKeyTree(Root, false);
			ToolStripMenuItem tools = (ToolStripMenuItem)new frmMain().MainMenuStrip.Items[0];
			foreach (string answer in new[] { "Yes", "No" })
			{
				Watch(tools.DropDownItems[0].PerformClick, answer);
				Assert.Equal(answer == "Yes", Convert.ToBoolean(Registry.CurrentUser.OpenSubKey(Root + @"\Options").GetValue("Splash")));
			}
		}
	}
}
