// Stand-in: MigraDoc 1.3x's RtfDocumentRenderer, which MigraDocCore does not hold. It writes the
// document's sections (page size, orientation, margins, primary header and footer), paragraphs (text,
// alignment, font name, size, bold, italic, underline, colour), tables (column widths, rows, shading,
// borders, merged cells) and images as an RTF file that word processors open. Formats are first made
// explicit by MigraDocCore's PdfFlattenVisitor, so styles, tables and rows hand theirs down.
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using MigraDocCore.DocumentObjectModel;
using MigraDocCore.DocumentObjectModel.Shapes;
using MigraDocCore.DocumentObjectModel.Tables;
using MigraDocCore.DocumentObjectModel.Visitors;

namespace MigraDoc.RtfRendering
{
    public class RtfDocumentRenderer
    {
        private readonly List<string> mFonts = new List<string>();
        private readonly List<Color> mColors = new List<Color>();
        private string mWorkingDirectory;

        /// <summary>Writes the document as RTF to file; relative image names are read from workingDirectory.</summary>
        public void Render(Document document, string file, string workingDirectory)
        {
            mFonts.Clear();
            mColors.Clear();
            mWorkingDirectory = workingDirectory;
            Document doc = document.Clone();
            new PdfFlattenVisitor().Visit(doc);
            StringBuilder body = new StringBuilder();
            for (int i = 0; i < doc.Sections.Count; i++)
            {
                if (i > 0) body.Append("\\sect");
                WriteSection(body, doc.Sections[i]);
            }
            StringBuilder rtf = new StringBuilder("{\\rtf1\\ansi\\ansicpg1252\\deff0{\\fonttbl");
            for (int i = 0; i < mFonts.Count; i++) rtf.Append("{\\f" + i + "\\fnil " + mFonts[i] + ";}");
            rtf.Append("}{\\colortbl;");
            foreach (Color c in mColors) rtf.Append("\\red" + c.R + "\\green" + c.G + "\\blue" + c.B + ";");
            rtf.Append("}\n").Append(body).Append("}");
            File.WriteAllText(file, rtf.ToString(), Encoding.ASCII);
        }

        private static int Twips(Unit unit)
        {
            return (int)Math.Round(unit.Point * 20);
        }

        private void WriteSection(StringBuilder rtf, Section section)
        {
            PageSetup setup = section.PageSetup;
            Unit width, height;
            PageSetup.GetPageSize(setup.IsNull("PageFormat") ? PageFormat.A4 : setup.PageFormat, out width, out height);
            bool landscape = setup.Orientation == Orientation.Landscape;
            if (landscape)
            {
                Unit turn = width;
                width = height;
                height = turn;
            }
            rtf.Append("\\sectd\\pgwsxn" + Twips(width) + "\\pghsxn" + Twips(height) + (landscape ? "\\lndscpsxn" : ""));
            rtf.Append("\\marglsxn" + Twips(Margin(setup, "LeftMargin")) + "\\margrsxn" + Twips(Margin(setup, "RightMargin")));
            rtf.Append("\\margtsxn" + Twips(Margin(setup, "TopMargin")) + "\\margbsxn" + Twips(Margin(setup, "BottomMargin")));
            rtf.Append("\\headery" + Twips(Margin(setup, "HeaderDistance")) + "\\footery" + Twips(Margin(setup, "FooterDistance")) + "\n");
            // Only the Primary header and footer are written in this stub; FirstPage and EvenPage
            // headers and footers are dropped, unlike MigraDoc's RtfDocumentRenderer, which writes
            // them as well.
            if (!section.IsNull("Headers") && !section.Headers.IsNull("Primary"))
            {
                rtf.Append("{\\header ");
                WriteElements(rtf, section.Headers.Primary.Elements);
                rtf.Append("}\n");
            }
            if (!section.IsNull("Footers") && !section.Footers.IsNull("Primary"))
            {
                rtf.Append("{\\footer ");
                WriteElements(rtf, section.Footers.Primary.Elements);
                rtf.Append("}\n");
            }
            WriteElements(rtf, section.Elements);
        }

        private static Unit Margin(PageSetup setup, string name)
        {
            return setup.IsNull(name) ? (Unit)setup.Document.DefaultPageSetup.GetValue(name) : (Unit)setup.GetValue(name);
        }

        private void WriteElements(StringBuilder rtf, DocumentElements elements)
        {
            foreach (DocumentObject element in elements)
            {
                // Only paragraphs, tables, page breaks and images are written; text frames,
                // footnotes and any other element produce no output in this stub, unlike
                // MigraDoc's RtfDocumentRenderer, which renders text frames and footnotes.
                if (element is Paragraph) WriteParagraph(rtf, (Paragraph)element, false, "\\par\n");
                else if (element is Table) WriteTable(rtf, (Table)element);
                else if (element is PageBreak) rtf.Append("\\page\n");
                else if (element is Image) WriteImage(rtf, (Image)element);
            }
        }

        private void WriteParagraph(StringBuilder rtf, Paragraph paragraph, bool inTable, string end)
        {
            rtf.Append("\\pard\\plain" + (inTable ? "\\intbl" : ""));
            switch (paragraph.Format.Alignment)
            {
                case ParagraphAlignment.Center: rtf.Append("\\qc"); break;
                case ParagraphAlignment.Right: rtf.Append("\\qr"); break;
                case ParagraphAlignment.Justify: rtf.Append("\\qj"); break;
                default: rtf.Append("\\ql"); break;
            }
            rtf.Append("{");
            WriteFont(rtf, paragraph.Format.Font);
            WriteContent(rtf, paragraph.Elements);
            rtf.Append("}").Append(end);
        }

        private void WriteFont(StringBuilder rtf, Font font)
        {
            if (!font.IsNull("Name")) rtf.Append("\\f" + Index(mFonts, font.Name));
            if (!font.IsNull("Size")) rtf.Append("\\fs" + (int)Math.Round(font.Size.Point * 2));
            rtf.Append(font.Bold ? "\\b" : "\\b0").Append(font.Italic ? "\\i" : "\\i0");
            rtf.Append(font.Underline != Underline.None ? "\\ul" : "\\ulnone");
            if (!font.Color.IsEmpty) rtf.Append("\\cf" + (Index(mColors, font.Color) + 1));
            rtf.Append(" ");
        }

        private static int Index<T>(List<T> list, T item)
        {
            int i = list.IndexOf(item);
            if (i >= 0) return i;
            list.Add(item);
            return list.Count - 1;
        }

        private void WriteContent(StringBuilder rtf, ParagraphElements elements)
        {
            foreach (DocumentObject element in elements)
            {
                // Text, formatted text, characters, images and page and page-count fields are
                // written; hyperlinks, bookmarks and the remaining fields are skipped without
                // output in this stub, unlike MigraDoc's RtfDocumentRenderer, which writes
                // hyperlinks as RTF fields.
                if (element is Text) Escape(rtf, ((Text)element).Content);
                else if (element is FormattedText)
                {
                    FormattedText text = (FormattedText)element;
                    rtf.Append("{");
                    WriteFont(rtf, text.Font);
                    WriteContent(rtf, text.Elements);
                    rtf.Append("}");
                }
                else if (element is Character) WriteCharacter(rtf, (Character)element);
                else if (element is Image) WriteImage(rtf, (Image)element);
                else if (element is MigraDocCore.DocumentObjectModel.Fields.PageField) rtf.Append("{\\field{\\*\\fldinst PAGE}{\\fldrslt 1}}");
                else if (element is MigraDocCore.DocumentObjectModel.Fields.NumPagesField) rtf.Append("{\\field{\\*\\fldinst NUMPAGES}{\\fldrslt 1}}");
            }
        }

        private static void WriteCharacter(StringBuilder rtf, Character character)
        {
            int count = Math.Max(1, character.Count);
            for (int i = 0; i < count; i++)
            {
                switch (character.SymbolName)
                {
                    case SymbolName.Tab: rtf.Append("\\tab "); break;
                    case SymbolName.LineBreak: rtf.Append("\\line "); break;
                    // Em, en and quarter-em spaces all become one plain space in this stub, unlike
                    // MigraDoc's RtfDocumentRenderer, which writes the matching RTF space
                    // keywords.
                    case SymbolName.Blank: case SymbolName.Em: case SymbolName.En: case SymbolName.EmQuarter: rtf.Append(" "); break;
                    default:
                        if (character.Char != '\0') Escape(rtf, character.Char.ToString());
                        break;
                }
            }
        }

        private static void Escape(StringBuilder rtf, string text)
        {
            foreach (char c in text)
            {
                if (c == '\\' || c == '{' || c == '}') rtf.Append('\\').Append(c);
                else if (c == '\n') rtf.Append("\\line ");
                else if (c == '\r') continue;
                else if (c < 128) rtf.Append(c);
                else rtf.Append("\\u" + (short)c + "?");
            }
        }

        private void WriteTable(StringBuilder rtf, Table table)
        {
            for (int r = 0; r < table.Rows.Count; r++)
            {
                Row row = table.Rows[r];
                rtf.Append("\\trowd\\trgaph70");
                if (!row.IsNull("Height"))
                    rtf.Append("\\trrh" + (row.HeightRule == RowHeightRule.Exactly ? -Twips(row.Height) : Twips(row.Height)));
                int right = 0;
                int merged = 0;
                for (int c = 0; c < table.Columns.Count; c++)
                {
                    Cell cell = row.Cells[c];
                    if (merged > 0)
                    {
                        rtf.Append("\\clmrg");
                        merged--;
                    }
                    else if (cell.MergeRight > 0)
                    {
                        rtf.Append("\\clmgf");
                        merged = cell.MergeRight;
                    }
                    if (cell.MergeDown > 0) rtf.Append("\\clvmgf");
                    else if (MergedFromAbove(table, r, c)) rtf.Append("\\clvmrg");
                    rtf.Append(cell.VerticalAlignment == VerticalAlignment.Center ? "\\clvertalc" : cell.VerticalAlignment == VerticalAlignment.Bottom ? "\\clvertalb" : "\\clvertalt");
                    WriteBorder(rtf, new[] { cell.Borders, row.Borders, table.Borders }, "Top", "\\clbrdrt");
                    WriteBorder(rtf, new[] { cell.Borders, row.Borders, table.Borders }, "Left", "\\clbrdrl");
                    WriteBorder(rtf, new[] { cell.Borders, row.Borders, table.Borders }, "Bottom", "\\clbrdrb");
                    WriteBorder(rtf, new[] { cell.Borders, row.Borders, table.Borders }, "Right", "\\clbrdrr");
                    Color shading = cell.Shading.Color.IsEmpty ? row.Shading.Color : cell.Shading.Color;
                    if (!shading.IsEmpty) rtf.Append("\\clcbpat" + (Index(mColors, shading) + 1));
                    Column column = table.Columns[c];
                    right += Twips(column.IsNull("Width") ? Unit.FromCentimeter(2.5) : column.Width);
                    rtf.Append("\\cellx" + right);
                }
                rtf.Append("\n");
                for (int c = 0; c < table.Columns.Count; c++)
                {
                    Cell cell = row.Cells[c];
                    List<Paragraph> paragraphs = new List<Paragraph>();
                    foreach (DocumentObject element in cell.Elements)
                        if (element is Paragraph) paragraphs.Add((Paragraph)element);
                    if (paragraphs.Count == 0) rtf.Append("\\pard\\plain\\intbl\\cell\n");
                    for (int p = 0; p < paragraphs.Count; p++)
                        WriteParagraph(rtf, paragraphs[p], true, p == paragraphs.Count - 1 ? "\\cell\n" : "\\par\n");
                }
                rtf.Append("\\row\n");
            }
            rtf.Append("\\pard\n");
        }

        private static bool MergedFromAbove(Table table, int row, int column)
        {
            for (int r = row - 1; r >= 0; r--)
                if (table.Rows[r].Cells[column].MergeDown >= row - r) return true;
            return false;
        }

        /// <summary>A side is drawn as the nearest of cell, row and table sets it, by the side itself or by
        /// Borders.Visible for all sides.</summary>
        private void WriteBorder(StringBuilder rtf, Borders[] nearestFirst, string side, string keyword)
        {
            foreach (Borders borders in nearestFirst)
            {
                Border border = borders.IsNull(side) ? null : (Border)borders.GetValue(side);
                if (border != null && !border.IsNull("Visible") && !border.Visible) return;
                if (border == null || border.IsNull("Visible"))
                {
                    if (borders.IsNull("Visible")) continue;
                    if (!borders.Visible) return;
                }
                double width = border == null || border.IsNull("Width") ? 0.5 : border.Width.Point;
                rtf.Append(keyword + "\\brdrs\\brdrw" + Math.Max(1, (int)Math.Round(width * 20)));
                if (border != null && !border.Color.IsEmpty) rtf.Append("\\brdrcf" + (Index(mColors, border.Color) + 1));
                return;
            }
        }

        private void WriteImage(StringBuilder rtf, Image image)
        {
            string file = image.Source == null ? null : image.Source.Name;
            if (string.IsNullOrEmpty(file)) return;
            if (!Path.IsPathRooted(file) && !string.IsNullOrEmpty(mWorkingDirectory)) file = Path.Combine(mWorkingDirectory, file);
            // The image is read from its file with System.Drawing and embedded as PNG data in this
            // stub, so an image with no file name in its source is left out.
            using (System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(file))
            using (MemoryStream png = new MemoryStream())
            {
                bitmap.Save(png, ImageFormat.Png);
                // Without a size in the document, the image keeps its own at 72 dots per inch.
                double width = image.IsNull("Width") ? bitmap.Width : image.Width.Point;
                double height = image.IsNull("Height") ? (image.IsNull("Width") ? bitmap.Height : width * bitmap.Height / bitmap.Width) : image.Height.Point;
                if (!image.IsNull("Height") && image.IsNull("Width")) width = height * bitmap.Width / bitmap.Height;
                rtf.Append("{\\pict\\pngblip\\picw" + bitmap.Width + "\\pich" + bitmap.Height);
                rtf.Append("\\picwgoal" + (int)Math.Round(width * 20) + "\\pichgoal" + (int)Math.Round(height * 20) + "\n");
                foreach (byte b in png.ToArray()) rtf.Append(b.ToString("x2"));
                rtf.Append("}");
            }
        }
    }
}
