using System;
using System.Drawing;
using System.Windows.Forms;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	/// <summary>
	/// Page 1's About box: the program's name, version and purpose
	/// </summary>
	public class AboutBox : Form
	{
		private static AboutBox _defaultInstance;
		internal Label labelProductName;
		internal Label labelVersion;
		internal TextBox textDescription;
		internal Button buttonOK;

		public static AboutBox Default
		{
			get
			{
				if (_defaultInstance == null || _defaultInstance.IsDisposed)
					_defaultInstance = new AboutBox();
				return _defaultInstance;
			}
		}

		public AboutBox()
		{
			labelProductName = new Label { Location = new Point(12, 12), Size = new Size(400, 20), Font = new Font(Font, FontStyle.Bold), Text = Application.ProductName };
			labelVersion = new Label { Location = new Point(12, 36), Size = new Size(400, 20), Text = "Version " + Application.ProductVersion };
			textDescription = new TextBox
			{
				Location = new Point(12, 62), Size = new Size(400, 80), Multiline = true, ReadOnly = true,
				Text = "Adds users to public and private distribution lists of a Connection server, exports user and list data to CSV files and manages lists in bulk from CSV files."
			};
			buttonOK = new Button { Location = new Point(328, 150), Size = new Size(84, 26), Text = "&OK", DialogResult = DialogResult.OK };
			Controls.AddRange(new Control[] { labelProductName, labelVersion, textDescription, buttonOK });
			AcceptButton = buttonOK;
			ClientSize = new Size(424, 188);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			StartPosition = FormStartPosition.CenterParent;
			Name = "AboutBox";
			Text = "About " + Application.ProductName;
		}
	}
}
