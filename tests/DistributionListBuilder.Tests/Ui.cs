using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace DistributionListBuilder.Tests
{
	/// <summary>
	/// Runs test code on one UI thread for the whole run, as the program's forms live on one thread,
	/// and answers message boxes and the search dialogs the way a person would
	/// </summary>
	internal static class Ui
	{
		private static readonly Control Marshal;
		private static readonly object Sync = new object();
		private static readonly List<string> MessageTexts = new List<string>();
		private static readonly Queue<KeyValuePair<string, DialogResult>> Answers = new Queue<KeyValuePair<string, DialogResult>>();
		private static readonly Dictionary<Type, Action<Form>> DialogHandlers = new Dictionary<Type, Action<Form>>();
		private static readonly HashSet<Form> Handled = new HashSet<Form>();
		private static readonly Dictionary<Form, int> SeenModal = new Dictionary<Form, int>();
		private static readonly Queue<string> FileAnswers = new Queue<string>();
		private static readonly Dictionary<Form, string> FileTyped = new Dictionary<Form, string>();
		private static readonly System.Threading.Timer Watcher;
		private static readonly FieldInfo MessageTextField =
			typeof(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);

		static Ui()
		{
			Control marshal = null;
			var ready = new ManualResetEvent(false);
			var thread = new Thread(() =>
			{
				marshal = new Control();
				marshal.CreateControl();
				IntPtr unused = marshal.Handle;
				ready.Set();
				Application.Run();
			}) { IsBackground = true, Name = "wizard UI" };
			thread.SetApartmentState(ApartmentState.STA);
			thread.Start();
			ready.WaitOne();
			Marshal = marshal;
			Watcher = new System.Threading.Timer(_ => Watch(), null, 100, 100);
		}

		/// <summary>
		/// Runs the code on the UI thread and waits for it
		/// </summary>
		public static void Run(Action pAction, int pTimeoutSeconds = 45)
		{
			Exception error = null;
			IAsyncResult call = Marshal.BeginInvoke(new Action(() =>
			{
				try { pAction(); }
				catch (Exception ex) { error = ex; }
			}));
			if (!call.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(pTimeoutSeconds)))
				throw new TimeoutException("The wizard did not finish within " + pTimeoutSeconds + " s");
			Marshal.EndInvoke(call);
			if (error != null)
				throw new Exception("On the UI thread: " + error.Message, error);
		}

		/// <summary>
		/// Waits, letting the UI thread handle its messages, until the condition holds on it
		/// </summary>
		public static void WaitUntil(Func<bool> pCondition, int pTimeoutSeconds = 20, string pWhat = "the wizard")
		{
			DateTime end = DateTime.Now.AddSeconds(pTimeoutSeconds);
			while (!Get(pCondition))
			{
				if (DateTime.Now > end)
					throw new TimeoutException("Timed out waiting on " + pWhat + "; active: " + Get(() => Form.ActiveForm?.Name));
				Thread.Sleep(50);
			}
		}

		public static T Get<T>(Func<T> pFunc)
		{
			T result = default(T);
			Run(() => result = pFunc());
			return result;
		}

		/// <summary>
		/// The next message box whose text holds pTextPart gets this answer; others get No, or OK
		/// </summary>
		public static void Answer(string pTextPart, DialogResult pResult)
		{
			lock (Sync) Answers.Enqueue(new KeyValuePair<string, DialogResult>(pTextPart, pResult));
		}

		/// <summary>
		/// The next open or save dialog gets this file name typed in and is confirmed
		/// </summary>
		public static void ChooseFile(string pPath)
		{
			lock (Sync) FileAnswers.Enqueue(pPath);
		}

		/// <summary>
		/// Each time a form of this type is shown, the handler runs on its thread
		/// </summary>
		public static void OnDialog<T>(Action<T> pHandler) where T : Form
		{
			lock (Sync) DialogHandlers[typeof(T)] = form => pHandler((T)form);
		}

		/// <summary>
		/// The texts of the message boxes shown since the last call, and forgets them
		/// </summary>
		public static List<string> TakeMessages()
		{
			lock (Sync)
			{
				var texts = MessageTexts.ToList();
				MessageTexts.Clear();
				Answers.Clear();
				FileAnswers.Clear();
				FileTyped.Clear();
				return texts;
			}
		}

		/// <summary>
		/// A dialog is used once the watcher has seen it a few times, so it has finished showing
		/// </summary>
		private static bool Settled(Form pForm, int pTicks = 4)
		{
			int seen;
			SeenModal[pForm] = seen = SeenModal.TryGetValue(pForm, out seen) ? seen + 1 : 1;
			if (seen < pTicks)
				return false;
			SeenModal.Remove(pForm);
			return true;
		}

		private static void Watch()
		{
			Form[] forms;
			try
			{
				forms = Application.OpenForms.Cast<Form>().ToArray();
			}
			catch (InvalidOperationException)
			{
				return;
			}
			lock (Sync)
			{
				Handled.RemoveWhere(form => form.IsDisposed || !form.Visible);
				foreach (Form closed in FileTyped.Keys.Where(form => form.IsDisposed || !form.Visible).ToList())
					FileTyped.Remove(closed);
				foreach (Form form in forms.Where(f => !f.IsDisposed && f.Visible && !Handled.Contains(f)))
				{
					if (MessageTextField.DeclaringType.IsInstanceOfType(form))
					{
						string text = (string)MessageTextField.GetValue(form);
						DialogResult result = DialogResult.No;
						if (Answers.Count > 0 && text.Contains(Answers.Peek().Key))
							result = Answers.Dequeue().Value;
						MessageTexts.Add(text);
						Handled.Add(form);
						Form box = form;
						box.BeginInvoke(new Action(() => box.DialogResult = result));
					}
					else if (form.GetType().FullName == "System.Windows.Forms.CommonDialog+DialogForm" && (FileAnswers.Count > 0 || FileTyped.ContainsKey(form)))
					{
						// The file dialog first lists its folder on a thread of its own; it is used after that.
						if (!Settled(form, 20))
							continue;
						// Mono's file dialog: its owner holds the file name box and the Open/Save button.
						// A dialog still busy showing may ignore the first try, so it is tried again.
						object dialog = form.GetType().GetField("owner", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
						Func<string, object> part = name => typeof(FileDialog).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(dialog);
						string path;
						if (!FileTyped.TryGetValue(form, out path))
							FileTyped[form] = path = FileAnswers.Dequeue();
						form.BeginInvoke(new Action(() =>
						{
							((ComboBox)part("fileNameComboBox")).Text = path;
							((Button)part("openSaveButton")).PerformClick();
						}));
					}
					else if (DialogHandlers.ContainsKey(form.GetType()) && form.Modal && Form.ActiveForm == form)
					{
						if (!Settled(form))
							continue;
						Handled.Add(form);
						Action<Form> handler = DialogHandlers[form.GetType()];
						Form dialog = form;
						dialog.BeginInvoke(new Action(() =>
						{
							try { handler(dialog); }
							finally
							{
								// A handler that could not finish still ends the dialog, so the test fails
								// on what it finds instead of waiting.
								if (dialog.Visible && dialog.DialogResult == DialogResult.None)
									dialog.DialogResult = DialogResult.Abort;
							}
						}));
					}
				}
			}
		}
	}
}
