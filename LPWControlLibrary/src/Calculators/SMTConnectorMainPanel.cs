/*
 * Builds the panel's controls, then links each default-or-user switch to the flow panel of
 * settings it governs.
 */
using System.Windows.Forms;


namespace LPWControlLibrary.Calculators
{
    public partial class SMTConnectorMainPanel : UserControl
    {
         #region Constructors

        public SMTConnectorMainPanel()
        {
            InitializeComponent();

            // Must follow InitializeComponent, which sets ChildItem to null.
            _smdDefaultUserPanel.ChildItem = _smdFlowPanel;

            _draftingUserDefaultPanel.ChildItem = _draftingFlowLayout;
            _rulesUserDefaultPanel.ChildItem = _rulesFlowLayout;
        }
        #endregion



    }
}
