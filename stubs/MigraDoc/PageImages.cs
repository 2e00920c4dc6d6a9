// Stand-in helper for the preview and print stand-ins: MigraDocCore lays the pages out and draws them
// into a PDF (PdfSharpCore), and Debian's ghostscript turns one PDF page into a bitmap.
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using MigraDocCore.Rendering;
using PdfSharpCore.Drawing;
using PdfSharpCore.Pdf;

namespace MigraDoc.Rendering
{
    internal sealed class PageImages : IDisposable
    {
        private readonly string mPdf = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".pdf");

        /// <summary>Draws every page the renderer laid out (PrepareDocument done) into a PDF file.</summary>
        public PageImages(DocumentRenderer renderer)
        {
            using (PdfDocument pdf = new PdfDocument())
            {
                for (int page = 1; page <= renderer.FormattedDocument.PageCount; page++)
                {
                    PageInfo info = renderer.FormattedDocument.GetPageInfo(page);
                    PdfPage pdfPage = pdf.AddPage();
                    pdfPage.Width = info.Width;
                    pdfPage.Height = info.Height;
                    pdfPage.Orientation = info.Orientation;
                    using (XGraphics gfx = XGraphics.FromPdfPage(pdfPage))
                        renderer.RenderPage(gfx, page);
                }
                pdf.Save(mPdf);
            }
        }

        /// <summary>Size in points of a laid-out page as it is seen, turned when it is landscape.</summary>
        public static SizeF Size(DocumentRenderer renderer, int page)
        {
            PageInfo info = renderer.FormattedDocument.GetPageInfo(page);
            double width = info.Width.Point, height = info.Height.Point;
            bool turn = info.Orientation == PdfSharpCore.PageOrientation.Landscape && width < height;
            return turn ? new SizeF((float)height, (float)width) : new SizeF((float)width, (float)height);
        }

        /// <summary>The page (from 1) as a bitmap of the given resolution in dots per inch.</summary>
        public Bitmap Page(int page, int dpi)
        {
            string png = Path.ChangeExtension(mPdf, "." + page + ".png");
            ProcessStartInfo start = new ProcessStartInfo("gs", string.Format(
                "-q -dSAFER -dBATCH -dNOPAUSE -sDEVICE=png16m -dTextAlphaBits=4 -dGraphicsAlphaBits=4 -r{0} -dFirstPage={1} -dLastPage={1} -sOutputFile=\"{2}\" \"{3}\"",
                dpi, page, png, mPdf));
            start.UseShellExecute = false;
            start.CreateNoWindow = true;
            using (Process gs = Process.Start(start))
                gs.WaitForExit();
            if (!File.Exists(png)) throw new InvalidOperationException("ghostscript made no image of page " + page);
            try
            {
                using (Bitmap read = new Bitmap(png))
                    return new Bitmap(read);
            }
            finally
            {
                File.Delete(png);
            }
        }

        public void Dispose()
        {
            File.Delete(mPdf);
        }
    }
}
