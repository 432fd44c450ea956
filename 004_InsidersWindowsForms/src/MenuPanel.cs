/*
 * Draws a panel with a diagonal gradient, a white inner border and a BackColor outer border, and
 * draws TitleText near its top-left corner. Setting TitleText repaints the panel. Resizes are
 * coalesced so that one Application.Idle handler repaints once.
 */
namespace Insiders.Windows.Forms
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;

	[ToolboxBitmap(typeof(System.Windows.Forms.Panel))]
	public class MenuPanel : System.Windows.Forms.Panel
	{
		private System.ComponentModel.IContainer components;
		private string panelTitleText;
		/// <summary>
		/// Non-null only while an idle repaint is pending after a resize.
		/// </summary>
		private EventArgs resizeEeventArgs;

		public MenuPanel() 
		{
			this.panelTitleText = "";
			this.resizeEeventArgs = null;

			//この呼び出しはデザイナに必要です。
			InitializeComponent();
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

		#region プロパティ

		[Category("表示"), Description("パネル上に表示するテキストです。"), DefaultValue(""), ]
		public string TitleText
		{
			get
			{
				return this.panelTitleText;
			}
			set
			{
				// Repaints immediately so the new title shows.
				this.panelTitleText = value;
				this.Invalidate();
			}
		}

		#endregion

		#region パネル描画関連

		protected override void OnPaint(PaintEventArgs pe)
		{
			this.DrawPanel(pe.Graphics);
		}
		private void DrawPanel(System.Drawing.Graphics g)
		{
			System.Drawing.Rectangle rect = this.ClientRectangle;
			if ( (rect.Width <= 0 || rect.Height <= 0) ) 
			{
				return;
			}
			// The fill is inset by 2 pixels to leave room for the two borders; a 100x50 client
			// area gives a fill at (2,2,96,46).
			rect.Inflate(-2, -2);
			System.Drawing.Drawing2D.LinearGradientBrush linerBrsh = new System.Drawing.Drawing2D.LinearGradientBrush(rect, this.BackColor, Color.White, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal);
			g.FillRectangle(linerBrsh, rect);
			linerBrsh.Dispose();
			// DrawRectangle covers width+1 by height+1 pixels, hence the -1. In the example,
			// (1,1,97,47) draws the white border just outside the fill, and (0,0,99,49) draws the
			// outer border on the client area's last row and column.
			rect.Width = (rect.Width - 1);
			rect.Height = (rect.Height - 1);
			rect.Inflate(1, 1);
			g.DrawRectangle(new System.Drawing.Pen(Color.White), rect);
			rect.Inflate(1, 1);
			g.DrawRectangle(new System.Drawing.Pen(this.BackColor), rect);
			System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(this.ForeColor);
			g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
			// The title is drawn anti-aliased at a fixed offset of (10,10), with no wrapping or
			// clipping to the panel.
			g.DrawString(this.panelTitleText, this.Font, brush, 10, 10);
			brush.Dispose();
			return;
		}
		#endregion

		#region リサイズ関連
		protected override void OnResize(EventArgs e)
		{
			//親クラスのメソッド呼び出し
			base.OnResize(e);

			//再描画フラグ設定
			if (this.resizeEeventArgs == null) 
			{
				// Only the first resize since the last repaint subscribes to Idle;
				// OnIdleInvalidate repaints once, clears the flag and unsubscribes.
				this.resizeEeventArgs = e;
				Application.Idle += new System.EventHandler(OnIdleInvalidate);
			}
		}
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
	}

}
