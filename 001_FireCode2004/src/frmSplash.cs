/*
 * Shows a borderless, centred title window that hides itself two seconds after it first appears
 * and opens the main window.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace FireCode2004
{
	internal sealed class frmSplash : Form
	{
		private Timer tmrWait = new Timer();

		public frmSplash()
		{
			FormBorderStyle = FormBorderStyle.None;
			StartPosition = FormStartPosition.CenterScreen;
			Size = new Size(420, 160);
			Controls.Add(new Label { Text = "FireCode 2004", Font = new Font(Font.FontFamily, 36), Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter });
			tmrWait.Interval = 2000;
			tmrWait.Tick += tmrWait_Tick;
		}

		protected override void OnShown(EventArgs e)
		{
			base.OnShown(e);
			tmrWait.Start();
		}

		private void tmrWait_Tick(object sender, EventArgs e)
		{
			// Stopping first makes the tick run only once, so one main window opens.
			tmrWait.Stop();
			Hide();
			frmMain main = new frmMain();
			// Without this the hidden splash would stay open after the main window closes.
			main.FormClosed += delegate { Close(); };
			main.Show();
		}
	}
}
