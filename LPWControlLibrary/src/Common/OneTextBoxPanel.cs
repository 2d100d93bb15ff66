/*******************************************************************************

  各ソースファイルのタイトルと内容

	ファイル名：LPW_Common.cs

	内容：

		共通コントロールのマージ（名前空間統合のため、分割不可）

*******************************************************************************/
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;	// DashStyle用
using System.Windows.Forms;


namespace LPWControlLibrary.Common
{
	/// <summary>
	/// テキストボックスが１個のパネル
	/// ver 1.00	2009/06/15
	/// </summary>
	public class OneTextBoxPanel : UserControl
	{
		/// <summary>
		/// Not assigned in InitializeComponent, so it stays null and Dispose only calls
		/// base.Dispose.
		/// </summary>
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Lays out the label, then the text box; with 1-pixel side margins their widths add up as
		/// 148 + 52 = 200, the panel's design width.
		/// </summary>
		private FlowLayoutPanel flowLayoutPanel1;
		internal Label _descryptionLabel;
		internal TextBox _valueTextBox;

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
			this._valueTextBox = new System.Windows.Forms.TextBox();
			this.flowLayoutPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// flowLayoutPanel1
			// 
			this.flowLayoutPanel1.AutoSize = true;
			this.flowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.flowLayoutPanel1.Controls.Add(this._descryptionLabel);
			this.flowLayoutPanel1.Controls.Add(this._valueTextBox);
			this.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.flowLayoutPanel1.Location = new System.Drawing.Point(0, 0);
			this.flowLayoutPanel1.Name = "flowLayoutPanel1";
			this.flowLayoutPanel1.Size = new System.Drawing.Size(200, 20);
			this.flowLayoutPanel1.TabIndex = 0;
			// 
			// _descryptionLabel
			// 
			this._descryptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._descryptionLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._descryptionLabel.Location = new System.Drawing.Point(1, 0);
			this._descryptionLabel.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
			this._descryptionLabel.Name = "_descryptionLabel";
			this._descryptionLabel.Size = new System.Drawing.Size(146, 20);
			this._descryptionLabel.TabIndex = 109;
			this._descryptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// _valueTextBox
			// 
			this._valueTextBox.Location = new System.Drawing.Point(149, 0);
			this._valueTextBox.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
			this._valueTextBox.Name = "_valueTextBox";
			this._valueTextBox.Size = new System.Drawing.Size(50, 20);
			this._valueTextBox.TabIndex = 110;
			this._valueTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// OneTextBoxPanel
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.AutoSize = true;
			this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
			this.Controls.Add(this.flowLayoutPanel1);
			this.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
			this.Name = "OneTextBoxPanel";
			this.Size = new System.Drawing.Size(200, 20);
			this.flowLayoutPanel1.ResumeLayout(false);
			this.flowLayoutPanel1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		/// <summary>
		/// 表示したい説明文
		/// </summary>
		public string Descryption
		{
			// Reads and writes the label's Text directly, so the panel keeps no copy of its own.
			get { return this._descryptionLabel.Text; }
			set { this._descryptionLabel.Text = value; }
		}
		/// <summary>
		/// 値
		/// </summary>
		public string Value
		{
			// Value is the text box's raw string; no parsing or checking happens here, so callers
			// convert it themselves.
			get { return this._valueTextBox.Text; }
			set { this._valueTextBox.Text = value; }
		}

		public OneTextBoxPanel()
		{
			InitializeComponent();
		}
	}	// end class
}	// end namespace
