/*
 * Builds a two-tab WinForms control whose user entries, radio choices and hover are relayed to the
 * host through three events. InitializeComponent lays out each setting as a row panel that holds a
 * label, an editable user entry and one or more read-only default boxes, and it wires the user
 * entries to ControlValueChangedEventHandler and most labels and radio buttons to the hover
 * relays. The radio handlers restyle their buttons, and the Settings-tab pair also enables or
 * disables the user entries. CheckControlsValues clears the ErrorProvider, runs numeric, sign and
 * range checks over the visible entries, and returns true on any failure; both tab switching and
 * validation cancel on that result. All three events are raised without null checks, so the host
 * must subscribe to each of them before the control receives input or hover.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace LPWControlLibrary
{
    /// <summary>
    /// Panel of footprint settings in two tabs: Settings, with user and default columns, and
    /// Environment, with density levels and courtyard goals. It reports edits and hover to its
    /// host.
    /// </summary>
    public class SMTEnviromentSettings : UserControl
    {
        /// <summary>
        /// Owns ErrorProvider1 and ToolTip1, because both are constructed with this container;
        /// Dispose releases them through it.
        /// </summary>
        private IContainer components;

        #region "Control Definitions"

        /// <summary>
        /// Row layout on the Settings tab: the label runs from x 0 to 174, the user text box sits
        /// at 174 and the read-only default box sits at 224. Combo-box rows use a shorter label,
        /// with the combo at 136.
        /// </summary>
        public System.Windows.Forms.Panel PnlStgSMXpm;
        public System.Windows.Forms.Label LblStgSMXpm;
        public System.Windows.Forms.TextBox TxtBxUsrSMPMX;
        public System.Windows.Forms.TextBox TxtBxDfltSMPMX;
        public System.Windows.Forms.Panel PnlStgSMYpm;
        public System.Windows.Forms.Label LblStgSMYpm;
        public System.Windows.Forms.TextBox TxtBxUsrSMPMY;
        public System.Windows.Forms.TextBox TxtBxDfltSMPMY;
        public System.Windows.Forms.Panel PnlSMTrimShp;
        public System.Windows.Forms.TextBox TxtBxPadTrmShp;
        public System.Windows.Forms.Label LblStgPadTrmShp;
        public System.Windows.Forms.ComboBox CboBxPadTrmShp;
        public System.Windows.Forms.Panel PnlSMPad1Shp;
        public System.Windows.Forms.Label LblStgPad1Shp;
        public System.Windows.Forms.TextBox TxtBxPad1Shp;
        public System.Windows.Forms.ComboBox CboBxPad1Shp;
        public System.Windows.Forms.Panel PnlSMCrnrRad;
        public System.Windows.Forms.TextBox TxtBxDfltCrnrRad;
        public System.Windows.Forms.TextBox TxtBxUsrCrnrRad;
        public System.Windows.Forms.Label LblStgCrnrRad;
        public System.Windows.Forms.Panel Panel5;
        public System.Windows.Forms.TextBox TextBox5;
        public System.Windows.Forms.Label Label3;
        public System.Windows.Forms.Panel PnlLandOnAsy;
        public System.Windows.Forms.ComboBox CboBxUsrLndOnAsy;
        public System.Windows.Forms.Label LblLandOnAsy;
        public System.Windows.Forms.TextBox TxtBxDfltLndOnAsy;
        public System.Windows.Forms.Panel PnlStgFabTol;
        public System.Windows.Forms.TextBox TxtBxUsrFabTol;
        public System.Windows.Forms.TextBox TxtBxDfltFabTol;
        public System.Windows.Forms.Label LblStgFabTol;
        public System.Windows.Forms.Panel PnlSMPadShp;
        public System.Windows.Forms.ComboBox CboBxPadShp;
        public System.Windows.Forms.TextBox TxtBxPadShp;
        public System.Windows.Forms.Label LblStgPadShp;
        /// <summary>
        /// RadBtnDfltStg and RadBtnUsrStng both sit directly on TabPage1, so they form one radio
        /// group. The four environment buttons on TabPage2 form a separate group, and selecting in
        /// one group leaves the other unchanged.
        /// </summary>
        public System.Windows.Forms.RadioButton RadBtnDfltStg;
        public System.Windows.Forms.Panel PnlStgXYrnd;
        public System.Windows.Forms.TextBox TxtBxUsrXYRnd;
        public System.Windows.Forms.TextBox TxtBxDfltXYrnd;
        public System.Windows.Forms.Label LblStgXYRnd;
        public System.Windows.Forms.RadioButton RadBtnUsrStng;
        public System.Windows.Forms.Panel PnlStgCrnd;
        public System.Windows.Forms.TextBox TxtBxUsrCRnd;
        public System.Windows.Forms.TextBox TxtBxDfltCrnd;
        public System.Windows.Forms.Label LblStgCRnd;
        public System.Windows.Forms.Panel PnlStgAsyTol;
        public System.Windows.Forms.TextBox TxtBxUsrAsyTol;
        public System.Windows.Forms.TextBox TxtBxDfltAsyTol;
        public System.Windows.Forms.Label LblStgAsyTol;
        public System.Windows.Forms.Panel PnlStgPMCal;
        public System.Windows.Forms.ComboBox CboBxUsrPMCal;
        public System.Windows.Forms.Label LblStgPMCal;
        public System.Windows.Forms.TextBox TxtBxDfltPMCal;
        public System.Windows.Forms.Panel PnlStgUsrPMPct;
        public System.Windows.Forms.Label LblStgPMPct;
        public System.Windows.Forms.TextBox TxtBxUsrPMPct;
        public System.Windows.Forms.TextBox TxtBxDfltPMPct;
        public System.Windows.Forms.Panel PnlStgUsrPMYpm;
        public System.Windows.Forms.Label LblStgPMYpm;
        public System.Windows.Forms.TextBox TxtBxUsrPMYPM;
        public System.Windows.Forms.TextBox TxtBxDfltPMYPM;
        public System.Windows.Forms.Panel PnlStgUsrPMXpm;
        public System.Windows.Forms.Label LblStgPMXpm;
        public System.Windows.Forms.TextBox TxtBxUsrPMXPM;
        public System.Windows.Forms.TextBox TxtBxDfltPMXPM;
        /// <summary>
        /// Each goal row panel sits at x 8, so its default boxes at 174, 224 and 274 land at 182,
        /// 232 and 282 on the page. That places them under the Least, Nominal and Most buttons and
        /// in line with the courtyard default boxes.
        /// </summary>
        public System.Windows.Forms.TabPage TabPage2;
        public System.Windows.Forms.Panel PnlGoal3;
        public System.Windows.Forms.TextBox TxtBxUsrGoal3;
        public System.Windows.Forms.Label LblStgGoal3;
        public System.Windows.Forms.TextBox TxtBxDfltGoal3N;
        public System.Windows.Forms.TextBox TxtBxDfltGoal3M;
        public System.Windows.Forms.TextBox TxtBxDfltGoal3L;
        public System.Windows.Forms.Panel PnlGoal2;
        public System.Windows.Forms.TextBox TxtBxUsrGoal2;
        public System.Windows.Forms.Label LblStgGoal2;
        public System.Windows.Forms.TextBox TxtBxDfltGoal2N;
        public System.Windows.Forms.TextBox TxtBxDfltGoal2M;
        public System.Windows.Forms.TextBox TxtBxDfltGoal2L;
        public System.Windows.Forms.TextBox TxtBxDfltCYXL;
        public System.Windows.Forms.Panel PnlGoal1;
        public System.Windows.Forms.TextBox TxtBxUsrGoal1;
        public System.Windows.Forms.Label LblStgGoal1;
        public System.Windows.Forms.TextBox TxtBxDfltGoal1N;
        public System.Windows.Forms.TextBox TxtBxDfltGoal1M;
        public System.Windows.Forms.TextBox TxtBxDfltGoal1L;
        public System.Windows.Forms.TextBox TxtBxUsrCYX;
        public System.Windows.Forms.RadioButton RadBtnNom;
        public System.Windows.Forms.Label LblCYXGl;
        public System.Windows.Forms.TextBox TxtBxDfltCYXM;
        public System.Windows.Forms.RadioButton RadBtnUsrEnviron;
        public System.Windows.Forms.RadioButton RadBtnMost;
        public System.Windows.Forms.RadioButton RadBtnLeast;
        public System.Windows.Forms.TextBox TxtBxDfltCYXN;
        public System.Windows.Forms.TabControl TabControlSMStg;
        public System.Windows.Forms.TabPage TabPage1;
        /// <summary>
        /// Holds the per-control error icons. CheckControlsValues fills it, and an edit to a wired
        /// control clears only that control's entry.
        /// </summary>
        private ErrorProvider ErrorProvider1;
        private ToolTip ToolTip1;
        /// <summary>
        /// This is the only check-box row. Its default box is created disabled, and nothing here
        /// enables it; SettingsButtonChanged toggles only the user check box.
        /// </summary>
        public System.Windows.Forms.Panel appendThermalTabNamePanel;
        public System.Windows.Forms.Label ThermalTabNameLabel;
        public System.Windows.Forms.CheckBox defaultAppendThermalTabNameCheckBox;
        public System.Windows.Forms.CheckBox appendThermalTabNameCheckBox;
        #endregion "Control Definitions"

        #region "Code Initialization / Dumbspose"
        /// <summary>
        /// Child controls are released by base.Dispose. The components container is needed only for
        /// the non-control parts, the error provider and the tooltip.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Layout is suspended on every panel before children are added and resumed afterwards,
        /// which avoids repeated layout passes. The solder mask X/Y rows and the four paste mask
        /// rows start hidden, and the validation checks skip them while hidden.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.TabControlSMStg = new System.Windows.Forms.TabControl();
            this.TabPage1 = new System.Windows.Forms.TabPage();
            this.appendThermalTabNamePanel = new System.Windows.Forms.Panel();
            this.ThermalTabNameLabel = new System.Windows.Forms.Label();
            this.defaultAppendThermalTabNameCheckBox = new System.Windows.Forms.CheckBox();
            this.appendThermalTabNameCheckBox = new System.Windows.Forms.CheckBox();
            this.PnlStgSMXpm = new System.Windows.Forms.Panel();
            this.LblStgSMXpm = new System.Windows.Forms.Label();
            this.TxtBxUsrSMPMX = new System.Windows.Forms.TextBox();
            this.TxtBxDfltSMPMX = new System.Windows.Forms.TextBox();
            this.PnlStgSMYpm = new System.Windows.Forms.Panel();
            this.LblStgSMYpm = new System.Windows.Forms.Label();
            this.TxtBxUsrSMPMY = new System.Windows.Forms.TextBox();
            this.TxtBxDfltSMPMY = new System.Windows.Forms.TextBox();
            this.PnlSMTrimShp = new System.Windows.Forms.Panel();
            this.TxtBxPadTrmShp = new System.Windows.Forms.TextBox();
            this.LblStgPadTrmShp = new System.Windows.Forms.Label();
            this.CboBxPadTrmShp = new System.Windows.Forms.ComboBox();
            this.PnlSMPad1Shp = new System.Windows.Forms.Panel();
            this.LblStgPad1Shp = new System.Windows.Forms.Label();
            this.TxtBxPad1Shp = new System.Windows.Forms.TextBox();
            this.CboBxPad1Shp = new System.Windows.Forms.ComboBox();
            this.PnlSMCrnrRad = new System.Windows.Forms.Panel();
            this.TxtBxDfltCrnrRad = new System.Windows.Forms.TextBox();
            this.TxtBxUsrCrnrRad = new System.Windows.Forms.TextBox();
            this.LblStgCrnrRad = new System.Windows.Forms.Label();
            this.Panel5 = new System.Windows.Forms.Panel();
            this.TextBox5 = new System.Windows.Forms.TextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.PnlLandOnAsy = new System.Windows.Forms.Panel();
            this.CboBxUsrLndOnAsy = new System.Windows.Forms.ComboBox();
            this.LblLandOnAsy = new System.Windows.Forms.Label();
            this.TxtBxDfltLndOnAsy = new System.Windows.Forms.TextBox();
            this.PnlStgFabTol = new System.Windows.Forms.Panel();
            this.TxtBxUsrFabTol = new System.Windows.Forms.TextBox();
            this.TxtBxDfltFabTol = new System.Windows.Forms.TextBox();
            this.LblStgFabTol = new System.Windows.Forms.Label();
            this.PnlSMPadShp = new System.Windows.Forms.Panel();
            this.CboBxPadShp = new System.Windows.Forms.ComboBox();
            this.TxtBxPadShp = new System.Windows.Forms.TextBox();
            this.LblStgPadShp = new System.Windows.Forms.Label();
            this.RadBtnDfltStg = new System.Windows.Forms.RadioButton();
            this.PnlStgXYrnd = new System.Windows.Forms.Panel();
            this.TxtBxUsrXYRnd = new System.Windows.Forms.TextBox();
            this.TxtBxDfltXYrnd = new System.Windows.Forms.TextBox();
            this.LblStgXYRnd = new System.Windows.Forms.Label();
            this.RadBtnUsrStng = new System.Windows.Forms.RadioButton();
            this.PnlStgCrnd = new System.Windows.Forms.Panel();
            this.TxtBxUsrCRnd = new System.Windows.Forms.TextBox();
            this.TxtBxDfltCrnd = new System.Windows.Forms.TextBox();
            this.LblStgCRnd = new System.Windows.Forms.Label();
            this.PnlStgAsyTol = new System.Windows.Forms.Panel();
            this.TxtBxUsrAsyTol = new System.Windows.Forms.TextBox();
            this.TxtBxDfltAsyTol = new System.Windows.Forms.TextBox();
            this.LblStgAsyTol = new System.Windows.Forms.Label();
            this.PnlStgPMCal = new System.Windows.Forms.Panel();
            this.CboBxUsrPMCal = new System.Windows.Forms.ComboBox();
            this.LblStgPMCal = new System.Windows.Forms.Label();
            this.TxtBxDfltPMCal = new System.Windows.Forms.TextBox();
            this.PnlStgUsrPMPct = new System.Windows.Forms.Panel();
            this.LblStgPMPct = new System.Windows.Forms.Label();
            this.TxtBxUsrPMPct = new System.Windows.Forms.TextBox();
            this.TxtBxDfltPMPct = new System.Windows.Forms.TextBox();
            this.PnlStgUsrPMYpm = new System.Windows.Forms.Panel();
            this.LblStgPMYpm = new System.Windows.Forms.Label();
            this.TxtBxUsrPMYPM = new System.Windows.Forms.TextBox();
            this.TxtBxDfltPMYPM = new System.Windows.Forms.TextBox();
            this.PnlStgUsrPMXpm = new System.Windows.Forms.Panel();
            this.LblStgPMXpm = new System.Windows.Forms.Label();
            this.TxtBxUsrPMXPM = new System.Windows.Forms.TextBox();
            this.TxtBxDfltPMXPM = new System.Windows.Forms.TextBox();
            this.TabPage2 = new System.Windows.Forms.TabPage();
            this.PnlGoal3 = new System.Windows.Forms.Panel();
            this.TxtBxUsrGoal3 = new System.Windows.Forms.TextBox();
            this.LblStgGoal3 = new System.Windows.Forms.Label();
            this.TxtBxDfltGoal3N = new System.Windows.Forms.TextBox();
            this.TxtBxDfltGoal3M = new System.Windows.Forms.TextBox();
            this.TxtBxDfltGoal3L = new System.Windows.Forms.TextBox();
            this.PnlGoal2 = new System.Windows.Forms.Panel();
            this.TxtBxUsrGoal2 = new System.Windows.Forms.TextBox();
            this.LblStgGoal2 = new System.Windows.Forms.Label();
            this.TxtBxDfltGoal2N = new System.Windows.Forms.TextBox();
            this.TxtBxDfltGoal2M = new System.Windows.Forms.TextBox();
            this.TxtBxDfltGoal2L = new System.Windows.Forms.TextBox();
            this.TxtBxDfltCYXL = new System.Windows.Forms.TextBox();
            this.PnlGoal1 = new System.Windows.Forms.Panel();
            this.TxtBxUsrGoal1 = new System.Windows.Forms.TextBox();
            this.LblStgGoal1 = new System.Windows.Forms.Label();
            this.TxtBxDfltGoal1N = new System.Windows.Forms.TextBox();
            this.TxtBxDfltGoal1M = new System.Windows.Forms.TextBox();
            this.TxtBxDfltGoal1L = new System.Windows.Forms.TextBox();
            this.TxtBxUsrCYX = new System.Windows.Forms.TextBox();
            this.RadBtnNom = new System.Windows.Forms.RadioButton();
            this.LblCYXGl = new System.Windows.Forms.Label();
            this.TxtBxDfltCYXM = new System.Windows.Forms.TextBox();
            this.RadBtnUsrEnviron = new System.Windows.Forms.RadioButton();
            this.RadBtnMost = new System.Windows.Forms.RadioButton();
            this.RadBtnLeast = new System.Windows.Forms.RadioButton();
            this.TxtBxDfltCYXN = new System.Windows.Forms.TextBox();
            this.ErrorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.TabControlSMStg.SuspendLayout();
            this.TabPage1.SuspendLayout();
            this.appendThermalTabNamePanel.SuspendLayout();
            this.PnlStgSMXpm.SuspendLayout();
            this.PnlStgSMYpm.SuspendLayout();
            this.PnlSMTrimShp.SuspendLayout();
            this.PnlSMPad1Shp.SuspendLayout();
            this.PnlSMCrnrRad.SuspendLayout();
            this.Panel5.SuspendLayout();
            this.PnlLandOnAsy.SuspendLayout();
            this.PnlStgFabTol.SuspendLayout();
            this.PnlSMPadShp.SuspendLayout();
            this.PnlStgXYrnd.SuspendLayout();
            this.PnlStgCrnd.SuspendLayout();
            this.PnlStgAsyTol.SuspendLayout();
            this.PnlStgPMCal.SuspendLayout();
            this.PnlStgUsrPMPct.SuspendLayout();
            this.PnlStgUsrPMYpm.SuspendLayout();
            this.PnlStgUsrPMXpm.SuspendLayout();
            this.TabPage2.SuspendLayout();
            this.PnlGoal3.SuspendLayout();
            this.PnlGoal2.SuspendLayout();
            this.PnlGoal1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ErrorProvider1)).BeginInit();
            this.SuspendLayout();
            //
            //TabControlSMStg
            //
            this.TabControlSMStg.Controls.Add(this.TabPage1);
            this.TabControlSMStg.Controls.Add(this.TabPage2);
            this.TabControlSMStg.Location = new System.Drawing.Point(3, 3);
            this.TabControlSMStg.Name = "TabControlSMStg";
            this.TabControlSMStg.SelectedIndex = 0;
            this.TabControlSMStg.ShowToolTips = true;
            this.TabControlSMStg.Size = new System.Drawing.Size(358, 398);
            this.TabControlSMStg.TabIndex = 213;
            this.TabControlSMStg.TabStop = false;
            this.TabControlSMStg.Selecting += new System.Windows.Forms.TabControlCancelEventHandler(this.TabControlSMStg_Selecting);
            this.TabControlSMStg.Validating += new System.ComponentModel.CancelEventHandler(this.TabControlSMStg_Validating);
            //
            //TabPage1
            //
            this.TabPage1.BackColor = System.Drawing.SystemColors.Control;
            this.TabPage1.Controls.Add(this.appendThermalTabNamePanel);
            this.TabPage1.Controls.Add(this.PnlStgSMXpm);
            this.TabPage1.Controls.Add(this.PnlStgSMYpm);
            this.TabPage1.Controls.Add(this.PnlSMTrimShp);
            this.TabPage1.Controls.Add(this.PnlSMPad1Shp);
            this.TabPage1.Controls.Add(this.PnlSMCrnrRad);
            this.TabPage1.Controls.Add(this.PnlLandOnAsy);
            this.TabPage1.Controls.Add(this.PnlStgFabTol);
            this.TabPage1.Controls.Add(this.PnlSMPadShp);
            this.TabPage1.Controls.Add(this.RadBtnDfltStg);
            this.TabPage1.Controls.Add(this.PnlStgXYrnd);
            this.TabPage1.Controls.Add(this.RadBtnUsrStng);
            this.TabPage1.Controls.Add(this.PnlStgCrnd);
            this.TabPage1.Controls.Add(this.PnlStgAsyTol);
            this.TabPage1.Controls.Add(this.PnlStgPMCal);
            this.TabPage1.Controls.Add(this.PnlStgUsrPMPct);
            this.TabPage1.Controls.Add(this.PnlStgUsrPMYpm);
            this.TabPage1.Controls.Add(this.PnlStgUsrPMXpm);
            this.TabPage1.Location = new System.Drawing.Point(4, 22);
            this.TabPage1.Name = "TabPage1";
            this.TabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.TabPage1.Size = new System.Drawing.Size(350, 372);
            this.TabPage1.TabIndex = 0;
            this.TabPage1.Text = "Settings";
            //
            //appendThermalTabNamePanel
            //
            this.appendThermalTabNamePanel.Controls.Add(this.ThermalTabNameLabel);
            this.appendThermalTabNamePanel.Controls.Add(this.defaultAppendThermalTabNameCheckBox);
            this.appendThermalTabNamePanel.Controls.Add(this.appendThermalTabNameCheckBox);
            this.appendThermalTabNamePanel.Location = new System.Drawing.Point(8, 344);
            this.appendThermalTabNamePanel.Margin = new System.Windows.Forms.Padding(1);
            this.appendThermalTabNamePanel.Name = "appendThermalTabNamePanel";
            this.appendThermalTabNamePanel.Size = new System.Drawing.Size(330, 21);
            this.appendThermalTabNamePanel.TabIndex = 662;
            //
            //ThermalTabNameLabel
            //
            this.ThermalTabNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.ThermalTabNameLabel.Cursor = System.Windows.Forms.Cursors.Help;
            this.ThermalTabNameLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ThermalTabNameLabel.Location = new System.Drawing.Point(0, 0);
            this.ThermalTabNameLabel.Name = "ThermalTabNameLabel";
            this.ThermalTabNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.ThermalTabNameLabel.Size = new System.Drawing.Size(174, 21);
            this.ThermalTabNameLabel.TabIndex = 671;
            this.ThermalTabNameLabel.Text = "Append Thermal Tab Name";
            this.ThermalTabNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            //defaultAppendThermalTabNameCheckBox
            //
            this.defaultAppendThermalTabNameCheckBox.AutoSize = true;
            this.defaultAppendThermalTabNameCheckBox.Enabled = false;
            this.defaultAppendThermalTabNameCheckBox.Location = new System.Drawing.Point(241, 3);
            this.defaultAppendThermalTabNameCheckBox.Name = "defaultAppendThermalTabNameCheckBox";
            this.defaultAppendThermalTabNameCheckBox.Size = new System.Drawing.Size(15, 14);
            this.defaultAppendThermalTabNameCheckBox.TabIndex = 680;
            this.defaultAppendThermalTabNameCheckBox.UseVisualStyleBackColor = true;
            //
            //appendThermalTabNameCheckBox
            //
            this.appendThermalTabNameCheckBox.AutoSize = true;
            this.appendThermalTabNameCheckBox.Location = new System.Drawing.Point(187, 3);
            this.appendThermalTabNameCheckBox.Name = "appendThermalTabNameCheckBox";
            this.appendThermalTabNameCheckBox.Size = new System.Drawing.Size(15, 14);
            this.appendThermalTabNameCheckBox.TabIndex = 679;
            this.appendThermalTabNameCheckBox.UseVisualStyleBackColor = true;
            this.appendThermalTabNameCheckBox.CheckedChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //PnlStgSMXpm
            //
            this.PnlStgSMXpm.Controls.Add(this.LblStgSMXpm);
            this.PnlStgSMXpm.Controls.Add(this.TxtBxUsrSMPMX);
            this.PnlStgSMXpm.Controls.Add(this.TxtBxDfltSMPMX);
            this.PnlStgSMXpm.Location = new System.Drawing.Point(8, 119);
            this.PnlStgSMXpm.Name = "PnlStgSMXpm";
            this.PnlStgSMXpm.Size = new System.Drawing.Size(330, 20);
            this.PnlStgSMXpm.TabIndex = 222;
            this.PnlStgSMXpm.Visible = false;
            //
            //LblStgSMXpm
            //
            this.LblStgSMXpm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgSMXpm.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgSMXpm.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgSMXpm.Location = new System.Drawing.Point(0, 0);
            this.LblStgSMXpm.Name = "LblStgSMXpm";
            this.LblStgSMXpm.Size = new System.Drawing.Size(174, 20);
            this.LblStgSMXpm.TabIndex = 368;
            this.LblStgSMXpm.Text = "Solder Mask X (+/-)";
            this.LblStgSMXpm.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgSMXpm.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgSMXpm.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxUsrSMPMX
            //
            this.TxtBxUsrSMPMX.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrSMPMX.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrSMPMX.Name = "TxtBxUsrSMPMX";
            this.TxtBxUsrSMPMX.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrSMPMX.TabIndex = 223;
            this.TxtBxUsrSMPMX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrSMPMX.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltSMPMX
            //
            this.TxtBxDfltSMPMX.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltSMPMX.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltSMPMX.Name = "TxtBxDfltSMPMX";
            this.TxtBxDfltSMPMX.ReadOnly = true;
            this.TxtBxDfltSMPMX.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltSMPMX.TabIndex = 369;
            this.TxtBxDfltSMPMX.TabStop = false;
            this.TxtBxDfltSMPMX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //PnlStgSMYpm
            //
            this.PnlStgSMYpm.Controls.Add(this.LblStgSMYpm);
            this.PnlStgSMYpm.Controls.Add(this.TxtBxUsrSMPMY);
            this.PnlStgSMYpm.Controls.Add(this.TxtBxDfltSMPMY);
            this.PnlStgSMYpm.Location = new System.Drawing.Point(8, 139);
            this.PnlStgSMYpm.Name = "PnlStgSMYpm";
            this.PnlStgSMYpm.Size = new System.Drawing.Size(330, 20);
            this.PnlStgSMYpm.TabIndex = 224;
            this.PnlStgSMYpm.Visible = false;
            //
            //LblStgSMYpm
            //
            this.LblStgSMYpm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgSMYpm.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgSMYpm.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgSMYpm.Location = new System.Drawing.Point(0, 0);
            this.LblStgSMYpm.Name = "LblStgSMYpm";
            this.LblStgSMYpm.Size = new System.Drawing.Size(174, 20);
            this.LblStgSMYpm.TabIndex = 368;
            this.LblStgSMYpm.Text = "Solder Mask Y (+/-)";
            this.LblStgSMYpm.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgSMYpm.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgSMYpm.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxUsrSMPMY
            //
            this.TxtBxUsrSMPMY.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrSMPMY.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrSMPMY.Name = "TxtBxUsrSMPMY";
            this.TxtBxUsrSMPMY.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrSMPMY.TabIndex = 225;
            this.TxtBxUsrSMPMY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrSMPMY.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltSMPMY
            //
            this.TxtBxDfltSMPMY.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltSMPMY.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltSMPMY.Name = "TxtBxDfltSMPMY";
            this.TxtBxDfltSMPMY.ReadOnly = true;
            this.TxtBxDfltSMPMY.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltSMPMY.TabIndex = 369;
            this.TxtBxDfltSMPMY.TabStop = false;
            this.TxtBxDfltSMPMY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //PnlSMTrimShp
            //
            this.PnlSMTrimShp.Controls.Add(this.TxtBxPadTrmShp);
            this.PnlSMTrimShp.Controls.Add(this.LblStgPadTrmShp);
            this.PnlSMTrimShp.Controls.Add(this.CboBxPadTrmShp);
            this.PnlSMTrimShp.Location = new System.Drawing.Point(8, 282);
            this.PnlSMTrimShp.Name = "PnlSMTrimShp";
            this.PnlSMTrimShp.Size = new System.Drawing.Size(330, 21);
            this.PnlSMTrimShp.TabIndex = 678;
            //
            //TxtBxPadTrmShp
            //
            this.TxtBxPadTrmShp.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxPadTrmShp.Location = new System.Drawing.Point(224, 0);
            this.TxtBxPadTrmShp.Name = "TxtBxPadTrmShp";
            this.TxtBxPadTrmShp.ReadOnly = true;
            this.TxtBxPadTrmShp.Size = new System.Drawing.Size(70, 20);
            this.TxtBxPadTrmShp.TabIndex = 671;
            this.TxtBxPadTrmShp.TabStop = false;
            this.TxtBxPadTrmShp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //LblStgPadTrmShp
            //
            this.LblStgPadTrmShp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgPadTrmShp.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgPadTrmShp.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgPadTrmShp.Location = new System.Drawing.Point(0, 0);
            this.LblStgPadTrmShp.Name = "LblStgPadTrmShp";
            this.LblStgPadTrmShp.Size = new System.Drawing.Size(138, 21);
            this.LblStgPadTrmShp.TabIndex = 670;
            this.LblStgPadTrmShp.Text = "Auto-trim Land Shape";
            this.LblStgPadTrmShp.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgPadTrmShp.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgPadTrmShp.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //CboBxPadTrmShp
            //
            this.CboBxPadTrmShp.BackColor = System.Drawing.SystemColors.Window;
            this.CboBxPadTrmShp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CboBxPadTrmShp.ItemHeight = 13;
            this.CboBxPadTrmShp.Items.AddRange(new object[] {
			"Oblong",
			"Rectangular"});
            this.CboBxPadTrmShp.Location = new System.Drawing.Point(136, 0);
            this.CboBxPadTrmShp.Name = "CboBxPadTrmShp";
            this.CboBxPadTrmShp.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.CboBxPadTrmShp.Size = new System.Drawing.Size(88, 21);
            this.CboBxPadTrmShp.TabIndex = 669;
            this.CboBxPadTrmShp.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //PnlSMPad1Shp
            //
            this.PnlSMPad1Shp.Controls.Add(this.LblStgPad1Shp);
            this.PnlSMPad1Shp.Controls.Add(this.TxtBxPad1Shp);
            this.PnlSMPad1Shp.Controls.Add(this.CboBxPad1Shp);
            this.PnlSMPad1Shp.Location = new System.Drawing.Point(8, 261);
            this.PnlSMPad1Shp.Name = "PnlSMPad1Shp";
            this.PnlSMPad1Shp.Size = new System.Drawing.Size(330, 21);
            this.PnlSMPad1Shp.TabIndex = 677;
            //
            //LblStgPad1Shp
            //
            this.LblStgPad1Shp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgPad1Shp.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgPad1Shp.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgPad1Shp.Location = new System.Drawing.Point(0, 0);
            this.LblStgPad1Shp.Name = "LblStgPad1Shp";
            this.LblStgPad1Shp.Size = new System.Drawing.Size(136, 21);
            this.LblStgPad1Shp.TabIndex = 667;
            this.LblStgPad1Shp.Text = "Pin 1 Land Shape";
            this.LblStgPad1Shp.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgPad1Shp.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgPad1Shp.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxPad1Shp
            //
            this.TxtBxPad1Shp.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxPad1Shp.Location = new System.Drawing.Point(224, 0);
            this.TxtBxPad1Shp.Name = "TxtBxPad1Shp";
            this.TxtBxPad1Shp.ReadOnly = true;
            this.TxtBxPad1Shp.Size = new System.Drawing.Size(70, 20);
            this.TxtBxPad1Shp.TabIndex = 668;
            this.TxtBxPad1Shp.TabStop = false;
            this.TxtBxPad1Shp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //CboBxPad1Shp
            //
            this.CboBxPad1Shp.BackColor = System.Drawing.SystemColors.Window;
            this.CboBxPad1Shp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CboBxPad1Shp.ItemHeight = 13;
            this.CboBxPad1Shp.Items.AddRange(new object[] {
			"Oblong",
			"Rectangular"});
            this.CboBxPad1Shp.Location = new System.Drawing.Point(136, 0);
            this.CboBxPad1Shp.Name = "CboBxPad1Shp";
            this.CboBxPad1Shp.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.CboBxPad1Shp.Size = new System.Drawing.Size(88, 21);
            this.CboBxPad1Shp.TabIndex = 666;
            this.CboBxPad1Shp.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //PnlSMCrnrRad
            //
            this.PnlSMCrnrRad.Controls.Add(this.TxtBxDfltCrnrRad);
            this.PnlSMCrnrRad.Controls.Add(this.TxtBxUsrCrnrRad);
            this.PnlSMCrnrRad.Controls.Add(this.LblStgCrnrRad);
            this.PnlSMCrnrRad.Controls.Add(this.Panel5);
            this.PnlSMCrnrRad.Location = new System.Drawing.Point(8, 303);
            this.PnlSMCrnrRad.Name = "PnlSMCrnrRad";
            this.PnlSMCrnrRad.Size = new System.Drawing.Size(330, 20);
            this.PnlSMCrnrRad.TabIndex = 676;
            //
            //TxtBxDfltCrnrRad
            //
            this.TxtBxDfltCrnrRad.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltCrnrRad.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltCrnrRad.Name = "TxtBxDfltCrnrRad";
            this.TxtBxDfltCrnrRad.ReadOnly = true;
            this.TxtBxDfltCrnrRad.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltCrnrRad.TabIndex = 676;
            this.TxtBxDfltCrnrRad.TabStop = false;
            this.TxtBxDfltCrnrRad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxUsrCrnrRad
            //
            this.TxtBxUsrCrnrRad.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrCrnrRad.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrCrnrRad.Name = "TxtBxUsrCrnrRad";
            this.TxtBxUsrCrnrRad.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrCrnrRad.TabIndex = 229;
            this.TxtBxUsrCrnrRad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrCrnrRad.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //LblStgCrnrRad
            //
            this.LblStgCrnrRad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgCrnrRad.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgCrnrRad.Location = new System.Drawing.Point(0, 0);
            this.LblStgCrnrRad.Name = "LblStgCrnrRad";
            this.LblStgCrnrRad.Size = new System.Drawing.Size(174, 20);
            this.LblStgCrnrRad.TabIndex = 355;
            this.LblStgCrnrRad.Text = "Corner Radius";
            this.LblStgCrnrRad.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgCrnrRad.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgCrnrRad.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //Panel5
            //
            this.Panel5.Controls.Add(this.TextBox5);
            this.Panel5.Controls.Add(this.Label3);
            this.Panel5.Location = new System.Drawing.Point(0, 23);
            this.Panel5.Name = "Panel5";
            this.Panel5.Size = new System.Drawing.Size(192, 20);
            this.Panel5.TabIndex = 642;
            //
            //TextBox5
            //
            this.TextBox5.BackColor = System.Drawing.SystemColors.Window;
            this.TextBox5.Location = new System.Drawing.Point(138, 0);
            this.TextBox5.Name = "TextBox5";
            this.TextBox5.Size = new System.Drawing.Size(50, 20);
            this.TextBox5.TabIndex = 309;
            this.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //Label3
            //
            this.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.Label3.Location = new System.Drawing.Point(2, 0);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(136, 20);
            this.Label3.TabIndex = 368;
            this.Label3.Text = "Solder Mask (+/-)";
            this.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            //PnlLandOnAsy
            //
            this.PnlLandOnAsy.Controls.Add(this.CboBxUsrLndOnAsy);
            this.PnlLandOnAsy.Controls.Add(this.LblLandOnAsy);
            this.PnlLandOnAsy.Controls.Add(this.TxtBxDfltLndOnAsy);
            this.PnlLandOnAsy.Location = new System.Drawing.Point(8, 323);
            this.PnlLandOnAsy.Name = "PnlLandOnAsy";
            this.PnlLandOnAsy.Size = new System.Drawing.Size(330, 21);
            this.PnlLandOnAsy.TabIndex = 674;
            //
            //CboBxUsrLndOnAsy
            //
            this.CboBxUsrLndOnAsy.BackColor = System.Drawing.SystemColors.Window;
            this.CboBxUsrLndOnAsy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CboBxUsrLndOnAsy.ItemHeight = 13;
            this.CboBxUsrLndOnAsy.Items.AddRange(new object[] {
			"none",
			"filled",
			"outline"});
            this.CboBxUsrLndOnAsy.Location = new System.Drawing.Point(136, 0);
            this.CboBxUsrLndOnAsy.Name = "CboBxUsrLndOnAsy";
            this.CboBxUsrLndOnAsy.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.CboBxUsrLndOnAsy.Size = new System.Drawing.Size(88, 21);
            this.CboBxUsrLndOnAsy.TabIndex = 670;
            this.CboBxUsrLndOnAsy.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //LblLandOnAsy
            //
            this.LblLandOnAsy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblLandOnAsy.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblLandOnAsy.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblLandOnAsy.Location = new System.Drawing.Point(0, 0);
            this.LblLandOnAsy.Name = "LblLandOnAsy";
            this.LblLandOnAsy.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.LblLandOnAsy.Size = new System.Drawing.Size(136, 21);
            this.LblLandOnAsy.TabIndex = 372;
            this.LblLandOnAsy.Text = "Lands on Assembly";
            this.LblLandOnAsy.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblLandOnAsy.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblLandOnAsy.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxDfltLndOnAsy
            //
            this.TxtBxDfltLndOnAsy.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltLndOnAsy.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltLndOnAsy.Name = "TxtBxDfltLndOnAsy";
            this.TxtBxDfltLndOnAsy.ReadOnly = true;
            this.TxtBxDfltLndOnAsy.Size = new System.Drawing.Size(70, 20);
            this.TxtBxDfltLndOnAsy.TabIndex = 373;
            this.TxtBxDfltLndOnAsy.TabStop = false;
            this.TxtBxDfltLndOnAsy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //PnlStgFabTol
            //
            this.PnlStgFabTol.Controls.Add(this.TxtBxUsrFabTol);
            this.PnlStgFabTol.Controls.Add(this.TxtBxDfltFabTol);
            this.PnlStgFabTol.Controls.Add(this.LblStgFabTol);
            this.PnlStgFabTol.Location = new System.Drawing.Point(8, 39);
            this.PnlStgFabTol.Name = "PnlStgFabTol";
            this.PnlStgFabTol.Size = new System.Drawing.Size(330, 20);
            this.PnlStgFabTol.TabIndex = 214;
            //
            //TxtBxUsrFabTol
            //
            this.TxtBxUsrFabTol.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrFabTol.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrFabTol.Name = "TxtBxUsrFabTol";
            this.TxtBxUsrFabTol.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrFabTol.TabIndex = 215;
            this.TxtBxUsrFabTol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrFabTol.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltFabTol
            //
            this.TxtBxDfltFabTol.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltFabTol.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltFabTol.Name = "TxtBxDfltFabTol";
            this.TxtBxDfltFabTol.ReadOnly = true;
            this.TxtBxDfltFabTol.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltFabTol.TabIndex = 661;
            this.TxtBxDfltFabTol.TabStop = false;
            this.TxtBxDfltFabTol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //LblStgFabTol
            //
            this.LblStgFabTol.BackColor = System.Drawing.SystemColors.Control;
            this.LblStgFabTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgFabTol.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgFabTol.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
            this.LblStgFabTol.ForeColor = System.Drawing.SystemColors.MenuText;
            this.LblStgFabTol.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgFabTol.Location = new System.Drawing.Point(0, 0);
            this.LblStgFabTol.Name = "LblStgFabTol";
            this.LblStgFabTol.Size = new System.Drawing.Size(174, 20);
            this.LblStgFabTol.TabIndex = 151;
            this.LblStgFabTol.Text = "Fabrication Tol. (±)";
            this.LblStgFabTol.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgFabTol.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgFabTol.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //PnlSMPadShp
            //
            this.PnlSMPadShp.Controls.Add(this.CboBxPadShp);
            this.PnlSMPadShp.Controls.Add(this.TxtBxPadShp);
            this.PnlSMPadShp.Controls.Add(this.LblStgPadShp);
            this.PnlSMPadShp.Location = new System.Drawing.Point(8, 240);
            this.PnlSMPadShp.Name = "PnlSMPadShp";
            this.PnlSMPadShp.Size = new System.Drawing.Size(330, 21);
            this.PnlSMPadShp.TabIndex = 238;
            //
            //CboBxPadShp
            //
            this.CboBxPadShp.BackColor = System.Drawing.SystemColors.Window;
            this.CboBxPadShp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CboBxPadShp.ItemHeight = 13;
            this.CboBxPadShp.Items.AddRange(new object[] {
			"Oblong",
			"Rectangular"});
            this.CboBxPadShp.Location = new System.Drawing.Point(136, 0);
            this.CboBxPadShp.Name = "CboBxPadShp";
            this.CboBxPadShp.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.CboBxPadShp.Size = new System.Drawing.Size(88, 21);
            this.CboBxPadShp.TabIndex = 239;
            this.CboBxPadShp.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxPadShp
            //
            this.TxtBxPadShp.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxPadShp.Location = new System.Drawing.Point(224, 0);
            this.TxtBxPadShp.Name = "TxtBxPadShp";
            this.TxtBxPadShp.ReadOnly = true;
            this.TxtBxPadShp.Size = new System.Drawing.Size(70, 20);
            this.TxtBxPadShp.TabIndex = 665;
            this.TxtBxPadShp.TabStop = false;
            this.TxtBxPadShp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //LblStgPadShp
            //
            this.LblStgPadShp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgPadShp.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgPadShp.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgPadShp.Location = new System.Drawing.Point(0, 0);
            this.LblStgPadShp.Name = "LblStgPadShp";
            this.LblStgPadShp.Size = new System.Drawing.Size(136, 21);
            this.LblStgPadShp.TabIndex = 355;
            this.LblStgPadShp.Text = "Default Land Shape";
            this.LblStgPadShp.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgPadShp.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgPadShp.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //RadBtnDfltStg
            //
            this.RadBtnDfltStg.CheckAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnDfltStg.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.RadBtnDfltStg.Location = new System.Drawing.Point(226, 3);
            this.RadBtnDfltStg.Name = "RadBtnDfltStg";
            this.RadBtnDfltStg.Size = new System.Drawing.Size(62, 32);
            this.RadBtnDfltStg.TabIndex = 213;
            this.RadBtnDfltStg.Text = "Default";
            this.RadBtnDfltStg.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnDfltStg.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.RadBtnDfltStg.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            this.RadBtnDfltStg.CheckedChanged += new EventHandler(SettingsButtonChanged);
            //
            //PnlStgXYrnd
            //
            this.PnlStgXYrnd.Controls.Add(this.TxtBxUsrXYRnd);
            this.PnlStgXYrnd.Controls.Add(this.TxtBxDfltXYrnd);
            this.PnlStgXYrnd.Controls.Add(this.LblStgXYRnd);
            this.PnlStgXYrnd.Location = new System.Drawing.Point(8, 99);
            this.PnlStgXYrnd.Name = "PnlStgXYrnd";
            this.PnlStgXYrnd.Size = new System.Drawing.Size(330, 20);
            this.PnlStgXYrnd.TabIndex = 220;
            //
            //TxtBxUsrXYRnd
            //
            this.TxtBxUsrXYRnd.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrXYRnd.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrXYRnd.Name = "TxtBxUsrXYRnd";
            this.TxtBxUsrXYRnd.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrXYRnd.TabIndex = 221;
            this.TxtBxUsrXYRnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrXYRnd.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltXYrnd
            //
            this.TxtBxDfltXYrnd.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltXYrnd.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltXYrnd.Name = "TxtBxDfltXYrnd";
            this.TxtBxDfltXYrnd.ReadOnly = true;
            this.TxtBxDfltXYrnd.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltXYrnd.TabIndex = 664;
            this.TxtBxDfltXYrnd.TabStop = false;
            this.TxtBxDfltXYrnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //LblStgXYRnd
            //
            this.LblStgXYRnd.BackColor = System.Drawing.SystemColors.Control;
            this.LblStgXYRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgXYRnd.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgXYRnd.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
            this.LblStgXYRnd.ForeColor = System.Drawing.SystemColors.WindowText;
            this.LblStgXYRnd.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgXYRnd.Location = new System.Drawing.Point(0, 0);
            this.LblStgXYRnd.Name = "LblStgXYRnd";
            this.LblStgXYRnd.Size = new System.Drawing.Size(174, 20);
            this.LblStgXYRnd.TabIndex = 288;
            this.LblStgXYRnd.Text = "Land Size Roundoff (X,Y)";
            this.LblStgXYRnd.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgXYRnd.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgXYRnd.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //RadBtnUsrStng
            //
            this.RadBtnUsrStng.CheckAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnUsrStng.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.RadBtnUsrStng.Location = new System.Drawing.Point(182, 3);
            this.RadBtnUsrStng.Name = "RadBtnUsrStng";
            this.RadBtnUsrStng.Size = new System.Drawing.Size(50, 32);
            this.RadBtnUsrStng.TabIndex = 212;
            this.RadBtnUsrStng.Text = "User";
            this.RadBtnUsrStng.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnUsrStng.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.RadBtnUsrStng.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            this.RadBtnUsrStng.CheckedChanged += new EventHandler(SettingsButtonChanged);
            //
            //PnlStgCrnd
            //
            this.PnlStgCrnd.Controls.Add(this.TxtBxUsrCRnd);
            this.PnlStgCrnd.Controls.Add(this.TxtBxDfltCrnd);
            this.PnlStgCrnd.Controls.Add(this.LblStgCRnd);
            this.PnlStgCrnd.Location = new System.Drawing.Point(8, 79);
            this.PnlStgCrnd.Name = "PnlStgCrnd";
            this.PnlStgCrnd.Size = new System.Drawing.Size(330, 20);
            this.PnlStgCrnd.TabIndex = 218;
            //
            //TxtBxUsrCRnd
            //
            this.TxtBxUsrCRnd.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrCRnd.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrCRnd.Name = "TxtBxUsrCRnd";
            this.TxtBxUsrCRnd.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrCRnd.TabIndex = 219;
            this.TxtBxUsrCRnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrCRnd.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltCrnd
            //
            this.TxtBxDfltCrnd.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltCrnd.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltCrnd.Name = "TxtBxDfltCrnd";
            this.TxtBxDfltCrnd.ReadOnly = true;
            this.TxtBxDfltCrnd.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltCrnd.TabIndex = 663;
            this.TxtBxDfltCrnd.TabStop = false;
            this.TxtBxDfltCrnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //LblStgCRnd
            //
            this.LblStgCRnd.BackColor = System.Drawing.SystemColors.Control;
            this.LblStgCRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgCRnd.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgCRnd.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
            this.LblStgCRnd.ForeColor = System.Drawing.SystemColors.WindowText;
            this.LblStgCRnd.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgCRnd.Location = new System.Drawing.Point(0, 0);
            this.LblStgCRnd.Name = "LblStgCRnd";
            this.LblStgCRnd.Size = new System.Drawing.Size(174, 20);
            this.LblStgCRnd.TabIndex = 290;
            this.LblStgCRnd.Text = "Land Place Roundoff (C)";
            this.LblStgCRnd.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgCRnd.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgCRnd.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //PnlStgAsyTol
            //
            this.PnlStgAsyTol.Controls.Add(this.TxtBxUsrAsyTol);
            this.PnlStgAsyTol.Controls.Add(this.TxtBxDfltAsyTol);
            this.PnlStgAsyTol.Controls.Add(this.LblStgAsyTol);
            this.PnlStgAsyTol.Location = new System.Drawing.Point(8, 59);
            this.PnlStgAsyTol.Name = "PnlStgAsyTol";
            this.PnlStgAsyTol.Size = new System.Drawing.Size(330, 20);
            this.PnlStgAsyTol.TabIndex = 216;
            //
            //TxtBxUsrAsyTol
            //
            this.TxtBxUsrAsyTol.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrAsyTol.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrAsyTol.Name = "TxtBxUsrAsyTol";
            this.TxtBxUsrAsyTol.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrAsyTol.TabIndex = 217;
            this.TxtBxUsrAsyTol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrAsyTol.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltAsyTol
            //
            this.TxtBxDfltAsyTol.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltAsyTol.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltAsyTol.Name = "TxtBxDfltAsyTol";
            this.TxtBxDfltAsyTol.ReadOnly = true;
            this.TxtBxDfltAsyTol.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltAsyTol.TabIndex = 662;
            this.TxtBxDfltAsyTol.TabStop = false;
            this.TxtBxDfltAsyTol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //LblStgAsyTol
            //
            this.LblStgAsyTol.BackColor = System.Drawing.SystemColors.Control;
            this.LblStgAsyTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgAsyTol.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgAsyTol.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
            this.LblStgAsyTol.ForeColor = System.Drawing.SystemColors.WindowText;
            this.LblStgAsyTol.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgAsyTol.Location = new System.Drawing.Point(0, 0);
            this.LblStgAsyTol.Name = "LblStgAsyTol";
            this.LblStgAsyTol.Size = new System.Drawing.Size(174, 20);
            this.LblStgAsyTol.TabIndex = 152;
            this.LblStgAsyTol.Text = "Placement Tol. (±)";
            this.LblStgAsyTol.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgAsyTol.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgAsyTol.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //PnlStgPMCal
            //
            this.PnlStgPMCal.Controls.Add(this.CboBxUsrPMCal);
            this.PnlStgPMCal.Controls.Add(this.LblStgPMCal);
            this.PnlStgPMCal.Controls.Add(this.TxtBxDfltPMCal);
            this.PnlStgPMCal.Location = new System.Drawing.Point(8, 159);
            this.PnlStgPMCal.Name = "PnlStgPMCal";
            this.PnlStgPMCal.Size = new System.Drawing.Size(330, 21);
            this.PnlStgPMCal.TabIndex = 226;
            this.PnlStgPMCal.Visible = false;
            //
            //CboBxUsrPMCal
            //
            this.CboBxUsrPMCal.BackColor = System.Drawing.SystemColors.Window;
            this.CboBxUsrPMCal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CboBxUsrPMCal.ItemHeight = 13;
            this.CboBxUsrPMCal.Items.AddRange(new object[] {
			"units",
			"percent"});
            this.CboBxUsrPMCal.Location = new System.Drawing.Point(136, 0);
            this.CboBxUsrPMCal.Name = "CboBxUsrPMCal";
            this.CboBxUsrPMCal.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.CboBxUsrPMCal.Size = new System.Drawing.Size(88, 21);
            this.CboBxUsrPMCal.TabIndex = 227;
            this.CboBxUsrPMCal.SelectedIndexChanged += new System.EventHandler(this.CboBxUsrPMCal_SelectedIndexChanged);
            this.CboBxUsrPMCal.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //LblStgPMCal
            //
            this.LblStgPMCal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgPMCal.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgPMCal.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgPMCal.Location = new System.Drawing.Point(0, 0);
            this.LblStgPMCal.Name = "LblStgPMCal";
            this.LblStgPMCal.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.LblStgPMCal.Size = new System.Drawing.Size(136, 21);
            this.LblStgPMCal.TabIndex = 372;
            this.LblStgPMCal.Text = "Paste Mask Method";
            this.LblStgPMCal.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgPMCal.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgPMCal.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxDfltPMCal
            //
            this.TxtBxDfltPMCal.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltPMCal.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltPMCal.Name = "TxtBxDfltPMCal";
            this.TxtBxDfltPMCal.ReadOnly = true;
            this.TxtBxDfltPMCal.Size = new System.Drawing.Size(70, 20);
            this.TxtBxDfltPMCal.TabIndex = 373;
            this.TxtBxDfltPMCal.TabStop = false;
            this.TxtBxDfltPMCal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //PnlStgUsrPMPct
            //
            this.PnlStgUsrPMPct.Controls.Add(this.LblStgPMPct);
            this.PnlStgUsrPMPct.Controls.Add(this.TxtBxUsrPMPct);
            this.PnlStgUsrPMPct.Controls.Add(this.TxtBxDfltPMPct);
            this.PnlStgUsrPMPct.Location = new System.Drawing.Point(8, 220);
            this.PnlStgUsrPMPct.Name = "PnlStgUsrPMPct";
            this.PnlStgUsrPMPct.Size = new System.Drawing.Size(330, 20);
            this.PnlStgUsrPMPct.TabIndex = 232;
            this.PnlStgUsrPMPct.Visible = false;
            //
            //LblStgPMPct
            //
            this.LblStgPMPct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgPMPct.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgPMPct.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgPMPct.Location = new System.Drawing.Point(0, 0);
            this.LblStgPMPct.Name = "LblStgPMPct";
            this.LblStgPMPct.Size = new System.Drawing.Size(174, 20);
            this.LblStgPMPct.TabIndex = 370;
            this.LblStgPMPct.Text = "Paste Mask (%)";
            this.LblStgPMPct.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgPMPct.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgPMPct.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxUsrPMPct
            //
            this.TxtBxUsrPMPct.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.TxtBxUsrPMPct.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrPMPct.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrPMPct.Name = "TxtBxUsrPMPct";
            this.TxtBxUsrPMPct.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrPMPct.TabIndex = 233;
            this.TxtBxUsrPMPct.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrPMPct.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltPMPct
            //
            this.TxtBxDfltPMPct.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltPMPct.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltPMPct.Name = "TxtBxDfltPMPct";
            this.TxtBxDfltPMPct.ReadOnly = true;
            this.TxtBxDfltPMPct.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltPMPct.TabIndex = 371;
            this.TxtBxDfltPMPct.TabStop = false;
            this.TxtBxDfltPMPct.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //PnlStgUsrPMYpm
            //
            this.PnlStgUsrPMYpm.Controls.Add(this.LblStgPMYpm);
            this.PnlStgUsrPMYpm.Controls.Add(this.TxtBxUsrPMYPM);
            this.PnlStgUsrPMYpm.Controls.Add(this.TxtBxDfltPMYPM);
            this.PnlStgUsrPMYpm.Location = new System.Drawing.Point(8, 200);
            this.PnlStgUsrPMYpm.Name = "PnlStgUsrPMYpm";
            this.PnlStgUsrPMYpm.Size = new System.Drawing.Size(330, 20);
            this.PnlStgUsrPMYpm.TabIndex = 230;
            this.PnlStgUsrPMYpm.Visible = false;
            //
            //LblStgPMYpm
            //
            this.LblStgPMYpm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgPMYpm.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgPMYpm.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgPMYpm.Location = new System.Drawing.Point(0, 0);
            this.LblStgPMYpm.Name = "LblStgPMYpm";
            this.LblStgPMYpm.Size = new System.Drawing.Size(174, 20);
            this.LblStgPMYpm.TabIndex = 372;
            this.LblStgPMYpm.Text = "Paste Mask Y (+/-)";
            this.LblStgPMYpm.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgPMYpm.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgPMYpm.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxUsrPMYPM
            //
            this.TxtBxUsrPMYPM.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrPMYPM.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrPMYPM.Name = "TxtBxUsrPMYPM";
            this.TxtBxUsrPMYPM.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrPMYPM.TabIndex = 231;
            this.TxtBxUsrPMYPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrPMYPM.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltPMYPM
            //
            this.TxtBxDfltPMYPM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltPMYPM.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltPMYPM.Name = "TxtBxDfltPMYPM";
            this.TxtBxDfltPMYPM.ReadOnly = true;
            this.TxtBxDfltPMYPM.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltPMYPM.TabIndex = 373;
            this.TxtBxDfltPMYPM.TabStop = false;
            this.TxtBxDfltPMYPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //PnlStgUsrPMXpm
            //
            this.PnlStgUsrPMXpm.Controls.Add(this.LblStgPMXpm);
            this.PnlStgUsrPMXpm.Controls.Add(this.TxtBxUsrPMXPM);
            this.PnlStgUsrPMXpm.Controls.Add(this.TxtBxDfltPMXPM);
            this.PnlStgUsrPMXpm.Location = new System.Drawing.Point(8, 180);
            this.PnlStgUsrPMXpm.Name = "PnlStgUsrPMXpm";
            this.PnlStgUsrPMXpm.Size = new System.Drawing.Size(330, 20);
            this.PnlStgUsrPMXpm.TabIndex = 228;
            this.PnlStgUsrPMXpm.Visible = false;
            //
            //LblStgPMXpm
            //
            this.LblStgPMXpm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgPMXpm.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgPMXpm.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgPMXpm.Location = new System.Drawing.Point(0, 0);
            this.LblStgPMXpm.Name = "LblStgPMXpm";
            this.LblStgPMXpm.Size = new System.Drawing.Size(174, 20);
            this.LblStgPMXpm.TabIndex = 370;
            this.LblStgPMXpm.Text = "Paste Mask X (+/-)";
            this.LblStgPMXpm.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgPMXpm.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgPMXpm.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxUsrPMXPM
            //
            this.TxtBxUsrPMXPM.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrPMXPM.Location = new System.Drawing.Point(174, 0);
            this.TxtBxUsrPMXPM.Name = "TxtBxUsrPMXPM";
            this.TxtBxUsrPMXPM.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrPMXPM.TabIndex = 229;
            this.TxtBxUsrPMXPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrPMXPM.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //TxtBxDfltPMXPM
            //
            this.TxtBxDfltPMXPM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltPMXPM.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltPMXPM.Name = "TxtBxDfltPMXPM";
            this.TxtBxDfltPMXPM.ReadOnly = true;
            this.TxtBxDfltPMXPM.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltPMXPM.TabIndex = 371;
            this.TxtBxDfltPMXPM.TabStop = false;
            this.TxtBxDfltPMXPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TabPage2
            //
            this.TabPage2.BackColor = System.Drawing.SystemColors.Control;
            this.TabPage2.Controls.Add(this.PnlGoal3);
            this.TabPage2.Controls.Add(this.PnlGoal2);
            this.TabPage2.Controls.Add(this.TxtBxDfltCYXL);
            this.TabPage2.Controls.Add(this.PnlGoal1);
            this.TabPage2.Controls.Add(this.TxtBxUsrCYX);
            this.TabPage2.Controls.Add(this.RadBtnNom);
            this.TabPage2.Controls.Add(this.LblCYXGl);
            this.TabPage2.Controls.Add(this.TxtBxDfltCYXM);
            this.TabPage2.Controls.Add(this.RadBtnUsrEnviron);
            this.TabPage2.Controls.Add(this.RadBtnMost);
            this.TabPage2.Controls.Add(this.RadBtnLeast);
            this.TabPage2.Controls.Add(this.TxtBxDfltCYXN);
            this.TabPage2.Location = new System.Drawing.Point(4, 22);
            this.TabPage2.Name = "TabPage2";
            this.TabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.TabPage2.Size = new System.Drawing.Size(350, 368);
            this.TabPage2.TabIndex = 1;
            this.TabPage2.Text = "Environment";
            //
            //PnlGoal3
            //
            this.PnlGoal3.Controls.Add(this.TxtBxUsrGoal3);
            this.PnlGoal3.Controls.Add(this.LblStgGoal3);
            this.PnlGoal3.Controls.Add(this.TxtBxDfltGoal3N);
            this.PnlGoal3.Controls.Add(this.TxtBxDfltGoal3M);
            this.PnlGoal3.Controls.Add(this.TxtBxDfltGoal3L);
            this.PnlGoal3.Location = new System.Drawing.Point(8, 104);
            this.PnlGoal3.Name = "PnlGoal3";
            this.PnlGoal3.Size = new System.Drawing.Size(330, 20);
            this.PnlGoal3.TabIndex = 693;
            //
            //TxtBxUsrGoal3
            //
            this.TxtBxUsrGoal3.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrGoal3.Location = new System.Drawing.Point(124, 0);
            this.TxtBxUsrGoal3.Name = "TxtBxUsrGoal3";
            this.TxtBxUsrGoal3.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrGoal3.TabIndex = 220;
            this.TxtBxUsrGoal3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrGoal3.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //LblStgGoal3
            //
            this.LblStgGoal3.BackColor = System.Drawing.SystemColors.Control;
            this.LblStgGoal3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgGoal3.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgGoal3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
            this.LblStgGoal3.ForeColor = System.Drawing.SystemColors.WindowText;
            this.LblStgGoal3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgGoal3.Location = new System.Drawing.Point(0, 0);
            this.LblStgGoal3.Name = "LblStgGoal3";
            this.LblStgGoal3.Size = new System.Drawing.Size(123, 20);
            this.LblStgGoal3.TabIndex = 671;
            this.LblStgGoal3.Text = "Goal3";
            this.LblStgGoal3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgGoal3.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgGoal3.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxDfltGoal3N
            //
            this.TxtBxDfltGoal3N.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal3N.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltGoal3N.Name = "TxtBxDfltGoal3N";
            this.TxtBxDfltGoal3N.ReadOnly = true;
            this.TxtBxDfltGoal3N.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal3N.TabIndex = 673;
            this.TxtBxDfltGoal3N.TabStop = false;
            this.TxtBxDfltGoal3N.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxDfltGoal3M
            //
            this.TxtBxDfltGoal3M.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal3M.Location = new System.Drawing.Point(274, 0);
            this.TxtBxDfltGoal3M.Name = "TxtBxDfltGoal3M";
            this.TxtBxDfltGoal3M.ReadOnly = true;
            this.TxtBxDfltGoal3M.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal3M.TabIndex = 674;
            this.TxtBxDfltGoal3M.TabStop = false;
            this.TxtBxDfltGoal3M.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxDfltGoal3L
            //
            this.TxtBxDfltGoal3L.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal3L.Location = new System.Drawing.Point(174, 0);
            this.TxtBxDfltGoal3L.Name = "TxtBxDfltGoal3L";
            this.TxtBxDfltGoal3L.ReadOnly = true;
            this.TxtBxDfltGoal3L.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal3L.TabIndex = 672;
            this.TxtBxDfltGoal3L.TabStop = false;
            this.TxtBxDfltGoal3L.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //PnlGoal2
            //
            this.PnlGoal2.Controls.Add(this.TxtBxUsrGoal2);
            this.PnlGoal2.Controls.Add(this.LblStgGoal2);
            this.PnlGoal2.Controls.Add(this.TxtBxDfltGoal2N);
            this.PnlGoal2.Controls.Add(this.TxtBxDfltGoal2M);
            this.PnlGoal2.Controls.Add(this.TxtBxDfltGoal2L);
            this.PnlGoal2.Location = new System.Drawing.Point(8, 84);
            this.PnlGoal2.Name = "PnlGoal2";
            this.PnlGoal2.Size = new System.Drawing.Size(330, 20);
            this.PnlGoal2.TabIndex = 692;
            //
            //TxtBxUsrGoal2
            //
            this.TxtBxUsrGoal2.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrGoal2.Location = new System.Drawing.Point(124, 0);
            this.TxtBxUsrGoal2.Name = "TxtBxUsrGoal2";
            this.TxtBxUsrGoal2.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrGoal2.TabIndex = 219;
            this.TxtBxUsrGoal2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrGoal2.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //LblStgGoal2
            //
            this.LblStgGoal2.BackColor = System.Drawing.SystemColors.Control;
            this.LblStgGoal2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgGoal2.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgGoal2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
            this.LblStgGoal2.ForeColor = System.Drawing.SystemColors.WindowText;
            this.LblStgGoal2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgGoal2.Location = new System.Drawing.Point(0, 0);
            this.LblStgGoal2.Name = "LblStgGoal2";
            this.LblStgGoal2.Size = new System.Drawing.Size(123, 20);
            this.LblStgGoal2.TabIndex = 671;
            this.LblStgGoal2.Text = "Goal2";
            this.LblStgGoal2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgGoal2.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgGoal2.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxDfltGoal2N
            //
            this.TxtBxDfltGoal2N.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal2N.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltGoal2N.Name = "TxtBxDfltGoal2N";
            this.TxtBxDfltGoal2N.ReadOnly = true;
            this.TxtBxDfltGoal2N.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal2N.TabIndex = 673;
            this.TxtBxDfltGoal2N.TabStop = false;
            this.TxtBxDfltGoal2N.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxDfltGoal2M
            //
            this.TxtBxDfltGoal2M.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal2M.Location = new System.Drawing.Point(274, 0);
            this.TxtBxDfltGoal2M.Name = "TxtBxDfltGoal2M";
            this.TxtBxDfltGoal2M.ReadOnly = true;
            this.TxtBxDfltGoal2M.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal2M.TabIndex = 674;
            this.TxtBxDfltGoal2M.TabStop = false;
            this.TxtBxDfltGoal2M.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxDfltGoal2L
            //
            this.TxtBxDfltGoal2L.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal2L.Location = new System.Drawing.Point(174, 0);
            this.TxtBxDfltGoal2L.Name = "TxtBxDfltGoal2L";
            this.TxtBxDfltGoal2L.ReadOnly = true;
            this.TxtBxDfltGoal2L.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal2L.TabIndex = 672;
            this.TxtBxDfltGoal2L.TabStop = false;
            this.TxtBxDfltGoal2L.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxDfltCYXL
            //
            this.TxtBxDfltCYXL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltCYXL.Location = new System.Drawing.Point(182, 44);
            this.TxtBxDfltCYXL.Name = "TxtBxDfltCYXL";
            this.TxtBxDfltCYXL.ReadOnly = true;
            this.TxtBxDfltCYXL.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltCYXL.TabIndex = 689;
            this.TxtBxDfltCYXL.TabStop = false;
            this.TxtBxDfltCYXL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxDfltCYXL.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //PnlGoal1
            //
            this.PnlGoal1.Controls.Add(this.TxtBxUsrGoal1);
            this.PnlGoal1.Controls.Add(this.LblStgGoal1);
            this.PnlGoal1.Controls.Add(this.TxtBxDfltGoal1N);
            this.PnlGoal1.Controls.Add(this.TxtBxDfltGoal1M);
            this.PnlGoal1.Controls.Add(this.TxtBxDfltGoal1L);
            this.PnlGoal1.Location = new System.Drawing.Point(8, 64);
            this.PnlGoal1.Name = "PnlGoal1";
            this.PnlGoal1.Size = new System.Drawing.Size(330, 20);
            this.PnlGoal1.TabIndex = 256;
            //
            //TxtBxUsrGoal1
            //
            this.TxtBxUsrGoal1.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrGoal1.Location = new System.Drawing.Point(124, 0);
            this.TxtBxUsrGoal1.Name = "TxtBxUsrGoal1";
            this.TxtBxUsrGoal1.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrGoal1.TabIndex = 218;
            this.TxtBxUsrGoal1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrGoal1.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //LblStgGoal1
            //
            this.LblStgGoal1.BackColor = System.Drawing.SystemColors.Control;
            this.LblStgGoal1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblStgGoal1.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblStgGoal1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
            this.LblStgGoal1.ForeColor = System.Drawing.SystemColors.WindowText;
            this.LblStgGoal1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblStgGoal1.Location = new System.Drawing.Point(0, 0);
            this.LblStgGoal1.Name = "LblStgGoal1";
            this.LblStgGoal1.Size = new System.Drawing.Size(123, 20);
            this.LblStgGoal1.TabIndex = 671;
            this.LblStgGoal1.Text = "Goal1";
            this.LblStgGoal1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblStgGoal1.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblStgGoal1.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxDfltGoal1N
            //
            this.TxtBxDfltGoal1N.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal1N.Location = new System.Drawing.Point(224, 0);
            this.TxtBxDfltGoal1N.Name = "TxtBxDfltGoal1N";
            this.TxtBxDfltGoal1N.ReadOnly = true;
            this.TxtBxDfltGoal1N.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal1N.TabIndex = 673;
            this.TxtBxDfltGoal1N.TabStop = false;
            this.TxtBxDfltGoal1N.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxDfltGoal1M
            //
            this.TxtBxDfltGoal1M.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal1M.Location = new System.Drawing.Point(274, 0);
            this.TxtBxDfltGoal1M.Name = "TxtBxDfltGoal1M";
            this.TxtBxDfltGoal1M.ReadOnly = true;
            this.TxtBxDfltGoal1M.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal1M.TabIndex = 674;
            this.TxtBxDfltGoal1M.TabStop = false;
            this.TxtBxDfltGoal1M.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxDfltGoal1L
            //
            this.TxtBxDfltGoal1L.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltGoal1L.Location = new System.Drawing.Point(174, 0);
            this.TxtBxDfltGoal1L.Name = "TxtBxDfltGoal1L";
            this.TxtBxDfltGoal1L.ReadOnly = true;
            this.TxtBxDfltGoal1L.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltGoal1L.TabIndex = 672;
            this.TxtBxDfltGoal1L.TabStop = false;
            this.TxtBxDfltGoal1L.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //TxtBxUsrCYX
            //
            this.TxtBxUsrCYX.BackColor = System.Drawing.SystemColors.Window;
            this.TxtBxUsrCYX.Location = new System.Drawing.Point(132, 44);
            this.TxtBxUsrCYX.Name = "TxtBxUsrCYX";
            this.TxtBxUsrCYX.Size = new System.Drawing.Size(50, 20);
            this.TxtBxUsrCYX.TabIndex = 217;
            this.TxtBxUsrCYX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxUsrCYX.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //RadBtnNom
            //
            this.RadBtnNom.CheckAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnNom.Cursor = System.Windows.Forms.Cursors.Help;
            this.RadBtnNom.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.RadBtnNom.Location = new System.Drawing.Point(226, 6);
            this.RadBtnNom.Name = "RadBtnNom";
            this.RadBtnNom.Size = new System.Drawing.Size(62, 32);
            this.RadBtnNom.TabIndex = 215;
            this.RadBtnNom.Text = "Nominal";
            this.RadBtnNom.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnNom.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.RadBtnNom.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            this.RadBtnNom.CheckedChanged += new EventHandler(EnviromentButtonsChanged);
            //
            //LblCYXGl
            //
            this.LblCYXGl.BackColor = System.Drawing.SystemColors.Control;
            this.LblCYXGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.LblCYXGl.Cursor = System.Windows.Forms.Cursors.Help;
            this.LblCYXGl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
            this.LblCYXGl.ForeColor = System.Drawing.SystemColors.WindowText;
            this.LblCYXGl.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LblCYXGl.Location = new System.Drawing.Point(8, 44);
            this.LblCYXGl.Name = "LblCYXGl";
            this.LblCYXGl.Size = new System.Drawing.Size(123, 20);
            this.LblCYXGl.TabIndex = 688;
            this.LblCYXGl.Text = "Courtyard Excess";
            this.LblCYXGl.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.LblCYXGl.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.LblCYXGl.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            //
            //TxtBxDfltCYXM
            //
            this.TxtBxDfltCYXM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltCYXM.Location = new System.Drawing.Point(282, 44);
            this.TxtBxDfltCYXM.Name = "TxtBxDfltCYXM";
            this.TxtBxDfltCYXM.ReadOnly = true;
            this.TxtBxDfltCYXM.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltCYXM.TabIndex = 691;
            this.TxtBxDfltCYXM.TabStop = false;
            this.TxtBxDfltCYXM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxDfltCYXM.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //RadBtnUsrEnviron
            //
            this.RadBtnUsrEnviron.CheckAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnUsrEnviron.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.RadBtnUsrEnviron.Location = new System.Drawing.Point(132, 6);
            this.RadBtnUsrEnviron.Name = "RadBtnUsrEnviron";
            this.RadBtnUsrEnviron.Size = new System.Drawing.Size(50, 32);
            this.RadBtnUsrEnviron.TabIndex = 213;
            this.RadBtnUsrEnviron.Text = "User";
            this.RadBtnUsrEnviron.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnUsrEnviron.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.RadBtnUsrEnviron.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            this.RadBtnUsrEnviron.CheckedChanged += new EventHandler(EnviromentButtonsChanged);
            //
            //RadBtnMost
            //
            this.RadBtnMost.CheckAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnMost.Cursor = System.Windows.Forms.Cursors.Help;
            this.RadBtnMost.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.RadBtnMost.Location = new System.Drawing.Point(282, 6);
            this.RadBtnMost.Name = "RadBtnMost";
            this.RadBtnMost.Size = new System.Drawing.Size(50, 32);
            this.RadBtnMost.TabIndex = 216;
            this.RadBtnMost.Text = "Most";
            this.RadBtnMost.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnMost.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.RadBtnMost.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            this.RadBtnMost.CheckedChanged += new EventHandler(EnviromentButtonsChanged);
            //
            //RadBtnLeast
            //
            this.RadBtnLeast.CheckAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnLeast.Cursor = System.Windows.Forms.Cursors.Help;
            this.RadBtnLeast.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.RadBtnLeast.Location = new System.Drawing.Point(182, 6);
            this.RadBtnLeast.Name = "RadBtnLeast";
            this.RadBtnLeast.Size = new System.Drawing.Size(50, 32);
            this.RadBtnLeast.TabIndex = 214;
            this.RadBtnLeast.Text = "Least";
            this.RadBtnLeast.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.RadBtnLeast.MouseLeave += new EventHandler(TransparentMouseLeaveEventHandler);
            this.RadBtnLeast.MouseEnter += new EventHandler(TransparentMouseEnterEventHandler);
            this.RadBtnLeast.CheckedChanged += new EventHandler(EnviromentButtonsChanged);
            //
            //TxtBxDfltCYXN
            //
            this.TxtBxDfltCYXN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtBxDfltCYXN.Location = new System.Drawing.Point(232, 44);
            this.TxtBxDfltCYXN.Name = "TxtBxDfltCYXN";
            this.TxtBxDfltCYXN.ReadOnly = true;
            this.TxtBxDfltCYXN.Size = new System.Drawing.Size(50, 20);
            this.TxtBxDfltCYXN.TabIndex = 690;
            this.TxtBxDfltCYXN.TabStop = false;
            this.TxtBxDfltCYXN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtBxDfltCYXN.TextChanged += new EventHandler(ControlValueChangedEventHandler);
            //
            //ErrorProvider1
            //
            this.ErrorProvider1.ContainerControl = this;
            //
            //SMTEnviromentSettings
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.TabControlSMStg);
            this.Name = "SMTEnviromentSettings";
            this.Size = new System.Drawing.Size(364, 404);
            this.TabControlSMStg.ResumeLayout(false);
            this.TabPage1.ResumeLayout(false);
            this.appendThermalTabNamePanel.ResumeLayout(false);
            this.appendThermalTabNamePanel.PerformLayout();
            this.PnlStgSMXpm.ResumeLayout(false);
            this.PnlStgSMXpm.PerformLayout();
            this.PnlStgSMYpm.ResumeLayout(false);
            this.PnlStgSMYpm.PerformLayout();
            this.PnlSMTrimShp.ResumeLayout(false);
            this.PnlSMTrimShp.PerformLayout();
            this.PnlSMPad1Shp.ResumeLayout(false);
            this.PnlSMPad1Shp.PerformLayout();
            this.PnlSMCrnrRad.ResumeLayout(false);
            this.PnlSMCrnrRad.PerformLayout();
            this.Panel5.ResumeLayout(false);
            this.Panel5.PerformLayout();
            this.PnlLandOnAsy.ResumeLayout(false);
            this.PnlLandOnAsy.PerformLayout();
            this.PnlStgFabTol.ResumeLayout(false);
            this.PnlStgFabTol.PerformLayout();
            this.PnlSMPadShp.ResumeLayout(false);
            this.PnlSMPadShp.PerformLayout();
            this.PnlStgXYrnd.ResumeLayout(false);
            this.PnlStgXYrnd.PerformLayout();
            this.PnlStgCrnd.ResumeLayout(false);
            this.PnlStgCrnd.PerformLayout();
            this.PnlStgAsyTol.ResumeLayout(false);
            this.PnlStgAsyTol.PerformLayout();
            this.PnlStgPMCal.ResumeLayout(false);
            this.PnlStgPMCal.PerformLayout();
            this.PnlStgUsrPMPct.ResumeLayout(false);
            this.PnlStgUsrPMPct.PerformLayout();
            this.PnlStgUsrPMYpm.ResumeLayout(false);
            this.PnlStgUsrPMYpm.PerformLayout();
            this.PnlStgUsrPMXpm.ResumeLayout(false);
            this.PnlStgUsrPMXpm.PerformLayout();
            this.TabPage2.ResumeLayout(false);
            this.TabPage2.PerformLayout();
            this.PnlGoal3.ResumeLayout(false);
            this.PnlGoal3.PerformLayout();
            this.PnlGoal2.ResumeLayout(false);
            this.PnlGoal2.PerformLayout();
            this.PnlGoal1.ResumeLayout(false);
            this.PnlGoal1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ErrorProvider1)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion "Code Initialization / Dumbspose"

        #region "Event Declarations"

        /// <summary>
        /// Raised on any edit or selection change in the panel; the handlers call it without a null
        /// check.
        /// </summary>
        public event EventHandler InputChanged;
        /// <summary>
        /// Raised with the hovered child control as sender, not this user control. Neither hover
        /// event is null-checked.
        /// </summary>
        public event EventHandler MouseEnterOnChild;
        public event EventHandler MouseLeaveOnChild;
        #endregion "Event Declarations"

        #region "Basic Subroutines"
        /// <summary>
        /// No radio button is checked at construction, so neither pair is bolded until the host or
        /// the user selects a button.
        /// </summary>
        public SMTEnviromentSettings()
        {
            InitializeComponent();
        }
        #endregion "Basic Subroutines"

        #region "Event Handling"
        /// <summary>
        /// Enables the user-entry fields only while User is chosen and bolds whichever of User or
        /// Default is selected; it runs for both buttons, so each switch raises InputChanged twice.
        /// </summary>
        private void SettingsButtonChanged(object sender, EventArgs e)
        {
            // Indicate whether the controls values can be changed manually
            TxtBxUsrFabTol.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrAsyTol.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrCRnd.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrXYRnd.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrSMPMX.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrSMPMY.Enabled = RadBtnUsrStng.Checked;
            // Disabling the method combo also freezes the read-only method box, since that box
            // changes only through the combo's selection handler.
            CboBxUsrPMCal.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrPMXPM.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrPMYPM.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrPMPct.Enabled = RadBtnUsrStng.Checked;
            CboBxPadShp.Enabled = RadBtnUsrStng.Checked;
            CboBxPad1Shp.Enabled = RadBtnUsrStng.Checked;
            CboBxPadTrmShp.Enabled = RadBtnUsrStng.Checked;
            TxtBxUsrCrnrRad.Enabled = RadBtnUsrStng.Checked;
            CboBxUsrLndOnAsy.Enabled = RadBtnUsrStng.Checked;
            // The thermal-tab check box follows the same User/Default rule as the text and combo
            // entries.
            appendThermalTabNameCheckBox.Enabled = RadBtnUsrStng.Checked;
            // Only the two-button pair is restyled here; the environment buttons are handled in
            // EnviromentButtonsChanged.
            if (RadBtnUsrStng.Checked)
            {
                // Each switch builds a new 8.25-point Arial font, measured in points with
                // character set 0. Bold marks the active source.
                RadBtnUsrStng.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                RadBtnDfltStg.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            }
            else
            {
                RadBtnUsrStng.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
                RadBtnDfltStg.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            }
            // InputChanged has no null check here, so the host must subscribe before any radio
            // button changes, or this line throws.
            InputChanged(this, EventArgs.Empty);
        }

        /// <summary>
        /// Resets all four environment buttons to regular and then bolds the checked one, so
        /// exactly one stays bold; Nominal is the fallback when no other is checked.
        /// </summary>
        private void EnviromentButtonsChanged(object sender, EventArgs e)
        {
            // Sets the appropriate fonts
            RadBtnUsrEnviron.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            RadBtnLeast.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            RadBtnMost.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            RadBtnNom.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            // The checks run in the order User, Least, Most, then Nominal, so Nominal is bolded
            // whenever none of the first three is checked, including when no button is checked at
            // all.
            if (RadBtnUsrEnviron.Checked)
            {
                RadBtnUsrEnviron.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            }
            else if (RadBtnLeast.Checked)
            {
                RadBtnLeast.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            }
            else if (RadBtnMost.Checked)
            {
                RadBtnMost.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            }
            else
            {
                RadBtnNom.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            }
            InputChanged(this, EventArgs.Empty);
        }
        #endregion "Event Handling"

        #region "Error Checking"
        /// <summary>
        /// Returns false and flags the control when a visible entry is non-numeric;
        /// functionReturnValue is only ever set to true, never reset.
        /// </summary>
        private bool isControlNumericValue(Control control, ref bool functionReturnValue)
        {
            // Hidden controls are skipped, so rows that start hidden (solder and paste mask) never
            // block validation while they are out of view.
            if (control.Visible && !LP_Misc.Utility.IsNumeric(control.Text))
            {
                // The message is attached to the box itself, so a later SetError with an empty
                // string on the same box removes it.
                ErrorProvider1.SetError(control, "Entry must be numeric");
                // A negative padding equal to the icon height pulls the error icon back over the
                // right edge of the box, so it stays inside the narrow row panel.
                ErrorProvider1.SetIconPadding(control, -ErrorProvider1.Icon.Height);
                functionReturnValue = true;
                return false;
            }
            return true;
        }
        private void isControlNotNegativeValue(Control control, ref bool functionReturnValue)
        {
            // The negative check is made only once the entry is numeric, so a non-numeric entry
            // gets exactly one error message, not two.
            if (isControlNumericValue(control, ref functionReturnValue))
            {
                // The Visible test is repeated because isControlNumericValue also returns true for
                // a hidden box, and a hidden negative value must not be flagged.
                if (control.Visible && LP_Misc.Utility.isNegative(control.Text))
                {
                    ErrorProvider1.SetError(control, "Entry can not be negative");
                    ErrorProvider1.SetIconPadding(control, -ErrorProvider1.Icon.Height);
                    functionReturnValue = true;
                }
            }
        }
        /// <summary>
        /// Flags an integer outside min to max; a non-numeric entry is left to other checks.
        /// </summary>
        private void isControlValueBetweenMinAndMax(Control control, int min, int max, ref bool functionReturnValue)
        {
            // The range check runs only while the percent row is visible, which is tested on
            // TxtBxUsrPMPct itself rather than on the control passed in; a hidden percent box is
            // never range-checked.
            if (TxtBxUsrPMPct.Visible && LP_Misc.Utility.IsNumeric(control.Text))
            {
                // The result is an Int32, so the percent must be a whole number. For example, "50"
                // passes, while "0" fails the lower bound of 1.
                int pctVal = 0;
                try
                {
                    // IsNumeric can accept text that ToInt32 rejects, such as "12.5" or a value
                    // past Int32 range, so that case is caught here and reported as non-numeric.
                    pctVal = Convert.ToInt32(control.Text);
                }
                catch (Exception)
                {
                    // Unlike the numeric and sign checks, the two errors in this method set no
                    // icon padding, so their icons sit at the default position beside the box.
                    ErrorProvider1.SetError(control, "Entry must be numeric");
                    functionReturnValue = true;
                    return;
                }
                // Both bounds are inclusive: with 1 and 100, an entry of 1 or 100 passes while 0
                // or 101 fails.
                if (pctVal < min || pctVal > max)
                {
                    ErrorProvider1.SetError(control, string.Format("Entry must be between {0} and {1}", min, max));
                    functionReturnValue = true;
                }
            }
        }
        /// <summary>
        /// Public so the host can validate before it reads the values. The result is true on error,
        /// which is the reverse of the helper methods' return values.
        /// </summary>
        public bool CheckControlsValues()
        {
            bool functionReturnValue = false;
            // All old errors are cleared first, so only the problems found in this pass are shown.
            ErrorProvider1.Clear();
            // These five fields must be numeric and not negative. The solder mask, paste mask,
            // courtyard and goal entries below only need to be numeric, so negative values are
            // allowed there.
            isControlNotNegativeValue(TxtBxUsrFabTol, ref functionReturnValue);
            isControlNotNegativeValue(TxtBxUsrAsyTol, ref functionReturnValue);
            isControlNotNegativeValue(TxtBxUsrCRnd, ref functionReturnValue);
            isControlNotNegativeValue(TxtBxUsrXYRnd, ref functionReturnValue);
            isControlNotNegativeValue(TxtBxUsrCrnrRad, ref functionReturnValue);
            isControlNumericValue(TxtBxUsrSMPMX, ref functionReturnValue);
            isControlNumericValue(TxtBxUsrSMPMY, ref functionReturnValue);
            isControlNumericValue(TxtBxUsrPMXPM, ref functionReturnValue);
            isControlNumericValue(TxtBxUsrPMYPM, ref functionReturnValue);
            isControlNumericValue(TxtBxUsrCYX, ref functionReturnValue);
            isControlNumericValue(TxtBxUsrGoal1, ref functionReturnValue);
            isControlNumericValue(TxtBxUsrGoal2, ref functionReturnValue);
            isControlNumericValue(TxtBxUsrGoal3, ref functionReturnValue);
            // These read-only default courtyard boxes are checked too, so a non-numeric default
            // value blocks leaving the tab just as a bad user entry does.
            isControlNumericValue(TxtBxDfltCYXL, ref functionReturnValue);
            isControlNumericValue(TxtBxDfltCYXN, ref functionReturnValue);
            isControlNumericValue(TxtBxDfltCYXM, ref functionReturnValue);
            // The percent box is checked twice. "abc" gets only the numeric error, because the
            // range check requires IsNumeric to pass; "150" passes the numeric check and then
            // fails the range check.
            isControlNumericValue(TxtBxUsrPMPct, ref functionReturnValue);
            isControlValueBetweenMinAndMax(TxtBxUsrPMPct, 1, 100, ref functionReturnValue);
            // Returns true when any check failed, so callers cancel on true; every check runs even
            // after one fails so that all bad entries get an error icon at once.
            return functionReturnValue; //Note that true is returned if there is an error
        }

        /// <summary>
        /// Wired to the user text boxes, the combo boxes, the thermal check box and the three
        /// courtyard default boxes. Each change raises InputChanged once from this handler.
        /// </summary>
        private void ControlValueChangedEventHandler(object sender, EventArgs e)
        {
            // Editing a field clears only its own error; the others stay until the next full
            // check.
            ErrorProvider1.SetError((Control)sender, "");
            InputChanged(this, EventArgs.Empty);
        }
        /// <summary>
        /// The combo is also wired to ControlValueChangedEventHandler, so a pick can reach the host
        /// through both handlers. Writing to TxtBxDfltPMCal raises nothing, because that box has no
        /// handler.
        /// </summary>
        private void CboBxUsrPMCal_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The read-only method box mirrors the chosen method, so it always shows the last item
            // picked in the combo box.
            TxtBxDfltPMCal.Text = CboBxUsrPMCal.SelectedItem.ToString();
            InputChanged(this, EventArgs.Empty);
        }
        /// <summary>
        /// The two relays pass the original sender and arguments through unchanged.
        /// </summary>
        private void TransparentMouseEnterEventHandler(object sender, EventArgs e)
        {
            // Relays hover on a label or button to the host with the child as sender, so the host
            // can tell which setting is under the mouse; a subscriber must be attached.
            MouseEnterOnChild(sender, e);
        }
        private void TransparentMouseLeaveEventHandler(object sender, EventArgs e)
        {
            // Like the enter relay, this throws if the host has not subscribed to
            // MouseLeaveOnChild.
            MouseLeaveOnChild(sender, e);
        }
        /// <summary>
        /// Focus cannot leave the tab control while an entry is invalid.
        /// </summary>
        private void TabControlSMStg_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Each call clears and redraws every error icon, so a repeated validation shows the
            // current state rather than adding to earlier errors.
            if (CheckControlsValues())
            {
                // Cancelling Validating keeps focus inside the tab control until every flagged
                // entry is corrected.
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Switching tabs is cancelled while any entry is invalid, keeping the user on the page
        /// that shows the error icons.
        /// </summary>
        private void TabControlSMStg_Selecting(object sender, System.Windows.Forms.TabControlCancelEventArgs e)
        {
            // The check covers both tabs, so a bad entry on either tab blocks movement in both
            // directions, even when the destination tab is the one holding the error.
            if (CheckControlsValues())
            {
                // Cancelling Selecting leaves the current page shown, together with its error
                // icons.
                e.Cancel = true;
            }
        }
        #endregion "Error Checking"
    }
}
