using System;
using System.Resources;
using System.Drawing;
using System.Windows.Forms;
using DeployLX.Licensing.v3;

namespace LicenseUi
{
#region LicenseUi.ContentHostControl
    internal class ContentHostControl : Control
    {
        private WebContentView valid;
        private Label label;
        private bool hasValidation;
        private bool invalidateAsap;

        public ContentHostControl()
        {
            Bootstrapper.Initialize();
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            if (valid != null)
            {
                try { valid.Dispose(); valid = null; }
                catch { }
            }
            if (label != null)
            {
                label.Dispose();
                label = null;
            }
        }

        public override string Text
        {
            get
            {
                if (DesignMode) return base.Text;
                if (hasValidation && valid != null) { return valid.Content; }
                if (label != null) return label.Text;
                return null;
            }
            set
            {
                if (DesignMode)
                {
                    base.Text = value;
                    Invalidate();
                    return;
                }
                lock (this)
                {
                    if (StringHelper.IfNeedsValidation(value))
                    {
                        if (!hasValidation && valid == null)
                        {
                            valid = new WebContentView();
                            valid.Dock = DockStyle.Fill;
                            Controls.Add(valid);
                        }
                        hasValidation = true;
                        valid.BringToFront();
                        valid.SetBoilerplate(StringHelper.HexDecoding(value, ActivationContext.GetCurrent()).ToString());
                    }
                    else
                    {
                        CreateLabel();
                        hasValidation = false;
                        label.BringToFront();
                        label.Text = value;
                    }
                }
            }
        }

        private void CreateLabel()
        {
            if (label == null)
            {
                label = new ShadowLabel();
                label.BackColor = this.BackColor;
                label.ForeColor = this.ForeColor;
                label.Font = this.Font;
                label.Dock = DockStyle.Fill;
                Controls.Add(label);
            }
        }

        protected override void WndProc(ref Message m)
        {
            if (m.Msg == 0x0317 /*WM_PRINT*/) invalidateAsap = true;
            base.WndProc(ref m);
        }

        protected override void OnPaint(PaintEventArgs pevent)
        {
            base.OnPaint(pevent);
            if (invalidateAsap)
            {
                if (hasValidation)
                {
                    IntPtr hdc = pevent.Graphics.GetHdc();
                    NativeMethods.SendMessage(valid.Handle, 0x0317, IntPtr.Zero, (IntPtr)(2 | 4 | 16));
                    pevent.Graphics.ReleaseHdc(hdc);
                }
                invalidateAsap = false;
            }
            if (DesignMode)
            {
                if (StringHelper.IfNeedsValidation(base.Text))
                {
                    using (SolidBrush brush = new SolidBrush(this.ForeColor))
                    {
                        pevent.Graphics.DrawString(StringResources.Get(12804), this.Font, brush, 0, 0, StringFormat.GenericDefault);
                    }
                }
                else
                {
                    using (SolidBrush brush = new SolidBrush(this.ForeColor))
                    {
                        pevent.Graphics.DrawString(base.Text, this.Font, brush, new RectangleF(0, 0, this.Width, this.Height), StringFormat.GenericDefault);
                    }
                }
            }
        }
        protected override void OnForeColorChanged(EventArgs e)
        {
            if (label != null) label.ForeColor = this.ForeColor;
            base.OnForeColorChanged(e);
        }
        protected override void OnFontChanged(EventArgs e)
        {
            if (label != null) label.Font = this.Font;
            base.OnFontChanged(e);
        }
    }
#endregion
}
