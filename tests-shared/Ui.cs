// Test helper: runs test bodies on one UI thread with a message loop, and answers the modal
// dialogs and message boxes the programs open, in the order the test queues the answers.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Windows.Forms;

public static class Ui
{
	static readonly Control marshal;
	static readonly Queue<Action<Form>> answers = new Queue<Action<Form>>();
	static readonly HashSet<Form> seen = new HashSet<Form>();
	/// <summary>The texts of the message boxes shown, in order.</summary>
	public static readonly List<string> Messages = new List<string>();
	static string unexpected;

	static Ui()
	{
		var ready = new ManualResetEventSlim();
		Control made = null;
		var thread = new Thread(() =>
		{
			made = new Control();
			made.CreateControl();
			var timer = new System.Windows.Forms.Timer { Interval = 50 };
			timer.Tick += (s, e) => AnswerDialogs();
			timer.Start();
			ready.Set();
			Application.Run();
		});
		thread.SetApartmentState(ApartmentState.STA);
		thread.IsBackground = true;
		thread.Start();
		ready.Wait();
		marshal = made;
	}

	static void AnswerDialogs()
	{
		foreach (var form in Application.OpenForms.Cast<Form>().ToList())
		{
			if (!form.Modal || !form.Visible || !seen.Add(form))
				continue;
			// A dialog shown again (a file dialog kept by its owner) is a new one to answer.
			form.VisibleChanged += (s, e) => { if (!form.Visible) seen.Remove(form); };
			var text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(form) as string;
			if (text != null)
				Messages.Add(text);
			// Answered after the tick returns, so that a dialog the answer opens is seen too.
			if (answers.Count > 0)
			{
				var answer = answers.Dequeue();
				form.BeginInvoke((Action)(() =>
				{
					try { answer(form); }
					catch (Exception e) { unexpected = "answer failed: " + e; form.Close(); }
				}));
			}
			else
			{
				unexpected = "unanswered dialog: " + form.Text + " " + text;
				form.DialogResult = DialogResult.Cancel;
				form.Close();
			}
		}
	}

	/// <summary>Runs the body on the UI thread; the test fails if a dialog came that it did not answer.</summary>
	public static void Run(Action body)
	{
		Exception error = null;
		var done = new ManualResetEventSlim();
		marshal.BeginInvoke((Action)(() =>
		{
			answers.Clear();
			Messages.Clear();
			unexpected = null;
			try { body(); }
			catch (Exception e) { error = e; }
			finally
			{
				foreach (var form in Application.OpenForms.Cast<Form>().ToList())
					form.Dispose();
				done.Set();
			}
		}));
		if (!done.Wait(TimeSpan.FromSeconds(120)))
			throw new TimeoutException("the UI thread did not finish");
		if (error != null)
			ExceptionDispatchInfo.Capture(error).Throw();
		if (unexpected != null)
			throw new Exception(unexpected);
	}

	/// <summary>Queues the answer to the next modal dialog.</summary>
	public static void Answer(Action<Form> answer) { answers.Enqueue(answer); }

	/// <summary>Queues a press of the button with that text in the next dialog.</summary>
	public static void Press(string button) { Answer(form => Button(form, button).PerformClick()); }

	/// <summary>Queues an answer to a file dialog: the file name typed, then Open or Save.</summary>
	public static void ChooseFile(string path)
	{
		Answer(form =>
		{
			var label = All(form).OfType<Label>().First(l => l.Text == "File name:");
			All(form).OfType<ComboBox>().OrderBy(c => Math.Abs(c.Top - label.Top)).First().Text = path;
			// The dialog draws thumbnails on a thread of its own; closing it before they are
			// done blocks.
			var end = DateTime.Now.AddSeconds(1);
			while (DateTime.Now < end)
				Application.DoEvents();
			All(form).OfType<Button>().First(b => b.Text == "Open" || b.Text == "Save").PerformClick();
		});
	}

	public static Button Button(Control form, string text)
	{
		return All(form).OfType<Button>().First(b => b.Text.Replace("&", "") == text);
	}

	public static IEnumerable<Control> All(Control parent)
	{
		foreach (Control child in parent.Controls)
		{
			yield return child;
			foreach (var grandChild in All(child))
				yield return grandChild;
		}
	}

	/// <summary>A private field of the program's form, such as one of its controls.</summary>
	public static T Get<T>(object owner, string name)
	{
		for (var type = owner.GetType(); type != null; type = type.BaseType)
		{
			var field = type.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static);
			if (field != null)
				return (T)field.GetValue(owner);
		}
		throw new MissingFieldException(owner.GetType().Name, name);
	}

	public static void Click(object owner, string button) { Get<Button>(owner, button).PerformClick(); }

	/// <summary>Calls a private handler of the form, as its event would.</summary>
	public static void Raise(object owner, string handler)
	{
		owner.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(owner, new object[] { owner, EventArgs.Empty });
	}

	/// <summary>Lets the message loop run until the condition holds (at most 10 seconds).</summary>
	public static void Until(Func<bool> condition)
	{
		var end = DateTime.Now.AddSeconds(10);
		while (!condition() && DateTime.Now < end)
		{
			Application.DoEvents();
			Thread.Sleep(20);
		}
	}
}
