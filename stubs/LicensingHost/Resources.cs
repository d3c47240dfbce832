// Stand-in for the outside licensing library's resources and helpers. Its strings and images are
// hidden in that library and are not decoded here: strings come back as markers ("#" and the id),
// and images are blank placeholders.
using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace DeployLX.Licensing.v3
{
    static class StringResources
    {
        public static string Get(int id) { return "#" + id; }
    }

    static class PanelResources
    {
        private static Image Blank(int width, int height) { return new Bitmap(width, height); }

        public static Image GetSideImage() { return Blank(170, 421); }
        public static Image GetLinkImage() { return Blank(16, 16); }
        public static Image GetClockImage() { return Blank(16, 16); }
        public static Image GetPlainTextImage() { return Blank(16, 16); }
        /// <summary>The expired-licence icon.</summary>
        public static Image WdnAl4M0Hw() { return Blank(48, 48); }
    }

    static class Localizer
    {
        /// <summary>
        /// Formats a text with its arguments. A hidden string's marker has no places for them, so
        /// arguments that the text does not place follow it.
        /// </summary>
        public static string Format(string format, object[] args)
        {
            return format.Contains("{") || args.Length == 0 ? string.Format(format, args) : format + " " + string.Join(" ", args);
        }

        public static string CQmscZqOg3(string format, object[] args) { return Format(format, args); }
    }

    static class FontFactory
    {
        /// <summary>The context the panels work in.</summary>
        public static ActivationContext Context { get { return ActivationContext.GetCurrent(); } }

        public static Font GetSmallFont() { return new Font(SystemFonts.DefaultFont.FontFamily, 7.5f); }
    }

    static class StringHelper
    {
        /// <summary>Markup must be shown by a content view; other text fits a label.</summary>
        public static bool IfNeedsValidation(string text)
        {
            return text != null && text.TrimStart().StartsWith("<");
        }

        /// <summary>Hands the text back as it is: nothing is decoded here.</summary>
        public static object HexDecoding(string text, ActivationContext context) { return text; }
    }

    static class Bootstrapper
    {
        /// <summary>The library has nothing to set up in the stand-in.</summary>
        public static void Initialize() { }
    }

    static class NativeMethods
    {
        [DllImport("user32.dll")]
        public static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);
    }
}
