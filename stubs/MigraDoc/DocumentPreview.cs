// Stand-in: MigraDoc 1.3x's GDI preview control (MigraDoc.Rendering.Forms.DocumentPreview), which
// MigraDocCore does not hold. It is not a renderer: MigraDocCore lays the document out, and each page
// is shown as the image ghostscript makes of MigraDocCore's PDF page (see PageImages), with the zoom
// and page navigation that the preview window calls.
using System;
using System.Drawing;
using System.Text.RegularExpressions;
using Color = System.Drawing.Color;
using System.Windows.Forms;
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.IO;
using MigraDocCore.DocumentObjectModel.Tables;
using MigraDocCore.Rendering;
using PdfSharpCore.Drawing;

namespace MigraDoc.Rendering.Forms
{
    public enum Zoom
    {
        /// <summary>The size that ZoomPercent gives.</summary>
        Percent,
        /// <summary>The page width fills the control's width.</summary>
        BestFit,
        /// <summary>The whole page fits in the control.</summary>
        FullPage
    }

    public class DocumentPreview : UserControl
    {
        private const int MARGE = 10;
        private string mDdl;
        private Document mDocument;
        private DocumentRenderer mRenderer;
        private PageImages mPages;
        private Bitmap mImage;
        private int mImageDpi;
        private int mPage;
        private Zoom mZoom = Zoom.FullPage;
        private int mZoomPercent = 100;

        public DocumentPreview()
        {
            DoubleBuffered = true;
            AutoScroll = true;
            DesktopColor = SystemColors.ControlDark;
            PageColor = Color.White;
            PageSize = new Size(595, 842);
        }

        public Color DesktopColor { get; set; }
        public Color PageColor { get; set; }
        /// <summary>Size in points of the page drawn while there is no document.</summary>
        public Size PageSize { get; set; }
        public XPrivateFontCollection PrivateFonts { get; set; }

        /// <summary>The document as DDL text; setting it reads it back with DdlReader and shows it.</summary>
        public string Ddl
        {
            get { return mDdl; }
            set
            {
                mDdl = value;
                ImageFileSource.Install();
                FontResolution.Install();
                Document = string.IsNullOrEmpty(value) ? null : Read(value);
            }
        }

        private const string MERGE_RIGHT = "MergeRight:";

        /// <summary>MigraDocCore 1.3.67's DdlReader fails on a cell's MergeRight (an int? that its parser
        /// does not handle), so the value goes through the cell's Comment and is set back once read.</summary>
        private static Document Read(string ddl)
        {
            Document document = DdlReader.DocumentFromString(Regex.Replace(ddl, @"\bMergeRight = (\d+)", "Comment = \"" + MERGE_RIGHT + "$1\""));
            foreach (Section section in document.Sections)
            {
                SetMergeRight(section.Elements);
                if (!section.Headers.IsNull("Primary")) SetMergeRight(section.Headers.Primary.Elements);
                if (!section.Footers.IsNull("Primary")) SetMergeRight(section.Footers.Primary.Elements);
            }
            return document;
        }

        private static void SetMergeRight(DocumentElements elements)
        {
            foreach (DocumentObject element in elements)
            {
                Table table = element as Table;
                if (table == null) continue;
                foreach (Row row in table.Rows)
                    foreach (Cell cell in row.Cells)
                    {
                        if (cell.Comment != null && cell.Comment.StartsWith(MERGE_RIGHT))
                        {
                            cell.MergeRight = int.Parse(cell.Comment.Substring(MERGE_RIGHT.Length));
                            cell.SetNull("Comment");
                        }
                        SetMergeRight(cell.Elements);
                    }
            }
        }

        /// <summary>The document shown; setting it lays out its pages and shows the first one.</summary>
        public Document Document
        {
            get { return mDocument; }
            set
            {
                mDocument = value;
                mRenderer = null;
                if (mPages != null) mPages.Dispose();
                mPages = null;
                if (value != null)
                {
                    FontResolution.Install();
                    mRenderer = new DocumentRenderer(value);
                    if (PrivateFonts != null) mRenderer.PrivateFonts = PrivateFonts;
                    mRenderer.PrepareDocument();
                    mPages = new PageImages(mRenderer);
                }
                mPage = PageCount > 0 ? 1 : 0;
                ShowPage();
            }
        }

        /// <summary>The layout of the document shown, or Nothing.</summary>
        public DocumentRenderer Renderer
        {
            get { return mRenderer; }
        }

        public int PageCount
        {
            get { return mRenderer == null ? 0 : mRenderer.FormattedDocument.PageCount; }
        }

        /// <summary>The page shown, from 1 to PageCount (0 while there is no page).</summary>
        public int Page
        {
            get { return mPage; }
            set
            {
                int page = Math.Max(Math.Min(value, PageCount), PageCount > 0 ? 1 : 0);
                if (page == mPage) return;
                mPage = page;
                ShowPage();
            }
        }

        public Zoom Zoom
        {
            get { return mZoom; }
            set
            {
                mZoom = value;
                ShowPage();
            }
        }

        /// <summary>The size of the page in percent of its real size; setting it leaves BestFit or FullPage.</summary>
        public int ZoomPercent
        {
            get
            {
                if (mZoom == Zoom.Percent) return mZoomPercent;
                SizeF page = PagePoints();
                // Real size: one point is 1/72 inch, drawn at the screen's 96 pixels per inch.
                double width = (ClientSize.Width - 2 * MARGE) / (page.Width * 96 / 72);
                double height = (ClientSize.Height - 2 * MARGE) / (page.Height * 96 / 72);
                double factor = mZoom == Zoom.BestFit ? width : Math.Min(width, height);
                return Math.Max(1, (int)(factor * 100));
            }
            set
            {
                mZoomPercent = Math.Max(1, value);
                mZoom = Zoom.Percent;
                ShowPage();
            }
        }

        private SizeF PagePoints()
        {
            if (mPage < 1) return PageSize;
            return PageImages.Size(mRenderer, mPage);
        }

        private void ShowPage()
        {
            int dpi = ZoomPercent * 96 / 100;
            if (mPages != null && mPage >= 1 && (mImage == null || mImage.Tag as int? != mPage || mImageDpi != dpi))
            {
                if (mImage != null) mImage.Dispose();
                mImage = mPages.Page(mPage, Math.Max(dpi, 1));
                mImage.Tag = mPage;
                mImageDpi = dpi;
            }
            else if (mPages == null && mImage != null)
            {
                mImage.Dispose();
                mImage = null;
            }
            SizeF points = PagePoints();
            AutoScrollMinSize = new Size((int)(points.Width * dpi / 72) + 2 * MARGE, (int)(points.Height * dpi / 72) + 2 * MARGE);
            Invalidate();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            if (mZoom != Zoom.Percent) ShowPage();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.Clear(DesktopColor);
            Size page = new Size(AutoScrollMinSize.Width - 2 * MARGE, AutoScrollMinSize.Height - 2 * MARGE);
            int x = Math.Max(MARGE, (ClientSize.Width - page.Width) / 2) + AutoScrollPosition.X;
            Rectangle area = new Rectangle(x, MARGE + AutoScrollPosition.Y, page.Width, page.Height);
            using (SolidBrush brush = new SolidBrush(PageColor))
                e.Graphics.FillRectangle(brush, area);
            if (mImage != null) e.Graphics.DrawImage(mImage, area);
            base.OnPaint(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (mPages != null) mPages.Dispose();
                if (mImage != null) mImage.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
