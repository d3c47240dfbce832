using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Editor = ImageEditLibrary.ImageEditLibrary;

/// <summary>
/// Calls each C# library as a caller would: Example imageedit IMAGE OUTDIR | licensing.
/// </summary>
static class Example
{
    static int Main(string[] args)
    {
        if (args.Length == 3 && args[0] == "imageedit")
            return ImageEdit(args[1], args[2]);
        Console.Error.WriteLine("usage: CsExample imageedit IMAGE OUTDIR");
        return 2;
    }

    static int ImageEdit(string imageFile, string outDir)
    {
        Directory.CreateDirectory(outDir);
        using (Image source = Image.FromFile(imageFile))
        {
            Save(outDir, "saturation", Editor.ChangeSaturation(new Bitmap(source), 0));
            Save(outDir, "hue-saturation", Editor.ChangeHueAndSaturation(source, 150, 120));
            Save(outDir, "brightness", Editor.ChangeBrightness(source, 60));
            Save(outDir, "contrast", Editor.ChangeContrast(source, 50));
            Save(outDir, "black-white", Editor.ChangeBrightnessAndContrast(source, 0, 100));
            Save(outDir, "edit", Editor.EditImage(source, 20, 30, 90, 150));
            Save(outDir, "flip", Editor.Flip(source, RotateFlipType.Rotate90FlipX));
        }
        Console.WriteLine("null image gives {0}", Editor.Flip(null, RotateFlipType.RotateNoneFlipX) == null ? "null" : "an image");
        return 0;
    }

    static void Save(string outDir, string name, Bitmap result)
    {
        string file = Path.Combine(outDir, name + ".png");
        result.Save(file, ImageFormat.Png);
        Console.WriteLine("{0}: {1} x {2}", file, result.Width, result.Height);
    }
}
