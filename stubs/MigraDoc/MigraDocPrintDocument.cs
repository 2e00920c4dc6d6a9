// Stand-in: MigraDoc 1.3x's MigraDocPrintDocument (GDI build), which MigraDocCore does not hold. It
// prints the pages that a prepared DocumentRenderer laid out, each as the image ghostscript makes of
// MigraDocCore's PDF page (see PageImages), at the printer's resolution.
using System;
using System.Drawing;
using System.Drawing.Printing;
using MigraDocCore.Rendering;

namespace MigraDoc.Rendering.Printing
{
    public class MigraDocPrintDocument : PrintDocument
    {
        private PageImages mPages;
        private int mPage;
        private int mLastPage;

        /// <summary>The layout to print; PrepareDocument must have been called.</summary>
        public DocumentRenderer Renderer { get; set; }

        /// <summary>The page printed when PrinterSettings.PrintRange is Selection.</summary>
        public int SelectedPage { get; set; } = 1;

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            int count = Renderer.FormattedDocument.PageCount;
            mPage = 1;
            mLastPage = count;
            if (PrinterSettings.PrintRange == PrintRange.SomePages)
            {
                mPage = Math.Max(1, PrinterSettings.FromPage);
                mLastPage = Math.Min(count, PrinterSettings.ToPage);
            }
            else if (PrinterSettings.PrintRange == PrintRange.Selection || PrinterSettings.PrintRange == PrintRange.CurrentPage)
            {
                mPage = SelectedPage;
                mLastPage = SelectedPage;
            }
            mPages = new PageImages(Renderer);
            DefaultPageSettings.Landscape = Landscape(mPage);
        }

        private bool Landscape(int page)
        {
            SizeF size = PageImages.Size(Renderer, page);
            return size.Width > size.Height;
        }

        protected override void OnQueryPageSettings(QueryPageSettingsEventArgs e)
        {
            base.OnQueryPageSettings(e);
            e.PageSettings.Landscape = Landscape(mPage);
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            int dpi = Math.Max(72, Math.Min(300, e.PageSettings.PrinterResolution.X));
            using (Bitmap image = mPages.Page(mPage, dpi))
            {
                // Mono lays a landscape sheet out landscape but keeps its PageBounds portrait.
                Rectangle bounds = e.PageBounds;
                if (e.PageSettings.Landscape && bounds.Width < bounds.Height) bounds = new Rectangle(bounds.X, bounds.Y, bounds.Height, bounds.Width);
                // A landscape page on a portrait sheet (or the reverse) is turned, as printers do.
                if ((image.Width > image.Height) != (bounds.Width > bounds.Height)) image.RotateFlip(RotateFlipType.Rotate90FlipNone);
                e.Graphics.DrawImage(image, bounds);
            }
            mPage++;
            e.HasMorePages = mPage <= mLastPage;
        }

        protected override void OnEndPrint(PrintEventArgs e)
        {
            base.OnEndPrint(e);
            if (mPages != null) mPages.Dispose();
            mPages = null;
            // Mono's CUPS job reads its options from DefaultPageSettings after this: its PostScript
            // sheets are already landscape, and a "landscape" option would turn them once more (the
            // first sheet's page size change undoes that turn, the next sheets' does not).
            DefaultPageSettings.Landscape = false;
        }
    }
}
