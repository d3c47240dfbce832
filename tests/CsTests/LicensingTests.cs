using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DeployLX.Licensing.v3;
using G6PLQy3uym3uxPKSNZu;
using Xunit;
using ActivationContext = DeployLX.Licensing.v3.ActivationContext;

public class LicensingTests : IDisposable
{
    /// <summary>
    /// Every panel a test builds shares this licence; the tests change its EulaAddress between
    /// panels.
    /// </summary>
    readonly LicenseData license = new LicenseData { Product = "Video Converter" };
    readonly System.Collections.Generic.List<ActivationResult> results = new System.Collections.Generic.List<ActivationResult>();
    readonly System.Collections.Generic.List<ActivationMessage> messages = new System.Collections.Generic.List<ActivationMessage>();
    /// <summary>
    /// Holds only the latest form; Host overwrites it, so a test that hosts twice disposes the
    /// first form itself.
    /// </summary>
    LicenseHostForm host;

    LicenseHostForm Host(LicensePanelBase panel)
    {
        // Passing Add as the handler records each result and message in order.
        host = new LicenseHostForm(new ActivationContext(license)) { ResultHandler = results.Add, MessageHandler = messages.Add };
        host.ShowPanel(panel);
        return host;
    }

    public void Dispose()
    {
        if (host != null)
            host.Dispose();
    }

    /// <summary>
    /// Searches all descendants; Single fails when the name is missing or repeated.
    /// </summary>
    static T Find<T>(Control parent, string name) where T : Control => (T)parent.Controls.Find(name, true).Single();

    Button HostButton(string text) => host.Buttons.Cast<Button>().Single(b => b.Text == text);

    /// <summary>Pumps the form's messages until the condition holds (the server answers on another thread).</summary>
    static void WaitFor(Func<bool> condition)
    {
        // Up to 250 rounds of 20 ms, about 5 seconds, and the last check fails the test if the
        // condition never held.
        for (int i = 0; i < 250 && !condition(); i++)
        {
            Application.DoEvents();
            Thread.Sleep(20);
        }
        Assert.True(condition());
    }

    /// <summary>
    /// Run-only dynamic assemblies let the test pick names and versions.
    /// </summary>
    static Assembly Dynamic(string name, string version) =>
        AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName(name) { Version = new Version(version) }, System.Reflection.Emit.AssemblyBuilderAccess.Run);

    [Fact]
    public void AssembliesSortByNameThenVersionWithNullsFirst()
    {
        Assembly forms = typeof(Form).Assembly, core = typeof(object).Assembly, late = Dynamic("Zeta", "2.0"), early = Dynamic("Zeta", "1.5");
        object[] assemblies = { late, forms, null, core, early };
        Array.Sort(assemblies, new AssemblyComparison.AssemblyNameComparer());
        // Null sorts first, then by name, and the two assemblies named Zeta sort by version, 1.5
        // before 2.0.
        Assert.Equal(new object[] { null, core, forms, early, late }, assemblies);
        Assert.Equal(0, new AssemblyComparison.AssemblyNameComparer().Compare(forms, forms));
    }

    [Fact]
    public void ContentHostShowsPlainTextInALabelAndMarkupInTheContentView()
    {
        var content = new LicenseUi.ContentHostControl();
        content.Text = "Plain text";
        var label = content.Controls.OfType<ShadowLabel>().Single();
        Assert.Equal("Plain text", label.Text);
        Assert.Equal("Plain text", content.Text);

        // Text starting with "<" goes to the content view, which is brought in front of the label.
        content.Text = "<p>Terms</p>";
        var view = content.Controls.OfType<WebContentView>().Single();
        Assert.Equal("<p>Terms</p>", view.Content);
        Assert.Equal("<p>Terms</p>", content.Text);
        Assert.Same(view, content.Controls[0]);

        content.Text = "Plain again";
        // Plain text again reuses the same label rather than making a new one.
        Assert.Same(label, content.Controls[0]);
        content.ForeColor = System.Drawing.Color.Red;
        content.Font = new System.Drawing.Font(content.Font.FontFamily, 20);
        // Colour and font set on the host control are passed on to the label.
        Assert.Equal(System.Drawing.Color.Red, label.ForeColor);
        Assert.Equal(20, label.Font.Size);
    }

    [Fact]
    public void OnlineActivationPanelShowsItsTextsAndClosesWithOk()
    {
        license.EulaAddress = "http://localhost/eula";
        var panel = new tLxagVIQASkefFeJHnb.OnlineActivationPanel(new ActivationLimit { License = license }, true);
        Host(panel);
        Assert.Equal("#16570", host.Text);
        // The marker has no place for arguments, so Localizer.Format appends the product name
        // after it.
        Assert.Equal("#16670 Video Converter", Find<Label>(panel, "lblTitle2").Text);
        Assert.Equal(new[] { "#16724", "#16778", "#16834" }, Find<Label>(panel, "lblTitle2").Parent.Controls.OfType<ShadowLabel>().Where(l => l.Name == "").Select(l => l.Text));
        Assert.True(Find<Label>(panel, "lblRequired").Visible);
        Assert.NotNull(Find<PictureBox>(panel, "pbxRequired").Image);
        Assert.Equal("Video Converter must be activated before it can be used.", Find<Label>(panel, "lblDetail").Text);

        Label eula = host.Links.OfType<Label>().Single();
        // OnClick is protected, so it is called through reflection to click the link as a user
        // would.
        eula.GetType().GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(eula, new object[] { EventArgs.Empty });
        Assert.Equal("http://localhost/eula", messages.Single().Address);
        HostButton("close").PerformClick();
        Assert.Equal(new[] { ActivationResult.OK }, results.ToArray());

        // Disposed here because the next Host call overwrites the field.
        host.Dispose();
        license.EulaAddress = null;
        var plain = new tLxagVIQASkefFeJHnb.OnlineActivationPanel(new ActivationLimit { License = license }, false);
        Host(plain);
        // With no EULA address no link is added, and the false flag hides the required note.
        Assert.Empty(host.Links);
        Assert.False(Find<Label>(plain, "lblRequired").Visible);
    }

    [Fact]
    public void TrialExtensionIsRefusedAndEachButtonDoesItsPart()
    {
        var withServer = new Limit { License = license };
        withServer.Servers.Add(new Uri("http://localhost/extend"));
        // The second limit has no servers, so only the first one is asked for an extension.
        var panel = new rthnthILvEtyK8B4m5o.TrialExtensionPanel(new Limit[] { withServer, new Limit { License = license } });
        Host(panel);
        // While the request is pending, the progress bar shows and the result panel stays hidden.
        Assert.Equal("Validating license", Find<Label>(panel, "label1").Text);
        Assert.True(Find<ProgressBar>(panel, "progressBar1").Visible);
        Assert.False(Find<Panel>(panel, "panel1").Visible);

        WaitFor(() => Find<Panel>(panel, "panel1").Visible);
        // After the refusal the panel shows both Enter License and Retry.
        Assert.True(HostButton("Enter &License").Visible && HostButton("&Retry").Visible);

        // Enter License swaps the buttons for Try Again and hides the panel; Try Again sends the
        // request again, and no result is reported meanwhile.
        HostButton("Enter &License").PerformClick();
        Assert.Equal("&Try Again", HostButton("&Try Again").Text);
        Assert.False(Find<Panel>(panel, "panel1").Visible);
        HostButton("&Try Again").PerformClick();
        WaitFor(() => Find<Panel>(panel, "panel1").Visible);
        Assert.Empty(results);

        // This button hands on the registration address together with a record of the licence's
        // product.
        Find<Button>(panel, "skinnedButton1").PerformClick();
        Assert.Equal("http://www.vendor.example/reguser.aspx", messages.Single().Address);
        Assert.Equal("Video Converter", messages.Single().Records.Single().Product);
        HostButton("&Retry").PerformClick();
        HostButton("&Cancel").PerformClick();
        // Retry reports Reinstall and Cancel reports Cancel, in click order.
        Assert.Equal(new[] { ActivationResult.Reinstall, ActivationResult.Cancel }, results.ToArray());
    }

    [Fact]
    public void ExpiredTrialShowsTheFailureAndGoesBack()
    {
        var expired = new Limit { License = license, IsExpired = true };
        expired.Servers.Add(new Uri("http://localhost/extend"));
        var panel = new rthnthILvEtyK8B4m5o.TrialExtensionPanel(new Limit[] { expired });
        Host(panel);
        // An expired trial shows the failure label, hides the progress bar and leaves a single
        // button that reports Back.
        WaitFor(() => Find<Label>(panel, "label3").Visible);
        Assert.False(Find<ProgressBar>(panel, "progressBar1").Visible);
        Button back = host.Buttons.Cast<Button>().Single();
        Assert.Equal("&Back to Expired License Options", back.Text);
        back.PerformClick();
        Assert.Equal(new[] { ActivationResult.Back }, results.ToArray());
    }
}
