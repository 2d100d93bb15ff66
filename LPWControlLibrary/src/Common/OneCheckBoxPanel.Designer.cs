namespace LPWControlLibrary.Common
{
	partial class OneCheckBoxPanel
	{
		/// <summary> 
		/// 必要なデザイナ変数です。
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary> 
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージ リソースを破棄する場合は true、破棄しない場合は false。</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region コンポーネント デザイナで生成されたコード

		/// <summary> 
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を 
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this._descryptionLabel = new System.Windows.Forms.Label();
			this._valueCheckBox = new System.Windows.Forms.CheckBox();
			this._flowLayout = new System.Windows.Forms.FlowLayoutPanel();
			this._flowLayout.SuspendLayout();
			this.SuspendLayout();
			// 
			// _descryptionLabel
			// 
			this._descryptionLabel.AutoSize = true;
			this._descryptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._descryptionLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._descryptionLabel.Location = new System.Drawing.Point(1, 0);
			this._descryptionLabel.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
			this._descryptionLabel.MaximumSize = new System.Drawing.Size(146, 0);
			this._descryptionLabel.MinimumSize = new System.Drawing.Size(146, 20);
			this._descryptionLabel.Name = "_descryptionLabel";
			this._descryptionLabel.Size = new System.Drawing.Size(146, 20);
			this._descryptionLabel.TabIndex = 110;
			this._descryptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this._descryptionLabel.Resize += new System.EventHandler(this._descryptionLabel_Resize);
			// 
			// _valueCheckBox
			// 
			this._valueCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this._valueCheckBox.Location = new System.Drawing.Point(149, 0);
			this._valueCheckBox.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
			this._valueCheckBox.Name = "_valueCheckBox";
			this._valueCheckBox.Size = new System.Drawing.Size(50, 20);
			this._valueCheckBox.TabIndex = 111;
			this._valueCheckBox.UseVisualStyleBackColor = true;
			// 
			// _flowLayout
			// 
			this._flowLayout.AutoSize = true;
			this._flowLayout.Controls.Add(this._descryptionLabel);
			this._flowLayout.Controls.Add(this._valueCheckBox);
			this._flowLayout.Dock = System.Windows.Forms.DockStyle.Fill;
			this._flowLayout.Location = new System.Drawing.Point(0, 0);
			this._flowLayout.Margin = new System.Windows.Forms.Padding(0);
			this._flowLayout.Name = "_flowLayout";
			this._flowLayout.Size = new System.Drawing.Size(200, 21);
			this._flowLayout.TabIndex = 112;
			// 
			// OneCheckBoxPanel
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.AutoSize = true;
			this.Controls.Add(this._flowLayout);
			this.Margin = new System.Windows.Forms.Padding(1, 1 ,1, 0);
			this.Name = "OneCheckBoxPanel";
			this.Size = new System.Drawing.Size(200, 21);
			this._flowLayout.ResumeLayout(false);
			this._flowLayout.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		internal System.Windows.Forms.Label _descryptionLabel;
		private System.Windows.Forms.CheckBox _valueCheckBox;
		private System.Windows.Forms.FlowLayoutPanel _flowLayout;

	}
}
