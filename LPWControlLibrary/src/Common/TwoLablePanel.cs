/*******************************************************************************

  各ソースファイルのタイトルと内容

	ファイル名：LPW_TwoLablePanel.cs

	内容：

		ラベル、ラベル、ラベルで構成される

*******************************************************************************/
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;	// DashStyle用
using System.Windows.Forms;


namespace LPWControlLibrary.Common
{
	/// <summary>
	/// ラベル、ラベル、ラベルで構成される
	/// ver 1.00	2009/06/26
	/// </summary>
	public class TwoLablePanel : UserControl
	{
		/// <summary>
		/// Not assigned in InitializeComponent, so it stays null and Dispose only calls
		/// base.Dispose.
		/// </summary>
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Lays the three labels out left to right; with 1-pixel side margins their widths add up
		/// as 94 + 52 + 52 = 198, the panel's design width.
		/// </summary>
		private FlowLayoutPanel flowLayoutPanel1;
		/// <summary>
		/// Disabled, so Windows Forms draws its text grayed; it has no border, unlike the two value
		/// labels.
		/// </summary>
		internal Label _descryptionLabel;
		internal Label _leftLabel;
		internal Label _rightLabel;

		/// <summary>
		/// リソースのクリーンアップ
		/// </summary>
		/// <param name="disposing">マネージ リソースを破棄する場合は true。それ以外の場合は false。</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// デザイナ サポートに必要なメソッドです。コードエディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
			this._descryptionLabel = new System.Windows.Forms.Label();
			this._leftLabel = new System.Windows.Forms.Label();
			this._rightLabel = new System.Windows.Forms.Label();
			this.flowLayoutPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// flowLayoutPanel1
			// 
			this.flowLayoutPanel1.AutoSize = true;
			this.flowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.flowLayoutPanel1.Controls.Add(this._descryptionLabel);
			this.flowLayoutPanel1.Controls.Add(this._leftLabel);
			this.flowLayoutPanel1.Controls.Add(this._rightLabel);
			this.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.flowLayoutPanel1.Location = new System.Drawing.Point(0, 0);
			this.flowLayoutPanel1.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
			this.flowLayoutPanel1.Name = "flowLayoutPanel1";
			this.flowLayoutPanel1.Size = new System.Drawing.Size(198, 16);
			this.flowLayoutPanel1.TabIndex = 0;
			// 
			// _descryptionLabel
			// 
			this._descryptionLabel.Enabled = false;
			this._descryptionLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._descryptionLabel.Location = new System.Drawing.Point(1, 0);
			this._descryptionLabel.Margin = new System.Windows.Forms.Padding(1,0,1,0);
			this._descryptionLabel.Name = "_descryptionLabel";
			this._descryptionLabel.Size = new System.Drawing.Size(92, 16);
			this._descryptionLabel.TabIndex = 107;
			this._descryptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// _leftLabel
			// 
			this._leftLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._leftLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._leftLabel.Location = new System.Drawing.Point(95, 0);
			this._leftLabel.Margin = new System.Windows.Forms.Padding(1,0,1,0);
			this._leftLabel.Name = "_leftLabel";
			this._leftLabel.Size = new System.Drawing.Size(50, 16);
			this._leftLabel.TabIndex = 652;
			this._leftLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// _rightLabel
			// 
			this._rightLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._rightLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._rightLabel.Location = new System.Drawing.Point(147, 0);
			this._rightLabel.Margin = new System.Windows.Forms.Padding(1,0,1,0);
			this._rightLabel.Name = "_rightLabel";
			this._rightLabel.Size = new System.Drawing.Size(50, 16);
			this._rightLabel.TabIndex = 651;
			this._rightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// TwoLablePanel
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.AutoSize = true;
			this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
			this.Controls.Add(this.flowLayoutPanel1);
			this.Name = "TwoLablePanel";
			this.Size = new System.Drawing.Size(198, 16);
			this.flowLayoutPanel1.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		/// <summary>
		/// 左ラベルの文
		/// </summary>
		public string Descryption
		{
			get { return this._descryptionLabel.Text; }
			set { this._descryptionLabel.Text = value; }
		}
		/// <summary>
		/// LeftText and RightText only set label text, so both values show read-only, centered in
		/// 50-pixel bordered boxes.
		/// </summary>
		public string LeftText
		{
			get { return this._leftLabel.Text; }
			set { this._leftLabel.Text = value; }
		}
		public string RightText
		{
			get { return this._rightLabel.Text; }
			set { this._rightLabel.Text = value; }
		}

		public TwoLablePanel()
		{
			InitializeComponent();
		}
	}	// end of class
}	// end namespace
