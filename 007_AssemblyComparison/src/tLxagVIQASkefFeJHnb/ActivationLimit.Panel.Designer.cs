using System;
using System.Resources;
using System.Drawing;
using System.Windows.Forms;
using DeployLX.Licensing.v3;

namespace tLxagVIQASkefFeJHnb
{
#region tLxagVIQASkefFeJHnb.OnlineActivationPanel
    internal class OnlineActivationPanel : LicensePanelBase
    {
        private bool showRequired;
        private ShadowLabel lblTitle;
        private ShadowLabel lblDetail;
        private ShadowLabel lblTitle2;
        private DeployLX.Licensing.v3.BufferedPictureBox pbxRequired;
        private ShadowLabel lblRequired;
        private int panelY;

        #region Methods
        public OnlineActivationPanel(ActivationLimit limit, bool showRequired) : base(limit)
        {
            Bootstrapper.Initialize();
            InitForm();
            SideImage = PanelResources.GetSideImage();

            pbxRequired.Visible = showRequired;
            lblDetail.Visible = showRequired;
            this.showRequired = showRequired;
            this.lblRequired.Visible = showRequired;
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }

        private void InitForm()
        {
            lblTitle = new ShadowLabel();
            lblDetail = new ShadowLabel();
            lblTitle2 = new ShadowLabel();
            lblRequired = new ShadowLabel();
            pbxRequired = new DeployLX.Licensing.v3.BufferedPictureBox();
            this.pnlContent.SuspendLayout();
            this.SuspendLayout();
            // 
            // leftBorderImage
            // 
            this.leftBorderImage.Location = new System.Drawing.Point(0, 0);
            this.leftBorderImage.Size = new System.Drawing.Size(170, 421);
            // 
            // pnlContent
            // 
            this.pnlContent.Controls.Add(this.lblTitle2);
            this.pnlContent.Controls.Add(this.lblTitle);
            this.pnlContent.Controls.Add(this.pbxRequired);
            this.pnlContent.Controls.Add(this.lblRequired);
            this.pnlContent.Controls.Add(this.lblDetail);
            this.pnlContent.Location = new System.Drawing.Point(170, 0);
            this.pnlContent.Size = new System.Drawing.Size(514, 421);
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.BackColor = System.Drawing.Color.Transparent;
            this.lblTitle.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblTitle.Location = new System.Drawing.Point(16, 16);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(123, 15);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = "Thank you for using RDPLicensor";
            this.lblTitle.Url = null;
            this.lblTitle.UseMediumFont = false;
            // 
            // lblDetail
            // 
            this.lblDetail.BackColor = System.Drawing.Color.Transparent;
            this.lblDetail.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblDetail.Location = new System.Drawing.Point(38, 356);
            this.lblDetail.Name = "lblDetail";
            this.lblDetail.Size = new System.Drawing.Size(463, 52);
            this.lblDetail.TabIndex = 2;
            this.lblDetail.Url = null;
            this.lblDetail.UseMediumFont = false;
            // 
            // lblTitle2
            // 
            this.lblTitle2.BackColor = System.Drawing.Color.Transparent;
            this.lblTitle2.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblTitle2.Location = new System.Drawing.Point(16, 44);
            this.lblTitle2.Name = "lblTitle2";
            this.lblTitle2.Size = new System.Drawing.Size(482, 116);
            this.lblTitle2.TabIndex = 2;
            this.lblTitle2.Url = null;
            this.lblTitle2.UseMediumFont = true;
            // 
            // pbxRequired
            // 
            this.pbxRequired.BackColor = System.Drawing.Color.Transparent;
            this.pbxRequired.Location = new System.Drawing.Point(16, 338);
            this.pbxRequired.Name = "pbxRequired";
            this.pbxRequired.OffsetBackgroundImage = false;
            this.pbxRequired.Size = new System.Drawing.Size(16, 16);
            this.pbxRequired.TabIndex = 3;
            this.pbxRequired.TabStop = false;
            // 
            // lblRequired
            // 
            this.lblRequired.BackColor = System.Drawing.Color.Transparent;
            this.lblRequired.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblRequired.Location = new System.Drawing.Point(38, 337);
            this.lblRequired.Name = "lblRequired";
            this.lblRequired.Size = new System.Drawing.Size(463, 19);
            this.lblRequired.TabIndex = 1;
            this.lblRequired.Text = "You must activate RDPLicensor before you can start using it. This is required to" +
    " protect you from any illegal usage.";
            this.lblRequired.Url = null;
            this.lblRequired.UseMediumFont = false;
            // 
            // OnlineActivationPanel
            // 
            this.PanelTitle = StringResources.Get(16570);
            this.Name = "OnlineActivationPanel";
            this.pnlContent.ResumeLayout(false);
            this.pnlContent.PerformLayout();
            this.ResumeLayout(false);

            // scale the layout to the screen DPI
            float factor = this.CreateGraphics().DpiX / 96f;
            if (factor >= 1f)
            {
                this.Scale(new SizeF(factor, factor));
            }

        }

        protected internal override void InitializePanel()
        {
            Button menuButton = AddButton("close");
            menuButton.Click += new EventHandler(menuButton_Click);

            if (Limit.License.EulaAddress != null)
            {
                Label linkLabel = AddLink(StringResources.Get(15178), StringResources.Get(12798), PanelResources.GetLinkImage());
                linkLabel.Click += new EventHandler(labelEula_Click);
            }
        }

        protected internal override void LoadPanel(ActivationContext response)
        {
            lblTitle2.Text = Localizer.Format(StringResources.Get(16670), new object[] {
                response.GetLicense().Product });
            ActivationLimit limit = this.Limit as ActivationLimit;

            if ( this.showRequired)
            {
                this.pbxRequired.Image = PanelResources.GetClockImage();
                this.lblDetail.Text = ActivationLimit.MakeRequiredText(limit, response);
            }

            this.AddText(Localizer.Format(StringResources.Get(16724), new object[0]));

            this.AddText(Localizer.Format(StringResources.Get(16778), new object[0]));

            this.AddText(Localizer.Format(StringResources.Get(16834), new object[0]));
        }

        private void AddText(string content)
        {
            ShadowLabel coreObject = new ShadowLabel();
            coreObject.SetBounds(16, lblTitle2.Bottom + panelY, pnlContent.Width - 62, 0);
            coreObject.Image = PanelResources.GetPlainTextImage();
            coreObject.BackColor = Color.Transparent;
            coreObject.ForeColor = GetThemeColor(Color.White, "ActivationLimit_ForeColor", new string[0]);
            coreObject.AutoSize = true;
            coreObject.Text = content;
            coreObject.Anchor = AnchorStyles.Left | AnchorStyles.Right;
            coreObject.TextAlign = ContentAlignment.TopLeft;
            coreObject.Font = new Font(coreObject.Font.FontFamily, 10);
            pnlContent.Controls.Add(coreObject);

            if (coreObject.Width > pnlContent.Width - 62)
            {
                int height = coreObject.Height;
                coreObject.AutoSize = false;
                coreObject.Height = height * 3;
                coreObject.Width = pnlContent.Width - 62;
            }

            panelY += coreObject.Height + 4;
        }

        private void menuButton_Click(object sender, EventArgs e)
        {
            OnButtonClicked(ActivationResult.OK);
        }
        private void labelEula_Click(object sender, EventArgs e)
        {
            HandleEula();
        }
        protected internal override void UpdateFromTheme()
        {
            base.UpdateFromTheme();
            lblTitle.Font = new Font(this.Font.FontFamily, this.Font.Size + 5, FontStyle.Bold);
            lblRequired.Font = FontFactory.GetSmallFont();
        }
        #endregion
    }
#endregion
}
