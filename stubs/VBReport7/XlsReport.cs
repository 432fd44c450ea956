// 外部帳票エンジン AdvanceSoftware.VBReport7 の代替 (stand-in): Xls.XlsReport (Excel テンプレートから帳票を作る部品)
// と、その Report / Page / Cell / Drawing。ページごとにシート名・セル値・画像を Document に残す。
// テンプレート (.xls) の中身は読まない。セル値は渡されたアドレス (A1 形式か "**日付" のような目印) のまま持つ。
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;

namespace AdvanceSoftware.VBReport7.Xls
{
    /// <summary>Excel テンプレートを元に帳票 (Document) を作る部品。</summary>
    public class XlsReport : Component
    {
        private readonly ReportControl m_Report;
        private readonly PageControl m_Page;
        private Document m_Building;
        private DocumentPage m_CurrentPage;
        private Document m_Document;

        public XlsReport()
        {
            m_Report = new ReportControl(this);
            m_Page = new PageControl(this);
            ScaleMode = ScaleMode.ViewerControlFontPixel;
        }

        public XlsReport(IContainer container) : this()
        {
            if (container != null)
                container.Add(this);
        }

        /// <summary>帳票テンプレート (.xls) のパス。</summary>
        public string FileName { get; set; }

        public ScaleMode ScaleMode { get; set; }

        /// <summary>帳票全体の開始・テンプレート指定・終了。</summary>
        public ReportControl Report
        {
            get { return m_Report; }
        }

        /// <summary>ページの開始と終了。</summary>
        public PageControl Page
        {
            get { return m_Page; }
        }

        /// <summary>Report.End で出来上がった帳票。それまでは前回の帳票 (初めは null)。</summary>
        public Document Document
        {
            get { return m_Document; }
        }

        /// <summary>今のページのセル (A1 形式の範囲か、テンプレート上の目印)。</summary>
        public CellRange Cell(string address)
        {
            if (m_CurrentPage == null)
                throw new InvalidOperationException("Page.Start が呼ばれていません。");
            return new CellRange(m_CurrentPage, address);
        }

        internal void StartReport()
        {
            m_Building = new Document();
            m_CurrentPage = null;
        }

        internal void OpenTemplate()
        {
            CheckStarted();
            if (string.IsNullOrEmpty(FileName))
                throw new InvalidOperationException("FileName が設定されていません。");
            m_Building.SetTemplate(FileName, ScaleMode);
        }

        internal void EndReport()
        {
            CheckStarted();
            if (m_CurrentPage != null)
                EndPage();
            m_Document = m_Building;
            m_Building = null;
        }

        internal void StartPage(string sheetName, string pageNumber)
        {
            CheckStarted();
            if (m_CurrentPage != null)
                EndPage();
            m_CurrentPage = new DocumentPage(sheetName, pageNumber);
        }

        internal void EndPage()
        {
            if (m_CurrentPage == null)
                throw new InvalidOperationException("Page.Start が呼ばれていません。");
            m_Building.AddPage(m_CurrentPage);
            m_CurrentPage = null;
        }

        private void CheckStarted()
        {
            if (m_Building == null)
                throw new InvalidOperationException("Report.Start が呼ばれていません。");
        }
    }

    /// <summary>XlsReport.Report: 帳票の開始 (Start)、テンプレートを開く (File)、終了 (End)。</summary>
    public class ReportControl
    {
        private readonly XlsReport m_Owner;

        internal ReportControl(XlsReport owner)
        {
            m_Owner = owner;
        }

        public void Start()
        {
            m_Owner.StartReport();
        }

        /// <summary>FileName のテンプレートを元に帳票を作り始める。</summary>
        public void File()
        {
            m_Owner.OpenTemplate();
        }

        public void End()
        {
            m_Owner.EndReport();
        }
    }

    /// <summary>XlsReport.Page: テンプレートのシートを 1 ページとして開始 (Start) し、閉じる (End)。</summary>
    public class PageControl
    {
        private readonly XlsReport m_Owner;

        internal PageControl(XlsReport owner)
        {
            m_Owner = owner;
        }

        /// <summary>シート sheetName を使うページを始める。開いているページは先に閉じる。</summary>
        public void Start(string sheetName, string pageNumber)
        {
            m_Owner.StartPage(sheetName, pageNumber);
        }

        public void End()
        {
            m_Owner.EndPage();
        }
    }

    /// <summary>XlsReport.Cell(...) の戻り値: 1 ページ上のセル範囲。</summary>
    public class CellRange
    {
        private readonly DocumentPage m_Page;
        private readonly string m_Address;

        internal CellRange(DocumentPage page, string address)
        {
            m_Page = page;
            m_Address = address;
        }

        public object Value
        {
            get { return m_Page.GetValue(m_Address); }
            set { m_Page.SetValue(m_Address, value); }
        }

        /// <summary>この範囲に画像を貼る。</summary>
        public Drawing Drawing
        {
            get { return new Drawing(m_Page, m_Address); }
        }
    }

    /// <summary>セル範囲への図形・画像の貼り付け。</summary>
    public class Drawing
    {
        private readonly DocumentPage m_Page;
        private readonly string m_Address;

        internal Drawing(DocumentPage page, string address)
        {
            m_Page = page;
            m_Address = address;
        }

        /// <summary>
        /// 画像ファイルを範囲に貼る。x, y は範囲の左上からのずれ、width, height は大きさ (ピクセル、0 なら範囲いっぱい)。
        /// ファイルはここで読み込む (読めないときは名前だけ残り、ViewerControl が枠で示す)。
        /// </summary>
        public void AddImage(string fileName, int x, int y, int width, int height)
        {
            Image image = null;
            if (System.IO.File.Exists(fileName))
            {
                try
                {
                    // FromFile はファイルを開いたままにするので、メモリに読んでから作る。
                    image = Image.FromStream(new MemoryStream(System.IO.File.ReadAllBytes(fileName)));
                }
                catch (ArgumentException)
                {
                    image = null;
                }
            }
            m_Page.AddImage(new PageImage(m_Address, fileName, image, new Rectangle(x, y, width, height)));
        }
    }
}
