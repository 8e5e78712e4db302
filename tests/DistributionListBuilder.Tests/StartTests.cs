/*
 * Tests the login form and what a successful login reads from the server. ShowLogin hides page 1,
 * creates and shows a new login form filled with the test host, port, login name and the given
 * password, then clears old message texts. The tests press Login and check which windows are
 * visible. The version test logs a separate server object in directly and rewrites the version
 * string in the database between logins, restoring it in a finally block.
 */
using System.Linq;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder;
using Xunit;

namespace DistributionListBuilder.Tests
{
	/// <summary>
	/// The login form, the server's version and primary location
	/// </summary>
	public class StartTests
	{
		private static FrmRemoteLogin ShowLogin(string pPassword)
		{
			// The form is created inside Ui.Get so that it lives on the same UI thread as the
			// pages.
			FrmRemoteLogin login = Ui.Get(() =>
			{
				Page1MainForm.Default.Hide();
				var form = new FrmRemoteLogin();
				form.textServerName.Text = Wizard.Host;
				form.textPort.Text = Wizard.Port.ToString();
				form.txtUserName.Text = Wizard.LoginName;
				form.txtPassword.Text = pPassword;
				form.Show();
				return form;
			});
			Ui.TakeMessages();
			return login;
		}

		[Fact]
		public void GoodLoginReadsTheServerAndOpensPageOne()
		{
			FrmRemoteLogin login = ShowLogin(Wizard.Password);
			// The last argument false runs the click off the UI thread while WaitActivated waits
			// for page 1.
			Wizard.WaitActivated(Page1MainForm.Default, () => Wizard.Click(login.buttonLogin), false);
			Assert.False(Ui.Get(() => login.Visible));
			// Both values are read from the single row of vw_localvms.
			Assert.Equal(Wizard.Column("SELECT VersionString FROM vw_localvms").Single(), GlobalItems.CurrentConnectionServer.UnityVersionString);
			Assert.Equal(Wizard.Column("SELECT ObjectId FROM vw_localvms").Single(), GlobalItems.CurrentConnectionServer.PrimaryLocationObjectId);
			// Page 1 offers eight actions as radio buttons in GroupBox1.
			Assert.Equal(8, Ui.Get(() => Page1MainForm.Default.GroupBox1.Controls.OfType<RadioButton>().Count()));
		}

		[Fact]
		public void WrongPasswordShowsTheErrorAndStays()
		{
			FrmRemoteLogin login = ShowLogin("not-the-password");
			Wizard.Click(login.buttonLogin);
			Assert.Contains(Ui.TakeMessages(), text => text.Contains("Unable to log in"));
			Assert.True(Ui.Get(() => login.Visible));
			Assert.False(Ui.Get(() => Page1MainForm.Default.Visible));
			// The login form stays open after a failure, so it is disposed here.
			Ui.Run(login.Dispose);
		}

		[Fact]
		public void VersionCheckRefusesServersOlderThanTwoPointOne()
		{
			Wizard.LogIn();
			var server = new Calranex.Unity.Connection.ConnectionServer();
			try
			{
				// The version is read at login, so each UPDATE is followed by a new LoginDatabase
				// before comparing.
				Wizard.Query("UPDATE tbl_localvms SET versionstring='2.0.1.10000-1' RETURNING objectid");
				Assert.True(server.LoginDatabase(Wizard.Host, Wizard.Port, Wizard.LoginName, Wizard.Password).Successful);
				Assert.False(server.IsConnectionVersionAtLeast(2, 1, 0, 0, 0));
				// A version with a parenthesised part is expected to count as at least 2.1 but
				// below 8.
				Wizard.Query("UPDATE tbl_localvms SET versionstring='2.1(1)' RETURNING objectid");
				Assert.True(server.LoginDatabase(Wizard.Host, Wizard.Port, Wizard.LoginName, Wizard.Password).Successful);
				Assert.True(server.IsConnectionVersionAtLeast(2, 1, 0, 0, 0));
				Assert.False(server.IsConnectionVersionAtLeast(8, 0, 0, 0, 0));
			}
			finally
			{
				// Puts back a newer version string for later tests, and closes this object's
				// connection if it opened one.
				Wizard.Query("UPDATE tbl_localvms SET versionstring='12.5.1.10000-1' RETURNING objectid");
				server.CxnDbConnection?.Close();
			}
		}
	}
}
