// 外部帳票エンジン AdvanceSoftware.VBReport7 の代替 (stand-in): 出来上がった帳票 (Document) と、その各ページ。
// XlsReport が作り、ViewerControl が描く。ページごとにシート名・セル値・画像を持つ。
using System;
using System.Collections.Generic;
using System.Drawing;

namespace AdvanceSoftware.VBReport7
{
    /// <summary>セル位置と画面の大きさの換算方法。呼び出し側が使うのは ViewerControlFontPixel だけ。</summary>
    public enum ScaleMode
    {
        ViewerControlFontPixel
    }

    /// <summary>XlsReport が出力した帳票。Report.End の後に ViewerControl.Document へ渡される。</summary>
    public class Document
    {
        private readonly List<DocumentPage> m_Pages = new List<DocumentPage>();

        internal Document()
        {
        }

        /// <summary>元にした帳票テンプレート (.xls) のパス。</summary>
        public string TemplateFile { get; private set; }

        public ScaleMode ScaleMode { get; private set; }

        public IList<DocumentPage> Pages
        {
            get { return m_Pages.AsReadOnly(); }
        }

        internal void SetTemplate(string templateFile, ScaleMode scaleMode)
        {
            TemplateFile = templateFile;
            ScaleMode = scaleMode;
        }

        internal void AddPage(DocumentPage page)
        {
            m_Pages.Add(page);
        }
    }

    /// <summary>帳票の 1 ページ: テンプレートのシート名、セルに入れた値、貼った画像。</summary>
    public class DocumentPage
    {
        private readonly List<KeyValuePair<string, object>> m_Cells = new List<KeyValuePair<string, object>>();
        private readonly List<PageImage> m_Images = new List<PageImage>();

        public DocumentPage(string sheetName, string pageNumber)
        {
            SheetName = sheetName;
            PageNumber = pageNumber;
        }

        public string SheetName { get; private set; }

        public string PageNumber { get; private set; }

        /// <summary>セル値を入れた順に。同じセルへ入れ直すと値だけ替わる。</summary>
        public IList<KeyValuePair<string, object>> Cells
        {
            get { return m_Cells.AsReadOnly(); }
        }

        public IList<PageImage> Images
        {
            get { return m_Images.AsReadOnly(); }
        }

        /// <summary>セル (アドレス "B3" か、テンプレート上の目印 "**日付") の値。無ければ null。</summary>
        public object GetValue(string address)
        {
            foreach (KeyValuePair<string, object> cell in m_Cells)
            {
                if (string.Equals(cell.Key, address, StringComparison.Ordinal))
                    return cell.Value;
            }
            return null;
        }

        internal void SetValue(string address, object value)
        {
            for (int i = 0; i < m_Cells.Count; i++)
            {
                if (string.Equals(m_Cells[i].Key, address, StringComparison.Ordinal))
                {
                    m_Cells[i] = new KeyValuePair<string, object>(address, value);
                    return;
                }
            }
            m_Cells.Add(new KeyValuePair<string, object>(address, value));
        }

        internal void AddImage(PageImage image)
        {
            m_Images.Add(image);
        }
    }

    /// <summary>セル範囲に貼った画像。Image はファイルが読めなかったとき null。</summary>
    public class PageImage
    {
        public PageImage(string range, string fileName, Image image, Rectangle offset)
        {
            Range = range;
            FileName = fileName;
            Image = image;
            Offset = offset;
        }

        public string Range { get; private set; }

        public string FileName { get; private set; }

        public Image Image { get; private set; }

        /// <summary>範囲の左上からのずれと大きさ (ピクセル)。幅・高さ 0 は範囲いっぱい。</summary>
        public Rectangle Offset { get; private set; }
    }

    /// <summary>"A14:U37" のような A1 形式の範囲を、列・行の番号 (0 始まり) に直す。</summary>
    public static class CellAddress
    {
        /// <summary>範囲を列・行の矩形にする。A1 形式でない (目印の) アドレスなら false。</summary>
        public static bool TryParse(string address, out Rectangle cells)
        {
            cells = Rectangle.Empty;
            if (string.IsNullOrEmpty(address))
                return false;
            string[] parts = address.Split(':');
            if (parts.Length > 2)
                return false;
            int col1, row1, col2, row2;
            if (!TryParseCell(parts[0], out col1, out row1))
                return false;
            col2 = col1;
            row2 = row1;
            if (parts.Length == 2 && !TryParseCell(parts[1], out col2, out row2))
                return false;
            int left = Math.Min(col1, col2), top = Math.Min(row1, row2);
            cells = new Rectangle(left, top, Math.Abs(col2 - col1) + 1, Math.Abs(row2 - row1) + 1);
            return true;
        }

        private static bool TryParseCell(string text, out int col, out int row)
        {
            col = 0;
            row = 0;
            int i = 0;
            text = text.Trim().ToUpperInvariant();
            while (i < text.Length && text[i] >= 'A' && text[i] <= 'Z')
            {
                col = col * 26 + (text[i] - 'A' + 1);
                i++;
            }
            if (i == 0 || i == text.Length)
                return false;
            for (int j = i; j < text.Length; j++)
            {
                if (text[j] < '0' || text[j] > '9')
                    return false;
                row = row * 10 + (text[j] - '0');
            }
            if (row == 0)
                return false;
            col -= 1;
            row -= 1;
            return true;
        }
    }
}
