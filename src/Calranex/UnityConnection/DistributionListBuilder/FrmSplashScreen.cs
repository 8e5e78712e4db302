using System;
using System.Drawing;
using System.Windows.Forms;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	/// <summary>
	/// The "please wait" box shown modal while a worker task runs; the task closes it through
	/// Invoke and may change its text from its own thread
	/// </summary>
	public class FrmSplashScreen : Form
	{
		private readonly Label labelSplash;
		private readonly Button buttonCancel;
		private bool _shown;
		private bool _closePending;

		public FrmSplashScreen()
		{
			labelSplash = new Label { Location = new Point(12, 20), Size = new Size(296, 40), Text = "Working, please wait...", TextAlign = ContentAlignment.MiddleCenter };
			buttonCancel = new Button { Location = new Point(118, 72), Size = new Size(84, 26), Text = "&Cancel" };
			buttonCancel.Click += (sender, e) => Close();
			ClientSize = new Size(320, 110);
			Controls.Add(labelSplash);
			Controls.Add(buttonCancel);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			ControlBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			Name = "FrmSplashScreen";
			Text = "Unity Connection Distribution List Builder";
			// The handle is made on the creating thread at once, so a worker that finishes before
			// the box is shown still reaches that thread through Invoke.
			CreateHandle();
		}

		/// <summary>
		/// The text in the box; may be set from any thread
		/// </summary>
		public string SplashLabelText
		{
			get { return labelSplash.Text; }
			set
			{
				if (InvokeRequired)
					BeginInvoke(new Action(() => labelSplash.Text = value));
				else
					labelSplash.Text = value;
			}
		}

		public bool CancelButtonVisible
		{
			get { return buttonCancel.Visible; }
			set { buttonCancel.Visible = value; }
		}

		/// <summary>
		/// A close that comes before the box is on screen waits until it is shown, so the
		/// ShowDialog that follows still returns
		/// </summary>
		protected override void OnFormClosing(FormClosingEventArgs e)
		{
			if (!_shown)
			{
				_closePending = true;
				e.Cancel = true;
				return;
			}
			base.OnFormClosing(e);
		}

		protected override void OnShown(EventArgs e)
		{
			_shown = true;
			base.OnShown(e);
			if (_closePending)
				Close();
		}
	}
}
