/*
 * Starts the application after two registry checks under the current user's hive. A zero
 * installation flag, or any failure reading it, shows an alert and exits with no form run.
 * Otherwise the Splash option picks whether the splash or the main form runs as the application's
 * form; if reading that option fails, the main form runs after an alert.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace FireCode2004
{
	internal sealed class modStart
	{
		/// <summary>
		/// Both forms are built when the class initializes, before Main runs, even if startup then
		/// exits.
		/// </summary>
		private static frmSplash splash = new frmSplash();
		private static frmMain mainForm = new frmMain();

		[STAThread()]
		public static void Main()
		{
			try
			{

				Microsoft.Win32.RegistryKey ControlCheck = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"SOFTWARE\Valbefen\FireCode2004\Other");
				// A missing value reads as 0 and stops startup; a missing key leaves ControlCheck
				// null, so this throws and the catch handles it.
				if (Convert.ToInt32(ControlCheck.GetValue("InstllCompltd", 0)) == 0)
				{
					Interaction.MsgBox("FireCode 2004 has not been customized to your own preferences." + " Trace 'Valbefen Guide.exe' and run it. It will help you to complete installation." + "\r\r" + "NOTE: 'Valbefen Guide.exe' should be located to the same location with 'FireCode 2004.exe'." + " " + "Alternatively it can be found to StartMenu/ All Programs/ Valbefen/ Valbefen Guide.", MsgBoxStyle.Critical, "Installation Incomplete");
					return;
				}
				ControlCheck.Close();
			}
			catch (Exception)
			{
				Interaction.MsgBox("FireCode 2004 has not been customized to your own preferences." + " Trace 'Valbefen Guide.exe' and run it. It will help you to complete installation." + "\r\r" + "NOTE: 'Valbefen Guide.exe' should be located to the same location with 'FireCode 2004.exe'.", MsgBoxStyle.Critical, "Installation Incomplete");
				return;
			}
			try
			{

				Microsoft.Win32.RegistryKey keySplash = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"SOFTWARE\Valbefen\FireCode2004\Options");
				if (Conversions.ToBoolean(keySplash.GetValue("Splash", false)))
				{
					keySplash.Close();
					Application.Run(splash);
				}
				else
				{
					keySplash.Close();
					Application.Run(mainForm);
				}
			}
			catch (Exception)
			{
				Interaction.MsgBox("Registry Key values have been somehow deleted." + "\r\r" + "NOTE: Once the main form is visible go to menu and select Tools/ Options.", MsgBoxStyle.Critical, "Alert");
				Application.Run(mainForm);
			}
		}
	}
}
