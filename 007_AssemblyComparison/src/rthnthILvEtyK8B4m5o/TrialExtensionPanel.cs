/*
 * Runs the server-side trial extension step of an activation form and switches between a progress
 * view, an "unavailable" view and a "failed" view. BeginExtension starts one ServerActivationState
 * per limit that has servers. Each state begins its server request as soon as it is constructed
 * and reports back through OnStateCompleted. That callback waits until every handle's aTjr8R8eSt()
 * is true and then either ends the panel with an ActivationResult or queues one of the two result
 * views. The activationStates array is shared by the timer, cancel, teardown and completion
 * handlers, and each of them skips null slots.
 */
using System;

namespace rthnthILvEtyK8B4m5o
{
    class TrialExtensionPanel : ActivationFormBase
    {
        /// <summary>
        /// Parallel to limits: slot i tracks limits[i]. It stays null for a limit with no servers.
        /// It is allocated once and kept across retries, so earlier statuses stay visible to
        /// BeginExtension.
        /// </summary>
        private ServerActivationState[] activationStates;
        private DeployLX.Licensing.v3.Limit[] limits;
        /// <summary>
        /// Created only when the Marquee style cannot be set. Every progressTimer != null check
        /// chooses between this manual animation and the built-in marquee.
        /// </summary>
        private System.Windows.Forms.Timer progressTimer;
        private System.Windows.Forms.Button cancelButton;
        private System.Windows.Forms.Button retryButton;
        private System.Windows.Forms.Button enterLicenseButton;
        /// <summary>
        /// True only when every limit IsSubscription; an empty array leaves it true. It picks the
        /// subscription or license wording for the status and expired texts.
        /// </summary>
        private bool allSubscriptions;
        private System.Windows.Forms.ProgressBar progressBar;
        private DeployLX.Licensing.v3.ShadowLabel statusLabel;
        private System.Windows.Forms.Panel expiredPanel;
        private DeployLX.Licensing.v3.ShadowLabel expiredMessageLabel;
        private DeployLX.Licensing.v3.SkinnedButton websiteButton;
        private System.Windows.Forms.PictureBox iconPictureBox;
        private DeployLX.Licensing.v3.ShadowLabel failedLabel;

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public TrialExtensionPanel(DeployLX.Licensing.v3.Limit[] limits)
            : base(null)
        {
           InitializeComponent();
            // If Marquee throws, a 1000 ms timer is set up instead and advances the bar by one
            // step toward Maximum 10. It is only switched on later, in InitializePanel or
            // OnEnterLicenseClick.
            try
            {
                progressBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee;
            }
            catch
            {
                progressTimer = new System.Windows.Forms.Timer();
                progressTimer.Interval = 1000;
                progressTimer.Tick += new System.EventHandler(OnTimerTick);
            }
            iconPictureBox.Image = PanelResources.WdnAl4M0Hw();
            this.limits = limits;
            allSubscriptions = true;
            // The foreach casts each Limit to LicenseItem, so every element must be one or the
            // loop throws InvalidCastException.
            foreach (LicenseItem item in limits)
                if (!item.IsSubscription)
                {
                    allSubscriptions = false;
                    break;
                }
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            this.progressBar = new System.Windows.Forms.ProgressBar();
            this.statusLabel = new DeployLX.Licensing.v3.ShadowLabel();
            this.expiredPanel = new System.Windows.Forms.Panel();
            this.iconPictureBox = new System.Windows.Forms.PictureBox();
            this.websiteButton = new DeployLX.Licensing.v3.SkinnedButton();
            this.expiredMessageLabel = new DeployLX.Licensing.v3.ShadowLabel();
            this.failedLabel = new DeployLX.Licensing.v3.ShadowLabel();
            this.expiredPanel.SuspendLayout();
            this.SuspendLayout();
            //// progressBar1
            this.progressBar.Location = new System.Drawing.Point(146, 160);
            this.progressBar.Maximum = 10;
            this.progressBar.Name = "progressBar1";
            this.progressBar.Size = new System.Drawing.Size(392, 23);
            this.progressBar.TabIndex = 0;
            //// label1
            this.statusLabel.AutoSize = true;
            this.statusLabel.Cursor = System.Windows.Forms.Cursors.Default;
            this.statusLabel.Location = new System.Drawing.Point(143, 131);
            this.statusLabel.Name = "label1";
            this.statusLabel.Size = new System.Drawing.Size(4, 17);
            this.statusLabel.TabIndex = 1;
            this.statusLabel.UseMediumFont = true;
            //// panel1
            this.expiredPanel.BackColor = System.Drawing.Color.Transparent;
            this.expiredPanel.Controls.Add(this.iconPictureBox);
            this.expiredPanel.Controls.Add(this.websiteButton);
            this.expiredPanel.Controls.Add(this.expiredMessageLabel);
            this.expiredPanel.Location = new System.Drawing.Point(146, 212);
            this.expiredPanel.Name = "panel1";
            this.expiredPanel.Size = new System.Drawing.Size(395, 116);
            this.expiredPanel.TabIndex = 3;
            this.expiredPanel.Visible = false;
            //// pictureBox1
            this.iconPictureBox.Location = new System.Drawing.Point(0, 0);
            this.iconPictureBox.Name = "pictureBox1";
            this.iconPictureBox.Size = new System.Drawing.Size(48, 48);
            this.iconPictureBox.TabIndex = 6;
            this.iconPictureBox.TabStop = false;
            //// skinnedButton1
            this.websiteButton.Location = new System.Drawing.Point(297, 88);
            this.websiteButton.Name = "skinnedButton1";
            this.websiteButton.Size = new System.Drawing.Size(95, 25);
            this.websiteButton.TabIndex = 5;
            this.websiteButton.Text = "Go to website";
            this.websiteButton.Click += new System.EventHandler(OnWebsiteClick);
            //// label2
            this.expiredMessageLabel.Cursor = System.Windows.Forms.Cursors.Default;
            this.expiredMessageLabel.Location = new System.Drawing.Point(54, 0);
            this.expiredMessageLabel.Name = "label2";
            this.expiredMessageLabel.Size = new System.Drawing.Size(341, 72);
            this.expiredMessageLabel.TabIndex = 2;
            this.expiredMessageLabel.UseMediumFont = true;
            //// label3
            this.failedLabel.AutoSize = true;
            this.failedLabel.Cursor = System.Windows.Forms.Cursors.Default;
            this.failedLabel.Location = new System.Drawing.Point(144, 131);
            this.failedLabel.Name = "label3";
            this.failedLabel.Size = new System.Drawing.Size(122, 17);
            this.failedLabel.TabIndex = 4;
            this.failedLabel.Text = "Activation failed:";
            this.failedLabel.UseMediumFont = true;
            this.failedLabel.Visible = false;
            //// TrialPanel
            this.Controls.Add(this.failedLabel);
            this.Controls.Add(this.expiredPanel);
            this.Controls.Add(this.statusLabel);
            this.Controls.Add(this.progressBar);
            this.Name = "TrialPanel";
            this.expiredPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected override void DestroyHandle()
        {
            base.DestroyHandle();
            // After the handle is gone, MyvrHK49Ei() is called on each handle whose aTjr8R8eSt()
            // is still false.
            if (activationStates != null)
            {
                foreach (ServerActivationState state in activationStates)
                    if (state != null && state.extension != null && !state.extension.aTjr8R8eSt())
                        state.extension.MyvrHK49Ei();
            }
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void BeginExtension()
        {
            statusLabel.Text = Localizer.CQmscZqOg3(allSubscriptions ? "Confirming subscription(s)" : "Validating license", new object[0]);
            // Allocated only on the first call. Later calls reuse the slots, which lets the check
            // below keep some earlier results.
            if (activationStates == null)
                activationStates = new ServerActivationState[limits.Length];
            for (int index = 0; index < limits.Length; ++index)
            {
                LicenseItem item = limits[index] as LicenseItem;
                // Limits without servers leave their slot null. If no limit has servers, no
                // request starts and OnStateCompleted is never called from here.
                if (item.Servers.Count == 0)
                    continue;
                // A new request starts only when the slot is empty, has no handle, or its handle
                // reports aTjr8R8eSt() true with a status other than TrialExpired or
                // UsageExceeded. For example, a slot that ended TrialExpired keeps its result, a
                // pending slot is left running, and a slot that ended Extended or None is
                // requested again.
                if (activationStates[index] == null || activationStates[index].extension == null
                    || (activationStates[index].extension.aTjr8R8eSt() && activationStates[index].status != ServerActivationStatus.TrialExpired && activationStates[index].status != ServerActivationStatus.UsageExceeded))
                    activationStates[index] = new ServerActivationState(limits[index] as LicenseItem, FontFactory.Context, new System.EventHandler(OnStateCompleted));
            }
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected internal override void InitializePanel()
        {
            // Starts the fallback animation. With the built-in marquee this is skipped, because
            // progressTimer is null.
            if (progressTimer != null)
                progressTimer.Enabled = true;
            expiredMessageLabel.Text = Localizer.CQmscZqOg3(allSubscriptions ? "Your trial period has expired or has been suspended.\nPlease visit the website to purchase a subscription." : "Your trial LICENSE has expired or has been suspended.\nYou need to purchase a license.", new object[0]);
            // When pQXGTj3PT3() is true, the cancel button reads "Try Again" and the Enter License
            // and Retry buttons are hidden from the start.
            if (pQXGTj3PT3())
            {
                this.cancelButton = siYiEtXE7b("&Try Again", 30);
            }
            else
                this.cancelButton = siYiEtXE7b("&Cancel", 30);
            this.cancelButton.Click += new System.EventHandler(OnCancelClick);
            this.enterLicenseButton = h9CipxrnaQ("Enter &License");
            this.enterLicenseButton.Click += new System.EventHandler(OnEnterLicenseClick);
            this.enterLicenseButton.Visible = !pQXGTj3PT3();
            this.retryButton = h9CipxrnaQ("&Retry");
            this.retryButton.Click += new System.EventHandler(OnRetryClick);
            this.retryButton.Visible = !pQXGTj3PT3();
            // Escape is mapped to cancelButton and Enter to enterLicenseButton, even while that
            // button is hidden.
            base.SuperForm.CancelButton = this.cancelButton;
            base.SuperForm.AcceptButton = this.enterLicenseButton;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void OnStateCompleted(object sender, System.EventArgs e)
        {
            // Completions that arrive after the panel has been removed from its parent are
            // ignored.
            if (this.Parent == null)
                return;
            bool allUnavailable = true;
            bool anyExtended = false;
            bool anyExceeded = false;
            // Any handle whose aTjr8R8eSt() is still false makes this call return, so only the
            // callback that finds all handles finished decides the outcome. Priority: any Extended
            // gives Reinstall; otherwise any UsageExceeded gives CheckOut; otherwise, if every
            // state is TrialExpired, the unavailable view is shown; anything else shows the failed
            // view. For example, {Extended, TrialExpired} gives Reinstall, {TrialExpired,
            // TrialExpired} gives unavailable, and {TrialExpired, None} gives failed.
            foreach (ServerActivationState state in activationStates)
            {
                if (state != null)
                {
                    if (state.extension != null && !state.extension.aTjr8R8eSt())
                        return;
                    anyExtended |= (state.status == ServerActivationStatus.Extended);
                    anyExceeded |= (state.status == ServerActivationStatus.UsageExceeded);
                    allUnavailable &= (state.status == ServerActivationStatus.UsageExceeded || state.status == ServerActivationStatus.TrialExpired);
                }
            }
            if (anyExtended)
                xpgig4fDXd(ActivationResult.Reinstall);
            else if (anyExceeded)
                xpgig4fDXd(ActivationResult.CheckOut);
            else if (allUnavailable)
                this.BeginInvoke(new System.Windows.Forms.MethodInvoker(ShowExtensionUnavailable));
            else
                this.BeginInvoke(new System.Windows.Forms.MethodInvoker(ShowExtensionFailed));
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowExtensionUnavailable()
        {
            // Toggle flips each control's current visibility. From the progress view, this reveals
            // failedLabel and hides the bar, the status text and the cancel button.
            SetControlsVisibility((DeployLX.Licensing.v3.TriBool)VisibilityMode.Toggle, new System.Windows.Forms.Control[]
            {
                failedLabel,
                progressBar,
                cancelButton,
                statusLabel
            });
            rMniJTH5ND();
            // The back button becomes the accept button and takes focus, so Enter reports Back.
            System.Windows.Forms.Button backButton = h9CipxrnaQ("&Back to Expired License Options");
            backButton.Click += new System.EventHandler(OnBackClick);
            base.SuperForm.AcceptButton = backButton;
            backButton.Select();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowExtensionFailed()
        {
            // Restores the caption that OnEnterLicenseClick or InitializePanel may have set to
            // "Try Again".
            cancelButton.Text = Localizer.CQmscZqOg3("&Cancel", new object[0]);
            SetControlsVisibility((DeployLX.Licensing.v3.TriBool)VisibilityMode.Show, new System.Windows.Forms.Control[]
            {
                expiredPanel,
                enterLicenseButton,
                retryButton
            });
            enterLicenseButton.Select();
            // Blocks style stops the marquee movement while the failed view is shown.
            progressBar.Style = System.Windows.Forms.ProgressBarStyle.Blocks;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void OnBackClick(object sender, System.EventArgs e)
        {
            xpgig4fDXd(ActivationResult.Back);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void OnCancelClick(object sender, System.EventArgs e)
        {
            // allDone starts true, so when no slot has a handle, Cancel is reported at once.
            // Otherwise MyvrHK49Ei() is called on every handle, finished or not, and the panel
            // stays open until a later click finds them all done.
            bool allDone = true;
            foreach (ServerActivationState state in activationStates)
                if (state != null && state.extension != null)
                    allDone &= state.extension.aTjr8R8eSt();
            if (allDone)
                xpgig4fDXd(ActivationResult.Cancel);
            else
                foreach (ServerActivationState state in activationStates)
                    if (state != null && state.extension != null)
                        state.extension.MyvrHK49Ei();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void OnTimerTick(object sender, System.EventArgs e)
        {
            // The bar wraps from Maximum (10) back to Minimum, so it cycles through 1..10 and then
            // starts again.
            progressBar.Increment(1);
            if (progressBar.Value == progressBar.Maximum)
                progressBar.Value = progressBar.Minimum;
            // The timer stops itself and empties the bar once every handle reports aTjr8R8eSt()
            // true.
            foreach (ServerActivationState state in activationStates)
                if (state != null && state.extension != null && !state.extension.aTjr8R8eSt())
                    return;
            progressTimer.Enabled = false;
            progressBar.Value = progressBar.Minimum;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void OnRetryClick(object sender, System.EventArgs e)
        {
            // Reports the same result that a successful extension produces in OnStateCompleted.
            xpgig4fDXd(ActivationResult.Reinstall);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void OnEnterLicenseClick(object sender, System.EventArgs e)
        {
            // Goes by the code rather than the button caption: it hides the failed view, restarts
            // the animation with whichever mechanism the constructor chose, and calls
            // BeginExtension again.
            cancelButton.Text = Localizer.CQmscZqOg3("&Try Again", new object[0]);
            SetControlsVisibility((DeployLX.Licensing.v3.TriBool)VisibilityMode.Hide, new System.Windows.Forms.Control[]
            {
                expiredPanel,
                enterLicenseButton,
                retryButton
            });
            if (progressTimer != null)
                progressTimer.Enabled = true;
            else
                progressBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee;
            BeginExtension();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void OnWebsiteClick(object sender, System.EventArgs e)
        {
            // Wraps the single record from Context.Qml3z5jAfa() in a collection and passes it,
            // with a localized address, to yqlizIrwod.
            DeployLX.Licensing.v3.ValidationRecordCollection records = new DeployLX.Licensing.v3.ValidationRecordCollection(new DeployLX.Licensing.v3.ValidationRecord[]
            {
                base.SuperForm.Context.Qml3z5jAfa()
            });
            yqlizIrwod(new ActivationMessage(null, null, Localizer.CQmscZqOg3("http://www.vendor.example/reguser.aspx", new object[0]), records, true), null);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected internal override void PanelShown(bool visible)
        {
            base.PanelShown(visible);
            // The non-short-circuit & still evaluates both operands. The extension starts only
            // when both are true, and repeated shows do not restart requests that are still
            // pending, because of the slot check in BeginExtension.
            if (ddoGSvFRMl & visible)
                BeginExtension();
        }

        /// <summary>
        /// Holds one server extension request for one license item and forwards its completion to
        /// the panel.
        /// </summary>
        private sealed class ServerActivationState
        {
            public ServerExtensionHandle extension;
            public ServerActivationStatus status;
            private System.EventHandler completedHandler;

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public ServerActivationState(LicenseItem item, ActivationContext context, System.EventHandler completed)
            {
                status = ServerActivationStatus.None;
                completedHandler = completed;
                // The request starts here, in the constructor, so creating a state is what begins
                // the server call.
                extension = item.ExtendAtServerAsync(context, true, new System.EventHandler(OnExtensionCompleted));
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public void OnExtensionCompleted(object sender, System.EventArgs e)
            {
                // The status is copied from the handle before the panel is notified, so
                // OnStateCompleted reads the final status.
                status = extension.jl9rcpmPfI();
                if (completedHandler != null)
                    completedHandler(sender, e);
            }
        }
    }
}
