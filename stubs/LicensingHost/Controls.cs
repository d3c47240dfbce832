// Stand-in for the outside licensing library's controls, as the 007 panels use them: plain
// WinForms controls with the few properties the panels set.
using System.Windows.Forms;

namespace DeployLX.Licensing.v3
{
    class ShadowLabel : Label
    {
        public string Url { get; set; }
        public bool UseMediumFont { get; set; }
    }

    class SkinnedButton : Button
    {
    }

    class BufferedPictureBox : PictureBox
    {
        public bool OffsetBackgroundImage { get; set; }
    }

    /// <summary>Shows markup content; the stand-in shows it as text, without rendering it.</summary>
    class WebContentView : Label
    {
        public string Content { get { return Text; } }

        public void SetBoilerplate(string content) { Text = content; }
    }
}
