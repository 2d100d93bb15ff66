/*
 * Shows a label followed by two short text boxes in a flow layout, and exposes the label text and
 * both box values as string properties. Setting LeftValue or RightValue from code writes the box
 * and raises PropertyChanged with the property's name. Text typed by the user changes the box but
 * raises nothing here, because no box event is handled. LeftValueEnabled switches the left box
 * between an editable look and a locked look by setting Enabled, ReadOnly and colours together.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace LPWControlLibrary.Common
{
    public class TwoTextBoxPanel : UserControl
    {
        private System.ComponentModel.IContainer components;

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Copies the handler to a local first, so a subscriber removed between the null check and
        /// the call cannot cause a null dereference.
        /// </summary>
        protected void OnPropertyChanged(String name)
        {
            PropertyChangedEventHandler handler = this.PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(name));
            }
        }


        /// <summary>
        /// Reads and writes the label's text directly; no change notice is raised for it.
        /// </summary>
        public string Descryption
        {
            get
            {
                return this._descryptionLabel.Text;
            }
            set
            {
                this._descryptionLabel.Text = value;
            }
        }

        [Category("Data"), Bindable(true)]
        public string LeftValue
        {
            get
            {
                return this._leftTextBox.Text;
            }
            set
            {
                this._leftTextBox.Text = value;
                OnPropertyChanged("LeftValue");
            }
        }


        [Category("Data"), Bindable(true)]
        public string RightValue
        {
            get
            {
                return this._rightTextBox.Text;
            }
            set
            {
                this._rightTextBox.Text = value;
                OnPropertyChanged("RightValue");
            }
        }

        /// <summary>
        /// Setting false both disables the box and makes it read-only, then recolours it; the
        /// getter reports only Enabled.
        /// </summary>
        [Category("Behavior")]
        public bool LeftValueEnabled
        {
            get
            {
                return this._leftTextBox.Enabled;
            }

            set
            {
                this._leftTextBox.Enabled = value;
                this._leftTextBox.ReadOnly = !value;
                this.SetUpColors();
            }
        }

        /// <summary>
        /// Chooses the colours from Enabled alone, so it must run after Enabled is assigned, as
        /// LeftValueEnabled does.
        /// </summary>
        private void SetUpColors()
        {
            if (this._leftTextBox.Enabled)
            {
                this._leftTextBox.BackColor = SystemColors.Window;
                this._leftTextBox.ForeColor = SystemColors.WindowText;
            }
            else
            {
                this._leftTextBox.BackColor = SystemColors.GradientInactiveCaption;
                this._leftTextBox.ForeColor = SystemColors.InactiveCaption;
            }
        }


        public TwoTextBoxPanel()
        {
            InitializeComponent();
        }
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
            this._rightTextBox = new System.Windows.Forms.TextBox();
            this._leftTextBox = new System.Windows.Forms.TextBox();
            this._descryptionLabel = new System.Windows.Forms.Label();
            this.flowLayout = new System.Windows.Forms.FlowLayoutPanel();
            this.flowLayout.SuspendLayout();
            this.SuspendLayout();
            // 
            // _rightTextBox
            // 
            this._rightTextBox.BackColor = System.Drawing.SystemColors.Window;
            this._rightTextBox.Location = new System.Drawing.Point(149, 0);
            this._rightTextBox.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
            this._rightTextBox.Name = "_rightTextBox";
            this._rightTextBox.Size = new System.Drawing.Size(50, 20);
            this._rightTextBox.TabIndex = 108;
            this._rightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // _leftTextBox
            // 
            this._leftTextBox.BackColor = System.Drawing.SystemColors.Window;
            this._leftTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this._leftTextBox.Location = new System.Drawing.Point(97, 0);
            this._leftTextBox.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
            this._leftTextBox.Name = "_leftTextBox";
            this._leftTextBox.Size = new System.Drawing.Size(50, 20);
            this._leftTextBox.TabIndex = 107;
            this._leftTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // _descryptionLabel
            // 
            this._descryptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._descryptionLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._descryptionLabel.Location = new System.Drawing.Point(1, 0);
            this._descryptionLabel.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
            this._descryptionLabel.Name = "_descryptionLabel";
            this._descryptionLabel.Size = new System.Drawing.Size(94, 20);
            this._descryptionLabel.TabIndex = 106;
            this._descryptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // flowLayout
            // 
            this.flowLayout.AutoSize = true;
            this.flowLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayout.Controls.Add(this._descryptionLabel);
            this.flowLayout.Controls.Add(this._leftTextBox);
            this.flowLayout.Controls.Add(this._rightTextBox);
            this.flowLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowLayout.Location = new System.Drawing.Point(0, 0);
            this.flowLayout.Name = "flowLayout";
            this.flowLayout.Size = new System.Drawing.Size(200, 20);
            this.flowLayout.TabIndex = 109;
            // 
            // TwoTextBoxPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.flowLayout);
            this.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this.Name = "TwoTextBoxPanel";
            this.Size = new System.Drawing.Size(200, 20);
            this.flowLayout.ResumeLayout(false);
            this.flowLayout.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private FlowLayoutPanel flowLayout;
        /// <summary>
        /// These are internal, so other code in the same assembly can reach the boxes and label
        /// directly, bypassing the properties and their PropertyChanged notices.
        /// </summary>
        internal TextBox _rightTextBox;
        internal TextBox _leftTextBox;
        internal Label _descryptionLabel;
    }
}
