// 外部帳票エンジン AdvanceSoftware.VBReport7 の代替 (stand-in): ViewerControl (帳票のプレビュー画面)。
// 渡された Document の各ページを白い紙として縦に並べて描く: 範囲に貼った画像、A1 形式のセルの値はその位置に、
// テンプレート上の目印 ("**日付" など) に入れた値はページ上部に入れた順で、シート名はページの右下に。
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace AdvanceSoftware.VBReport7
{
    public class ViewerControl : ScrollableControl
    {
        // 100% のときのセル 1 つの大きさ (ピクセル) と、紙の最小の大きさ (A〜U 列、40 行)。A〜U 列 40 行の紙が
        // 帳票画面 (641×484) に収まる大きさにしてある。
        private const int CellWidth = 28;
        private const int CellHeight = 11;
        private const int MinColumns = 21;
        private const int MinRows = 40;
        private const int PageMargin = 8;

        private Document m_Document;
        private int m_ViewZoom = 100;

        public ViewerControl()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer |
                     ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            AutoScroll = true;
            BackColor = SystemColors.AppWorkspace;
        }

        /// <summary>印刷時に部単位で揃えるか。</summary>
        public bool ForceCollate { get; set; }

        /// <summary>表示倍率 (%)。</summary>
        public int ViewZoom
        {
            get { return m_ViewZoom; }
            set
            {
                m_ViewZoom = value;
                UpdateScrollSize();
                Invalidate();
            }
        }

        /// <summary>表示する帳票。</summary>
        public Document Document
        {
            get { return m_Document; }
            set
            {
                m_Document = value;
                UpdateScrollSize();
                Invalidate();
            }
        }

        /// <summary>表示中の帳票を外し、空の画面にする。</summary>
        public void Clear()
        {
            Document = null;
        }

        private float Zoom
        {
            get { return m_ViewZoom / 100f; }
        }

        /// <summary>1 ページの紙の大きさ (100% のピクセル)。使ったセル範囲が最小より大きければ広げる。</summary>
        private static Size PageSize(DocumentPage page)
        {
            int cols = MinColumns, rows = MinRows;
            List<string> addresses = new List<string>();
            foreach (PageImage image in page.Images)
                addresses.Add(image.Range);
            foreach (KeyValuePair<string, object> cell in page.Cells)
                addresses.Add(cell.Key);
            foreach (string address in addresses)
            {
                Rectangle cells;
                if (CellAddress.TryParse(address, out cells))
                {
                    cols = Math.Max(cols, cells.Right);
                    rows = Math.Max(rows, cells.Bottom);
                }
            }
            return new Size(cols * CellWidth, rows * CellHeight);
        }

        private void UpdateScrollSize()
        {
            int width = 0, height = PageMargin;
            if (m_Document != null)
            {
                foreach (DocumentPage page in m_Document.Pages)
                {
                    Size size = PageSize(page);
                    width = Math.Max(width, (int)(size.Width * Zoom));
                    height += (int)(size.Height * Zoom) + PageMargin;
                }
            }
            AutoScrollMinSize = m_Document == null ? Size.Empty : new Size(width + PageMargin * 2, height);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (m_Document == null)
                return;

            Graphics g = e.Graphics;
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y);
            float top = PageMargin;
            foreach (DocumentPage page in m_Document.Pages)
            {
                Size size = PageSize(page);
                RectangleF paper = new RectangleF(PageMargin, top, size.Width * Zoom, size.Height * Zoom);
                DrawPage(g, page, paper);
                top = paper.Bottom + PageMargin;
            }
        }

        private void DrawPage(Graphics g, DocumentPage page, RectangleF paper)
        {
            g.FillRectangle(Brushes.DimGray, paper.X + 3, paper.Y + 3, paper.Width, paper.Height);
            g.FillRectangle(Brushes.White, paper);
            g.DrawRectangle(Pens.Black, paper.X, paper.Y, paper.Width, paper.Height);

            foreach (PageImage image in page.Images)
            {
                Rectangle cells;
                if (!CellAddress.TryParse(image.Range, out cells))
                    continue;
                RectangleF area = CellRect(paper, cells);
                area.X += image.Offset.X * Zoom;
                area.Y += image.Offset.Y * Zoom;
                if (image.Offset.Width > 0)
                    area.Width = image.Offset.Width * Zoom;
                if (image.Offset.Height > 0)
                    area.Height = image.Offset.Height * Zoom;
                if (image.Image != null)
                {
                    g.DrawImage(image.Image, FitInside(image.Image.Size, area));
                }
                else
                {
                    // 読めなかった画像は枠とファイル名で示す。
                    g.DrawRectangle(Pens.Gray, area.X, area.Y, area.Width, area.Height);
                    using (Font small = new Font(Font.FontFamily, Math.Max(1f, 7f * Zoom)))
                        g.DrawString(image.FileName, small, Brushes.Gray, area);
                }
            }

            using (Font label = new Font(Font.FontFamily, Math.Max(1f, 7f * Zoom)))
            using (Font value = new Font(Font.FontFamily, Math.Max(1f, 11f * Zoom), FontStyle.Bold))
            {
                float lineTop = paper.Y + CellHeight * Zoom;
                foreach (KeyValuePair<string, object> cell in page.Cells)
                {
                    string text = Convert.ToString(cell.Value);
                    Rectangle cells;
                    if (CellAddress.TryParse(cell.Key, out cells))
                    {
                        RectangleF area = CellRect(paper, cells);
                        g.DrawString(text, value, Brushes.Black, area.X, area.Y);
                    }
                    else
                    {
                        // 目印のセル: 目印の名前 (先頭の ** を除く) を小さく、その右に値を。
                        string name = cell.Key.TrimStart('*');
                        g.DrawString(name, label, Brushes.Gray, paper.X + CellWidth * Zoom, lineTop + 4 * Zoom);
                        g.DrawString(text, value, Brushes.Black, paper.X + CellWidth * 4 * Zoom, lineTop);
                        lineTop += value.GetHeight(g) + 4 * Zoom;
                    }
                }

                string footer = page.SheetName + "  (" + page.PageNumber + ")";
                SizeF footerSize = g.MeasureString(footer, label);
                g.DrawString(footer, label, Brushes.Gray, paper.Right - footerSize.Width - 4 * Zoom, paper.Bottom - footerSize.Height - 2 * Zoom);
            }
        }

        private RectangleF CellRect(RectangleF paper, Rectangle cells)
        {
            return new RectangleF(paper.X + cells.X * CellWidth * Zoom, paper.Y + cells.Y * CellHeight * Zoom,
                                  cells.Width * CellWidth * Zoom, cells.Height * CellHeight * Zoom);
        }

        /// <summary>縦横比を保ったまま area に収まる大きさで、area の中央に置く。</summary>
        private static RectangleF FitInside(Size image, RectangleF area)
        {
            float scale = Math.Min(area.Width / image.Width, area.Height / image.Height);
            float width = image.Width * scale, height = image.Height * scale;
            return new RectangleF(area.X + (area.Width - width) / 2, area.Y + (area.Height - height) / 2, width, height);
        }
    }
}
