using System;
using System.Windows.Forms;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	/// <summary>
	/// The wizard's first page: the action to carry out
	/// </summary>
	public partial class Page1MainForm : Form
	{
		private static Page1MainForm _defaultInstance;

		public static Page1MainForm Default
		{
			get
			{
				if (_defaultInstance == null)
				{
					_defaultInstance = new Page1MainForm();
					_defaultInstance.FormClosed += DefaultInstance_FormClosed;
				}
				return _defaultInstance;
			}
		}

		private static void DefaultInstance_FormClosed(object sender, FormClosedEventArgs e)
		{
			_defaultInstance = null;
		}

		public Page1MainForm()
		{
			InitializeComponent();
			if (_defaultInstance == null)
				_defaultInstance = this;
			Activated += Page1MainForm_Activated;
		}

		public void ButtonExit_Click(object sender, EventArgs e)
		{
			GlobalItems.FinalExit(true);
		}

		public void ButtonNext_Click(object sender, EventArgs e)
		{
			Page2ChooseList.Default.Show();
			// The next page copies this form's position and size so the wizard appears to stay in
			// place.
			Page2ChooseList.Default.Left = Left;
			Page2ChooseList.Default.Top = Top;
			Page2ChooseList.Default.Width = Width;
			Page2ChooseList.Default.Height = Height;
			// Hide rather than Close, because closing this form raises FormClosed, which calls
			// FinalExit.
			Hide();
		}

		public void ButtonAbout_Click(object sender, EventArgs e)
		{
			AboutBox.Default.ShowDialog();
		}

		public void ButtonHelp_Click(object sender, EventArgs e)
		{
			GlobalItems.OpenHelpFile();
		}

		public void Page1MainForm_FormClosed(object sender, FormClosedEventArgs e)
		{
			GlobalItems.FinalExit(false);
		}

		/// <summary>
		/// The login has read the server's version and primary location; older servers are refused
		/// </summary>
		public void Page1MainForm_Load(object sender, EventArgs e)
		{
			if (!GlobalItems.CurrentConnectionServer.IsConnectionVersionAtLeast(2, 1, 0, 0, 0))
			{
				MessageBox.Show("This tool only runs on Unity Connection 2.1(1) and later.");
				GlobalItems.FinalExit();
			}
		}

		/// <summary>
		/// The action may change while this page shows, so page 2 sets itself up again
		/// </summary>
		public void Page1MainForm_Activated(object sender, EventArgs e)
		{
			Page2ChooseList.Default.ReloadData = true;
		}
	}
}
