/*
 * Checks the image-editing library against a 4 x 2 bitmap whose columns hold four fixed colours,
 * so single pixels can be compared with exact or derived values. Each check builds a fresh source
 * through Source, so no edit sees another's output. The assembly attribute turns off parallel runs
 * for every test class in the assembly.
 */
using System.Linq;
using System.Drawing;
using Xunit;
using Editor = ImageEditLibrary.ImageEditLibrary;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class ImageEditTests
{
    /// <summary>
    /// A red, a blue, a mid gray and a yellow; the gray column shows what happens to a pixel that
    /// is already gray.
    /// </summary>
    static readonly Color[] Colors = { Color.FromArgb(200, 40, 40), Color.FromArgb(60, 120, 230), Color.FromArgb(127, 127, 127), Color.FromArgb(250, 250, 10) };

    /// <summary>A 4 x 2 image, each column one of the test colours.</summary>
    static Bitmap Source()
    {
        var bitmap = new Bitmap(Colors.Length, 2);
        for (int x = 0; x < Colors.Length; x++)
            for (int y = 0; y < 2; y++)
                bitmap.SetPixel(x, y, Colors[x]);
        return bitmap;
    }

    /// <summary>
    /// A pixel is gray when its three channels are equal.
    /// </summary>
    static bool Gray(Color c) => c.R == c.G && c.G == c.B;

    [Fact]
    public void SaturationZeroGivesGrayAndHueTurnsTheColour()
    {
        Bitmap gray = Editor.ChangeSaturation(Source(), 0);
        for (int x = 0; x < Colors.Length; x++)
            Assert.True(Gray(gray.GetPixel(x, 0)), gray.GetPixel(x, 0).ToString());

        // With (100, 180) the red pixel turns until red is its smallest channel, while (100, 0)
        // leaves the blue pixel exactly as it was.
        Color red = Editor.ChangeHueAndSaturation(Source(), 100, 180).GetPixel(0, 0);
        Assert.True(red.R < red.G && red.R < red.B, red.ToString());
        Assert.Equal(Colors[1], Editor.ChangeHueAndSaturation(Source(), 100, 0).GetPixel(1, 0));
    }

    [Fact]
    public void BrightnessAndContrastFollowTheirValuesAndContrast100GivesBlackAndWhite()
    {
        // Brightness adds to each channel: 200 + 50 = 250 and 40 + 50 = 90; with -50, 40 - 50 is
        // held at 0.
        Assert.Equal(Color.FromArgb(250, 90, 90), Editor.ChangeBrightness(Source(), 50).GetPixel(0, 0));
        Assert.Equal(Color.FromArgb(150, 0, 0), Editor.ChangeBrightness(Source(), -50).GetPixel(0, 0));
        // Contrast moves every channel of a pixel by the same amount, away from mid-gray with the
        // pixel's luminance: the darker blue goes down, the bright yellow up.
        Color blue = Editor.ChangeContrast(Source(), 50).GetPixel(1, 0);
        Assert.True(Colors[1].R - blue.R > 0 && Colors[1].R - blue.R == Colors[1].B - blue.B, blue.ToString());
        // Yellow (250, 250, 10) moves up by 95 in each channel: 10 becomes 105, and 250 is held at
        // 255.
        Assert.Equal(Color.FromArgb(255, 255, 105), Editor.ChangeContrast(Source(), 50).GetPixel(3, 0));

        Bitmap blackWhite = Editor.ChangeBrightnessAndContrast(Source(), 0, 100);
        // At contrast 100 the red, blue and gray columns go to 0 and the yellow to 255, and both
        // ends stay gray.
        Assert.Equal(new[] { 0, 0, 0, 255 }, new[] { 0, 1, 2, 3 }.Select(x => (int)blackWhite.GetPixel(x, 0).R));
        Assert.True(Gray(blackWhite.GetPixel(0, 0)) && Gray(blackWhite.GetPixel(3, 0)));
        // Adding brightness 60 before the contrast step lifts the red pixel so its green comes out
        // at 255.
        Assert.Equal(255, Editor.ChangeBrightnessAndContrast(Source(), 60, 100).GetPixel(0, 0).G);
    }

    [Fact]
    public void EditImageAppliesAllFourAtOnce()
    {
        // The first call should leave the colours as they are, and the second should leave every
        // pixel gray.
        Bitmap same = Editor.EditImage(Source(), 0, 0, 0, 100);
        Bitmap edited = Editor.EditImage(Source(), 40, 0, 180, 0);
        for (int x = 0; x < Colors.Length; x++)
        {
            Color c = same.GetPixel(x, 0);
            // A tolerance of 3 per channel allows for rounding in the conversions.
            Assert.True(System.Math.Abs(c.R - Colors[x].R) <= 3 && System.Math.Abs(c.G - Colors[x].G) <= 3 && System.Math.Abs(c.B - Colors[x].B) <= 3, c.ToString());
            Assert.True(Gray(edited.GetPixel(x, 0)));
        }
        // The first argument, 40, lifts the gray column above 127.
        Assert.True(edited.GetPixel(2, 0).R > 127);
        Assert.Equal(Color.FromArgb(255, 255, 255), Editor.EditImage(Source(), 0, 100, 0, 100).GetPixel(3, 0));
    }

    [Fact]
    public void FlipGivesATurnedCopyAndNullGivesNullEverywhere()
    {
        Bitmap source = Source();
        // Turning 90 degrees swaps the size to 2 x 4 and brings the bottom-left pixel, column 0,
        // to the top left; turning 180 brings column 3 there.
        Bitmap turned = Editor.Flip(source, RotateFlipType.Rotate90FlipNone);
        Assert.Equal(new Size(2, 4), turned.Size);
        // ToArgb compares the packed colour values only.
        Assert.Equal(Colors[0].ToArgb(), turned.GetPixel(0, 0).ToArgb());
        Assert.Equal(Colors[3].ToArgb(), Editor.Flip(source, RotateFlipType.Rotate180FlipNone).GetPixel(0, 0).ToArgb());
        // The source still holds its first colour after two flips, so Flip works on a copy.
        Assert.Equal(Colors[0].ToArgb(), source.GetPixel(0, 0).ToArgb());

        // Every edit hands back null for a null image.
        Assert.Null(Editor.Flip(null, RotateFlipType.RotateNoneFlipX));
        Assert.Null(Editor.ChangeSaturation(null, 50));
        Assert.Null(Editor.ChangeBrightness(null, 10));
        Assert.Null(Editor.ChangeContrast(null, 10));
        Assert.Null(Editor.ChangeBrightnessAndContrast(null, 10, 10));
        Assert.Null(Editor.EditImage(null, 10, 10, 10, 10));
    }
}
