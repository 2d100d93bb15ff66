namespace LPWControlLibrary.Calculators {
    partial class SMTConnectorMainPanel {
        /// <summary> 
        /// Обязательная переменная конструктора.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Освободить все используемые ресурсы.
        /// </summary>
        /// <param name="disposing">истинно, если управляемый ресурс должен быть удален; иначе ложно.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Код, автоматически созданный конструктором компонентов

        /// <summary> 
        /// Требуемый метод для поддержки конструктора — не изменяйте 
        /// содержимое этого метода с помощью редактора кода.
        /// </summary>
        private void InitializeComponent() {
            this._tabControl = new LPWControlLibrary.Common.TabControlEx();
            this._componentTab = new System.Windows.Forms.TabPage();
            this.StackPanel = new System.Windows.Forms.FlowLayoutPanel();
            this._pinNumbersPanel = new LPWControlLibrary.Common.OneComboPanel();
            this._countPitchPanel = new LPWControlLibrary.Common.TwoLablePanel();
            this._rowsPanel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this._positionsPanel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this._pinCountForSearchPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._pinPatternPanel = new LPWControlLibrary.Common.ImageUpDownPanel();
            this._notForSerarchLabel = new System.Windows.Forms.Label();
            this._A2NomPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._minMaxLabelPanel = new LPWControlLibrary.Common.TwoLablePanel();
            this._LPanel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this._WPanel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this._APanel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this._BLabel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this._HPanel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this._lowerHPanel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this._TPanel = new LPWControlLibrary.Common.TwoTextBoxPanel();
            this.oneTextBoxPanel1 = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._landPatternTab = new System.Windows.Forms.TabPage();
            this._landPatternMainFlow = new System.Windows.Forms.FlowLayoutPanel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this._landPatternDimensionsGroup = new System.Windows.Forms.GroupBox();
            this._landPatternDimensionFlow = new System.Windows.Forms.FlowLayoutPanel();
            this._landXPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._silkScreenR1Panel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._silkscreenR2Panel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._courtyardV1Panel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._courtyardV2Panel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._calculatorSettingsTab = new System.Windows.Forms.TabPage();
            this._mainflow = new System.Windows.Forms.FlowLayoutPanel();
            this._smdSettingsGroupBox = new System.Windows.Forms.GroupBox();
            this._smdTableLayout = new System.Windows.Forms.TableLayoutPanel();
            this._smdFlowPanel = new System.Windows.Forms.FlowLayoutPanel();
            this._fabricationTolerancePanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._placementTolerancePanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._landPlaceRundoffPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._landSizeRundoffPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._solderMaskXPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._solderMaskYPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._pasteMaskMethodPanel = new LPWControlLibrary.Common.OneComboPanel();
            this._pasteMaskX = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._pasteMaskY = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._originPanel = new LPWControlLibrary.Common.OneComboPanel();
            this._defaultShapePanel = new LPWControlLibrary.Common.OneComboPanel();
            this._pin1ShapePanel = new LPWControlLibrary.Common.OneComboPanel();
            this._cornerRadiusPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._landsOnAssemblyPannel = new LPWControlLibrary.Common.OneComboPanel();
            this._smdDefaultUserPanel = new LPWControlLibrary.Common.DefaultVsUserPanel();
            this._environmentGroupBox = new System.Windows.Forms.GroupBox();
            this._environmentflowLayout = new System.Windows.Forms.FlowLayoutPanel();
            this._enviromentConfigChooserPanel = new LPWControlLibrary.Common.OneComboPanel();
            this._landNameSuffixPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._courtyardExcess = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._toePanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._heelPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._sidePanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._globlaSettingsTab = new System.Windows.Forms.TabPage();
            this._mainFlowGlobalSetting = new System.Windows.Forms.FlowLayoutPanel();
            this._heightInLandPatternNamePanel = new System.Windows.Forms.Panel();
            this.__heightInLandPatternNameCheckBox = new System.Windows.Forms.CheckBox();
            this._draftingGroupBox = new System.Windows.Forms.GroupBox();
            this._draftingFlowLayout = new System.Windows.Forms.FlowLayoutPanel();
            this._draftingUserDefaultPanel = new LPWControlLibrary.Common.DefaultVsUserPanel();
            this._silkLineWidthPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._mapSilkOtlToBodyPanel = new LPWControlLibrary.Common.OneComboPanel();
            this._silkOtlPlaceRndPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._silkRefDesHeightPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._silkRfDsWidthofHPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._asyLineWidthPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._mapAsyOtlPlaceRndPanel = new LPWControlLibrary.Common.OneComboPanel();
            this._asyOtlPlaceRndPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._asyRefDesHeightMinPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._asyRefDesHeightMaxPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._asyRfDsWidthofHPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._courtyardLineWidthPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._includeCrosshairWithCourtyardPanel = new LPWControlLibrary.Common.OneCheckBoxPanel();
            this._3DModelLineWidthPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._rulesGroupBox = new System.Windows.Forms.GroupBox();
            this._rulesFlowLayout = new System.Windows.Forms.FlowLayoutPanel();
            this._rulesUserDefaultPanel = new LPWControlLibrary.Common.DefaultVsUserPanel();
            this._landToLandMinPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._silkscreenToLandMinPanel = new LPWControlLibrary.Common.OneTextBoxPanel();
            this._draftingTableLayout = new System.Windows.Forms.TableLayoutPanel();
            this._rulesTableLayout = new System.Windows.Forms.TableLayoutPanel();
            this._draftingPanel = new System.Windows.Forms.Panel();
            this._rulesPanel = new System.Windows.Forms.Panel();
            this._tabControl.SuspendLayout();
            this._componentTab.SuspendLayout();
            this.StackPanel.SuspendLayout();
            this._landPatternTab.SuspendLayout();
            this._landPatternMainFlow.SuspendLayout();
            this.panel1.SuspendLayout();
            this._landPatternDimensionsGroup.SuspendLayout();
            this._landPatternDimensionFlow.SuspendLayout();
            this._calculatorSettingsTab.SuspendLayout();
            this._mainflow.SuspendLayout();
            this._smdSettingsGroupBox.SuspendLayout();
            this._smdTableLayout.SuspendLayout();
            this._smdFlowPanel.SuspendLayout();
            this._environmentGroupBox.SuspendLayout();
            this._environmentflowLayout.SuspendLayout();
            this._globlaSettingsTab.SuspendLayout();
            this._mainFlowGlobalSetting.SuspendLayout();
            this._heightInLandPatternNamePanel.SuspendLayout();
            this._draftingGroupBox.SuspendLayout();
            this._draftingFlowLayout.SuspendLayout();
            this._rulesGroupBox.SuspendLayout();
            this._rulesFlowLayout.SuspendLayout();
            this._draftingTableLayout.SuspendLayout();
            this._rulesTableLayout.SuspendLayout();
            this._draftingPanel.SuspendLayout();
            this._rulesPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // _tabControl
            // 
            this._tabControl.Alignment = System.Windows.Forms.TabAlignment.Right;
            this._tabControl.Controls.Add(this._componentTab);
            this._tabControl.Controls.Add(this._landPatternTab);
            this._tabControl.Controls.Add(this._calculatorSettingsTab);
            this._tabControl.Controls.Add(this._globlaSettingsTab);
            this._tabControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this._tabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed;
            this._tabControl.Location = new System.Drawing.Point(0, 0);
            this._tabControl.Multiline = true;
            this._tabControl.Name = "_tabControl";
            this._tabControl.SelectedIndex = 0;
            this._tabControl.Size = new System.Drawing.Size(243, 717);
            this._tabControl.TabIndex = 0;
            // 
            // _componentTab
            // 
            this._componentTab.BackColor = System.Drawing.SystemColors.Control;
            this._componentTab.Controls.Add(this.StackPanel);
            this._componentTab.Location = new System.Drawing.Point(4, 4);
            this._componentTab.Name = "_componentTab";
            this._componentTab.Padding = new System.Windows.Forms.Padding(3);
            this._componentTab.Size = new System.Drawing.Size(216, 709);
            this._componentTab.TabIndex = 0;
            this._componentTab.Text = "Component";
            // 
            // StackPanel
            // 
            this.StackPanel.AutoSize = true;
            this.StackPanel.Controls.Add(this._pinNumbersPanel);
            this.StackPanel.Controls.Add(this._countPitchPanel);
            this.StackPanel.Controls.Add(this._rowsPanel);
            this.StackPanel.Controls.Add(this._positionsPanel);
            this.StackPanel.Controls.Add(this._pinCountForSearchPanel);
            this.StackPanel.Controls.Add(this._pinPatternPanel);
            this.StackPanel.Controls.Add(this._notForSerarchLabel);
            this.StackPanel.Controls.Add(this._A2NomPanel);
            this.StackPanel.Controls.Add(this._minMaxLabelPanel);
            this.StackPanel.Controls.Add(this._LPanel);
            this.StackPanel.Controls.Add(this._WPanel);
            this.StackPanel.Controls.Add(this._APanel);
            this.StackPanel.Controls.Add(this._BLabel);
            this.StackPanel.Controls.Add(this._HPanel);
            this.StackPanel.Controls.Add(this._lowerHPanel);
            this.StackPanel.Controls.Add(this._TPanel);
            this.StackPanel.Controls.Add(this.oneTextBoxPanel1);
            this.StackPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.StackPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.StackPanel.Location = new System.Drawing.Point(3, 3);
            this.StackPanel.Name = "StackPanel";
            this.StackPanel.Size = new System.Drawing.Size(210, 703);
            this.StackPanel.TabIndex = 682;
            // 
            // _pinNumbersPanel
            // 
            this._pinNumbersPanel.AutoSize = true;
            this._pinNumbersPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._pinNumbersPanel.ComboWidth = 100;
            this._pinNumbersPanel.Descryption = "~ Pin Numbers";
            this._pinNumbersPanel.Items.AddRange(new object[] {
            "Alpha",
            "Numeric "});
            this._pinNumbersPanel.Location = new System.Drawing.Point(1, 1);
            this._pinNumbersPanel.Margin = new System.Windows.Forms.Padding(1);
            this._pinNumbersPanel.Name = "_pinNumbersPanel";
            this._pinNumbersPanel.Size = new System.Drawing.Size(200, 21);
            this._pinNumbersPanel.TabIndex = 2;
            this._pinNumbersPanel.Value = "";
            // 
            // _countPitchPanel
            // 
            this._countPitchPanel.AutoSize = true;
            this._countPitchPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._countPitchPanel.Descryption = "";
            this._countPitchPanel.LeftText = "Count";
            this._countPitchPanel.Location = new System.Drawing.Point(3, 26);
            this._countPitchPanel.Name = "_countPitchPanel";
            this._countPitchPanel.RightText = "Pitch (P)";
            this._countPitchPanel.Size = new System.Drawing.Size(198, 16);
            this._countPitchPanel.TabIndex = 3;
            // 
            // _rowsPanel
            // 
            this._rowsPanel.AutoSize = true;
            this._rowsPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._rowsPanel.Descryption = "Rows (123..)";
            this._rowsPanel.LeftValue = "";
            this._rowsPanel.Location = new System.Drawing.Point(1, 46);
            this._rowsPanel.Margin = new System.Windows.Forms.Padding(1);
            this._rowsPanel.Name = "_rowsPanel";
            this._rowsPanel.RightValue = "";
            this._rowsPanel.Size = new System.Drawing.Size(200, 20);
            this._rowsPanel.TabIndex = 4;
            // 
            // _positionsPanel
            // 
            this._positionsPanel.AutoSize = true;
            this._positionsPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._positionsPanel.Descryption = "Positions";
            this._positionsPanel.LeftValue = "";
            this._positionsPanel.Location = new System.Drawing.Point(1, 68);
            this._positionsPanel.Margin = new System.Windows.Forms.Padding(1);
            this._positionsPanel.Name = "_positionsPanel";
            this._positionsPanel.RightValue = "";
            this._positionsPanel.Size = new System.Drawing.Size(200, 20);
            this._positionsPanel.TabIndex = 5;
            // 
            // _pinCountForSearchPanel
            // 
            this._pinCountForSearchPanel.AutoSize = true;
            this._pinCountForSearchPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._pinCountForSearchPanel.Descryption = "Pin Count (for search)";
            this._pinCountForSearchPanel.Location = new System.Drawing.Point(1, 90);
            this._pinCountForSearchPanel.Margin = new System.Windows.Forms.Padding(1);
            this._pinCountForSearchPanel.Name = "_pinCountForSearchPanel";
            this._pinCountForSearchPanel.Size = new System.Drawing.Size(200, 20);
            this._pinCountForSearchPanel.TabIndex = 6;
            this._pinCountForSearchPanel.Value = "";
            // 
            // _pinPatternPanel
            // 
            this._pinPatternPanel.AutoSize = true;
            this._pinPatternPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._pinPatternPanel.Descryption = "~ Pin Pattern";
            this._pinPatternPanel.Location = new System.Drawing.Point(1, 112);
            this._pinPatternPanel.Margin = new System.Windows.Forms.Padding(1);
            this._pinPatternPanel.Name = "_pinPatternPanel";
            this._pinPatternPanel.Size = new System.Drawing.Size(200, 20);
            this._pinPatternPanel.TabIndex = 7;
            // 
            // _notForSerarchLabel
            // 
            this._notForSerarchLabel.Location = new System.Drawing.Point(0, 136);
            this._notForSerarchLabel.Margin = new System.Windows.Forms.Padding(0, 3, 0, 0);
            this._notForSerarchLabel.Name = "_notForSerarchLabel";
            this._notForSerarchLabel.Size = new System.Drawing.Size(200, 27);
            this._notForSerarchLabel.TabIndex = 8;
            this._notForSerarchLabel.Text = "~ Not search options";
            this._notForSerarchLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // _A2NomPanel
            // 
            this._A2NomPanel.AutoSize = true;
            this._A2NomPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._A2NomPanel.Descryption = "A2 (nom)";
            this._A2NomPanel.Location = new System.Drawing.Point(1, 164);
            this._A2NomPanel.Margin = new System.Windows.Forms.Padding(1);
            this._A2NomPanel.Name = "_A2NomPanel";
            this._A2NomPanel.Size = new System.Drawing.Size(200, 20);
            this._A2NomPanel.TabIndex = 9;
            this._A2NomPanel.Value = "";
            // 
            // _minMaxLabelPanel
            // 
            this._minMaxLabelPanel.AutoSize = true;
            this._minMaxLabelPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._minMaxLabelPanel.Descryption = "";
            this._minMaxLabelPanel.LeftText = "Min";
            this._minMaxLabelPanel.Location = new System.Drawing.Point(3, 188);
            this._minMaxLabelPanel.Name = "_minMaxLabelPanel";
            this._minMaxLabelPanel.RightText = "Max";
            this._minMaxLabelPanel.Size = new System.Drawing.Size(198, 16);
            this._minMaxLabelPanel.TabIndex = 10;
            // 
            // _LPanel
            // 
            this._LPanel.AutoSize = true;
            this._LPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._LPanel.Descryption = "L";
            this._LPanel.LeftValue = "";
            this._LPanel.Location = new System.Drawing.Point(1, 208);
            this._LPanel.Margin = new System.Windows.Forms.Padding(1);
            this._LPanel.Name = "_LPanel";
            this._LPanel.RightValue = "";
            this._LPanel.Size = new System.Drawing.Size(200, 20);
            this._LPanel.TabIndex = 11;
            // 
            // _WPanel
            // 
            this._WPanel.AutoSize = true;
            this._WPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._WPanel.Descryption = "W";
            this._WPanel.LeftValue = "";
            this._WPanel.Location = new System.Drawing.Point(1, 230);
            this._WPanel.Margin = new System.Windows.Forms.Padding(1);
            this._WPanel.Name = "_WPanel";
            this._WPanel.RightValue = "";
            this._WPanel.Size = new System.Drawing.Size(200, 20);
            this._WPanel.TabIndex = 12;
            // 
            // _APanel
            // 
            this._APanel.AutoSize = true;
            this._APanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._APanel.Descryption = "A";
            this._APanel.LeftValue = "";
            this._APanel.Location = new System.Drawing.Point(1, 252);
            this._APanel.Margin = new System.Windows.Forms.Padding(1);
            this._APanel.Name = "_APanel";
            this._APanel.RightValue = "";
            this._APanel.Size = new System.Drawing.Size(200, 20);
            this._APanel.TabIndex = 13;
            // 
            // _BLabel
            // 
            this._BLabel.AutoSize = true;
            this._BLabel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._BLabel.Descryption = "B";
            this._BLabel.LeftValue = "";
            this._BLabel.Location = new System.Drawing.Point(1, 274);
            this._BLabel.Margin = new System.Windows.Forms.Padding(1);
            this._BLabel.Name = "_BLabel";
            this._BLabel.RightValue = "";
            this._BLabel.Size = new System.Drawing.Size(200, 20);
            this._BLabel.TabIndex = 14;
            // 
            // _HPanel
            // 
            this._HPanel.AutoSize = true;
            this._HPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._HPanel.Descryption = "H";
            this._HPanel.LeftValue = "";
            this._HPanel.Location = new System.Drawing.Point(1, 296);
            this._HPanel.Margin = new System.Windows.Forms.Padding(1);
            this._HPanel.Name = "_HPanel";
            this._HPanel.RightValue = "";
            this._HPanel.Size = new System.Drawing.Size(200, 20);
            this._HPanel.TabIndex = 15;
            // 
            // _lowerHPanel
            // 
            this._lowerHPanel.AutoSize = true;
            this._lowerHPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._lowerHPanel.Descryption = "h";
            this._lowerHPanel.LeftValue = "";
            this._lowerHPanel.Location = new System.Drawing.Point(1, 318);
            this._lowerHPanel.Margin = new System.Windows.Forms.Padding(1);
            this._lowerHPanel.Name = "_lowerHPanel";
            this._lowerHPanel.RightValue = "";
            this._lowerHPanel.Size = new System.Drawing.Size(200, 20);
            this._lowerHPanel.TabIndex = 16;
            // 
            // _TPanel
            // 
            this._TPanel.AutoSize = true;
            this._TPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._TPanel.Descryption = "T";
            this._TPanel.LeftValue = "";
            this._TPanel.Location = new System.Drawing.Point(1, 340);
            this._TPanel.Margin = new System.Windows.Forms.Padding(1);
            this._TPanel.Name = "_TPanel";
            this._TPanel.RightValue = "";
            this._TPanel.Size = new System.Drawing.Size(200, 20);
            this._TPanel.TabIndex = 17;
            // 
            // oneTextBoxPanel1
            // 
            this.oneTextBoxPanel1.AutoSize = true;
            this.oneTextBoxPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.oneTextBoxPanel1.Descryption = "";
            this.oneTextBoxPanel1.Location = new System.Drawing.Point(1, 362);
            this.oneTextBoxPanel1.Margin = new System.Windows.Forms.Padding(1);
            this.oneTextBoxPanel1.Name = "oneTextBoxPanel1";
            this.oneTextBoxPanel1.Size = new System.Drawing.Size(200, 20);
            this.oneTextBoxPanel1.TabIndex = 18;
            this.oneTextBoxPanel1.Value = "";
            // 
            // _landPatternTab
            // 
            this._landPatternTab.BackColor = System.Drawing.SystemColors.Control;
            this._landPatternTab.Controls.Add(this._landPatternMainFlow);
            this._landPatternTab.Location = new System.Drawing.Point(4, 4);
            this._landPatternTab.Name = "_landPatternTab";
            this._landPatternTab.Padding = new System.Windows.Forms.Padding(3);
            this._landPatternTab.Size = new System.Drawing.Size(216, 709);
            this._landPatternTab.TabIndex = 1;
            this._landPatternTab.Text = "Land Pattern";
            // 
            // _landPatternMainFlow
            // 
            this._landPatternMainFlow.Controls.Add(this.panel1);
            this._landPatternMainFlow.Controls.Add(this._landPatternDimensionsGroup);
            this._landPatternMainFlow.Dock = System.Windows.Forms.DockStyle.Fill;
            this._landPatternMainFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this._landPatternMainFlow.Location = new System.Drawing.Point(3, 3);
            this._landPatternMainFlow.Margin = new System.Windows.Forms.Padding(0);
            this._landPatternMainFlow.Name = "_landPatternMainFlow";
            this._landPatternMainFlow.Size = new System.Drawing.Size(110, 86);
            this._landPatternMainFlow.TabIndex = 0;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.label1);
            this.panel1.Controls.Add(this.textBox1);
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Margin = new System.Windows.Forms.Padding(0);
            this.panel1.Name = "panel1";
            this.panel1.Padding = new System.Windows.Forms.Padding(2);
            this.panel1.Size = new System.Drawing.Size(206, 60);
            this.panel1.TabIndex = 0;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 7);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(38, 13);
            this.label1.TabIndex = 1;
            this.label1.Text = "Name:";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(9, 23);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(192, 20);
            this.textBox1.TabIndex = 0;
            // 
            // _landPatternDimensionsGroup
            // 
            this._landPatternDimensionsGroup.AutoSize = true;
            this._landPatternDimensionsGroup.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._landPatternDimensionsGroup.Controls.Add(this._landPatternDimensionFlow);
            this._landPatternDimensionsGroup.Location = new System.Drawing.Point(206, 0);
            this._landPatternDimensionsGroup.Margin = new System.Windows.Forms.Padding(0);
            this._landPatternDimensionsGroup.Name = "_landPatternDimensionsGroup";
            this._landPatternDimensionsGroup.Padding = new System.Windows.Forms.Padding(2);
            this._landPatternDimensionsGroup.Size = new System.Drawing.Size(206, 125);
            this._landPatternDimensionsGroup.TabIndex = 1;
            this._landPatternDimensionsGroup.TabStop = false;
            this._landPatternDimensionsGroup.Text = "Dimensions";
            // 
            // _landPatternDimensionFlow
            // 
            this._landPatternDimensionFlow.AutoSize = true;
            this._landPatternDimensionFlow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._landPatternDimensionFlow.Controls.Add(this._landXPanel);
            this._landPatternDimensionFlow.Controls.Add(this._silkScreenR1Panel);
            this._landPatternDimensionFlow.Controls.Add(this._silkscreenR2Panel);
            this._landPatternDimensionFlow.Controls.Add(this._courtyardV1Panel);
            this._landPatternDimensionFlow.Controls.Add(this._courtyardV2Panel);
            this._landPatternDimensionFlow.Dock = System.Windows.Forms.DockStyle.Fill;
            this._landPatternDimensionFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this._landPatternDimensionFlow.Location = new System.Drawing.Point(2, 15);
            this._landPatternDimensionFlow.Margin = new System.Windows.Forms.Padding(0);
            this._landPatternDimensionFlow.Name = "_landPatternDimensionFlow";
            this._landPatternDimensionFlow.Size = new System.Drawing.Size(202, 108);
            this._landPatternDimensionFlow.TabIndex = 0;
            // 
            // _landXPanel
            // 
            this._landXPanel.AutoSize = true;
            this._landXPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._landXPanel.Descryption = "Land X";
            this._landXPanel.Location = new System.Drawing.Point(1, 1);
            this._landXPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._landXPanel.Name = "_landXPanel";
            this._landXPanel.Size = new System.Drawing.Size(200, 20);
            this._landXPanel.TabIndex = 0;
            this._landXPanel.Value = "";
            // 
            // _silkScreenR1Panel
            // 
            this._silkScreenR1Panel.AutoSize = true;
            this._silkScreenR1Panel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._silkScreenR1Panel.Descryption = "Silkscreen R1";
            this._silkScreenR1Panel.Location = new System.Drawing.Point(1, 22);
            this._silkScreenR1Panel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._silkScreenR1Panel.Name = "_silkScreenR1Panel";
            this._silkScreenR1Panel.Size = new System.Drawing.Size(200, 20);
            this._silkScreenR1Panel.TabIndex = 1;
            this._silkScreenR1Panel.Value = "";
            // 
            // _silkscreenR2Panel
            // 
            this._silkscreenR2Panel.AutoSize = true;
            this._silkscreenR2Panel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._silkscreenR2Panel.Descryption = "Silkscreen R2";
            this._silkscreenR2Panel.Location = new System.Drawing.Point(1, 43);
            this._silkscreenR2Panel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._silkscreenR2Panel.Name = "_silkscreenR2Panel";
            this._silkscreenR2Panel.Size = new System.Drawing.Size(200, 20);
            this._silkscreenR2Panel.TabIndex = 2;
            this._silkscreenR2Panel.Value = "";
            // 
            // _courtyardV1Panel
            // 
            this._courtyardV1Panel.AutoSize = true;
            this._courtyardV1Panel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._courtyardV1Panel.Descryption = "Courtyard V1";
            this._courtyardV1Panel.Location = new System.Drawing.Point(1, 64);
            this._courtyardV1Panel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 3);
            this._courtyardV1Panel.Name = "_courtyardV1Panel";
            this._courtyardV1Panel.Size = new System.Drawing.Size(200, 20);
            this._courtyardV1Panel.TabIndex = 3;
            this._courtyardV1Panel.Value = "";
            // 
            // _courtyardV2Panel
            // 
            this._courtyardV2Panel.AutoSize = true;
            this._courtyardV2Panel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._courtyardV2Panel.Descryption = "Courtyard V2";
            this._courtyardV2Panel.Location = new System.Drawing.Point(1, 88);
            this._courtyardV2Panel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._courtyardV2Panel.Name = "_courtyardV2Panel";
            this._courtyardV2Panel.Size = new System.Drawing.Size(200, 20);
            this._courtyardV2Panel.TabIndex = 4;
            this._courtyardV2Panel.Value = "";
            // 
            // _calculatorSettingsTab
            // 
            this._calculatorSettingsTab.BackColor = System.Drawing.SystemColors.Control;
            this._calculatorSettingsTab.Controls.Add(this._mainflow);
            this._calculatorSettingsTab.Location = new System.Drawing.Point(4, 4);
            this._calculatorSettingsTab.Name = "_calculatorSettingsTab";
            this._calculatorSettingsTab.Padding = new System.Windows.Forms.Padding(3);
            this._calculatorSettingsTab.Size = new System.Drawing.Size(216, 709);
            this._calculatorSettingsTab.TabIndex = 2;
            this._calculatorSettingsTab.Text = "Calclulator Settings";
            // 
            // _mainflow
            // 
            this._mainflow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._mainflow.Controls.Add(this._smdSettingsGroupBox);
            this._mainflow.Controls.Add(this._environmentGroupBox);
            this._mainflow.Dock = System.Windows.Forms.DockStyle.Fill;
            this._mainflow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this._mainflow.Location = new System.Drawing.Point(3, 3);
            this._mainflow.Margin = new System.Windows.Forms.Padding(0);
            this._mainflow.Name = "_mainflow";
            this._mainflow.Size = new System.Drawing.Size(210, 703);
            this._mainflow.TabIndex = 0;
            // 
            // _smdSettingsGroupBox
            // 
            this._smdSettingsGroupBox.AutoSize = true;
            this._smdSettingsGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._smdSettingsGroupBox.Controls.Add(this._smdTableLayout);
            this._smdSettingsGroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this._smdSettingsGroupBox.Location = new System.Drawing.Point(0, 0);
            this._smdSettingsGroupBox.Margin = new System.Windows.Forms.Padding(0);
            this._smdSettingsGroupBox.Name = "_smdSettingsGroupBox";
            this._smdSettingsGroupBox.Padding = new System.Windows.Forms.Padding(2);
            this._smdSettingsGroupBox.Size = new System.Drawing.Size(215, 351);
            this._smdSettingsGroupBox.TabIndex = 0;
            this._smdSettingsGroupBox.TabStop = false;
            this._smdSettingsGroupBox.Text = "SMD Settings";
            // 
            // _smdTableLayout
            // 
            this._smdTableLayout.AutoSize = true;
            this._smdTableLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._smdTableLayout.ColumnCount = 1;
            this._smdTableLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this._smdTableLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this._smdTableLayout.Controls.Add(this._smdFlowPanel, 0, 1);
            this._smdTableLayout.Controls.Add(this._smdDefaultUserPanel, 0, 0);
            this._smdTableLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            this._smdTableLayout.Location = new System.Drawing.Point(2, 15);
            this._smdTableLayout.Name = "_smdTableLayout";
            this._smdTableLayout.RowCount = 2;
            this._smdTableLayout.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this._smdTableLayout.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this._smdTableLayout.Size = new System.Drawing.Size(211, 334);
            this._smdTableLayout.TabIndex = 1;
            // 
            // _smdFlowPanel
            // 
            this._smdFlowPanel.AutoSize = true;
            this._smdFlowPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._smdFlowPanel.Controls.Add(this._fabricationTolerancePanel);
            this._smdFlowPanel.Controls.Add(this._placementTolerancePanel);
            this._smdFlowPanel.Controls.Add(this._landPlaceRundoffPanel);
            this._smdFlowPanel.Controls.Add(this._landSizeRundoffPanel);
            this._smdFlowPanel.Controls.Add(this._solderMaskXPanel);
            this._smdFlowPanel.Controls.Add(this._solderMaskYPanel);
            this._smdFlowPanel.Controls.Add(this._pasteMaskMethodPanel);
            this._smdFlowPanel.Controls.Add(this._pasteMaskX);
            this._smdFlowPanel.Controls.Add(this._pasteMaskY);
            this._smdFlowPanel.Controls.Add(this._originPanel);
            this._smdFlowPanel.Controls.Add(this._defaultShapePanel);
            this._smdFlowPanel.Controls.Add(this._pin1ShapePanel);
            this._smdFlowPanel.Controls.Add(this._cornerRadiusPanel);
            this._smdFlowPanel.Controls.Add(this._landsOnAssemblyPannel);
            this._smdFlowPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this._smdFlowPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this._smdFlowPanel.Location = new System.Drawing.Point(0, 35);
            this._smdFlowPanel.Margin = new System.Windows.Forms.Padding(0);
            this._smdFlowPanel.Name = "_smdFlowPanel";
            this._smdFlowPanel.Size = new System.Drawing.Size(211, 299);
            this._smdFlowPanel.TabIndex = 0;
            // 
            // _fabricationTolerancePanel
            // 
            this._fabricationTolerancePanel.AutoSize = true;
            this._fabricationTolerancePanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._fabricationTolerancePanel.Descryption = "Fabrication Tol. (±)";
            this._fabricationTolerancePanel.Location = new System.Drawing.Point(1, 1);
            this._fabricationTolerancePanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._fabricationTolerancePanel.Name = "_fabricationTolerancePanel";
            this._fabricationTolerancePanel.Size = new System.Drawing.Size(200, 20);
            this._fabricationTolerancePanel.TabIndex = 3;
            this._fabricationTolerancePanel.Value = "";
            // 
            // _placementTolerancePanel
            // 
            this._placementTolerancePanel.AutoSize = true;
            this._placementTolerancePanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._placementTolerancePanel.Descryption = "Placement Tol. (±)";
            this._placementTolerancePanel.Location = new System.Drawing.Point(1, 22);
            this._placementTolerancePanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._placementTolerancePanel.Name = "_placementTolerancePanel";
            this._placementTolerancePanel.Size = new System.Drawing.Size(200, 20);
            this._placementTolerancePanel.TabIndex = 4;
            this._placementTolerancePanel.Value = "";
            // 
            // _landPlaceRundoffPanel
            // 
            this._landPlaceRundoffPanel.AutoSize = true;
            this._landPlaceRundoffPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._landPlaceRundoffPanel.Descryption = "Land Place Rundoff";
            this._landPlaceRundoffPanel.Location = new System.Drawing.Point(1, 43);
            this._landPlaceRundoffPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._landPlaceRundoffPanel.Name = "_landPlaceRundoffPanel";
            this._landPlaceRundoffPanel.Size = new System.Drawing.Size(200, 20);
            this._landPlaceRundoffPanel.TabIndex = 5;
            this._landPlaceRundoffPanel.Value = "";
            // 
            // _landSizeRundoffPanel
            // 
            this._landSizeRundoffPanel.AutoSize = true;
            this._landSizeRundoffPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._landSizeRundoffPanel.Descryption = "Land Size Rundoff";
            this._landSizeRundoffPanel.Location = new System.Drawing.Point(1, 64);
            this._landSizeRundoffPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._landSizeRundoffPanel.Name = "_landSizeRundoffPanel";
            this._landSizeRundoffPanel.Size = new System.Drawing.Size(200, 20);
            this._landSizeRundoffPanel.TabIndex = 6;
            this._landSizeRundoffPanel.Value = "";
            // 
            // _solderMaskXPanel
            // 
            this._solderMaskXPanel.AutoSize = true;
            this._solderMaskXPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._solderMaskXPanel.Descryption = "Solder Mask X (+/-)";
            this._solderMaskXPanel.Location = new System.Drawing.Point(1, 85);
            this._solderMaskXPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._solderMaskXPanel.Name = "_solderMaskXPanel";
            this._solderMaskXPanel.Size = new System.Drawing.Size(200, 20);
            this._solderMaskXPanel.TabIndex = 7;
            this._solderMaskXPanel.Value = "";
            // 
            // _solderMaskYPanel
            // 
            this._solderMaskYPanel.AutoSize = true;
            this._solderMaskYPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._solderMaskYPanel.Descryption = "Solder Mask Y (+/-)";
            this._solderMaskYPanel.Location = new System.Drawing.Point(1, 106);
            this._solderMaskYPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._solderMaskYPanel.Name = "_solderMaskYPanel";
            this._solderMaskYPanel.Size = new System.Drawing.Size(200, 20);
            this._solderMaskYPanel.TabIndex = 8;
            this._solderMaskYPanel.Value = "";
            // 
            // _pasteMaskMethodPanel
            // 
            this._pasteMaskMethodPanel.AutoSize = true;
            this._pasteMaskMethodPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._pasteMaskMethodPanel.ComboWidth = 70;
            this._pasteMaskMethodPanel.Descryption = "Paste Mask Method";
            this._pasteMaskMethodPanel.Location = new System.Drawing.Point(1, 127);
            this._pasteMaskMethodPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._pasteMaskMethodPanel.Name = "_pasteMaskMethodPanel";
            this._pasteMaskMethodPanel.Size = new System.Drawing.Size(200, 21);
            this._pasteMaskMethodPanel.TabIndex = 9;
            this._pasteMaskMethodPanel.Value = "";
            // 
            // _pasteMaskX
            // 
            this._pasteMaskX.AutoSize = true;
            this._pasteMaskX.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._pasteMaskX.Descryption = "Paste Mask X (+/-)";
            this._pasteMaskX.Location = new System.Drawing.Point(1, 149);
            this._pasteMaskX.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._pasteMaskX.Name = "_pasteMaskX";
            this._pasteMaskX.Size = new System.Drawing.Size(200, 20);
            this._pasteMaskX.TabIndex = 10;
            this._pasteMaskX.Value = "";
            // 
            // _pasteMaskY
            // 
            this._pasteMaskY.AutoSize = true;
            this._pasteMaskY.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._pasteMaskY.Descryption = "Paste Mask Y (+/-)";
            this._pasteMaskY.Location = new System.Drawing.Point(1, 170);
            this._pasteMaskY.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._pasteMaskY.Name = "_pasteMaskY";
            this._pasteMaskY.Size = new System.Drawing.Size(200, 20);
            this._pasteMaskY.TabIndex = 11;
            this._pasteMaskY.Value = "";
            // 
            // _originPanel
            // 
            this._originPanel.AutoSize = true;
            this._originPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._originPanel.ComboWidth = 100;
            this._originPanel.Descryption = "Orygin";
            this._originPanel.Location = new System.Drawing.Point(1, 191);
            this._originPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._originPanel.Name = "_originPanel";
            this._originPanel.Size = new System.Drawing.Size(200, 21);
            this._originPanel.TabIndex = 16;
            this._originPanel.Value = "";
            // 
            // _defaultShapePanel
            // 
            this._defaultShapePanel.AutoSize = true;
            this._defaultShapePanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._defaultShapePanel.ComboWidth = 100;
            this._defaultShapePanel.Descryption = "Default Shape";
            this._defaultShapePanel.Location = new System.Drawing.Point(1, 213);
            this._defaultShapePanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._defaultShapePanel.Name = "_defaultShapePanel";
            this._defaultShapePanel.Size = new System.Drawing.Size(200, 21);
            this._defaultShapePanel.TabIndex = 12;
            this._defaultShapePanel.Value = "";
            // 
            // _pin1ShapePanel
            // 
            this._pin1ShapePanel.AutoSize = true;
            this._pin1ShapePanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._pin1ShapePanel.ComboWidth = 100;
            this._pin1ShapePanel.Descryption = "Pin 1 Shape";
            this._pin1ShapePanel.Location = new System.Drawing.Point(1, 235);
            this._pin1ShapePanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._pin1ShapePanel.Name = "_pin1ShapePanel";
            this._pin1ShapePanel.Size = new System.Drawing.Size(200, 21);
            this._pin1ShapePanel.TabIndex = 13;
            this._pin1ShapePanel.Value = "";
            // 
            // _cornerRadiusPanel
            // 
            this._cornerRadiusPanel.AutoSize = true;
            this._cornerRadiusPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._cornerRadiusPanel.Descryption = "Corner Radius";
            this._cornerRadiusPanel.Location = new System.Drawing.Point(1, 257);
            this._cornerRadiusPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._cornerRadiusPanel.Name = "_cornerRadiusPanel";
            this._cornerRadiusPanel.Size = new System.Drawing.Size(200, 20);
            this._cornerRadiusPanel.TabIndex = 14;
            this._cornerRadiusPanel.Value = "";
            // 
            // _landsOnAssemblyPannel
            // 
            this._landsOnAssemblyPannel.AutoSize = true;
            this._landsOnAssemblyPannel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._landsOnAssemblyPannel.ComboWidth = 70;
            this._landsOnAssemblyPannel.Descryption = "Lands on Assembly";
            this._landsOnAssemblyPannel.Location = new System.Drawing.Point(1, 278);
            this._landsOnAssemblyPannel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._landsOnAssemblyPannel.Name = "_landsOnAssemblyPannel";
            this._landsOnAssemblyPannel.Size = new System.Drawing.Size(200, 21);
            this._landsOnAssemblyPannel.TabIndex = 15;
            this._landsOnAssemblyPannel.Value = "";
            // 
            // _smdDefaultUserPanel
            // 
            this._smdDefaultUserPanel.ChildItem = null;
            this._smdDefaultUserPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this._smdDefaultUserPanel.Location = new System.Drawing.Point(0, 0);
            this._smdDefaultUserPanel.Margin = new System.Windows.Forms.Padding(0);
            this._smdDefaultUserPanel.Name = "_smdDefaultUserPanel";
            this._smdDefaultUserPanel.Size = new System.Drawing.Size(211, 35);
            this._smdDefaultUserPanel.TabIndex = 2;
            this._smdDefaultUserPanel.Value = LPWControlLibrary.Common.DefaultVsUserPanel.ValueTypes.DEFAULT;
            // 
            // _environmentGroupBox
            // 
            this._environmentGroupBox.AutoSize = true;
            this._environmentGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._environmentGroupBox.Controls.Add(this._environmentflowLayout);
            this._environmentGroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this._environmentGroupBox.Location = new System.Drawing.Point(0, 351);
            this._environmentGroupBox.Margin = new System.Windows.Forms.Padding(0);
            this._environmentGroupBox.Name = "_environmentGroupBox";
            this._environmentGroupBox.Padding = new System.Windows.Forms.Padding(2);
            this._environmentGroupBox.Size = new System.Drawing.Size(206, 144);
            this._environmentGroupBox.TabIndex = 1;
            this._environmentGroupBox.TabStop = false;
            this._environmentGroupBox.Text = "Environment";
            // 
            // _environmentflowLayout
            // 
            this._environmentflowLayout.AutoSize = true;
            this._environmentflowLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._environmentflowLayout.Controls.Add(this._enviromentConfigChooserPanel);
            this._environmentflowLayout.Controls.Add(this._landNameSuffixPanel);
            this._environmentflowLayout.Controls.Add(this._courtyardExcess);
            this._environmentflowLayout.Controls.Add(this._toePanel);
            this._environmentflowLayout.Controls.Add(this._heelPanel);
            this._environmentflowLayout.Controls.Add(this._sidePanel);
            this._environmentflowLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            this._environmentflowLayout.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this._environmentflowLayout.Location = new System.Drawing.Point(2, 15);
            this._environmentflowLayout.Margin = new System.Windows.Forms.Padding(0);
            this._environmentflowLayout.Name = "_environmentflowLayout";
            this._environmentflowLayout.Size = new System.Drawing.Size(202, 127);
            this._environmentflowLayout.TabIndex = 0;
            // 
            // _enviromentConfigChooserPanel
            // 
            this._enviromentConfigChooserPanel.AutoSize = true;
            this._enviromentConfigChooserPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._enviromentConfigChooserPanel.ComboWidth = 100;
            this._enviromentConfigChooserPanel.Descryption = "(Local)";
            this._enviromentConfigChooserPanel.Location = new System.Drawing.Point(1, 1);
            this._enviromentConfigChooserPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._enviromentConfigChooserPanel.Name = "_enviromentConfigChooserPanel";
            this._enviromentConfigChooserPanel.Size = new System.Drawing.Size(200, 21);
            this._enviromentConfigChooserPanel.TabIndex = 0;
            this._enviromentConfigChooserPanel.Value = "";
            // 
            // _landNameSuffixPanel
            // 
            this._landNameSuffixPanel.AutoSize = true;
            this._landNameSuffixPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._landNameSuffixPanel.Descryption = "Land Name Suffix";
            this._landNameSuffixPanel.Location = new System.Drawing.Point(1, 23);
            this._landNameSuffixPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._landNameSuffixPanel.Name = "_landNameSuffixPanel";
            this._landNameSuffixPanel.Size = new System.Drawing.Size(200, 20);
            this._landNameSuffixPanel.TabIndex = 1;
            this._landNameSuffixPanel.Value = "";
            // 
            // _courtyardExcess
            // 
            this._courtyardExcess.AutoSize = true;
            this._courtyardExcess.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._courtyardExcess.Descryption = "Courtyard Excess";
            this._courtyardExcess.Location = new System.Drawing.Point(1, 44);
            this._courtyardExcess.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._courtyardExcess.Name = "_courtyardExcess";
            this._courtyardExcess.Size = new System.Drawing.Size(200, 20);
            this._courtyardExcess.TabIndex = 2;
            this._courtyardExcess.Value = "";
            // 
            // _toePanel
            // 
            this._toePanel.AutoSize = true;
            this._toePanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._toePanel.Descryption = "Toe";
            this._toePanel.Location = new System.Drawing.Point(1, 65);
            this._toePanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._toePanel.Name = "_toePanel";
            this._toePanel.Size = new System.Drawing.Size(200, 20);
            this._toePanel.TabIndex = 3;
            this._toePanel.Value = "";
            // 
            // _heelPanel
            // 
            this._heelPanel.AutoSize = true;
            this._heelPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._heelPanel.Descryption = "Heel";
            this._heelPanel.Location = new System.Drawing.Point(1, 86);
            this._heelPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._heelPanel.Name = "_heelPanel";
            this._heelPanel.Size = new System.Drawing.Size(200, 20);
            this._heelPanel.TabIndex = 4;
            this._heelPanel.Value = "";
            // 
            // _sidePanel
            // 
            this._sidePanel.AutoSize = true;
            this._sidePanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._sidePanel.Descryption = "Side";
            this._sidePanel.Location = new System.Drawing.Point(1, 107);
            this._sidePanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._sidePanel.Name = "_sidePanel";
            this._sidePanel.Size = new System.Drawing.Size(200, 20);
            this._sidePanel.TabIndex = 5;
            this._sidePanel.Value = "";
            // 
            // _globlaSettingsTab
            // 
            this._globlaSettingsTab.BackColor = System.Drawing.SystemColors.Control;
            this._globlaSettingsTab.Controls.Add(this._mainFlowGlobalSetting);
            this._globlaSettingsTab.Location = new System.Drawing.Point(4, 4);
            this._globlaSettingsTab.Margin = new System.Windows.Forms.Padding(0);
            this._globlaSettingsTab.Name = "_globlaSettingsTab";
            this._globlaSettingsTab.Padding = new System.Windows.Forms.Padding(3);
            this._globlaSettingsTab.Size = new System.Drawing.Size(216, 709);
            this._globlaSettingsTab.TabIndex = 3;
            this._globlaSettingsTab.Text = "Global Settings";
            // 
            // _mainFlowGlobalSetting
            // 
            this._mainFlowGlobalSetting.Controls.Add(this._heightInLandPatternNamePanel);
            this._mainFlowGlobalSetting.Controls.Add(this._draftingGroupBox);
            this._mainFlowGlobalSetting.Controls.Add(this._rulesGroupBox);
            this._mainFlowGlobalSetting.Dock = System.Windows.Forms.DockStyle.Fill;
            this._mainFlowGlobalSetting.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this._mainFlowGlobalSetting.Location = new System.Drawing.Point(3, 3);
            this._mainFlowGlobalSetting.Margin = new System.Windows.Forms.Padding(0);
            this._mainFlowGlobalSetting.Name = "_mainFlowGlobalSetting";
            this._mainFlowGlobalSetting.Size = new System.Drawing.Size(210, 703);
            this._mainFlowGlobalSetting.TabIndex = 0;
            // 
            // _heightInLandPatternNamePanel
            // 
            this._heightInLandPatternNamePanel.Controls.Add(this.__heightInLandPatternNameCheckBox);
            this._heightInLandPatternNamePanel.Location = new System.Drawing.Point(0, 0);
            this._heightInLandPatternNamePanel.Margin = new System.Windows.Forms.Padding(0);
            this._heightInLandPatternNamePanel.Name = "_heightInLandPatternNamePanel";
            this._heightInLandPatternNamePanel.Size = new System.Drawing.Size(209, 56);
            this._heightInLandPatternNamePanel.TabIndex = 1;
            // 
            // __heightInLandPatternNameCheckBox
            // 
            this.__heightInLandPatternNameCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.__heightInLandPatternNameCheckBox.Location = new System.Drawing.Point(39, 3);
            this.__heightInLandPatternNameCheckBox.Name = "__heightInLandPatternNameCheckBox";
            this.__heightInLandPatternNameCheckBox.Size = new System.Drawing.Size(129, 50);
            this.__heightInLandPatternNameCheckBox.TabIndex = 0;
            this.__heightInLandPatternNameCheckBox.Text = "Include height in land pattern name";
            this.__heightInLandPatternNameCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.__heightInLandPatternNameCheckBox.UseVisualStyleBackColor = true;
            // 
            // _draftingGroupBox
            // 
            this._draftingGroupBox.AutoSize = true;
            this._draftingGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._draftingGroupBox.Controls.Add(this._draftingTableLayout);
            this._draftingGroupBox.Location = new System.Drawing.Point(0, 56);
            this._draftingGroupBox.Margin = new System.Windows.Forms.Padding(0);
            this._draftingGroupBox.Name = "_draftingGroupBox";
            this._draftingGroupBox.Padding = new System.Windows.Forms.Padding(2);
            this._draftingGroupBox.Size = new System.Drawing.Size(206, 356);
            this._draftingGroupBox.TabIndex = 2;
            this._draftingGroupBox.TabStop = false;
            this._draftingGroupBox.Text = "Drafting";
            // 
            // _draftingFlowLayout
            // 
            this._draftingFlowLayout.AutoSize = true;
            this._draftingFlowLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._draftingFlowLayout.Controls.Add(this._silkLineWidthPanel);
            this._draftingFlowLayout.Controls.Add(this._mapSilkOtlToBodyPanel);
            this._draftingFlowLayout.Controls.Add(this._silkOtlPlaceRndPanel);
            this._draftingFlowLayout.Controls.Add(this._silkRefDesHeightPanel);
            this._draftingFlowLayout.Controls.Add(this._silkRfDsWidthofHPanel);
            this._draftingFlowLayout.Controls.Add(this._asyLineWidthPanel);
            this._draftingFlowLayout.Controls.Add(this._mapAsyOtlPlaceRndPanel);
            this._draftingFlowLayout.Controls.Add(this._asyOtlPlaceRndPanel);
            this._draftingFlowLayout.Controls.Add(this._asyRefDesHeightMinPanel);
            this._draftingFlowLayout.Controls.Add(this._asyRefDesHeightMaxPanel);
            this._draftingFlowLayout.Controls.Add(this._asyRfDsWidthofHPanel);
            this._draftingFlowLayout.Controls.Add(this._courtyardLineWidthPanel);
            this._draftingFlowLayout.Controls.Add(this._includeCrosshairWithCourtyardPanel);
            this._draftingFlowLayout.Controls.Add(this._3DModelLineWidthPanel);
            this._draftingFlowLayout.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this._draftingFlowLayout.Location = new System.Drawing.Point(0, 35);
            this._draftingFlowLayout.Margin = new System.Windows.Forms.Padding(0);
            this._draftingFlowLayout.Name = "_draftingFlowLayout";
            this._draftingFlowLayout.Size = new System.Drawing.Size(202, 304);
            this._draftingFlowLayout.TabIndex = 0;
            // 
            // _draftingUserDefaultPanel
            // 
            this._draftingUserDefaultPanel.AutoSize = true;
            this._draftingUserDefaultPanel.ChildItem = null;
            this._draftingUserDefaultPanel.Location = new System.Drawing.Point(15, 4);
            this._draftingUserDefaultPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._draftingUserDefaultPanel.Name = "_draftingUserDefaultPanel";
            this._draftingUserDefaultPanel.Size = new System.Drawing.Size(173, 23);
            this._draftingUserDefaultPanel.TabIndex = 0;
            this._draftingUserDefaultPanel.Value = LPWControlLibrary.Common.DefaultVsUserPanel.ValueTypes.DEFAULT;
            // 
            // _silkLineWidthPanel
            // 
            this._silkLineWidthPanel.AutoSize = true;
            this._silkLineWidthPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._silkLineWidthPanel.Descryption = "Silkscreen Line Width";
            this._silkLineWidthPanel.Location = new System.Drawing.Point(1, 1);
            this._silkLineWidthPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._silkLineWidthPanel.Name = "_silkLineWidthPanel";
            this._silkLineWidthPanel.Size = new System.Drawing.Size(200, 20);
            this._silkLineWidthPanel.TabIndex = 1;
            this._silkLineWidthPanel.Value = "";
            // 
            // _mapSilkOtlToBodyPanel
            // 
            this._mapSilkOtlToBodyPanel.AutoSize = true;
            this._mapSilkOtlToBodyPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._mapSilkOtlToBodyPanel.ComboWidth = 70;
            this._mapSilkOtlToBodyPanel.Descryption = "Map Silk Otl to Body";
            this._mapSilkOtlToBodyPanel.Location = new System.Drawing.Point(1, 22);
            this._mapSilkOtlToBodyPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._mapSilkOtlToBodyPanel.Name = "_mapSilkOtlToBodyPanel";
            this._mapSilkOtlToBodyPanel.Size = new System.Drawing.Size(200, 21);
            this._mapSilkOtlToBodyPanel.TabIndex = 2;
            this._mapSilkOtlToBodyPanel.Value = "";
            // 
            // _silkOtlPlaceRndPanel
            // 
            this._silkOtlPlaceRndPanel.AutoSize = true;
            this._silkOtlPlaceRndPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._silkOtlPlaceRndPanel.Descryption = "Silk Otl Place Rnd";
            this._silkOtlPlaceRndPanel.Location = new System.Drawing.Point(1, 44);
            this._silkOtlPlaceRndPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._silkOtlPlaceRndPanel.Name = "_silkOtlPlaceRndPanel";
            this._silkOtlPlaceRndPanel.Size = new System.Drawing.Size(200, 20);
            this._silkOtlPlaceRndPanel.TabIndex = 3;
            this._silkOtlPlaceRndPanel.Value = "";
            // 
            // _silkRefDesHeightPanel
            // 
            this._silkRefDesHeightPanel.AutoSize = true;
            this._silkRefDesHeightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._silkRefDesHeightPanel.Descryption = "Silk Ref Des Height";
            this._silkRefDesHeightPanel.Location = new System.Drawing.Point(1, 65);
            this._silkRefDesHeightPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._silkRefDesHeightPanel.Name = "_silkRefDesHeightPanel";
            this._silkRefDesHeightPanel.Size = new System.Drawing.Size(200, 20);
            this._silkRefDesHeightPanel.TabIndex = 4;
            this._silkRefDesHeightPanel.Value = "";
            // 
            // _silkRfDsWidthofHPanel
            // 
            this._silkRfDsWidthofHPanel.AutoSize = true;
            this._silkRfDsWidthofHPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._silkRfDsWidthofHPanel.Descryption = "Silk Rf Ds Width - % of H";
            this._silkRfDsWidthofHPanel.Location = new System.Drawing.Point(1, 86);
            this._silkRfDsWidthofHPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._silkRfDsWidthofHPanel.Name = "_silkRfDsWidthofHPanel";
            this._silkRfDsWidthofHPanel.Size = new System.Drawing.Size(200, 20);
            this._silkRfDsWidthofHPanel.TabIndex = 5;
            this._silkRfDsWidthofHPanel.Value = "";
            // 
            // _asyLineWidthPanel
            // 
            this._asyLineWidthPanel.AutoSize = true;
            this._asyLineWidthPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._asyLineWidthPanel.Descryption = "Asy Line Width";
            this._asyLineWidthPanel.Location = new System.Drawing.Point(1, 107);
            this._asyLineWidthPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._asyLineWidthPanel.Name = "_asyLineWidthPanel";
            this._asyLineWidthPanel.Size = new System.Drawing.Size(200, 20);
            this._asyLineWidthPanel.TabIndex = 6;
            this._asyLineWidthPanel.Value = "";
            // 
            // _mapAsyOtlPlaceRndPanel
            // 
            this._mapAsyOtlPlaceRndPanel.AutoSize = true;
            this._mapAsyOtlPlaceRndPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._mapAsyOtlPlaceRndPanel.ComboWidth = 70;
            this._mapAsyOtlPlaceRndPanel.Descryption = "Map Asy Otl Place Rnd";
            this._mapAsyOtlPlaceRndPanel.Location = new System.Drawing.Point(1, 128);
            this._mapAsyOtlPlaceRndPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._mapAsyOtlPlaceRndPanel.Name = "_mapAsyOtlPlaceRndPanel";
            this._mapAsyOtlPlaceRndPanel.Size = new System.Drawing.Size(200, 21);
            this._mapAsyOtlPlaceRndPanel.TabIndex = 7;
            this._mapAsyOtlPlaceRndPanel.Value = "";
            // 
            // _asyOtlPlaceRndPanel
            // 
            this._asyOtlPlaceRndPanel.AutoSize = true;
            this._asyOtlPlaceRndPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._asyOtlPlaceRndPanel.Descryption = "Asy Otl Place Rnd";
            this._asyOtlPlaceRndPanel.Location = new System.Drawing.Point(1, 150);
            this._asyOtlPlaceRndPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._asyOtlPlaceRndPanel.Name = "_asyOtlPlaceRndPanel";
            this._asyOtlPlaceRndPanel.Size = new System.Drawing.Size(200, 20);
            this._asyOtlPlaceRndPanel.TabIndex = 8;
            this._asyOtlPlaceRndPanel.Value = "";
            // 
            // _asyRefDesHeightMinPanel
            // 
            this._asyRefDesHeightMinPanel.AutoSize = true;
            this._asyRefDesHeightMinPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._asyRefDesHeightMinPanel.Descryption = "Asy Ref Des Height Min";
            this._asyRefDesHeightMinPanel.Location = new System.Drawing.Point(1, 171);
            this._asyRefDesHeightMinPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._asyRefDesHeightMinPanel.Name = "_asyRefDesHeightMinPanel";
            this._asyRefDesHeightMinPanel.Size = new System.Drawing.Size(200, 20);
            this._asyRefDesHeightMinPanel.TabIndex = 9;
            this._asyRefDesHeightMinPanel.Value = "";
            // 
            // _asyRefDesHeightMaxPanel
            // 
            this._asyRefDesHeightMaxPanel.AutoSize = true;
            this._asyRefDesHeightMaxPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._asyRefDesHeightMaxPanel.Descryption = "Asy Ref Des Height Max";
            this._asyRefDesHeightMaxPanel.Location = new System.Drawing.Point(1, 192);
            this._asyRefDesHeightMaxPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._asyRefDesHeightMaxPanel.Name = "_asyRefDesHeightMaxPanel";
            this._asyRefDesHeightMaxPanel.Size = new System.Drawing.Size(200, 20);
            this._asyRefDesHeightMaxPanel.TabIndex = 10;
            this._asyRefDesHeightMaxPanel.Value = "";
            // 
            // _asyRfDsWidthofHPanel
            // 
            this._asyRfDsWidthofHPanel.AutoSize = true;
            this._asyRfDsWidthofHPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._asyRfDsWidthofHPanel.Descryption = "Asy Rf Ds Width - % of H";
            this._asyRfDsWidthofHPanel.Location = new System.Drawing.Point(1, 213);
            this._asyRfDsWidthofHPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._asyRfDsWidthofHPanel.Name = "_asyRfDsWidthofHPanel";
            this._asyRfDsWidthofHPanel.Size = new System.Drawing.Size(200, 20);
            this._asyRfDsWidthofHPanel.TabIndex = 11;
            this._asyRfDsWidthofHPanel.Value = "";
            // 
            // _courtyardLineWidthPanel
            // 
            this._courtyardLineWidthPanel.AutoSize = true;
            this._courtyardLineWidthPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._courtyardLineWidthPanel.Descryption = "Courtyard Line Width";
            this._courtyardLineWidthPanel.Location = new System.Drawing.Point(1, 234);
            this._courtyardLineWidthPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._courtyardLineWidthPanel.Name = "_courtyardLineWidthPanel";
            this._courtyardLineWidthPanel.Size = new System.Drawing.Size(200, 20);
            this._courtyardLineWidthPanel.TabIndex = 12;
            this._courtyardLineWidthPanel.Value = "";
            // 
            // _includeCrosshairWithCourtyardPanel
            // 
            this._includeCrosshairWithCourtyardPanel.AutoSize = true;
            this._includeCrosshairWithCourtyardPanel.Descryption = "Include crosshair with Courtyard";
            this._includeCrosshairWithCourtyardPanel.Location = new System.Drawing.Point(1, 255);
            this._includeCrosshairWithCourtyardPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._includeCrosshairWithCourtyardPanel.Name = "_includeCrosshairWithCourtyardPanel";
            this._includeCrosshairWithCourtyardPanel.Size = new System.Drawing.Size(200, 28);
            this._includeCrosshairWithCourtyardPanel.TabIndex = 13;
            this._includeCrosshairWithCourtyardPanel.Value = "";
            // 
            // _3DModelLineWidthPanel
            // 
            this._3DModelLineWidthPanel.AutoSize = true;
            this._3DModelLineWidthPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._3DModelLineWidthPanel.Descryption = "3D Model Line Width";
            this._3DModelLineWidthPanel.Location = new System.Drawing.Point(1, 284);
            this._3DModelLineWidthPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._3DModelLineWidthPanel.Name = "_3DModelLineWidthPanel";
            this._3DModelLineWidthPanel.Size = new System.Drawing.Size(200, 20);
            this._3DModelLineWidthPanel.TabIndex = 14;
            this._3DModelLineWidthPanel.Value = "";
            // 
            // _rulesGroupBox
            // 
            this._rulesGroupBox.AutoSize = true;
            this._rulesGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._rulesGroupBox.Controls.Add(this._rulesTableLayout);
            this._rulesGroupBox.Location = new System.Drawing.Point(0, 412);
            this._rulesGroupBox.Margin = new System.Windows.Forms.Padding(0);
            this._rulesGroupBox.Name = "_rulesGroupBox";
            this._rulesGroupBox.Padding = new System.Windows.Forms.Padding(2);
            this._rulesGroupBox.Size = new System.Drawing.Size(206, 98);
            this._rulesGroupBox.TabIndex = 3;
            this._rulesGroupBox.TabStop = false;
            this._rulesGroupBox.Text = "Rules";
            // 
            // _rulesFlowLayout
            // 
            this._rulesFlowLayout.AutoSize = true;
            this._rulesFlowLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._rulesFlowLayout.Controls.Add(this._landToLandMinPanel);
            this._rulesFlowLayout.Controls.Add(this._silkscreenToLandMinPanel);
            this._rulesFlowLayout.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this._rulesFlowLayout.Location = new System.Drawing.Point(0, 35);
            this._rulesFlowLayout.Margin = new System.Windows.Forms.Padding(0, 0, 0, 2);
            this._rulesFlowLayout.Name = "_rulesFlowLayout";
            this._rulesFlowLayout.Size = new System.Drawing.Size(202, 44);
            this._rulesFlowLayout.TabIndex = 0;
            // 
            // _rulesUserDefaultPanel
            // 
            this._rulesUserDefaultPanel.AutoSize = true;
            this._rulesUserDefaultPanel.ChildItem = null;
            this._rulesUserDefaultPanel.Location = new System.Drawing.Point(15, 6);
            this._rulesUserDefaultPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._rulesUserDefaultPanel.Name = "_rulesUserDefaultPanel";
            this._rulesUserDefaultPanel.Size = new System.Drawing.Size(173, 23);
            this._rulesUserDefaultPanel.TabIndex = 0;
            this._rulesUserDefaultPanel.Value = LPWControlLibrary.Common.DefaultVsUserPanel.ValueTypes.DEFAULT;
            // 
            // _landToLandMinPanel
            // 
            this._landToLandMinPanel.AutoSize = true;
            this._landToLandMinPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._landToLandMinPanel.Descryption = "Land to Land Min";
            this._landToLandMinPanel.Location = new System.Drawing.Point(1, 1);
            this._landToLandMinPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this._landToLandMinPanel.Name = "_landToLandMinPanel";
            this._landToLandMinPanel.Size = new System.Drawing.Size(200, 20);
            this._landToLandMinPanel.TabIndex = 1;
            this._landToLandMinPanel.Value = "";
            // 
            // _silkscreenToLandMinPanel
            // 
            this._silkscreenToLandMinPanel.AutoSize = true;
            this._silkscreenToLandMinPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this._silkscreenToLandMinPanel.Descryption = "Silkscreen to Land Min";
            this._silkscreenToLandMinPanel.Location = new System.Drawing.Point(1, 22);
            this._silkscreenToLandMinPanel.Margin = new System.Windows.Forms.Padding(1, 1, 1, 2);
            this._silkscreenToLandMinPanel.Name = "_silkscreenToLandMinPanel";
            this._silkscreenToLandMinPanel.Size = new System.Drawing.Size(200, 20);
            this._silkscreenToLandMinPanel.TabIndex = 2;
            this._silkscreenToLandMinPanel.Value = "";
            // 
            // _draftingTableLayout
            // 
            this._draftingTableLayout.AutoSize = true;
            this._draftingTableLayout.ColumnCount = 1;
            this._draftingTableLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this._draftingTableLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this._draftingTableLayout.Controls.Add(this._draftingFlowLayout, 0, 1);
            this._draftingTableLayout.Controls.Add(this._draftingPanel, 0, 0);
            this._draftingTableLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            this._draftingTableLayout.Location = new System.Drawing.Point(2, 15);
            this._draftingTableLayout.Margin = new System.Windows.Forms.Padding(0);
            this._draftingTableLayout.Name = "_draftingTableLayout";
            this._draftingTableLayout.RowCount = 2;
            this._draftingTableLayout.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this._draftingTableLayout.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this._draftingTableLayout.Size = new System.Drawing.Size(202, 339);
            this._draftingTableLayout.TabIndex = 1;
            // 
            // _rulesTableLayout
            // 
            this._rulesTableLayout.AutoSize = true;
            this._rulesTableLayout.ColumnCount = 1;
            this._rulesTableLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this._rulesTableLayout.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this._rulesTableLayout.Controls.Add(this._rulesFlowLayout, 0, 1);
            this._rulesTableLayout.Controls.Add(this._rulesPanel, 0, 0);
            this._rulesTableLayout.Dock = System.Windows.Forms.DockStyle.Fill;
            this._rulesTableLayout.Location = new System.Drawing.Point(2, 15);
            this._rulesTableLayout.Margin = new System.Windows.Forms.Padding(0);
            this._rulesTableLayout.Name = "_rulesTableLayout";
            this._rulesTableLayout.RowCount = 2;
            this._rulesTableLayout.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this._rulesTableLayout.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this._rulesTableLayout.Size = new System.Drawing.Size(202, 81);
            this._rulesTableLayout.TabIndex = 1;
            // 
            // _draftingPanel
            // 
            this._draftingPanel.Controls.Add(this._draftingUserDefaultPanel);
            this._draftingPanel.Location = new System.Drawing.Point(0, 0);
            this._draftingPanel.Margin = new System.Windows.Forms.Padding(0);
            this._draftingPanel.Name = "_draftingPanel";
            this._draftingPanel.Size = new System.Drawing.Size(200, 35);
            this._draftingPanel.TabIndex = 1;
            // 
            // _rulesPanel
            // 
            this._rulesPanel.Controls.Add(this._rulesUserDefaultPanel);
            this._rulesPanel.Location = new System.Drawing.Point(0, 0);
            this._rulesPanel.Margin = new System.Windows.Forms.Padding(0);
            this._rulesPanel.Name = "_rulesPanel";
            this._rulesPanel.Size = new System.Drawing.Size(200, 35);
            this._rulesPanel.TabIndex = 1;
            // 
            // SMTConnectorMainPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this._tabControl);
            this.Name = "SMTConnectorMainPanel";
            this.Size = new System.Drawing.Size(243, 717);
            this._tabControl.ResumeLayout(false);
            this._componentTab.ResumeLayout(false);
            this._componentTab.PerformLayout();
            this.StackPanel.ResumeLayout(false);
            this.StackPanel.PerformLayout();
            this._landPatternTab.ResumeLayout(false);
            this._landPatternMainFlow.ResumeLayout(false);
            this._landPatternMainFlow.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this._landPatternDimensionsGroup.ResumeLayout(false);
            this._landPatternDimensionsGroup.PerformLayout();
            this._landPatternDimensionFlow.ResumeLayout(false);
            this._landPatternDimensionFlow.PerformLayout();
            this._calculatorSettingsTab.ResumeLayout(false);
            this._mainflow.ResumeLayout(false);
            this._mainflow.PerformLayout();
            this._smdSettingsGroupBox.ResumeLayout(false);
            this._smdSettingsGroupBox.PerformLayout();
            this._smdTableLayout.ResumeLayout(false);
            this._smdTableLayout.PerformLayout();
            this._smdFlowPanel.ResumeLayout(false);
            this._smdFlowPanel.PerformLayout();
            this._environmentGroupBox.ResumeLayout(false);
            this._environmentGroupBox.PerformLayout();
            this._environmentflowLayout.ResumeLayout(false);
            this._environmentflowLayout.PerformLayout();
            this._globlaSettingsTab.ResumeLayout(false);
            this._mainFlowGlobalSetting.ResumeLayout(false);
            this._mainFlowGlobalSetting.PerformLayout();
            this._heightInLandPatternNamePanel.ResumeLayout(false);
            this._draftingGroupBox.ResumeLayout(false);
            this._draftingGroupBox.PerformLayout();
            this._draftingFlowLayout.ResumeLayout(false);
            this._draftingFlowLayout.PerformLayout();
            this._rulesGroupBox.ResumeLayout(false);
            this._rulesGroupBox.PerformLayout();
            this._rulesFlowLayout.ResumeLayout(false);
            this._rulesFlowLayout.PerformLayout();
            this._draftingTableLayout.ResumeLayout(false);
            this._draftingTableLayout.PerformLayout();
            this._rulesTableLayout.ResumeLayout(false);
            this._rulesTableLayout.PerformLayout();
            this._draftingPanel.ResumeLayout(false);
            this._draftingPanel.PerformLayout();
            this._rulesPanel.ResumeLayout(false);
            this._rulesPanel.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private LPWControlLibrary.Common.TabControlEx _tabControl;
        private System.Windows.Forms.TabPage _componentTab;
        private System.Windows.Forms.TabPage _landPatternTab;
        private System.Windows.Forms.TabPage _calculatorSettingsTab;
        private System.Windows.Forms.TabPage _globlaSettingsTab;
        private System.Windows.Forms.FlowLayoutPanel StackPanel;
        private LPWControlLibrary.Common.OneComboPanel _pinNumbersPanel;
        private LPWControlLibrary.Common.TwoLablePanel _countPitchPanel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _rowsPanel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _positionsPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _pinCountForSearchPanel;
        private LPWControlLibrary.Common.ImageUpDownPanel _pinPatternPanel;
        private System.Windows.Forms.Label _notForSerarchLabel;
        private LPWControlLibrary.Common.OneTextBoxPanel _A2NomPanel;
        private LPWControlLibrary.Common.TwoLablePanel _minMaxLabelPanel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _LPanel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _WPanel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _APanel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _BLabel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _HPanel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _lowerHPanel;
        private LPWControlLibrary.Common.TwoTextBoxPanel _TPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel oneTextBoxPanel1;
        private System.Windows.Forms.FlowLayoutPanel _mainflow;
        private System.Windows.Forms.GroupBox _smdSettingsGroupBox;
        private System.Windows.Forms.FlowLayoutPanel _smdFlowPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _fabricationTolerancePanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _placementTolerancePanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _landPlaceRundoffPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _landSizeRundoffPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _solderMaskXPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _solderMaskYPanel;
        private LPWControlLibrary.Common.OneComboPanel _pasteMaskMethodPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _pasteMaskX;
        private LPWControlLibrary.Common.OneTextBoxPanel _pasteMaskY;
        private LPWControlLibrary.Common.OneComboPanel _defaultShapePanel;
        private LPWControlLibrary.Common.OneComboPanel _pin1ShapePanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _cornerRadiusPanel;
        private LPWControlLibrary.Common.OneComboPanel _landsOnAssemblyPannel;
        private LPWControlLibrary.Common.OneComboPanel _originPanel;
        private System.Windows.Forms.GroupBox _environmentGroupBox;
        private System.Windows.Forms.FlowLayoutPanel _environmentflowLayout;
        private LPWControlLibrary.Common.OneComboPanel _enviromentConfigChooserPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _landNameSuffixPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _courtyardExcess;
        private LPWControlLibrary.Common.OneTextBoxPanel _toePanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _heelPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _sidePanel;
        private System.Windows.Forms.FlowLayoutPanel _mainFlowGlobalSetting;
        private System.Windows.Forms.CheckBox __heightInLandPatternNameCheckBox;
        private System.Windows.Forms.Panel _heightInLandPatternNamePanel;
        private System.Windows.Forms.GroupBox _draftingGroupBox;
        private System.Windows.Forms.GroupBox _rulesGroupBox;
        private System.Windows.Forms.FlowLayoutPanel _draftingFlowLayout;
        private System.Windows.Forms.FlowLayoutPanel _rulesFlowLayout;
        private LPWControlLibrary.Common.OneTextBoxPanel _silkLineWidthPanel;
        private LPWControlLibrary.Common.OneComboPanel _mapSilkOtlToBodyPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _silkOtlPlaceRndPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _silkRefDesHeightPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _landToLandMinPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _silkscreenToLandMinPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _silkRfDsWidthofHPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _asyLineWidthPanel;
        private LPWControlLibrary.Common.OneComboPanel _mapAsyOtlPlaceRndPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _asyOtlPlaceRndPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _asyRefDesHeightMinPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _asyRefDesHeightMaxPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _asyRfDsWidthofHPanel;
        private LPWControlLibrary.Common.DefaultVsUserPanel _smdDefaultUserPanel;
        private LPWControlLibrary.Common.DefaultVsUserPanel _draftingUserDefaultPanel;
        private LPWControlLibrary.Common.DefaultVsUserPanel _rulesUserDefaultPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _courtyardLineWidthPanel;
        private LPWControlLibrary.Common.OneCheckBoxPanel _includeCrosshairWithCourtyardPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _3DModelLineWidthPanel;
        private System.Windows.Forms.FlowLayoutPanel _landPatternMainFlow;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.GroupBox _landPatternDimensionsGroup;
        private System.Windows.Forms.FlowLayoutPanel _landPatternDimensionFlow;
        private LPWControlLibrary.Common.OneTextBoxPanel _landXPanel;
        private LPWControlLibrary.Common.OneTextBoxPanel _silkScreenR1Panel;
        private LPWControlLibrary.Common.OneTextBoxPanel _silkscreenR2Panel;
        private LPWControlLibrary.Common.OneTextBoxPanel _courtyardV1Panel;
        private LPWControlLibrary.Common.OneTextBoxPanel _courtyardV2Panel;
        private System.Windows.Forms.TableLayoutPanel _smdTableLayout;
        private System.Windows.Forms.TableLayoutPanel _draftingTableLayout;
        private System.Windows.Forms.TableLayoutPanel _rulesTableLayout;
        private System.Windows.Forms.Panel _draftingPanel;
        private System.Windows.Forms.Panel _rulesPanel;
    }
}
