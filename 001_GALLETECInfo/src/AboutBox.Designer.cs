namespace GALLETECInfo
{
  partial class AboutBox
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }
    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.lblDescription = new System.Windows.Forms.Label();
      this.tBoxDescription = new System.Windows.Forms.TextBox();
      this.btnOK = new System.Windows.Forms.Button();
      this.SuspendLayout();
      // 
      // lblDescription
      // 
      this.lblDescription.AutoSize = true;
      this.lblDescription.Location = new System.Drawing.Point(12, 9);
      this.lblDescription.Name = "lblDescription";
      this.lblDescription.Size = new System.Drawing.Size(60, 13);
      this.lblDescription.TabIndex = 25;
      this.lblDescription.Text = "Description";
      // 
      // tBoxDescription
      // 
      this.tBoxDescription.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
      this.tBoxDescription.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
      this.tBoxDescription.Location = new System.Drawing.Point(12, 28);
      this.tBoxDescription.Multiline = true;
      this.tBoxDescription.Name = "tBoxDescription";
      this.tBoxDescription.ReadOnly = true;
      this.tBoxDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
      this.tBoxDescription.Size = new System.Drawing.Size(710, 150);
      this.tBoxDescription.TabIndex = 24;
      // 
      // btnOK
      // 
      this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.btnOK.Location = new System.Drawing.Point(647, 184);
      this.btnOK.Name = "btnOK";
      this.btnOK.Size = new System.Drawing.Size(75, 23);
      this.btnOK.TabIndex = 23;
      this.btnOK.Text = "&OK";
      // 
      // AboutBox
      // 
      this.AcceptButton = this.btnOK;
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
      this.CancelButton = this.btnOK;
      this.ClientSize = new System.Drawing.Size(734, 215);
      this.ControlBox = false;
      this.Controls.Add(this.lblDescription);
      this.Controls.Add(this.tBoxDescription);
      this.Controls.Add(this.btnOK);
      this.MinimumSize = new System.Drawing.Size(750, 254);
      this.Name = "AboutBox";
      this.Text = "About GALLETECInfo";
      this.Load += new System.EventHandler(this.AboutBox_Load);
      this.ResumeLayout(false);
      this.PerformLayout();

    }

    #endregion
    private System.Windows.Forms.Label lblDescription;
    private System.Windows.Forms.TextBox tBoxDescription;
    private System.Windows.Forms.Button btnOK;
  }
}
