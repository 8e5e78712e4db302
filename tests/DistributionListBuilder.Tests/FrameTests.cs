/*
 * Drives the wizard's frame the way a person would. Each test reaches a page through Wizard.Start
 * or OpenUsersPage, presses buttons with Wizard.Click or ClickTo, and reads control state through
 * Ui.Get, because the forms live on the one UI thread that Ui runs. Dialogs are answered ahead of
 * time, so each must be set up before the click that shows it: Ui.OnDialog registers a handler for
 * the about box, Ui.Answer queues the reply to a message box, and Ui.ChooseFile queues a file
 * name.
 */
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder;
using Calranex.Utility;
using Xunit;

namespace DistributionListBuilder.Tests
{
	/// <summary>
	/// Page 1's buttons, the wizard's frame and page 4's log
	/// </summary>
	public class FrameTests
	{
		[Fact]
		public void AboutShowsTheAboutBoxAndExitAsksFirst()
		{
			Wizard.Start(page1 => page1.radioCreateNewPublicDL);
			Page1MainForm page1 = Page1MainForm.Default;
			// Wizard.Start leaves page 2 active, so Previous brings page 1 back before its buttons
			// are pressed.
			Wizard.ClickTo(Page2ChooseList.Default.buttonPrevious, page1);

			string shown = null;
			// The handler runs on the UI thread once the about box shows. It records both labels
			// and presses OK so that the modal box returns and the Click below can finish.
			Ui.OnDialog<AboutBox>(box => { shown = box.labelProductName.Text + " " + box.labelVersion.Text; box.buttonOK.PerformClick(); });
			Wizard.Click(page1.buttonAbout);
			Assert.Equal("Connection Distribution List Builder Version 1.0.0", shown);

			// This must run before Answer, because TakeMessages also drops any queued answers.
			// Afterwards the exit prompt is the only text collected.
			Ui.TakeMessages();
			Ui.Answer("Are you sure you want to exit?", DialogResult.No);
			Wizard.Click(page1.buttonExit);
			Assert.Equal(new[] { "Are you sure you want to exit?" }, Ui.TakeMessages());
			// Answering No must leave page 1 open.
			Assert.True(Ui.Get(() => page1.Visible));
		}

		[Fact]
		public void PagesKeepThePlaceAndSizeOfTheWizard()
		{
			Wizard.Start(page1 => page1.radioExportUsersFromPublicDLToCSV);
			Page2ChooseList page2 = Page2ChooseList.Default;
			// These bounds are arbitrary; each later page is expected to take them from the page
			// before it.
			var bounds = new Rectangle(40, 30, 820, 560);
			Ui.Run(() => page2.Bounds = bounds);
			// The export action's page 2 asks for a file to save to. The GUID gives each run a
			// fresh path in the temp folder.
			Ui.ChooseFile(Path.Combine(Path.GetTempPath(), "dlb-frame-" + System.Guid.NewGuid().ToString("N") + ".csv"));
			Wizard.Click(page2.buttonChooseCSVFile);
			Wizard.ClickTo(page2.buttonNext, Page3SelectUsers.Default);
			Assert.Equal(bounds, Ui.Get(() => Page3SelectUsers.Default.Bounds));
			Wizard.ClickTo(Page3SelectUsers.Default.buttonPrevious, page2);
			Assert.Equal(bounds, Ui.Get(() => page2.Bounds));
			Wizard.ClickTo(page2.buttonPrevious, Page1MainForm.Default);
			// Only the size is compared for page 1, not its place.
			Assert.Equal(bounds.Size, Ui.Get(() => Page1MainForm.Default.Size));
		}

		[Fact]
		public void GoWritesALogThatStartsWithTheServerHeaderAndOffersToShowIt()
		{
			// OpenUsersPage picks the export action and queues a save file, so Go below runs an
			// export.
			Page3SelectUsers page3 = Wizard.OpenUsersPage(page1 => page1.radioExportUsersFromPublicDLToCSV);
			Wizard.AddUsers("All local users");
			Wizard.Tick(page3.gridSubscribers, "lbrown");
			Ui.TakeMessages();
			// Yes asks the program to open the log. WaitOpened then looks for the line
			// "notepad.exe <log path>" in the file named by DLB_OPENED_LOG.
			Ui.Answer("Complete - view log file now?", DialogResult.Yes);
			string progress = Wizard.Go(page3);

			string log = Logger.CurrentLogFileName;
			Wizard.WaitOpened("notepad.exe", log);
			string[] lines = File.ReadAllLines(log);
			// The first four lines are a star rule, the program version, the server's version
			// string and the login name.
			Assert.Equal(new[] { "*****************************************", "Distribution List Builder version=1.0.0",
				"Connection version=" + GlobalItems.CurrentConnectionServer.UnityVersionString, "Logged into Connection as: " + Wizard.LoginName }, lines.Take(4));
			Assert.Contains(lines, line => line.EndsWith("Export complete"));
			// The progress box begins with the same four lines, joined by newlines.
			Assert.StartsWith(string.Join("\n", lines.Take(4)), progress);
			// The bar's maximum is the grid's row count, even though only lbrown is ticked.
			Assert.Equal(Ui.Get(() => page3.gridSubscribers.Rows.Count), Ui.Get(() => Page4Execute.Default.ProgressBar1.Maximum));
			Wizard.ClickTo(Page4Execute.Default.buttonPrevious, page3);
		}
	}
}
