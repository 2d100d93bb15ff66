/*
 * Pairs a right-aligned label with a drop-down-only combo box in a flow layout, and exposes the
 * label text, the combo's selection, the combo's width and its item list as properties.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;

namespace LPWControlLibrary.Common {
    public partial class OneComboPanel : UserControl {
        public OneComboPanel() {
            InitializeComponent();
        }

        public string Descryption {
            get {
                return this._descryptionLabel.Text;
            }
            set {
                this._descryptionLabel.Text = value;
            }
        }

        public string Value {
            get {
                return this._valueCombo.Text;
            }
            // The combo only allows picking from its list, so the setter selects a matching entry
            // in Items rather than typing free text.
            set {
                this._valueCombo.SelectedItem = value;
            }
        }

        public int ComboWidth {
            get {
                return this._valueCombo.Width;
            }
            set {
                // The label takes whatever width remains. With a layout width of 200 and a value
                // of 100, the label gets 200 - 100 - 4 = 96.
                int totalWidth = this._flowLayout.Width;
                this._valueCombo.Width = value;
                this._descryptionLabel.Width = totalWidth - value - this._descryptionLabel.Margin.Left - this._descryptionLabel.Margin.Right - this._valueCombo.Margin.Left - this._valueCombo.Margin.Right;
            }
        }

        [Editor("System.Windows.Forms.Design.ListControlStringCollectionEditor, " + "System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", 
typeof(System.Drawing.Design.UITypeEditor)), Localizable(true), MergableProperty(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public System.Windows.Forms.ComboBox.ObjectCollection Items {
            // The designer edits the combo's own collection directly.
            get {
                return this._valueCombo.Items;
            }
        }
    }
}
