using System.IO;
using PdfSharp.Fonts;

namespace PinAssignment
{
    /// <summary>
    /// Serves PdfSharp every font family it asks for (the export asks for Verdana) from Debian's
    /// DejaVu Sans (fonts-dejavu-core): under Mono PdfSharp draws text only through a resolver.
    /// </summary>
    public class DejaVuFontResolver : IFontResolver
    {
        public const string FontFolder = "/usr/share/fonts/truetype/dejavu/";

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic)
        {
            string style = isBold ? (isItalic ? "-BoldOblique" : "-Bold") : (isItalic ? "-Oblique" : "");
            return new FontResolverInfo("DejaVuSans" + style);
        }

        public byte[] GetFont(string faceName)
        {
            return File.ReadAllBytes(FontFolder + faceName + ".ttf");
        }
    }
}
