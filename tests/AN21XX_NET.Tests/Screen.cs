using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace AN21XX_NET.Tests
{
	/// <summary>
	/// Drives a test program's form as a user does, by the names of its controls: it types into
	/// text boxes, clicks buttons on their tab, ticks check boxes and answers what opens.
	/// </summary>
	class Screen
	{
		readonly Form form;

		public Screen(Form form)
		{
			this.form = form;
			form.Show();
		}

		public T Get<T>(string name) where T : Control
		{
			return (T)form.Controls.Find(name, true).Single();
		}

		public string Text(string name)
		{
			return Get<Control>(name).Text;
		}

		public List<string> Type(string name, string text)
		{
			return User.Answer(() => Get<TextBox>(name).Text = text);
		}

		public List<string> Click(string name, string fileName = null)
		{
			ButtonBase button = Get<ButtonBase>(name);
			TabPage page = button.Parent as TabPage;
			if (page != null)
				((TabControl)page.Parent).SelectedTab = page;
			// a check box has no PerformClick: a user's click toggles it and raises Click
			MethodInfo onClick = typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance);
			return User.Answer(() =>
			{
				if (button is Button)
					((Button)button).PerformClick();
				else
					onClick.Invoke(button, new object[] { EventArgs.Empty });
			}, fileName);
		}

		/// <summary>Waits up to five seconds for a text that the interrupt events show.</summary>
		public string Shows(string name, string text)
		{
			for (int i = 0; i < 100 && Text(name).Trim() != text; i++)
			{
				Application.DoEvents();
				Thread.Sleep(50);
			}
			return Text(name).Trim();
		}
	}
}
