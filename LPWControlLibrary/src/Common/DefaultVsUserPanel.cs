/*
 * Lets the user choose between a default value and a user value with two radio buttons, and
 * enables an attached child control only while the user choice is checked. Only the default
 * button's CheckedChanged is wired to StateWasChanged. Both buttons share this container, so
 * checking either one unchecks the other and raises that event. The handler then updates the
 * child's Enabled state and raises StateChanged.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace LPWControlLibrary.Common
{
    public class DefaultVsUserPanel : UserControl
    {
        private System.ComponentModel.IContainer components;
        private RadioButton _defaultRadio;
        private RadioButton _userRadio;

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
            this._defaultRadio = new System.Windows.Forms.RadioButton();
            this._userRadio = new System.Windows.Forms.RadioButton();
            this.SuspendLayout();
            // 
            // _defaultRadio
            // 
            this._defaultRadio.AutoSize = true;
            this._defaultRadio.Checked = true;
            this._defaultRadio.Location = new System.Drawing.Point(20, 3);
            this._defaultRadio.Name = "_defaultRadio";
            this._defaultRadio.Size = new System.Drawing.Size(59, 17);
            this._defaultRadio.TabIndex = 0;
            this._defaultRadio.TabStop = true;
            this._defaultRadio.Text = "Default";
            this._defaultRadio.UseVisualStyleBackColor = true;
            this._defaultRadio.CheckedChanged += new System.EventHandler(this.StateWasChanged);
            // 
            // _userRadio
            // 
            this._userRadio.AutoSize = true;
            this._userRadio.Location = new System.Drawing.Point(123, 3);
            this._userRadio.Name = "_userRadio";
            this._userRadio.Size = new System.Drawing.Size(47, 17);
            this._userRadio.TabIndex = 1;
            this._userRadio.TabStop = true;
            this._userRadio.Text = "User";
            this._userRadio.UseVisualStyleBackColor = true;
            // 
            // DefaultVsUserPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this._userRadio);
            this.Controls.Add(this._defaultRadio);
            this.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this.Name = "DefaultVsUserPanel";
            this.Size = new System.Drawing.Size(200, 21);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #region Event Handling / Delegates
        public event EventHandler StateChanged;

        #endregion
        public DefaultVsUserPanel()
        {
            InitializeComponent();

        }
        protected virtual void OnStateChanged(EventArgs e)
        {
            EventHandler handler = StateChanged;
            if (handler != null)
            {
                handler(this, e);
            }
        }

        public enum ValueTypes
        {
            DEFAULT,
            USER
        }
        /// <summary>
        /// Reads the default button alone, so anything other than its checked state counts as USER.
        /// Setting the value that is already chosen changes no check, so neither HandleEnableState
        /// nor StateChanged runs.
        /// </summary>
        public ValueTypes Value
        {
            get
            {
                return _defaultRadio.Checked ? ValueTypes.DEFAULT : ValueTypes.USER;
            }
            set
            {
                if (value == ValueTypes.DEFAULT)
                {
                    _defaultRadio.Checked = true;
                }
                else
                {
                    _userRadio.Checked = true;
                }
            }
        }

        private Control _childItem;
        /// <summary>
        /// Assigning a child applies the current choice at once. A control attached while DEFAULT
        /// is chosen, which is the starting state, is disabled immediately.
        /// </summary>
        public Control ChildItem
        {
            set
            {
                _childItem = value;
                HandleEnableState();
            }
            get { return _childItem; }

        }
        /// <summary>
        /// Does nothing while no child is attached; otherwise the child is enabled exactly when
        /// USER is chosen.
        /// </summary>
        private void HandleEnableState()
        {
            if (ChildItem != null)
            {
                if (Value == ValueTypes.DEFAULT)
                {
                    ChildItem.Enabled = false;
                }
                else
                {
                    ChildItem.Enabled = true;
                }
            }
        }
        /// <summary>
        /// Updates the child before raising StateChanged, so handlers already see the new Enabled
        /// state.
        /// </summary>
        private void StateWasChanged(object sender, EventArgs e)
        {
            HandleEnableState();
            OnStateChanged(e);
        }
    }
}
