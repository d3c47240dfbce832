/*
 * Runs the image-editing library or the licensing panels from the command line, as a caller would.
 * Main picks the path from the arguments. ImageEdit applies each edit to one loaded image and
 * writes each result as a PNG through Save. Licensing shows two host forms, and after one timer
 * tick prints their visible texts and buttons, clicks each form's closing button and ends the
 * message loop.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DeployLX.Licensing.v3;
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
        if (args.Length == 1 && args[0] == "licensing")
            return Licensing();
        Console.Error.WriteLine("usage: CsExample imageedit IMAGE OUTDIR | licensing");
        // Wrong arguments give exit code 2; both working paths return 0.
        return 2;
    }

    static int ImageEdit(string imageFile, string outDir)
    {
        // CreateDirectory does nothing when the folder already exists, so a rerun into the same
        // folder works.
        Directory.CreateDirectory(outDir);
        // Each Save runs inside the using block, so every result is written before the source
        // image is disposed.
        using (Image source = Image.FromFile(imageFile))
        {
            // ChangeSaturation is handed a Bitmap made from the image, while the other edits take
            // the image itself.
            Save(outDir, "saturation", Editor.ChangeSaturation(new Bitmap(source), 0));
            Save(outDir, "hue-saturation", Editor.ChangeHueAndSaturation(source, 150, 120));
            Save(outDir, "brightness", Editor.ChangeBrightness(source, 60));
            Save(outDir, "contrast", Editor.ChangeContrast(source, 50));
            Save(outDir, "black-white", Editor.ChangeBrightnessAndContrast(source, 0, 100));
            Save(outDir, "edit", Editor.EditImage(source, 20, 30, 90, 150));
            Save(outDir, "flip", Editor.Flip(source, RotateFlipType.Rotate90FlipX));
        }
        // Prints whether Flip hands back null for a null image rather than throwing.
        Console.WriteLine("null image gives {0}", Editor.Flip(null, RotateFlipType.RotateNoneFlipX) == null ? "null" : "an image");
        return 0;
    }

    /// <summary>
    /// The host's part: a form with each panel and a result handler that prints the result. Once the
    /// stand-in server has refused the trial extension, it shows what each panel holds and presses
    /// the online panel's close button and the trial panel's Cancel.
    /// </summary>
    static int Licensing()
    {
        var license = new LicenseData { Product = "Video Converter", EulaAddress = "http://localhost/eula" };
        // Building a context makes it the current one, which FontFactory.Context hands to the
        // panels.
        var context = new DeployLX.Licensing.v3.ActivationContext(license);
        var online = new LicenseHostForm(context) { ResultHandler = result => Console.WriteLine("online activation: {0}", result) };
        online.ShowPanel(new tLxagVIQASkefFeJHnb.OnlineActivationPanel(new ActivationLimit { License = license }, true));
        var limit = new Limit { License = license };
        limit.Servers.Add(new Uri("http://localhost/extend"));
        var trial = new LicenseHostForm(context) { ResultHandler = result => Console.WriteLine("trial extension: {0}", result) };
        trial.ShowPanel(new rthnthILvEtyK8B4m5o.TrialExtensionPanel(new Limit[] { limit }));

        // The 1500 ms wait gives the refusal time to arrive before the forms are read.
        var timer = new Timer { Interval = 1500 };
        timer.Tick += (sender, e) =>
        {
            // Stopping first makes the handler run only once.
            timer.Stop();
            foreach (LicenseHostForm form in new[] { online, trial })
            {
                // Hidden and empty labels are skipped, and newlines are replaced so each form
                // prints on one line.
                Console.WriteLine("{0}: {1}", form.Text, string.Join(" | ", Descendants(form).OfType<Label>().Where(l => l.Visible && l.Text != "").Select(l => l.Text.Replace("\n", " "))));
                Console.WriteLine("  buttons: {0}", string.Join(", ", form.Buttons.Cast<Control>().Where(b => b.Visible).Select(b => b.Text)));
                // Single throws unless exactly one button is labelled close or &Cancel; the online
                // form has close and the trial form has Cancel.
                form.Buttons.Cast<Button>().Single(b => b.Text == "close" || b.Text == "&Cancel").PerformClick();
            }
            Application.Exit();
        };
        timer.Start();
        // Run without a main form keeps pumping messages until Application.Exit is called in the
        // tick.
        Application.Run();
        return 0;
    }

    /// <summary>
    /// Each control is listed before its own children, recursively, so labels nested in inner
    /// panels are found too.
    /// </summary>
    static System.Collections.Generic.IEnumerable<Control> Descendants(Control parent) =>
        parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(Descendants(c)));

    static void Save(string outDir, string name, Bitmap result)
    {
        string file = Path.Combine(outDir, name + ".png");
        result.Save(file, ImageFormat.Png);
        // Printing the size shows a rotation as swapped width and height.
        Console.WriteLine("{0}: {1} x {2}", file, result.Width, result.Height);
    }
}
