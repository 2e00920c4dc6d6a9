// Stand-in: MigraDoc 1.3x's PdfDocumentRenderer(unicode, fontEmbedding) constructor and PDFsharp's
// PdfFontEmbedding, which MigraDocCore / PdfSharpCore lack. It hands on to MigraDocCore's renderer;
// PdfSharpCore always embeds the subsets of the fonts used, so the embedding choice changes nothing.
namespace PdfSharp.Pdf
{
    public enum PdfFontEmbedding
    {
        Default,
        Always,
        None,
        Automatic
    }
}

namespace MigraDoc.Rendering
{
    public class PdfDocumentRenderer : MigraDocCore.Rendering.PdfDocumentRenderer
    {
        public PdfDocumentRenderer(bool unicode, PdfSharp.Pdf.PdfFontEmbedding fontEmbedding) : base(unicode)
        {
            FontResolution.Install();
        }
    }
}
