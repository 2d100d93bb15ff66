/*
 * Exposes the designer-built label and checkbox as text properties, and keeps the checkbox as tall
 * as the label whenever the label resizes.
 */
using System;
using System.Windows.Forms;

namespace LPWControlLibrary.Common
{
	/// <summary>
	/// チェックボックスが１個のパネル
	/// ver 0.10	2009/07/09
	/// </summary>
	public partial class OneCheckBoxPanel : UserControl
	{
		public OneCheckBoxPanel()
		{
			InitializeComponent();
		}

		public string Descryption
		{
			get { return this._descryptionLabel.Text; }
			set { this._descryptionLabel.Text = value; }
		}

		public string Value
		{
			// Value is the checkbox's caption text, not its checked state.
			get { return this._valueCheckBox.Text; }
			set { this._valueCheckBox.Text = value; }
		}

		private void _descryptionLabel_Resize(object sender, EventArgs e)
		{
			this._valueCheckBox.Height = this._descryptionLabel.Height;
		}
	}	// end of class
}	// end of namespace
