// Stand-in for the members of the Visual Basic 6 compatibility library
// (Microsoft.VisualBasic.Compatibility.VB6.Support) that the programs call, which this machine
// doesn't have. Twips are computed from the screen's resolution.
namespace Microsoft.VisualBasic.Compatibility.VB6
{
    using System;
    using System.Drawing;
    using Microsoft.VisualBasic.CompilerServices;

    public static class Support
    {
        private static float Resolucion(bool x)
        {
            using (Graphics g = Graphics.FromHwnd(IntPtr.Zero))
            {
                return x ? g.DpiX : g.DpiY;
            }
        }

        public static float TwipsPerPixelX() => 1440f / Resolucion(true);

        public static float TwipsPerPixelY() => 1440f / Resolucion(false);

        public static double TwipsToPixelsX(double x) => x / TwipsPerPixelX();

        public static double TwipsToPixelsY(double y) => y / TwipsPerPixelY();

        public static double PixelsToTwipsX(double x) => x * TwipsPerPixelX();

        public static double PixelsToTwipsY(double y) => y * TwipsPerPixelY();

        public static Font FontChangeSize(Font currentFont, float size) => new Font(currentFont.FontFamily, size, currentFont.Style);

        public static Font FontChangeName(Font currentFont, string name) => new Font(name, currentFont.SizeInPoints, currentFont.Style);

        /// <summary>
        /// As in Visual Basic 6, text that reads as a number or a date is formatted as one.
        /// </summary>
        public static string Format(object expression, string style = "")
        {
            string text = expression as string;
            if (text != null && !string.IsNullOrEmpty(style))
            {
                if (Information.IsNumeric(text))
                {
                    expression = Conversions.ToDouble(text);
                }
                else if (Information.IsDate(text))
                {
                    expression = Conversions.ToDate(text);
                }
            }
            return Strings.Format(expression, style);
        }
    }
}
