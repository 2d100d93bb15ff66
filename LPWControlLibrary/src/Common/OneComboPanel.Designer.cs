using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;


namespace LPWControlLibrary.Common {
    public partial class OneComboPanel : UserControl {
        private IContainer components;
        private FlowLayoutPanel _flowLayout;
        internal ComboBox _valueCombo;
        internal Label _descryptionLabel;
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        private void InitializeComponent() {
            this._valueCombo = new ComboBox();
            this._descryptionLabel = new Label();
            this._flowLayout = new FlowLayoutPanel();
            this._flowLayout.SuspendLayout();
            this.SuspendLayout();
            // 
            // _valueCombo
            // 
            this._valueCombo.CausesValidation = false;
            this._valueCombo.Dock = DockStyle.Right;
            this._valueCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this._valueCombo.ItemHeight = 13;
            this._valueCombo.Location = new System.Drawing.Point(99, 0);
            this._valueCombo.Margin = new Padding(1, 0, 1, 0);
            this._valueCombo.Name = "_valueCombo";
            this._valueCombo.Size = new System.Drawing.Size(100, 21);
            this._valueCombo.TabIndex = 671;
            // 
            // _descryptionLabel
            // 
            this._descryptionLabel.BorderStyle = BorderStyle.Fixed3D;
            this._descryptionLabel.ImeMode = ImeMode.NoControl;
            this._descryptionLabel.Location = new System.Drawing.Point(1, 0);
            this._descryptionLabel.Margin = new Padding(1, 0, 1, 0);
            this._descryptionLabel.Name = "_descryptionLabel";
            this._descryptionLabel.Size = new System.Drawing.Size(96, 21);
            this._descryptionLabel.TabIndex = 670;
            this._descryptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _flowLayout
            // 
            this._flowLayout.AutoSize = true;
            this._flowLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this._flowLayout.Controls.Add(this._descryptionLabel);
            this._flowLayout.Controls.Add(this._valueCombo);
            this._flowLayout.Dock = DockStyle.Fill;
            this._flowLayout.Location = new System.Drawing.Point(0, 0);
            this._flowLayout.Margin = new Padding(0);
            this._flowLayout.Name = "_flowLayout";
            this._flowLayout.Size = new System.Drawing.Size(200, 21);
            this._flowLayout.TabIndex = 672;
            // 
            // OneComboPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this._flowLayout);
            this.Margin = new Padding(1, 1, 1, 0);
            this.Name = "OneComboPanel";
            this.Size = new System.Drawing.Size(200, 21);
            this._flowLayout.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
