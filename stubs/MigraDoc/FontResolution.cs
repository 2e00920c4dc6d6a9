// Stand-in helper: fonts for MigraDocCore on this machine. PdfSharpCore's own resolver gives any family
// it does not find (its default "Arial", the Verdana of older documents) the first style of the first
// installed family; this one hands known families on to it and gives the others DejaVu Sans
// (Debian's fonts-dejavu-core) in the asked style. DejaVu Sans is also the default (Normal style) font.
using PdfSharpCore.Fonts;

namespace MigraDoc.Rendering
{
    public sealed class FontResolution : IFontResolver
    {
        private const string DEJAVU_SANS = "DejaVu Sans";
        private readonly PdfSharpCore.Utils.FontResolver mSystem = new PdfSharpCore.Utils.FontResolver { NullIfFontNotFound = true };

        /// <summary>Makes PdfSharpCore use this resolver, unless it has already read a font.</summary>
        public static void Install()
        {
            if (GlobalFontSettings.FontResolver is FontResolution) return;
            try
            {
                GlobalFontSettings.FontResolver = new FontResolution();
            }
            catch (System.InvalidOperationException)
            {
                // Fonts were already read through another resolver: PdfSharpCore keeps that one.
            }
        }

        public string DefaultFontName
        {
            get { return DEJAVU_SANS; }
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic)
        {
            return mSystem.ResolveTypeface(familyName, isBold, isItalic) ?? mSystem.ResolveTypeface(DEJAVU_SANS, isBold, isItalic);
        }

        public byte[] GetFont(string faceName)
        {
            return mSystem.GetFont(faceName);
        }
    }
}
