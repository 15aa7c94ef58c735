namespace SolidEdgeSLU
{
    partial class SLUProgress
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SLUProgress));
            this.btnCancel = new System.Windows.Forms.Button();
            this.SLUProgressBar = new System.Windows.Forms.ProgressBar();
            this.SLUTimer = new System.Windows.Forms.Timer(this.components);
            this.SLULicenseChecker = new System.ComponentModel.BackgroundWorker();
            this.rtMessage = new System.Windows.Forms.RichTextBox();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // SLUProgressBar
            // 
            resources.ApplyResources(this.SLUProgressBar, "SLUProgressBar");
            this.SLUProgressBar.Name = "SLUProgressBar";
            this.SLUProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            // 
            // SLUTimer
            // 
            this.SLUTimer.Interval = 6000;
            this.SLUTimer.Tick += new System.EventHandler(this.OnTimer);
            // 
            // rtMessage
            // 
            this.rtMessage.BorderStyle = System.Windows.Forms.BorderStyle.None;
            resources.ApplyResources(this.rtMessage, "rtMessage");
            this.rtMessage.Name = "rtMessage";
            this.rtMessage.ReadOnly = true;
            // 
            // SLUProgress
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.rtMessage);
            this.Controls.Add(this.SLUProgressBar);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SLUProgress";
            this.ShowIcon = false;
            this.TopMost = true;
            this.Load += new System.EventHandler(this.SLUProgress_Load);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ProgressBar SLUProgressBar;
        private System.Windows.Forms.Timer SLUTimer;
        private System.ComponentModel.BackgroundWorker SLULicenseChecker;
        private System.Windows.Forms.RichTextBox rtMessage;
    }
}
