/*
 * Draws a button clipped to a rounded rectangle, with colors that follow the mouse, focus and
 * enabled state. Mouse, click and enabled-change overrides update btnState and call Invalidate.
 * OnPaint then runs DrawButton, which fills the Region with a state-dependent solid color and a
 * fading sheen, and DrawButtonText draws the caption on top. The Region is built from
 * GetButtonRegionPath in the constructor and rebuilt on every resize, because its shape depends on
 * ClientRectangle. After a burst of resizes, a single Application.Idle handler repaints once.
 */
namespace Insiders.Windows.Forms
{
	using System;
	using System.Collections;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Windows.Forms.Design;

	[
	ToolboxBitmap(typeof(System.Windows.Forms.Button)),
	Designer(typeof(MenuButton.MenuButtonDesigner)),
	]
	public class MenuButton : System.Windows.Forms.Button
	{
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Current visual state. The mouse, click and enabled handlers set it, and DrawButton and
		/// DrawButtonText read it; each change is followed by Invalidate so that OnPaint shows it.
		/// </summary>
		private MenuButton.ButtonState btnState;
		/// <summary>
		/// Non-null only while an idle repaint is pending after a resize; only whether it is null
		/// matters, never its contents.
		/// </summary>
		private EventArgs resizeEeventArgs;

		public MenuButton() 
		{
			this.resizeEeventArgs = null;

			InitializeComponent();

			this.btnState = MenuButton.ButtonState.Normal;
			// The clip shape depends on ClientRectangle, so it is built here for the initial size
			// and again in OnResize.
			this.Region = new Region(this.GetButtonRegionPath(0, 0));
		}

		/// <summary> 
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		protected override void Dispose(bool disposing) 
		{
			if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region コンポーネント デザイナで生成されたコード 
		/// <summary> 
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を 
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		#region ボタンコントロール用メソッドのオーバーライド
		protected override void OnMouseLeave(EventArgs e) 
		{
			base.OnMouseLeave (e);
			this.btnState = MenuButton.ButtonState.Normal;
			this.Invalidate();
		}
		protected override void OnMouseEnter(EventArgs e) 
		{
			base.OnMouseEnter (e);
			this.btnState = MenuButton.ButtonState.Hover;
			this.Invalidate();
		}
		protected override void OnMouseDown(MouseEventArgs e) 
		{
			base.OnMouseDown (e);
			if ( (e.Button == System.Windows.Forms.MouseButtons.Left) ) 
			{
				this.btnState = MenuButton.ButtonState.Pressed;
				this.Invalidate();
			}
		}
		protected override void OnMouseMove(MouseEventArgs e) 
		{
			base.OnMouseMove (e);
			if (this.ClientRectangle.Contains(e.X, e.Y)) 
			{
				// Capture stays set while the button held in OnMouseDown is down, so dragging back
				// inside turns Hover into Pressed, and dragging outside below turns Pressed back
				// into Hover. Without capture, a plain move over the button leaves Hover
				// unchanged.
				if ( (this.Capture & (this.btnState == MenuButton.ButtonState.Hover)) ) 
				{
					this.btnState = MenuButton.ButtonState.Pressed;
					this.Invalidate();
				}
			}
			else 
			{
				if (this.btnState == MenuButton.ButtonState.Pressed) 
				{
					this.btnState = MenuButton.ButtonState.Hover;
					this.Invalidate();
				}
			}
		}
		protected override void OnClick(EventArgs e) 
		{
			// MousePosition is in screen coordinates, so it is converted to client ones. The state
			// is settled and a repaint queued before base.OnClick raises Click.
			if (this.ClientRectangle.Contains(this.PointToClient(System.Windows.Forms.Control.MousePosition))) 
			{
				this.btnState = MenuButton.ButtonState.Hover;
			}
			else 
			{
				this.btnState = MenuButton.ButtonState.Normal;
			}
			this.Invalidate();
			base.OnClick (e);
		}
		protected override void OnEnabledChanged(EventArgs e) 
		{
			base.OnEnabledChanged (e);
			// A disabled look is only drawn from the Normal state, so resetting here makes a
			// disable take effect even while hovered or pressed.
			this.btnState = MenuButton.ButtonState.Normal;
			this.Invalidate();
		}
		#endregion

		#region ボタンコントロール描画メソッド（プライベートメソッド）
		/// <summary>
		/// Builds the outline that both clips the control and bounds the sheen. A negative inflate
		/// shrinks every side, so -1 gives a path 1 pixel inside the outline; lineWidth trims only
		/// the right and bottom edges. Consecutive segments are joined automatically, so the four
		/// lines and four arcs form one rounded rectangle.
		/// </summary>
		private System.Drawing.Drawing2D.GraphicsPath GetButtonRegionPath(int inflate, int lineWidth)
		{
			System.Drawing.Rectangle rect = this.ClientRectangle;
			if (inflate != 0) 
			{
				rect.Inflate(inflate, inflate);
			}
			if (lineWidth != 0) 
			{
				rect.Width = (rect.Width - lineWidth);
				rect.Height = (rect.Height - lineWidth);
			}
			// Each corner arc uses a 10x10 bounding box, which is a radius of 5, and each straight
			// edge stops 5 pixels short of the corners. For a 100x30 client area, the top edge
			// runs from (5,0) to (95,0), the top-right arc sits in (90,0,10,10) sweeping from 270
			// to 360 degrees, and the right edge runs from (100,5) to (100,25).
			System.Drawing.Size radius = new System.Drawing.Size(10, 10);
			System.Drawing.Drawing2D.GraphicsPath path = new System.Drawing.Drawing2D.GraphicsPath();
			path.AddLine((rect.Left + (int)Math.Round(radius.Width / 2f)), rect.Top, (rect.Right - (int)Math.Round(radius.Width / 2f)), rect.Top);
			path.AddArc((rect.Right - radius.Width), rect.Top, radius.Width, radius.Height, 270, 90);
			path.AddLine(rect.Right, (rect.Top + (int)Math.Round(radius.Height / 2f)), rect.Right, (rect.Bottom - (int)Math.Round(radius.Height / 2f)));
			path.AddArc((rect.Right - radius.Width), (rect.Bottom - radius.Height), radius.Width, radius.Height, 0, 90);
			path.AddLine((rect.Right - (int)Math.Round(radius.Width / 2f)), rect.Bottom, (rect.Left + (int)Math.Round(radius.Width / 2f)), rect.Bottom);
			path.AddArc(rect.Left, (rect.Bottom - radius.Height), radius.Width, radius.Height, 90, 90);
			path.AddLine(rect.Left, (rect.Bottom - (int)Math.Round(radius.Height / 2f)), rect.Left, (rect.Top + (int)Math.Round(radius.Height / 2f)));
			path.AddArc(rect.Left, rect.Top, radius.Width, radius.Height, 180, 90);
			// Mono の libgdiplus は開いた図形から作った Region を空にする（ウィンドウが何も映さない）ので、図形を閉じる
			path.CloseFigure();
			return path;
		}

		protected override void OnPaint(PaintEventArgs pe)
		{
			this.DrawButton(pe.Graphics);
		}
		private void DrawButton(System.Drawing.Graphics g)
		{
			// Hover and Pressed ignore Enabled and Focused; only the Normal state chooses between
			// the disabled, focused and plain colors.
			switch (this.btnState) 
			{
				case MenuButton.ButtonState.Normal:
					if (this.Enabled != true) 
					{
						this.DrawDisabledButton(g);
					}
					else
					{
						if (this.Focused == true) 
						{
							this.DrawFoucusedButton(g);
						}
						else 
						{
							this.DrawNormalButton(g);
						}
					}
					break;
				case MenuButton.ButtonState.Hover:
					this.DrawHoverButton(g);
					break;
				case MenuButton.ButtonState.Pressed:
					this.DrawPressedButton(g);
					break;
			}
			// The caption is drawn after the fill so that it sits on top.
			this.DrawButtonText(g);
		}
		private void DrawNormalButton(System.Drawing.Graphics g)
		{
			this.DrawButton(g, this.BackColor, Color.White);
		}
		private void DrawDisabledButton(System.Drawing.Graphics g)
		{
			this.DrawButton(g, SystemColors.ControlDark, Color.White);
		}
		private void DrawFoucusedButton(System.Drawing.Graphics g)
		{
			this.DrawButton(g, Color.Navy, Color.White);
		}
		private void DrawHoverButton(System.Drawing.Graphics g)
		{
			this.DrawButton(g, Color.Navy, Color.Yellow);
		}
		private void DrawPressedButton(System.Drawing.Graphics g)
		{
			this.DrawButton(g, SystemColors.Highlight, Color.Black);
		}
		/// <summary>
		/// Fills the clip shape with colorBack, then lays a vertical gradient of colorGradient over
		/// it, going from half opacity at the top to fully transparent at the bottom. The result is
		/// a sheen that fades downward.
		/// </summary>
		private void DrawButton(System.Drawing.Graphics g, System.Drawing.Color colorBack, System.Drawing.Color colorGradient)
		{
			System.Drawing.Rectangle rect = this.ClientRectangle;
			if ( (rect.Width <= 0 || rect.Height <= 0) ) 
			{
				return;
			}
			// The Region is filled instead of ClientRectangle so that the corners stay rounded;
			// when it is null, nothing is painted.
			System.Drawing.Region reg = this.Region;
			if (reg == null) 
			{
				return;
			}
			System.Drawing.SolidBrush brushSolid = new System.Drawing.SolidBrush(colorBack);
			g.FillRegion(brushSolid, reg);
			brushSolid.Dispose();
			System.Drawing.Drawing2D.LinearGradientBrush brushGrad = new System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.FromArgb(128, colorGradient), Color.FromArgb(0, colorGradient), System.Drawing.Drawing2D.LinearGradientMode.Vertical);
			// The path inset by 1 pixel keeps the sheen off the outermost edge pixels, so the
			// solid color frames it.
			System.Drawing.Region regGrad = new Region(this.GetButtonRegionPath(-1, 0));
			g.FillRegion(brushGrad, regGrad);
			brushGrad.Dispose();
		}
		/// <summary>
		/// Draws the caption with the alignment from GetButtonStringFormat. The pressed state draws
		/// it 1 pixel down and right, an enabled button draws it in place, and a disabled one draws
		/// it embossed.
		/// </summary>
		private void DrawButtonText(System.Drawing.Graphics g)
		{
			System.Drawing.RectangleF rect = this.ClientRectangle;
			if ( (rect.Width <= 0 || rect.Height <= 0) ) 
			{
				return;
			}
			System.Drawing.StringFormat sf = this.GetButtonStringFormat();
			if ( (this.btnState == MenuButton.ButtonState.Pressed) ) 
			{
				rect.X = (rect.X + 1);
				rect.Y = (rect.Y + 1);
				System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(this.ForeColor);
				g.DrawString(this.Text, this.Font, brush, rect, sf);
				brush.Dispose();
			}
			else
			{
				if (this.Enabled == true) 
				{
					System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(this.ForeColor);
					g.DrawString(this.Text, this.Font, brush, rect, sf);
					brush.Dispose();
				}
				else
				{
					// Disabled: a light copy at the normal position, then a dark copy 1 pixel up
					// and left, so the light one shows as an edge below and to the right.
					System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(SystemColors.ControlLightLight);
					g.DrawString(this.Text, this.Font, brush, rect, sf);
					brush.Dispose();
					rect.X = (rect.X - 1);
					rect.Y = (rect.Y - 1);
					Color col;
					if (this.Enabled == true) 
					{
						col = this.ForeColor;
					}
					else 
					{
						col = SystemColors.ControlDark;
					}
					brush = new System.Drawing.SolidBrush(col);
					g.DrawString(this.Text, this.Font, brush, rect, sf);
					brush.Dispose();
				}
			}
			sf.Dispose();
		}
		/// <summary>
		/// Maps TextAlign to a StringFormat: the vertical part (Top, Middle, Bottom) sets
		/// LineAlignment to Near, Center or Far, and the horizontal part (Left, Center, Right) sets
		/// Alignment the same way. For example, BottomLeft gives Far and Near.
		/// </summary>
		private StringFormat GetButtonStringFormat()
		{
			StringFormat sf = new StringFormat();
			// An ampersand in Text underlines the next character instead of being drawn.
			sf.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;
			System.Drawing.ContentAlignment alig = this.TextAlign;
			if (alig == System.Drawing.ContentAlignment.MiddleCenter) 
			{
				sf.LineAlignment = StringAlignment.Center;
				sf.Alignment = StringAlignment.Center;
			}
			else
			{
				if (alig == System.Drawing.ContentAlignment.MiddleLeft) 
				{
					sf.LineAlignment = StringAlignment.Center;
					sf.Alignment = StringAlignment.Near;
				}
				else
				{
					if (alig == System.Drawing.ContentAlignment.MiddleRight) 
					{
						sf.LineAlignment = StringAlignment.Center;
						sf.Alignment = StringAlignment.Far;
					}
					else
					{
						if (alig == System.Drawing.ContentAlignment.TopCenter) 
						{
							sf.LineAlignment = StringAlignment.Near;
							sf.Alignment = StringAlignment.Center;
						}
						else
						{
							if (alig == System.Drawing.ContentAlignment.TopLeft) 
							{
								sf.LineAlignment = StringAlignment.Near;
								sf.Alignment = StringAlignment.Near;
							}
							else
							{
								if (alig == System.Drawing.ContentAlignment.TopRight) 
								{
									sf.LineAlignment = StringAlignment.Near;
									sf.Alignment = StringAlignment.Far;
								}
								else
								{
									if (alig == System.Drawing.ContentAlignment.BottomCenter) 
									{
										sf.LineAlignment = StringAlignment.Far;
										sf.Alignment = StringAlignment.Center;
									}
									else
									{
										if (alig == System.Drawing.ContentAlignment.BottomLeft) 
										{
											sf.LineAlignment = StringAlignment.Far;
											sf.Alignment = StringAlignment.Near;
										}
										else
										{
											if (alig == System.Drawing.ContentAlignment.BottomRight) 
											{
												sf.LineAlignment = StringAlignment.Far;
												sf.Alignment = StringAlignment.Far;
											}
										}
									}
								}
							}
						}
					}
				}
			}
			// Values matching none of the nine cases keep the StringFormat defaults; the caller
			// disposes the returned object.
			return sf;
		}
		#endregion

		#region リサイズ関連
		/// <summary>
		/// The Region is replaced before base.OnResize raises Resize, so handlers of that event
		/// already see the new shape.
		/// </summary>
		protected override void OnResize(EventArgs e)
		{
			//リージョン設定
			this.Region = new Region(this.GetButtonRegionPath(0, 0));

			//親クラスのメソッド呼び出し
			base.OnResize(e);

			//再描画フラグ設定
			if (this.resizeEeventArgs == null) 
			{
				// Only the first resize since the last repaint subscribes to Idle; later resizes
				// find the flag set and add no second handler.
				this.resizeEeventArgs = e;
				Application.Idle += new System.EventHandler(OnIdleInvalidate);
			}
		}
		/// <summary>
		/// Runs once per batch of resizes: it repaints, clears the flag and unsubscribes. Removing
		/// with a new delegate works because delegates for the same method and target compare
		/// equal.
		/// </summary>
		private void OnIdleInvalidate(object s, EventArgs e)
		{
			//画面再描画されていない場合
			if ( (this.resizeEeventArgs != null) ) 
			{
				this.Invalidate();
				this.resizeEeventArgs = null;
				Application.Idle -= new System.EventHandler(OnIdleInvalidate);
			}
		}
		#endregion

		/// <summary>
		/// Normal is the resting state, Hover means the cursor is over the button or a press has
		/// been dragged outside it, and Pressed means the left button is down over it.
		/// </summary>
		public enum ButtonState
		{
			Normal = 0,
			Hover = 1,
			Pressed = 2
		}

		internal class MenuButtonDesigner : System.Windows.Forms.Design.ControlDesigner
		{
			public MenuButtonDesigner() 
			{
			}

			/// <summary>
			/// Hides the flat-style and image properties from the designer's property grid, since
			/// OnPaint draws none of them.
			/// </summary>
			protected override void PostFilterProperties(IDictionary Properties)
			{
				Properties.Remove("FlatStyle");
				Properties.Remove("BackgroundImage");
				Properties.Remove("Image");
				Properties.Remove("ImageAlign");
				Properties.Remove("ImageIndex");
				Properties.Remove("ImageList");
			}
		}
	}

}
