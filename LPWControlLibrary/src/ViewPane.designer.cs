using LPWControlLibrary.Properties;
namespace LPWControlLibrary
{	public partial class ViewPane : System.Windows.Forms.UserControl
	{
		public System.Windows.Forms.Button BtnDispValid;
		internal System.Windows.Forms.Label LblCursor;
		public System.Windows.Forms.PictureBox _viewerPane;



		protected override void Dispose(bool disposing)
		{
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
		}

		private System.ComponentModel.IContainer components;
		private void InitializeComponent()
		{
			this.BtnDispValid = new System.Windows.Forms.Button();
			this.LblCursor = new System.Windows.Forms.Label();
			this._viewerPane = new System.Windows.Forms.PictureBox();
			((System.ComponentModel.ISupportInitialize)this._viewerPane).BeginInit();
			this.SuspendLayout();
			// 
			// BtnDispValid
			// 
			this.BtnDispValid.BackColor = System.Drawing.Color.Red;
			this.BtnDispValid.Enabled = false;
			this.BtnDispValid.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.BtnDispValid.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.BtnDispValid.Location = new System.Drawing.Point(3, 2);
			this.BtnDispValid.Name = "BtnDispValid";
			this.BtnDispValid.Size = new System.Drawing.Size(16, 16);
			this.BtnDispValid.TabIndex = 644;
			this.BtnDispValid.TabStop = false;
			this.BtnDispValid.UseVisualStyleBackColor = false;
			// 
			// LblCursor
			// 
			this.LblCursor.BackColor = System.Drawing.SystemColors.Info;
			this.LblCursor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.LblCursor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.LblCursor.Location = new System.Drawing.Point(3, 0);
			this.LblCursor.Name = "LblCursor";
			this.LblCursor.Size = new System.Drawing.Size(40, 20);
			this.LblCursor.TabIndex = 643;
			this.LblCursor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.LblCursor.Visible = false;
			// 
			// _viewerPane
			// 
			this._viewerPane.BackColor = System.Drawing.SystemColors.ControlText;
			this._viewerPane.Cursor = System.Windows.Forms.Cursors.Cross;
			this._viewerPane.Dock = System.Windows.Forms.DockStyle.Fill;
			this._viewerPane.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._viewerPane.Location = new System.Drawing.Point(0, 0);
			this._viewerPane.Name = "_viewerPane";
			this._viewerPane.Size = new System.Drawing.Size(840, 666);
			this._viewerPane.TabIndex = 642;
			this._viewerPane.TabStop = false;
			this._viewerPane.MouseLeave += new System.EventHandler(this._viewerPane_MouseLeave);
			this._viewerPane.MouseMove += new System.Windows.Forms.MouseEventHandler(this._viewerPane_MouseMove);
			this._viewerPane.MouseDown += new System.Windows.Forms.MouseEventHandler(this._viewerPane_MouseDown);
			this._viewerPane.MouseUp += new System.Windows.Forms.MouseEventHandler(this._viewerPane_MouseUp);
			// 
			// ViewPane
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.BtnDispValid);
			this.Controls.Add(this.LblCursor);
			this.Controls.Add(this._viewerPane);
			this.Name = "ViewPane";
			this.Size = new System.Drawing.Size(840, 666);
			((System.ComponentModel.ISupportInitialize)this._viewerPane).EndInit();
			this.ResumeLayout(false);
		}

	}
}
