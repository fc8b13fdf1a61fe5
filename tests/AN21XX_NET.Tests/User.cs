using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using USB;

namespace AN21XX_NET.Tests
{
	/// <summary>
	/// Plays the user for the message boxes and file dialogs that open while an action runs: a
	/// timer on the calling thread clicks the first button (OK, Yes) of each message box, and
	/// types the file name into a file dialog and clicks Open (Cancel without a name).
	/// </summary>
	static class User
	{
		/// <returns>Title and text of each message box answered, in order.</returns>
		public static List<string> Answer(Action action, string fileName = null)
		{
			List<string> shown = new List<string>();
			HashSet<Form> answered = new HashSet<Form>();
			using (Timer timer = new Timer { Interval = 50 })
			{
				timer.Tick += delegate
				{
					foreach (Form box in Application.OpenForms.Cast<Form>().ToArray())
					{
						if (!box.Modal || !answered.Add(box))
							continue;
						ComboBox name = box.Controls.OfType<ComboBox>().FirstOrDefault(
							c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown);
						List<Button> buttons = box.Controls.OfType<Button>().ToList();
						if (name == null)
						{
							FieldInfo text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
							shown.Add(box.Text.Trim() + ": " + (text == null ? "" : text.GetValue(box)));
							buttons[0].PerformClick();
						}
						else
						{
							name.Text = fileName ?? "";
							buttons.First(b => b.Text == (fileName == null ? "Cancel" : "Open")).PerformClick();
						}
					}
				};
				timer.Start();
				action();
			}
			return shown;
		}

		/// <summary>Enables a board as the programs do, with the driver EZUSB and no key.</summary>
		public static List<string> Enable(clsAN21XX usb, byte devNum, byte mode)
		{
			return Answer(() => usb.SetDeviceEnabled(devNum, "EZUSB", mode, "HD", ""));
		}
	}
}
