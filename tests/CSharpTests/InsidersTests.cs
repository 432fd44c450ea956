/*
 * These tests drive MenuButton and MenuPanel without a user. Call uses reflection to invoke a
 * protected On* handler. Send builds a window message for the control's handle and passes it to
 * WndProc. Paint renders a control into a fresh bitmap through OnPaint alone. The button test
 * compares pixels before and during a left-button press and counts Click events after the release.
 * The panel test counts pixels that setting a title turns dark.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Insiders.Windows.Forms;
using Xunit;

namespace CSharpTests
{
	/// <summary>004 InsidersWindowsForms: MenuButton の押下と MenuPanel のタイトル描画。</summary>
	public class InsidersTests
	{
		static void Call(Control c, string name, EventArgs e)
		{
			c.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { e });
		}

		static void Send(Control c, int msg, int buttons)
		{
			// lParam packs the point with x = 60 in the low word and y = 20 in the high word;
			// wParam carries the button flags (1 for the left button down, 0 on release).
			var m = Message.Create(c.Handle, msg, (IntPtr)buttons, (IntPtr)((20 << 16) | 60));
			c.GetType().GetMethod("WndProc", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { m });
		}

		static Bitmap Paint(Control c)
		{
			// Only OnPaint is invoked, so any pixel it does not draw keeps the new bitmap's
			// initial all-zero value.
			var bmp = new Bitmap(c.Width, c.Height);
			using (var g = Graphics.FromImage(bmp))
				Call(c, "OnPaint", new PaintEventArgs(g, c.ClientRectangle));
			return bmp;
		}

		[Fact]
		public void MenuButtonPressedAndReleasedClicksAndPaintsPressedLook()
		{
			using (var form = new Form())
			{
				var button = new MenuButton { Size = new Size(120, 40), BackColor = Color.Green, Text = "" };
				form.Controls.Add(button);
				form.Show();
				int clicks = 0;
				button.Click += (s, e) => clicks++;
				// 角の丸い形（Region）に中身がある: 無いと Mono の X11 ではボタンのウィンドウが何も映さない
				Assert.NotEmpty(button.Region.GetRegionScans(new System.Drawing.Drawing2D.Matrix()));

				var normal = Paint(button);
				// 左ボタンを押す（ウィンドウメッセージ WM_LBUTTONDOWN、座標 60,20）
				Send(button, 0x201, 1);
				var pressed = Paint(button);
				// 押下中は SystemColors.Highlight の地に黒のグラデーション
				Color p = pressed.GetPixel(60, 36), n = normal.GetPixel(60, 36);
				Assert.NotEqual(n, p);
				Color h = SystemColors.Highlight;
				// The summed channel difference is checked against a tolerance of 60, not for
				// equality, so the gradient may shade the sampled pixel slightly.
				Assert.True(Math.Abs(p.R - h.R) + Math.Abs(p.G - h.G) + Math.Abs(p.B - h.B) < 60, "pressed look is drawn in the highlight colour, got " + p);

				Send(button, 0x202, 0);	// WM_LBUTTONUP
				// Click must fire exactly once, on the release that follows the press.
				Assert.Equal(1, clicks);
			}
		}

		[Fact]
		public void MenuPanelPaintsItsTitleText()
		{
			var panel = new MenuPanel { Size = new Size(200, 60), BackColor = Color.White, ForeColor = Color.Black, TitleText = "" };
			var blank = Paint(panel);
			panel.TitleText = "メニュー";
			var titled = Paint(panel);
			int dark = 0;
			// The scanned area is x 10–79 and y 10–29, where the title starts. A pixel counts only
			// if it is dark (R < 128) with the title and light without it, so pixels that were
			// already dark are ignored.
			for (int x = 10; x < 80; x++)
				for (int y = 10; y < 30; y++)
					if (titled.GetPixel(x, y).R < 128 && blank.GetPixel(x, y).R >= 128) dark++;
			Assert.True(dark > 20, "title text is painted at (10,10)");
		}
	}
}
