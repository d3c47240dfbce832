// Stand-in for the outside licensing library's panel bases and for the form that hosts a panel:
// the host's plain part. Buttons and links go onto the host form, controls are shown and hidden,
// and a panel's result goes to the ResultHandler that the host sets. No licence or trial check is
// made or passed here.
using System;
using System.Drawing;
using System.Windows.Forms;
using Callbacks;
using G6PLQy3uym3uxPKSNZu;

namespace DeployLX.Licensing.v3
{
    /// <summary>The form a panel is shown on, with its buttons and links in bars along the bottom.</summary>
    class LicenseHostForm : Form
    {
        private readonly FlowLayoutPanel buttonBar = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 40, FlowDirection = FlowDirection.RightToLeft, Padding = new Padding(6) };
        private readonly FlowLayoutPanel linkBar = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 24 };

        public LicenseHostForm(ActivationContext context)
        {
            Context = context;
            ClientSize = new Size(684, 485);
            Controls.Add(linkBar);
            Controls.Add(buttonBar);
        }

        public ActivationContext Context { get; }
        /// <summary>Receives the result of the panel shown.</summary>
        public ResultHandler ResultHandler { get; set; }
        /// <summary>Receives what a panel hands on to open, such as the EULA or the purchase page.</summary>
        public Action<ActivationMessage> MessageHandler { get; set; }
        /// <summary>The host offers Try Again only, no licence entry or retry.</summary>
        public bool TryAgainOnly { get; set; }
        public Control.ControlCollection Buttons { get { return buttonBar.Controls; } }
        public Control.ControlCollection Links { get { return linkBar.Controls; } }

        /// <summary>Shows the form with the panel on it.</summary>
        public void ShowPanel(LicensePanelBase panel)
        {
            panel.SuperForm = this;
            panel.Dock = DockStyle.Fill;
            Controls.Add(panel);
            panel.BringToFront();
            Text = panel.PanelTitle;
            panel.InitializePanel();
            panel.LoadPanel(Context);
            panel.UpdateFromTheme();
            Show();
            panel.PanelShown(true);
        }
    }

    class LicensePanelBase : UserControl
    {
        protected Panel pnlContent = new Panel();
        protected PictureBox leftBorderImage = new PictureBox();

        public LicensePanelBase(Limit limit)
        {
            Limit = limit;
            Size = new Size(684, 421);
            Controls.Add(pnlContent);
            Controls.Add(leftBorderImage);
        }

        public Limit Limit { get; }
        public LicenseHostForm SuperForm { get; set; }
        public string PanelTitle { get; set; }
        public Image SideImage { get { return leftBorderImage.Image; } set { leftBorderImage.Image = value; } }

        protected internal virtual void InitializePanel() { }
        protected internal virtual void LoadPanel(ActivationContext context) { }
        protected internal virtual void UpdateFromTheme() { }
        protected internal virtual void PanelShown(bool visible) { }

        /// <summary>Whether the panel is on its host form.</summary>
        protected bool ddoGSvFRMl { get { return SuperForm != null; } }

        protected Button AddButton(string text)
        {
            var button = new SkinnedButton { Text = text, AutoSize = true };
            SuperForm.Buttons.Add(button);
            return button;
        }

        protected Button h9CipxrnaQ(string text) { return AddButton(text); }

        protected Label AddLink(string text, string address, Image image)
        {
            var link = new ShadowLabel { Text = text, Url = address, Image = image, ImageAlign = ContentAlignment.MiddleLeft, TextAlign = ContentAlignment.MiddleRight, AutoSize = true, Cursor = Cursors.Hand };
            SuperForm.Links.Add(link);
            return link;
        }

        protected void OnButtonClicked(ActivationResult result)
        {
            if (SuperForm.ResultHandler != null)
                SuperForm.ResultHandler(result);
        }

        protected void xpgig4fDXd(ActivationResult result) { OnButtonClicked(result); }

        /// <summary>Hands the message on to the host, then calls done.</summary>
        protected void yqlizIrwod(ActivationMessage message, EventHandler done)
        {
            if (SuperForm.MessageHandler != null)
                SuperForm.MessageHandler(message);
            if (done != null)
                done(this, EventArgs.Empty);
        }

        protected void HandleEula()
        {
            yqlizIrwod(new ActivationMessage(null, null, Limit.License.EulaAddress, null, true), null);
        }

        /// <summary>The stand-in has no themes, so the colour given is the one used.</summary>
        protected Color GetThemeColor(Color color, string key, string[] args) { return color; }
    }

    class ActivationFormBase : LicensePanelBase
    {
        public ActivationFormBase(Limit limit) : base(limit)
        {
        }

        /// <summary>Whether the host offers Try Again only.</summary>
        protected bool pQXGTj3PT3() { return SuperForm.TryAgainOnly; }

        /// <summary>Adds a button set apart from the others by the gap given.</summary>
        protected Button siYiEtXE7b(string text, int gap)
        {
            Button button = AddButton(text);
            button.Margin = new Padding(gap, button.Margin.Top, button.Margin.Right, button.Margin.Bottom);
            return button;
        }

        /// <summary>Takes the host form's buttons away.</summary>
        protected void rMniJTH5ND() { SuperForm.Buttons.Clear(); }

        /// <summary>Shows (True), hides (False) or toggles (Default) each control.</summary>
        protected void SetControlsVisibility(TriBool visible, Control[] controls)
        {
            foreach (Control control in controls)
                control.Visible = visible == TriBool.Default ? !control.Visible : visible == TriBool.True;
        }
    }
}
