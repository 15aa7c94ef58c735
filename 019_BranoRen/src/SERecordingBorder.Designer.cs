namespace BranoRen
{
    partial class SERecordingBorder
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // SERecordingBorder
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 262);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SERecordingBorder";
            this.ShowIcon = false;
            this.Text = "SERecordingBorder";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.SERecordingBorder_FormClosed);
            this.Load += new System.EventHandler(this.SERecordingBorder_Load);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
