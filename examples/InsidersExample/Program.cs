/*
 * Runs a form filled by a MenuPanel, with one MenuButton on the panel that shows a message box
 * when clicked; Application.Run keeps the STA thread in the form's message loop until the form
 * closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Insiders.Windows.Forms;

// 004 の例: MenuPanel の上に MenuButton を一つ置いたフォーム
static class Program
{
	[STAThread]
	static void Main()
	{
		var form = new Form { Text = "Insiders.Windows.Forms", ClientSize = new Size(320, 200) };
		var panel = new MenuPanel { TitleText = "メニュー", BackColor = Color.LightSkyBlue, Dock = DockStyle.Fill };
		var button = new MenuButton { Text = "借りる・返す", BackColor = Color.SteelBlue, ForeColor = Color.White, Bounds = new Rectangle(60, 70, 200, 60) };
		button.Click += (s, e) => MessageBox.Show("Click");
		panel.Controls.Add(button);
		form.Controls.Add(panel);
		Application.Run(form);
	}
}
