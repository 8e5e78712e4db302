using System;
using System.Windows.Forms;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	internal static class Program
	{
		/// <summary>
		/// Keeps the command line, then shows the login form, which opens page 1 once logged in
		/// </summary>
		[STAThread]
		private static void Main(string[] args)
		{
			GlobalItems.CliArguments = string.Join(" ", args);
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);
			Application.Run(new FrmRemoteLogin());
		}
	}
}
