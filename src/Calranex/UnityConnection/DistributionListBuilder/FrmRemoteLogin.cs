using System;
using System.Drawing;
using System.Windows.Forms;
using Calranex.Unity.Connection;
using Calranex.Utility;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	/// <summary>
	/// The start form: logs in to the server's directory database and then opens page 1. It stays
	/// hidden behind the wizard for the rest of the run.
	/// </summary>
	public class FrmRemoteLogin : Form
	{
		internal TextBox textServerName;
		internal TextBox textPort;
		internal TextBox txtUserName;
		internal TextBox txtPassword;
		internal Button buttonLogin;
		internal Button buttonCancel;

		public FrmRemoteLogin()
		{
			textServerName = new TextBox { Location = new Point(110, 16), Size = new Size(220, 20), Text = "localhost" };
			textPort = new TextBox { Location = new Point(110, 44), Size = new Size(80, 20), Text = "54329" };
			txtUserName = new TextBox { Location = new Point(110, 72), Size = new Size(220, 20) };
			txtPassword = new TextBox { Location = new Point(110, 100), Size = new Size(220, 20), UseSystemPasswordChar = true };
			buttonLogin = new Button { Location = new Point(150, 136), Size = new Size(86, 28), Text = "&Login" };
			buttonCancel = new Button { Location = new Point(244, 136), Size = new Size(86, 28), Text = "&Cancel", DialogResult = DialogResult.Cancel };
			buttonLogin.Click += ButtonLogin_Click;
			buttonCancel.Click += (sender, e) => Close();
			Controls.AddRange(new Control[]
			{
				new Label { Location = new Point(12, 19), Size = new Size(96, 16), Text = "Server" },
				new Label { Location = new Point(12, 47), Size = new Size(96, 16), Text = "Port" },
				new Label { Location = new Point(12, 75), Size = new Size(96, 16), Text = "Login name" },
				new Label { Location = new Point(12, 103), Size = new Size(96, 16), Text = "Password" },
				textServerName, textPort, txtUserName, txtPassword, buttonLogin, buttonCancel
			});
			AcceptButton = buttonLogin;
			CancelButton = buttonCancel;
			ClientSize = new Size(344, 178);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			StartPosition = FormStartPosition.CenterScreen;
			Name = "FrmRemoteLogin";
			Text = "Log in to Connection";
		}

		public void ButtonLogin_Click(object sender, EventArgs e)
		{
			int iPort;
			if (!int.TryParse(textPort.Text.Trim(), out iPort))
			{
				MessageBox.Show("The port must be a number");
				return;
			}
			Cursor = Cursors.WaitCursor;
			DbFetchResult result = GlobalItems.CurrentConnectionServer.LoginDatabase(textServerName.Text.Trim(), iPort, txtUserName.Text.Trim(), txtPassword.Text);
			Cursor = Cursors.Default;
			if (!result.Successful)
			{
				MessageBox.Show(result.ErrorText, "Login failed");
				return;
			}
			Logger.Log("Logged in to " + textServerName.Text.Trim() + " as " + txtUserName.Text.Trim() + ", Connection version=" +
				GlobalItems.CurrentConnectionServer.UnityVersionString);
			Hide();
			Page1MainForm.Default.Show();
		}
	}
}
