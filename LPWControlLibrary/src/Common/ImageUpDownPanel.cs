/*******************************************************************************

  各ソースファイルのタイトルと内容

	ファイル名：LPW_ImageUpDownPanel.cs

	内容：

		ラベル、アイコン、アップダウンで構成される

*******************************************************************************/
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;	// DashStyle用
using System.Windows.Forms;

namespace LPWControlLibrary.Common
{
	/// <summary>
	/// [ラベル アイコン アップダウン]に見えるもの
	/// ver 1.00	2009/06/26
	/// </summary>
	public class ImageUpDownPanel : UserControl
	{
		/// <summary>
		/// Caption label, 144 by 20 and right-aligned, exposed as text through Descryption.
		/// </summary>
		internal Label _descryptionLabel;
		/// <summary>
		/// Spinner that runs from the default Minimum 0 up to Maximum 19.
		/// </summary>
		internal NumericUpDown UpDownControler;
		internal Label Image;
		/// <summary>
		/// Not assigned in InitializeComponent, so it stays null and Dispose only calls
		/// base.Dispose.
		/// </summary>
		private IContainer components;
		/// <summary>
		/// Holds the three children left to right; with 1-pixel side margins their widths add up as
		/// 146 + 34 + 20 = 200, the panel's design width.
		/// </summary>
		private FlowLayoutPanel flowLayout;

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
			this.flowLayout = new System.Windows.Forms.FlowLayoutPanel();
			this._descryptionLabel = new System.Windows.Forms.Label();
			this.Image = new System.Windows.Forms.Label();
			this.UpDownControler = new System.Windows.Forms.NumericUpDown();
			this.flowLayout.SuspendLayout();
			this.UpDownControler.BeginInit();
			this.SuspendLayout();
			// 
			// flowLayout
			// 
			this.flowLayout.AutoSize = true;
			this.flowLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.flowLayout.Controls.Add(this._descryptionLabel);
			this.flowLayout.Controls.Add(this.Image);
			this.flowLayout.Controls.Add(this.UpDownControler);
			this.flowLayout.Dock = System.Windows.Forms.DockStyle.Fill;
			this.flowLayout.Location = new System.Drawing.Point(0, 0);
			this.flowLayout.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
			this.flowLayout.Name = "flowLayout";
			this.flowLayout.Size = new System.Drawing.Size(200, 20);
			this.flowLayout.TabIndex = 0;
			// 
			// _descryptionLabel
			// 
			this._descryptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._descryptionLabel.Cursor = System.Windows.Forms.Cursors.Default;
			this._descryptionLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._descryptionLabel.Location = new System.Drawing.Point(1, 0);
			this._descryptionLabel.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
			this._descryptionLabel.Name = "_descryptionLabel";
			this._descryptionLabel.Size = new System.Drawing.Size(144, 20);
			this._descryptionLabel.TabIndex = 375;
			this._descryptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Image
			// 
			this.Image.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Image.ImageIndex = 0;
			this.Image.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.Image.Location = new System.Drawing.Point(147, 0);
			this.Image.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
			this.Image.Name = "Image";
			this.Image.Size = new System.Drawing.Size(32, 20);
			this.Image.TabIndex = 376;
			// 
			// UpDownControler
			// 
			this.UpDownControler.Location = new System.Drawing.Point(181, 0);
			this.UpDownControler.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
			this.UpDownControler.Maximum = new decimal(new int[] {
            19,
            0,
            0,
            0});
			this.UpDownControler.Name = "UpDownControler";
			this.UpDownControler.Size = new System.Drawing.Size(18, 20);
			this.UpDownControler.TabIndex = 377;
			// 
			// ImageUpDownPanel
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.AutoSize = true;
			this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
			this.Controls.Add(this.flowLayout);
			this.Margin = new System.Windows.Forms.Padding(1);
			this.Name = "ImageUpDownPanel";
			this.Size = new System.Drawing.Size(200, 20);
			this.flowLayout.ResumeLayout(false);
			this.UpDownControler.EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		/// <summary>
		/// ラベルの説明を変更／参照する
		/// </summary>
		public string Descryption
		{
			get { return this._descryptionLabel.Text; }
			set { this._descryptionLabel.Text = value; }
		}

		public ImageUpDownPanel()
		{
			InitializeComponent();
		}	// end of constructor
	}	// end of class
}	// end of namespace
