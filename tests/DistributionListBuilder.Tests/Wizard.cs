using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder;
using Infragistics.Win.UltraWinGrid;
using Xunit;

namespace DistributionListBuilder.Tests
{
	/// <summary>
	/// Steps a person takes through the wizard, and reads of the stand-in database
	/// </summary>
	internal static class Wizard
	{
		public static readonly string Host = Environment.GetEnvironmentVariable("DLB_DB_HOST") ?? "127.0.0.1";
		public static readonly int Port = int.Parse(Environment.GetEnvironmentVariable("DLB_DB_PORT") ?? "54329");
		public const string LoginName = "dlbadmin";
		public const string Password = "dlbpass";
		public static readonly string OpenedLog = Path.Combine(Path.GetTempPath(), "dlb-tests-opened.log");
		private static readonly string Commands = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "commands"));

		private static readonly Form Elsewhere = Ui.Get(() => new Form { Text = "elsewhere", Name = "Elsewhere" });

		static Wizard()
		{
			Environment.SetEnvironmentVariable("PATH", Commands + ":" + Environment.GetEnvironmentVariable("PATH"));
			Environment.SetEnvironmentVariable("DLB_OPENED_LOG", OpenedLog);
		}

		public static void LogIn()
		{
			Ui.Run(() =>
			{
				if (GlobalItems.CurrentConnectionServer.CxnDbConnection == null)
					Assert.True(GlobalItems.CurrentConnectionServer.LoginDatabase(Host, Port, LoginName, Password).Successful);
			});
		}

		public static DataTable Query(string pSql, params object[] pParams)
		{
			LogIn();
			DataTable table;
			Assert.True(GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataTableBlocking(pSql, out table, false, pParams).Successful, pSql);
			return table;
		}

		public static string[] Column(string pSql, params object[] pParams)
		{
			return Query(pSql, pParams).Rows.Cast<DataRow>().Select(row => row[0].ToString()).OrderBy(x => x).ToArray();
		}

		/// <summary>
		/// Shows page 1, picks the action and goes on to page 2
		/// </summary>
		public static Page2ChooseList Start(Func<Page1MainForm, RadioButton> pAction)
		{
			LogIn();
			// Another window is active first, as when a person comes back to page 1.
			WaitActivated(Elsewhere, () =>
			{
				foreach (Form page in new Form[] { Page1MainForm.Default, Page2ChooseList.Default, Page3SelectUsers.Default, Page3SelectMultiplePublicLists.Default, Page4Execute.Default })
					page.Hide();
				Elsewhere.Show();
			});
			WaitActivated(Page1MainForm.Default, () =>
			{
				Elsewhere.Hide();
				Page1MainForm.Default.Show();
			});
			Ui.Run(() => pAction(Page1MainForm.Default).Checked = true);
			ClickTo(Page1MainForm.Default.buttonNext, Page2ChooseList.Default);
			return Page2ChooseList.Default;
		}

		/// <summary>
		/// Presses the button as a person would and lets the wizard handle what follows
		/// </summary>
		public static void Click(Button pButton)
		{
			Ui.Run(() =>
			{
				Assert.True(pButton.Enabled && pButton.Visible, pButton.Name + " is not enabled");
				pButton.PerformClick();
			});
			Ui.Run(Application.DoEvents);
		}

		/// <summary>
		/// Presses the button and waits until the page it leads to is active
		/// </summary>
		public static void ClickTo(Button pButton, Form pNext)
		{
			WaitActivated(pNext, () => Click(pButton), false);
		}

		/// <summary>
		/// Does the step and waits until the form has been activated by it
		/// </summary>
		public static void WaitActivated(Form pForm, Action pStep, bool pOnUiThread = true)
		{
			var activated = new ManualResetEvent(false);
			EventHandler handler = (sender, e) => activated.Set();
			Ui.Run(() => pForm.Activated += handler);
			try
			{
				if (pOnUiThread)
					Ui.Run(pStep);
				else
					pStep();
				if (!activated.WaitOne(TimeSpan.FromSeconds(3)))
				{
					// The window manager left the window as it was: a person clicks elsewhere and back.
					Ui.Run(() => { Elsewhere.Show(); Elsewhere.Activate(); });
					Thread.Sleep(500);
					Ui.Run(() => { Elsewhere.Hide(); pForm.Activate(); });
				}
				Ui.WaitUntil(() => activated.WaitOne(0), 20, pForm.Name + " to be activated");
			}
			finally
			{
				Ui.Run(() => pForm.Activated -= handler);
			}
			Ui.Run(Application.DoEvents);
		}

		/// <summary>
		/// Page 3's users page, reached through an action whose page 2 asks for a file to save to
		/// </summary>
		public static Page3SelectUsers OpenUsersPage(Func<Page1MainForm, RadioButton> pAction, string pExportFile = null)
		{
			Page2ChooseList page2 = Start(pAction);
			Ui.ChooseFile(pExportFile ?? Path.Combine(Path.GetTempPath(), "dlb-tests-" + Guid.NewGuid().ToString("N") + ".csv"));
			Click(page2.buttonChooseCSVFile);
			ClickTo(page2.buttonNext, Page3SelectUsers.Default);
			return Page3SelectUsers.Default;
		}

		/// <summary>
		/// Page 3's lists page, once it has loaded its lists
		/// </summary>
		public static Page3SelectMultiplePublicLists OpenListsPage(Page2ChooseList pPage2)
		{
			Page3SelectMultiplePublicLists page3 = Page3SelectMultiplePublicLists.Default;
			ClickTo(pPage2.buttonNext, page3);
			Ui.WaitUntil(() => page3.lblUsersInGrid.Text.StartsWith("Lists in grid") && page3.buttonPrevious.Enabled, 20, "the lists to load");
			return page3;
		}

		/// <summary>
		/// Page 3 with the users of one source in its grid
		/// </summary>
		public static Page3SelectUsers AddUsers(string pSource, Action<Page3SelectUsers> pFill = null)
		{
			Page3SelectUsers page3 = Page3SelectUsers.Default;
			Ui.Run(() => page3.comboSubscriberSelectionType.SelectedItem = pSource);
			if (pFill != null)
				Ui.Run(() => pFill(page3));
			Click(page3.buttonAddUsersToGrid);
			return page3;
		}

		/// <summary>
		/// The aliases in the grid, sorted; call it on the UI thread
		/// </summary>
		public static string[] GridAliases(UltraGrid pGrid)
		{
			return pGrid.Rows.Cast<UltraGridRow>().Select(row => row.Cells["alias"].Value.ToString()).OrderBy(x => x).ToArray();
		}

		/// <summary>
		/// The controls of the form (type and text) that a person can't see whole, as they lie partly outside it;
		/// call it on the UI thread
		/// </summary>
		public static string[] ControlsOutside(Form pForm)
		{
			return pForm.Controls.Cast<Control>().Where(control => !pForm.ClientRectangle.Contains(control.Bounds)).Select(control => control.GetType().Name + " " + control.Text).ToArray();
		}

		/// <summary>
		/// Ticks the rows whose alias is given, as a double-click on each would
		/// </summary>
		public static void Tick(UltraGrid pGrid, params string[] pAliases)
		{
			Ui.Run(() =>
			{
				foreach (UltraGridRow row in pGrid.Rows.Cast<UltraGridRow>().Where(r => pAliases.Contains(r.Cells["alias"].Value.ToString())))
					row.Cells["selected"].Value = true;
			});
		}

		/// <summary>
		/// Goes from page 3 to page 4 and presses Go; returns the progress box's text
		/// </summary>
		public static string Go(FrmWizardPageBase pPage3)
		{
			ClickTo(pPage3.buttonNext, Page4Execute.Default);
			Click(Page4Execute.Default.buttonGO);
			return Ui.Get(() => Page4Execute.Default.textProgress.Text);
		}

		/// <summary>
		/// The log lines about one user: from the line naming it up to the next user's line
		/// </summary>
		public static string LinesOf(string pLog, string pUserLine)
		{
			var lines = pLog.Split('\n').SkipWhile(line => !line.Contains(pUserLine)).ToList();
			return string.Join("\n", lines.Take(1).Concat(lines.Skip(1).TakeWhile(line => !line.Contains("**Alias="))));
		}

		/// <summary>
		/// Waits until a stand-in in stubs/commands was asked to open the file
		/// </summary>
		public static void WaitOpened(string pProgram, string pPath)
		{
			Ui.WaitUntil(() => File.Exists(OpenedLog) && File.ReadAllLines(OpenedLog).Contains(pProgram + " " + pPath), 20, pProgram + " to open " + pPath);
		}

		public static string NewCsv(string pName, params string[] pLines)
		{
			string folder = Path.Combine(Path.GetTempPath(), "dlb-tests-" + Guid.NewGuid().ToString("N").Substring(0, 8));
			Directory.CreateDirectory(folder);
			string path = Path.Combine(folder, pName);
			File.WriteAllLines(path, pLines);
			return path;
		}
	}
}
