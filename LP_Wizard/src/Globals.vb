' Holds the program-wide state of the wizard: constants, unit conversion factors, enumerations
' that name stored integers and the field positions in component data lines, and the structures
' that carry documents, preferences and calculation results. Every Public field of the module is
' shared by all code in the project, so a value set by one form is seen everywhere until something
' overwrites it. ComponentsClass is a fixed catalogue of package types grouped by Technology. It
' is built once through the Components field and queried by type name, by zero-based position
' within a technology, or by its one-based Count. sUnit turns millimetre values into display text
' in the unit held in CurrentUnit. Most types here are structures, so assigning one copies its
' scalar fields while array and class fields inside stay shared between the copies.
#Region " Imports "
Option Explicit On
Option Strict On

Imports LPCore.Data.Structures

Imports Microsoft.VisualBasic
Imports PCBMatrix
Imports PrilaRo
Imports System.Drawing

Imports System.Windows.Forms
#End Region


''' <summary>
''' Members of a VB Module are shared and can be used without qualification anywhere in the project,
''' so each field below has exactly one program-wide value.
''' </summary>
Module Globals
#Region " String Constants "
    ''' <summary>
    ''' These are Public fields rather than Const, so any code can reassign them at run time and
    ''' every reader then sees the new value.
    ''' </summary>
    Public FormHdrText As String = "Sample Vendor LP Suite"
    Public PCBLWebHomeAddr As String = "http://www.vendor.example"
    Public PCBMSupportAddr As String = "http://support.vendor.example"
    Public GridSp As Double = 5
    ''' <summary>
    ''' VB array bounds are upper bounds, so this declares 21 elements, indexes 0 through 20, all
    ''' Nothing until code fills them.
    ''' </summary>
    Public str_GAAlpha(20) As String
#End Region

#Region " Numerical Conversions "
    ''' <summary>
    ''' Multiplying a micrometre value by this Single factor gives millimetres; the factor is
    ''' Single, so results computed with it carry only Single precision unless widened first.
    ''' </summary>
    Public Convu2mm As Single = 0.001F
    ''' <summary>
    ''' Convmm2u is Int32, so n * Convmm2u with a Double n widens to Double; 0.0254 mm becomes 25.4
    ''' micrometres.
    ''' </summary>
    Public Convmm2u As Int32 = 1000
    ''' <summary>
    ''' Evaluated once at module initialisation: 25.4 mm times this factor gives 1 inch.
    ''' </summary>
    Public Convmm2Inch As Double = 1 / 25.4
    ''' <summary>
    ''' Equals 1000 / 25.4, so 0.0254 mm gives 1 mil and 1 mm gives about 39.37 mil.
    ''' </summary>
    Public Convmm2Mil As Double = 39.37007874015748
    ''' <summary>
    ''' Unlike the conversion factors above, Zero and TWO are Const, so they are fixed at compile
    ''' time and cannot be reassigned.
    ''' </summary>
    Public Const Zero As Double = 0
    Public Const TWO As Double = 2
#End Region

#Region " SiliconExpert "
    ''' <summary>
    ''' nullstring is the literal text "nothing", not the VB Nothing reference; a string compared
    ''' with = against Nothing is treated as empty, so Nothing = nullstring is False.
    ''' </summary>
    Public nullstring As String = "nothing"
    Public noeqstring As String = "[no equivalent]"
    ''' <summary>
    ''' These match the text Boolean.ToString produces, so CStr(True) = truestring and CStr(False) =
    ''' falsestring hold.
    ''' </summary>
    Public truestring As String = "True"
    Public falsestring As String = "False"
#End Region

#Region "Pin count String Constants"
    Public strNone As String = "none"
    Public strRefDes As String = "Name"
#End Region

#Region " Shared String Constants "
    ''' <summary>
    ''' No initializer, so PgmDir is Nothing until assigned; concatenating it into a path before
    ''' then contributes an empty string.
    ''' </summary>
    Public PgmDir As String
    ''' <summary>
    ''' A bare folder name with no path separator, so it has to be combined with a base directory
    ''' before use.
    ''' </summary>
    Public plbDir As String = "CAD Data"
    Public ProductID As String = ""
    Public CalcType As String
    Public LastCalcType As String
    Public NewType As Boolean
    ''' <summary>
    ''' Point is a structure, so pLoc starts at (0, 0) rather than Nothing.
    ''' </summary>
    Public pLoc As Point
    ''' <summary>
    ''' Boolean fields default to False until some code sets them.
    ''' </summary>
    Public BuildBatch As Boolean
#End Region

#Region " Structures "
    ''' <summary>
    ''' plbFileExt is stored without a leading dot, so code building a file name has to add the
    ''' separator itself.
    ''' </summary>
    Public plbFileHdr As String = "PCB Matrix V2009 Libfile"
    Public plbFileExt As String = "plb09"

    ''' <summary>
    ''' Values run 0 to 3 in declared order. ComponentsClass groups its table by these members, and
    ''' GetFamilyPartCount returns -1 for any integer cast to Technology outside this range.
    ''' </summary>
    <Serializable()> Public Enum Technology
        SMD_PART
        PTH_PART
        SMD_CONN
        PTH_CONN
    End Enum

    '' Specs
    <Serializable()> Public Enum eCompOrient : IPC : IEC : VPL : End Enum
    ''' <summary>
    ''' None is 0 and Alpha is 1, so the grid groups take 2 through 8, from OneRowOneCol = 2 up to
    ''' MultiRowMultiCol = 8.
    ''' </summary>
    <Serializable()> Public Enum eHdrGrp
        None
        Alpha
        OneRowOneCol 'IPCGrp(1)
        OneRowMultiCol 'IPCGrp(2)
        OneColMultiRow 'IPCGrp(3)
        TwoRowTwoCol 'IPCGrp(4)
        TwoRowMultiCol 'IPCGrp(5)
        TwoColMultiRow 'IPCGrp(6)
        MultiRowMultiCol 'IPCGrp(7)
    End Enum
    ''' <summary>
    ''' Block is 0 and Contour is 1; sRule.GangMskShp stores one of these.
    ''' </summary>
    <Serializable()> Public Enum eGangMaskShp : Block : Contour : End Enum
    ' WizOut enumerations
    <Serializable()> Public Enum ShowType : Show : Delete : Hide : End Enum

    ''' <summary>
    ''' Norm and Tight are both 1, so once a value is stored they cannot be told apart and Fit.Norm
    ''' = Fit.Tight is True; Press is -1 and Usrdef is 0.
    ''' </summary>
    <Serializable()> Public Enum Fit : Press = -1 : Norm = 1 : Usrdef = 0 : Tight = 1 : Loose = 2 : End Enum

    ''' <summary>
    ''' Implicit values Most = 0, Nom = 1, Least = 2, User = 3.
    ''' </summary>
    <Serializable()> Public Enum SMEnvironment
        Most
    Nom
    Least
    User
    End Enum

    ''' <summary>
    ''' Shares the first four values with SMEnvironment and adds Prop = 4.
    ''' </summary>
    <Serializable()> Public Enum PthFabLevel
        Most
    Nom
    Least
    User
    Prop
    End Enum


    ''' <summary>
    ''' Values restart several times: none..Metric are 0..3, Round..RndRect are again 0..3,
    ''' CornerConcave..SideConvex are 0..2, then JLead = 2, LBend = 3, FourSideConcave = 3 and
    ''' FourSideFlat = 4. A stored integer such as 2 can therefore mean ANSI, Square, SideConvex or
    ''' JLead, and is only readable together with the component type.
    ''' </summary>
    <Serializable()> Public Enum BodyStyle : none : UsrDef : ANSI : Metric : Round = 0 : Rect : Square : RndRect : CornerConcave = 0 : SideFlat : SideConvex : JLead = 2 : LBend : FourSideConcave = 3 : FourSideFlat : End Enum
    ''' <summary>
    ''' Zero-based in declared order, SMT = 0 through PTT = 11, whereas AllLyr below starts its SMT
    ''' at 1.
    ''' </summary>
    <Serializable()> Public Enum PadsLyr : SMT : SMB : PMT : PMB : SST : SSB : ADT : ADB : CY : Otl : RDT : PTT : End Enum
    <Serializable()> Public Enum BstaLyr : Top : Bot : SMT : SMB : PMT : SST : ADT : CY : Otl : End Enum ' BstaLyrName must be available even if the Board Station library isn't opened 
    ''' <summary>
    ''' No member has the value 0, which is also the default of an uninitialised AllLyr variable, so
    ''' such a variable names no layer.
    ''' </summary>
    <Serializable()> Public Enum AllLyr : SMT = 1 : SMB = 2 : PMT = 3 : SST = 4 : ADT = 5 : CY = 6 : Otl = 7 : End Enum
    ''' <summary>
    ''' Several names share values: Horiz, RtAngle and Usrdef are 0, Vert and Clnc are 1, ScrewHd is
    ''' 2 and FlatWashr is 3.
    ''' </summary>
    <Serializable()> Public Enum MountStyle : Horiz = 0 : RtAngle = 0 : Vert = 1 : Usrdef = 0 : Clnc = 1 : ScrewHd = 2 : FlatWashr = 3 : End Enum
    ''' <summary>
    ''' none is -1, CW is 0 and CCW is 1, then Rt restarts at 0, so CW = Rt and CCW = Lt
    ''' numerically; the remaining named orders take 2 through 19 in pairs.
    ''' </summary>
    <Serializable()> Public Enum PinOrder : none = -1 : CW : CCW : Rt = 0 : Lt = 1 : Up = 2 : Dn = 3 : NUp = 4 : NmUp = 5 : NDn = 6 : NmDn = 7 : ZRt = 8 : ZmRt = 9 : ZLt = 10 : ZmLt = 11 : C_CW = 12 : CmCW = 13 : C_CCW = 14 : CmCCW = 15 : UmCCW = 16 : U_CCW = 17 : U_CW = 18 : UmCW = 19 : End Enum
    ''' <summary>
    ''' RowAlpha and Numeric are both 0, and ColAlpha and Alpha are both 1.
    ''' </summary>
    <Serializable()> Public Enum PinNumber : RowAlpha : ColAlpha : Numeric = 0 : Alpha = 1 : End Enum
    <Serializable()> Public Enum PolOrient : None : Left : Right : End Enum

    ''' <summary>
    ''' NA = -1 sits below the real choices none = 0, filled = 1 and outline = 2.
    ''' </summary>
    <Serializable()> Public Enum LndOnAsy : NA = -1 : none : filled : outline : End Enum
    ''' <summary>
    ''' NA = -1, Centroid = 0, Pin1 = 1.
    ''' </summary>
    <Serializable()> Public Enum Origin : NA = -1 : Centroid : Pin1 : End Enum
    ''' <summary>
    ''' Oblong and Round are both 0 and RndRect and DRect are both 2, so a stored 0 or 2 does not by
    ''' itself say which shape was chosen; NA is -1.
    ''' </summary>
    <Serializable()> Public Enum PadShape : NA = -1 : Oblong : Round = 0 : Rect = 1 : RndRect : DRect = 2 : End Enum
    ''' <summary>
    ''' LeadShp numbers its shapes differently from PadShape: LeadShp.Rect is 3 while PadShape.Rect
    ''' is 1, so converting between the two by integer value changes the shape.
    ''' </summary>
    <Serializable()> Public Enum LeadShp : Round : Square : Oblong : Rect : DRect : End Enum
    <Serializable()> Public Enum HoleShape : Round : Slot : End Enum
    ''' <summary>
    ''' Milimeters is 0, the default of sUnit.CurrentUnit, so a fresh sUnit formats values in
    ''' millimetres through the Case Else branch of ConvertToString.
    ''' </summary>
    <Serializable()> Public Enum iUnit : Milimeters : Micrometers : Inches : Mils : End Enum
    ''' <summary>
    ''' Draft.SilkMap and Draft.AssyMap: index of the Max./Nom./Min. choice in CboBxSilkMap and CboBxAsyMap.
    ''' </summary>
    <Serializable()> Public Enum AsyMapTo : Max = 0 : Min = 2 : End Enum
    ''' <summary>
    ''' Comp.ErrCode: 0 means the calculation finished; any other value is a failure (callers test ErrCode = 0).
    ''' </summary>
    <Serializable()> Public Enum CalcError : None = 0 : NoData : ArrayDimension : End Enum
    ''' <summary>
    ''' Field positions in a component data line, as read by Extract (position 0 holds the type).
    ''' PLC, QFNV10 and PLCV10 are the legacy layouts, QFN the V10.5 one.
    ''' </summary>
    <Serializable()> Public Enum PLC : Pin1Location = 1 : Order : SignalType : SignalPositions : Pitch : A : B : Num : L1Min : L1Max : L2Min : L2Max : T1Min : T1Max : W1Min : W1Max : AMin : AMax : BMin : BMax : HMax : End Enum
    ''' <summary>
    ''' Inserts A2 and B2 after Num and has no T1 fields, so L1Min sits at position 11 here against
    ''' 9 in PLC, while HMax ends at 21 in both layouts.
    ''' </summary>
    <Serializable()> Public Enum PLCV10 : Pin1Location = 1 : Order : SignalType : SignalPositions : Pitch : A : B : Num : A2 : B2 : L1Min : L1Max : L2Min : L2Max : W1Min : W1Max : AMin : AMax : BMin : BMax : HMax : End Enum
    ''' <summary>
    ''' pullback takes position 9, right after Num, and the T2Max/T3Max pair replaces the T1 and W1
    ''' fields.
    ''' </summary>
    <Serializable()> Public Enum QFNV10 : Pin1Location = 1 : Order : SignalType : SignalPositions : Pitch : A : B : Num : pullback : L1Min : L1Max : L2Min : L2Max : T2Max : T3Max : AMin : AMax : BMin : BMax : HMax : End Enum
    ''' <summary>
    ''' Lshp takes position 1 and shifts every following field by one against QFNV10: QFN.Pitch is 6
    ''' where QFNV10.Pitch is 5.
    ''' </summary>
    <Serializable()> Public Enum QFN : Lshp = 1 : Pin1Location : Order : SignalType : SignalPositions : Pitch : A : B : Num : pullback : T1Min : T1Max : T2Min : T2Max : W1Min : W1Max : T3Max : T4Max : T5Nom : T6Nom : AMin : AMax : BMin : BMax : HMax : End Enum
    ''' <summary>
    ''' Fid at position 5 pushes Pitch to 6, and the trailing K ends up at 25.
    ''' </summary>
    <Serializable()> Public Enum QFP : Pin1Location = 1 : Order : SignalType : SignalPositions : Fid : Pitch : A : B : Sig : L1Min : L1Max : L2Min : L2Max : T1Min : T1Max : W1Min : W1Max : T2Max : T3Max : AMin : AMax : BMin : BMax : HMax : K : End Enum
    ''' <summary>
    ''' Has no Pin1Location or Order field: Lshp = 1 and MountStyle = 2 come first, then rows and
    ''' columns each with their own pitch, ending at dMax = 23.
    ''' </summary>
    <Serializable()> Public Enum HDR : Lshp = 1 : MountStyle : SignalType : SignalPositions : Alpha : ROW : RowPitch : Col : ColPitch : Num : Pin : AMin : AMax : BMin : BMax : T1min : T1Max : W1min : W1Max : HMax : H2Max : dMin : dMax : End Enum
    ''' <summary>
    ''' A single-row layout with no A/B pin counts: Pitch is 5, Num 6, SigTtl 7, and the layout ends
    ''' at K = 18.
    ''' </summary>
    <Serializable()> Public Enum SIP : Pin1Location = 1 : Order : SignalType : SignalPositions : Pitch : Num : SigTtl : T1Min : T1Max : W1Min : W1Max : AMin : AMax : BMin : BMax : HMax : H2Max : K : End Enum
    ''' <summary>
    ''' The name is bracketed because TO is a VB keyword, and code must write [TO].Pitch; Pitch is 6
    ''' here because MountStyle takes position 5, and K ends the layout at 26.
    ''' </summary>
    <Serializable()> Public Enum [TO] : Pin1Location = 1 : Order : SignalType : SignalPositions : MountStyle : Pitch : Num : SigTtl : T1Nom : W3Nom : T1Min : T1Max : W1Min : W1Max : T2Min : T2Max : AMin : AMax : BMin : BMax : WVaries : M : NotSure_M : d2Min_6225 : d2Max_6225 : K : End Enum
#End Region
#Region " User's Defined Preference Variables "
    ''' <summary>
    ''' These module fields are the working state of the current session; every form reads and
    ''' writes the same copies.
    ''' </summary>
    Public ThisType As String
    Public CompType As sCompType
    Public ThisDesc As String
    Public LeadType As sLdType
    Public MountType As sMntType
    Public Shape As sShp
    Public ViewData As sViewDat
    Public LandPatrn As sLandPat
    Public DimMod As sDimMod
    Public Stat As sStat
    Public PCBL As sPlb
    ''' <summary>
    ''' aDoc is a structure, so assigning ThisDoc to another variable copies its scalar fields,
    ''' while arrays such as Attribs and Comp.Pins.Pin remain shared between both copies.
    ''' </summary>
    Public ThisDoc As aDoc
    ''' <summary>
    ''' Copying ThisCalc into TmpCalc duplicates both aDoc members by value but not the arrays
    ''' inside them, so editing an element of an array in TmpCalc also changes ThisCalc.
    ''' </summary>
    Public ThisCalc As sThisCalc
    Public TmpCalc As sThisCalc
    ''' <summary>
    ''' Each sPref carries Glbl.Unit, a sUnit class instance; assigning one sPref to another shares
    ''' that instance, and sUnit.Clone is what gives an independent copy.
    ''' </summary>
    Public DfltPref As sPref
    Public UsrPref As sPref
    Public IntrmPref As sPref
    ''' <summary>
    ''' Declared without bounds, so ThisLyr is Nothing until a ReDim or assignment gives it
    ''' elements.
    ''' </summary>
    Public ThisLyr() As sLyrOpt
    Public MultiPtOpt As sMPOpt
    ''' <summary>
    ''' dtCopy is Nothing until some code assigns a DataTable to it.
    ''' </summary>
    Public dtCopy As DataTable
    Public xLibDir As String
    Public xLibName As String
    Public BldId As sbldID
    Public Family As sFamDesc
    Public Check As sChk
    Public WizOut As sWizIO
    Public strPadShp() As String
#End Region

#Region " Enumerations "
    ''' <summary>
    ''' A fixed catalogue of 46 package types: 28 SMD_PART, 12 PTH_PART, 1 SMD_CONN and 5 PTH_CONN
    ''' entries. Entries are found by Type text, by zero-based position within a Technology, or by
    ''' their stored one-based Count.
    ''' </summary>
    <Serializable()> Public Class ComponentsClass
        ''' <summary>
        ''' Private, so callers only reach these fields through the accessor methods; a default
        ''' instance has Nothing strings and image, Tech = SMD_PART and Count = 0.
        ''' </summary>
        Private Structure ComponentStructure
            Public Tech As Technology
            Public Count As Integer
            Public [Type] As String
            Public Desc As String
            Public Pic As Image
            Public Label As String

            Public Sub New(ByVal pTech As Technology, ByVal pCount As Integer, ByVal pType As String, ByVal pDesc As String, ByVal pPic As Image, ByVal pLabel As String)
                Tech = pTech
                Count = pCount
                [Type] = pType
                Desc = pDesc
                Pic = pPic
                Label = pLabel
            End Sub
        End Structure
        ''' <summary>
        ''' Filled once in the constructor and never changed afterwards, so the cached counts below
        ''' stay valid.
        ''' </summary>
        Private Components As ComponentStructure()

        ''' <summary>
        ''' The table has to be complete before the count fields are computed, because
        ''' GetComponentsCountPerTechnology scans the array as it stands.
        ''' </summary>
        Public Sub New()
            Components = New ComponentStructure(45) {}
            ' Count restarts at 1 for each Technology and rises by one in array order, so
            ' GetCompType(ft, i) and GetTypeByCount(ft, i + 1) name the same entry. Desc comes
            ' from a resource string and Pic from a resource image.
            Components(0) = New ComponentStructure(Technology.SMD_PART, 1, "CAE", My.Resources.AluminumElectrolyticCapacitor, My.Resources.SmdCAE_Image, "")
            Components(1) = New ComponentStructure(Technology.SMD_PART, 2, "BGA", My.Resources.BallGridArrayBGA, My.Resources.SmdBGA_Image, "")
            Components(2) = New ComponentStructure(Technology.SMD_PART, 3, "CFP", My.Resources.CeramicFlatPackCFP, My.Resources.SmdCFP_Image, "")
            Components(3) = New ComponentStructure(Technology.SMD_PART, 4, "CGA", My.Resources.ColumnGridArrayCGA, My.Resources.SmdCGA_Image, "Includes round and square lead shape")
            Components(4) = New ComponentStructure(Technology.SMD_PART, 5, "CQFP", My.Resources.CeramicQuadFlatPackCQFP, My.Resources.SmdCQFP_Image, "")
            Components(5) = New ComponentStructure(Technology.SMD_PART, 6, "CHP", My.Resources.Chip, My.Resources.SmdChip_Image, "Includes polarized and non-polarized Capacitors, wire rectangular Capacitors, Inductors, LEDs and Resistors")
            Components(6) = New ComponentStructure(Technology.SMD_PART, 7, "CHPA", My.Resources.ChipArray, My.Resources.SmdCHPA_Image, "Includes Flat, Concave and Convex lead styles")
            Components(7) = New ComponentStructure(Technology.SMD_PART, 8, "XTAL", My.Resources.Crystal, My.Resources.SmdXtal_Image, "")
            Components(8) = New ComponentStructure(Technology.SMD_PART, 9, "DFN", My.Resources.DualFlatNoLeadDFN, My.Resources.SmdDFN_Image, "")
            Components(9) = New ComponentStructure(Technology.SMD_PART, 10, "DIOSV", My.Resources.DiodeSideConcave, My.Resources.SmdDioSV_Image, "")
            Components(10) = New ComponentStructure(Technology.SMD_PART, 11, "LGA", My.Resources.LandGridArrayLGA, My.Resources.SmdLGA_Image, "Includes round and square lead shape")
            Components(11) = New ComponentStructure(Technology.SMD_PART, 12, "LCC", My.Resources.LeadlessChipCarrierLCC, My.Resources.SmdLCC_Image, "")
            Components(12) = New ComponentStructure(Technology.SMD_PART, 13, "MELF", My.Resources.MetalElectrodeFaceMELF, My.Resources.SmdMLF_Image, "Includes Resistors and Diodes")
            Components(13) = New ComponentStructure(Technology.SMD_PART, 14, "MLD", My.Resources.MoldedBody, My.Resources.SmdMLD_Image, "Includes polarized and non-polarized Capacitors, Fuses,Diodes, Inductors and Resistors")
            Components(14) = New ComponentStructure(Technology.SMD_PART, 15, "OSC", My.Resources.Oscillator, My.Resources.SmdOSC_Image, "Includes J, L and Concave lead styles")
            Components(15) = New ComponentStructure(Technology.SMD_PART, 16, "PLCC", My.Resources.PlasticLeadedChipCarrierPLCC, My.Resources.SmdPLC_Image, "")
            Components(16) = New ComponentStructure(Technology.SMD_PART, 17, "QFN", My.Resources.QuadFlatNoLeadQFN, My.Resources.SmdQFN_Image, "Includes QFN and PQFN with pullback leads")
            Components(17) = New ComponentStructure(Technology.SMD_PART, 18, "QFP", My.Resources.QuadFlatPackQFP, My.Resources.SmdQFP_Image, "")
            Components(18) = New ComponentStructure(Technology.SMD_PART, 19, "SOIC", My.Resources.SmallOutlinePackageSOP, My.Resources.SmdSO_Image, "Includes SOIC")
            Components(19) = New ComponentStructure(Technology.SMD_PART, 20, "SOD", My.Resources.SmallOutlineDiodeSOD, My.Resources.SmdSOD_Image, "")
            Components(20) = New ComponentStructure(Technology.SMD_PART, 21, "SODFL", My.Resources.SmallOutlineDiodeFlatLeadSODFL, My.Resources.SmdSODFL_Image, "")
            Components(21) = New ComponentStructure(Technology.SMD_PART, 22, "SOJ", My.Resources.SmallOutlineJLeadSOJ, My.Resources.SmdSOJ_Image, "")
            Components(22) = New ComponentStructure(Technology.SMD_PART, 23, "SON", My.Resources.SmallOutlineNoLeadSON, My.Resources.SmdSON_Image, "Includes SON and PSON with pullback leads")
            Components(23) = New ComponentStructure(Technology.SMD_PART, 24, "SOTFL", My.Resources.SmallOutlineTransistorFlatLeadSOTFL, My.Resources.SmdSOTFL_Image, "")
            Components(24) = New ComponentStructure(Technology.SMD_PART, 25, "SOT23", My.Resources.SmallOutlineTransistorSOT23Type, My.Resources.SmdSOT23_Image, "Includes SOT23 – 3, 5, 6 and 8 pin gull wing lead packages")
            Components(25) = New ComponentStructure(Technology.SMD_PART, 26, "SOT143", My.Resources.SmallOutlineTransistorSOT143Type, My.Resources.SmdSOT143_Image, "Includes SOT343")
            Components(26) = New ComponentStructure(Technology.SMD_PART, 27, "SOT223", My.Resources.SmallOutlineTransistorSOT223, My.Resources.SmdSOT223_Image, "")
            Components(27) = New ComponentStructure(Technology.SMD_PART, 28, "TO", My.Resources.TransistorOutlineTO, My.Resources.SmdTO_Image, "")
            ' First PTH_PART entry; Count starts again at 1 for this group.
            Components(28) = New ComponentStructure(Technology.PTH_PART, 1, "AX", My.Resources.AxialLead, My.Resources.PthAxial_Image, "")
            Components(29) = New ComponentStructure(Technology.PTH_PART, 2, "DIP", My.Resources.DualInLinePackageDIP, My.Resources.PthDip_Image, "")
            Components(30) = New ComponentStructure(Technology.PTH_PART, 3, "DIPS", My.Resources.DualInLineSocket, My.Resources.PthDipSocket_Image, "")
            Components(31) = New ComponentStructure(Technology.PTH_PART, 4, "MTG", My.Resources.MountingHoles, My.Resources.PthHdwr_Image, "")
            Components(32) = New ComponentStructure(Technology.PTH_PART, 5, "PTHOSC", My.Resources.Oscillator, My.Resources.PthOsc_Image, "")
            Components(33) = New ComponentStructure(Technology.PTH_PART, 6, "PGA", My.Resources.PinGridArrayPGA, My.Resources.PthPGA_Image, "")
            Components(34) = New ComponentStructure(Technology.PTH_PART, 7, "RAD", My.Resources.RadialLead, My.Resources.PthRadial_Image, "")
            Components(35) = New ComponentStructure(Technology.PTH_PART, 8, "SIP", My.Resources.SingleInLinePackageSIP, My.Resources.PthSIP_Image, "")
            Components(36) = New ComponentStructure(Technology.PTH_PART, 9, "TP", My.Resources.TestPoint, My.Resources.PthTestPts_Image, "")
            Components(37) = New ComponentStructure(Technology.PTH_PART, 10, "TO220", My.Resources.TransistorOutlineFlangeMount, My.Resources.PthTO220_Image, "")
            Components(38) = New ComponentStructure(Technology.PTH_PART, 11, "TOCYL", My.Resources.TransistorOutlineCylindrical, My.Resources.PthTOCyl_Image, "")
            Components(39) = New ComponentStructure(Technology.PTH_PART, 12, "WIRE", My.Resources.Wire, My.Resources.PthWires_Image, "")
            ' SMD_CONN has only this entry, so its only valid position is 0 and its only valid
            ' Count is 1.
            Components(40) = New ComponentStructure(Technology.SMD_CONN, 1, "SMC", My.Resources.SmdConn, My.Resources.SmdConn_Image, "")
            ' The five PTH_CONN entries close the table, at indexes 41 through 45.
            Components(41) = New ComponentStructure(Technology.PTH_CONN, 1, "DB", My.Resources.DSubConnectorDB, My.Resources.PthConnDsub_Image, "")
            Components(42) = New ComponentStructure(Technology.PTH_CONN, 2, "HDR", My.Resources.Header, My.Resources.PthConnHdr_Image, "")
            Components(43) = New ComponentStructure(Technology.PTH_CONN, 3, "RJ", My.Resources.ModularJackRJ, My.Resources.PthConnRJ_Image, "")
            Components(44) = New ComponentStructure(Technology.PTH_CONN, 4, "SHDR", My.Resources.ShroudedHeader, My.Resources.PthConnShHdr_Image, "")
            Components(45) = New ComponentStructure(Technology.PTH_CONN, 5, "USB", My.Resources.USBTypeAAndBConnector, My.Resources.PthConnUSB_Image, "")


            ' With the table above, these cache 28, 12, 1 and 5.
            SmdPartNumber = GetComponentsCountPerTechnology(Technology.SMD_PART)
            PthPartNumber = GetComponentsCountPerTechnology(Technology.PTH_PART)
            SmdConnNumber = GetComponentsCountPerTechnology(Technology.SMD_CONN)
            PthConnNumber = GetComponentsCountPerTechnology(Technology.PTH_CONN)
        End Sub

        ''' <summary>
        ''' Set only by the constructor and read by GetFamilyPartCount, so the per-technology totals
        ''' are not rescanned on every call.
        ''' </summary>
        Dim SmdPartNumber As Integer
        Dim PthPartNumber As Integer
        Dim SmdConnNumber As Integer
        Dim PthConnNumber As Integer

        ''' <summary>
        ''' Linear search that returns the first entry whose Type equals item; every Type in the
        ''' table is distinct, so at most one entry matches. With no match the default structure set
        ''' on the first line is returned, with Nothing for Desc, Pic and Label. Since this file
        ''' sets no Option Compare, the = comparison follows the project setting.
        ''' </summary>
        Private Function GetRecByCompType(ByVal item As String) As ComponentStructure
            GetRecByCompType = New ComponentStructure()
            For Each Comp In Components
                If Comp.Type = item Then
                    Return Comp
                End If
            Next
        End Function
        ''' <summary>
        ''' For example, "QFP" returns the description of entry 17, while an unknown type returns
        ''' Nothing.
        ''' </summary>
        Public Function GetDescByCompType(ByVal item As String) As String
            GetDescByCompType = GetRecByCompType(item).Desc
        End Function
        Public Function GetPicByCompType(ByVal item As String) As Image
            GetPicByCompType = GetRecByCompType(item).Pic
        End Function
        Public Function GetLabelByCompType(ByVal item As String) As String
            GetLabelByCompType = GetRecByCompType(item).Label
        End Function
        ''' <summary>
        ''' item is a zero-based position counted only over entries of ft. GetCompType(PTH_PART, 2)
        ''' passes AX (id 0 to 1) and DIP (id 1 to 2), then returns "DIPS". An item at or beyond the
        ''' group size returns Nothing, and a negative item returns the first entry of the group
        ''' because 0 &lt; item is then False.
        ''' </summary>
        Public Function GetCompType(ByVal ft As Technology, ByVal item As Integer) As String
            Dim id As Integer = 0
            GetCompType = Nothing
            For Each Comp In Components
                If Comp.Tech = ft Then
                    If id < item Then
                        id += 1
                    Else
                        GetCompType = Comp.Type
                        Exit For
                    End If
                End If
            Next
        End Function
        ''' <summary>
        ''' Walks the table the same way as GetCompType, so the same item gives the matching
        ''' description, and an item beyond the group gives Nothing.
        ''' </summary>
        Public Function GetCompDesc(ByVal ft As Technology, ByVal item As Integer) As String
            Dim id As Integer = 0
            GetCompDesc = Nothing
            For Each Comp In Components
                If Comp.Tech = ft Then
                    If id < item Then
                        id += 1
                    Else
                        GetCompDesc = Comp.Desc
                        Exit For
                    End If
                End If
            Next
        End Function
        ''' <summary>
        ''' Returns the counts cached by the constructor; an integer cast to Technology outside the
        ''' four members gives -1.
        ''' </summary>
        Public Function GetFamilyPartCount(ByVal ft As Technology) As Integer
            Select Case ft
                Case Technology.SMD_PART : Return SmdPartNumber
                Case Technology.PTH_PART : Return PthPartNumber
                Case Technology.SMD_CONN : Return SmdConnNumber
                Case Technology.PTH_CONN : Return PthConnNumber
                Case Else : Return -1
            End Select
        End Function
        ''' <summary>
        ''' Same zero-based walk as GetCompType. GetCompImage(PTH_CONN, 0) returns the picture of
        ''' the "DB" entry; an item beyond the group returns Nothing.
        ''' </summary>
        Public Function GetCompImage(ByVal ft As Technology, ByVal item As Integer) As Image
            Dim id As Integer = 0
            GetCompImage = Nothing
            For Each Comp In Components
                If Comp.Tech = ft Then
                    If id < item Then
                        id += 1
                    Else
                        GetCompImage = Comp.Pic
                        Exit For
                    End If
                End If
            Next
        End Function
        ''' <summary>
        ''' Most entries carry an empty Label, and VB treats Nothing = "" as True, so a caller
        ''' testing the result with = "" cannot tell an unlabelled entry from a position beyond the
        ''' group.
        ''' </summary>
        Public Function GetCompLabel(ByVal ft As Technology, ByVal item As Integer) As String
            Dim id As Integer = 0
            GetCompLabel = Nothing
            For Each Comp In Components
                If Comp.Tech = ft Then
                    If id < item Then
                        id += 1
                    Else
                        GetCompLabel = Comp.Label
                        Exit For
                    End If
                End If
            Next
        End Function
        ''' <summary>
        ''' Matches on the stored Count, which is one-based: GetTypeByCount(SMD_PART, 28) returns
        ''' "TO". Zero or any number past the group size returns Nothing.
        ''' </summary>
        Public Function GetTypeByCount(ByVal ft As Technology, ByVal item As Integer) As String
            Dim id As Integer = 0
            GetTypeByCount = Nothing
            For Each Comp In Components
                If Comp.Tech = ft And Comp.Count = item Then
                    GetTypeByCount = Comp.Type
                    Exit For
                End If
            Next
        End Function
        ''' <summary>
        ''' The running total is assigned after every element, so it ends as the number of entries
        ''' of ft; on an empty array the loop body never runs and the function returns its default
        ''' 0.
        ''' </summary>
        Public Function GetComponentsCountPerTechnology(ByVal ft As Technology) As Integer
            Dim id As Integer = 0
            For Each Comp In Components
                If Comp.Tech = ft Then
                    id += 1
                End If
                GetComponentsCountPerTechnology = id
            Next
        End Function
    End Class
    ''' <summary>
    ''' Settings for one CAD target; sCdTls uses this structure for two of its members.
    ''' </summary>
    <Serializable()> Public Structure sAll
        Public Name As String
        Public Ver As String
        Public AllegroVersions() As AllegroVersion
        Public Versions() As sCADVersion
        Public FileCase As Boolean
        Public AutoRn As Boolean
        Public NoGraph As Boolean
        Public ScrptDir As String
        Public LyrNames() As String
        Public LpID As Integer
        Public LpLabel As String
        Public LpCheckOut As Boolean
        Public MpID As Integer
        Public MpLabel As String
        Public MpCheckOut As Boolean
    End Structure
    ''' <summary>
    ''' One attribute as a name/value pair, with include choosing whether it is used.
    ''' </summary>
    <Serializable()> Public Structure sAttrib : Dim include As Boolean : Dim Name As String : Dim Value As String : End Structure
    ''' <summary>
    ''' The full state of one calculation: component data, process and rule settings, drafting
    ''' values, results in LandRef and attributes.
    ''' </summary>
    <Serializable()> Public Structure aDoc
        Public plb As sPlb
        Public Technology As Integer
        Public Calctype As String
        Public Unit As iUnit
        Public HinName As Boolean
        Public iEnv As Integer
        Public eSufx As String
        Public iFabLvl As Integer
        Public fSufx As String
        Public Comp As sComp
        Public _GAProc As s_GAProc
        Public Proc As sProc
        Public Rule As sRule
        Public Draft As sDrft
        Public LandRef As sLandRef
        Public Attribs() As sAttrib
        Public AttribsFromPlb As Boolean
        Public AttribsFromEdit As Boolean
        Public Save2Lib As String
        Public WarnUnsavedCalcExit As Boolean
    End Structure
    ''' <summary>
    ''' Like the other per-target structures, this carries paired Lp and Mp ID, label and checkout
    ''' fields.
    ''' </summary>
    <Serializable()> Public Structure sBdSta
        Public Name As String
        Public LibDir As String
        Public LyrNames() As String
        Public Versions() As sCADVersion
        Public LpID As Integer
        Public LpLabel As String
        Public LpCheckOut As Boolean
        Public MpID As Integer
        Public MpLabel As String
        Public MpCheckOut As Boolean
    End Structure
    ''' <summary>
    ''' The per-version capabilities used by the target structures' Versions arrays: which units and
    ''' which pad shapes a version accepts.
    ''' </summary>
    <Serializable()> Public Structure sCADVersion '50141
        Public Name As String
        Public CanDoUnits As sCanDoUnits
        Public CanDoShape As sCanDoShape ' 5.2.1 Upgrades
    End Structure
    ''' <summary>
    ''' One sProcType per package family; BGA, CGA and LGA use s_GAProcType instead, which holds one
    ''' process table per grid size.
    ''' </summary>
    <Serializable()> Public Structure sCalcPref '31
        Public BGA As s_GAProcType
        Public CAE As sProcType
        Public CGA As s_GAProcType
        Public CHP As sProcType
        Public CHPA As sProcType
        Public DFN As sProcType
        Public DIOSV As sProcType
        Public XTL As sProcType
        Public LCC As sProcType
        Public LGA As s_GAProcType
        Public MLF As sProcType
        Public MLD As sProcType
        Public OSC As sProcType
        Public PLC As sProcType
        Public QFN As sProcType
        Public QFP As sProcType
        Public SMTConnector As sProcType
        Public SO As sProcType
        Public SOFL As sProcType
        Public SOD As sProcType
        Public SOJ As sProcType
        Public SON As sProcType
        Public SOT As sProcType
        Public TOtl As sProcType
        Public Axial As sProcType
        Public DIP As sProcType
        Public DIPS As sProcType
        Public PTHConnector As sProcType
        Public MTG As sProcType
        Public ThOSC As sProcType
        Public PGA As sProcType
        Public Radial As sProcType
        Public SIP As sProcType
        Public TestPt As sProcType
        Public Th_TO220 As sProcType
        Public Th_TOCyl As sProcType
        Public Wire As sProcType
    End Structure
    <Serializable()> Public Structure sCanDoShape '50141
        Public RndRect As Boolean
        Public DRect As Boolean
    End Structure
    ''' <summary>
    ''' One flag per display unit, matching the members of iUnit.
    ''' </summary>
    <Serializable()> Public Structure sCanDoUnits
        Public mm As Boolean
        Public u As Boolean
        Public inch As Boolean
        Public mil As Boolean
    End Structure
    ''' <summary>
    ''' One member per CAD target; two of them share the sAll layout.
    ''' </summary>
    <Serializable()> Public Structure sCdTls : Dim Allegro As sAll : Dim BoardStation As sBdSta : Dim Expedition As sExp : Dim Orcad_PCB As sAll : Dim Pads As sPads : Dim Pads_Ascii As sPasc : Dim XCam As sXCam : End Structure
    ''' <summary>
    ''' One Boolean per input field or option, used as a set of independent flags.
    ''' </summary>
    <Serializable()> Public Structure sChk
        Public BGABall As Boolean
        Public BGABallType As Boolean
        Public LGALeadType As Boolean
        Public Hdr As Boolean
        Public Cbo1 As Boolean
        Public Cbo2 As Boolean
        Public CboA As Boolean
        Public CboB As Boolean
        Public Wire As Boolean
        Public MtgHole As Boolean
        Public Generic As Boolean
        Public Pitch As Boolean
        Public Pins As Boolean
        Public ABPins As Boolean
        Public L1L2Pins As Boolean
        Public PullBk As Boolean
        Public TtlPins As Boolean
        Public Align As Boolean
        Public PolAngle As Boolean
        Public L1nom As Boolean
        Public L1 As Boolean
        Public L2 As Boolean
        Public Snom As Boolean
        Public S1 As Boolean
        Public S2 As Boolean
        Public S1nom As Boolean
        Public T1 As Boolean
        Public T2 As Boolean
        Public T3 As Boolean
        Public TC As Boolean
        Public W1 As Boolean
        Public W2 As Boolean
        Public D1 As Boolean
        Public d2 As Boolean
        Public M As Boolean
        Public A As Boolean
        Public B As Boolean
        Public A2nom As Boolean
        Public B2nom As Boolean
        Public H1 As Boolean
        Public h2 As Boolean
        Public K As Boolean
        Public Tab As Boolean
        Public TabF As Boolean
        Public TabR As Boolean
        Public NomTol As Boolean
        Public IPCSubType As Boolean
        Public Crnd As Boolean
        Public Origin As Boolean
        Public PadShp As Boolean
        Public Pin1Shp As Boolean
        Public TrimShp As Boolean
        Public CrnrRad As Boolean
        Public TabCrnrRad As Boolean
        Public LndOnAsy As Boolean
        Public AnnRng As Boolean
        Public HoleOvrLd As Boolean
        Public FabAllow As Boolean
        Public IDOvrHole As Boolean
        Public OdOvrId As Boolean
        Public AntiPd As Boolean
        Public SpokeW As Boolean
        Public CY As Boolean
        Public ThermalTabName As Boolean
        Public MinG As Boolean
        Public MinGt As Boolean
        Public SilkPad As Boolean
        Public Web As Boolean
        Public TrmAtK As Boolean
        Public Side As Boolean
        Public ToHl As Boolean
        Public Pphy As Boolean
    End Structure
    ''' <summary>
    ''' Colour channels are stored as Integer values and are not limited to any range by this
    ''' structure.
    ''' </summary>
    <Serializable()> Public Structure sCol : Dim A As Integer : Dim R As Integer : Dim G As Integer : Dim B As Integer : End Structure
    ''' <summary>
    ''' ErrCode follows the CalcError rule; Dimens, Pins and Misc are nested structures, so a copy
    ''' of sComp copies them by value except for the Pins.Pin array.
    ''' </summary>
    <Serializable()> Public Structure sComp : Dim ErrCode As Integer : Dim Type As String : Dim Family As String : Dim LandPrefix As String : Dim LogicFamily As String : Dim Dimens As sCompDimens : Dim Pins As sPins : Dim Misc As sCompMisc : End Structure
    ''' <summary>
    ''' Each dimension is a sSpec; the Boolean *Missing flags sit beside the sSpec fields with
    ''' matching names and are separate values that this structure does not tie to them.
    ''' </summary>
    <Serializable()> Public Structure sCompDimens
        Public Units As Integer
        Public Pitch As Double
        Public PitchRow As Double
        Public PitchCol As Double
        Public Ball As sSpec
        Public Hole As sSpec
        Public L1 As sSpec
        Public L2 As sSpec
        Public LT As sSpec
        Public S1 As sSpec
        Public S2 As sSpec
        Public T1 As sSpec
        Public T2 As sSpec
        Public T3 As sSpec
        Public W1 As sSpec
        Public W2 As sSpec
        Public D1 As sSpec
        Public d2 As sSpec
        Public Md As sSpec
        Public Kd1 As sSpec
        Public Kd2 As sSpec
        Public M As sSpec
        Public TabF As sSpec
        Public TabR As sSpec
        Public TabT As sSpec
        Public TabW As sSpec
        Public TC As sSpec
        Public A As sSpec
        Public Ab As sSpec
        Public B As sSpec
        Public Ba As sSpec
        Public A2 As sSpec
        Public B2 As sSpec
        Public MA As sSpec
        Public MB As sSpec
        Public M1a As sSpec
        Public M1b As sSpec
        Public KA As sSpec
        Public KB As sSpec
        Public K1a As sSpec
        Public K1b As sSpec
        Public BaMissing As Boolean
        Public AbMissing As Boolean
        Public Ma1Missing As Boolean
        Public Mb1Missing As Boolean
        Public Ka1Missing As Boolean
        Public Kb1Missing As Boolean
        Public H1 As sSpec
        Public h2 As sSpec
        Public K As sSpec '50061
        Public PullBack As Double
    End Structure
    ''' <summary>
    ''' LeadShp, BodyStyle, MountStyle and Fit are stored as Integer, so the overlapping values of
    ''' those enums have to be read together with the component type; Fit can hold -1 for Press.
    ''' </summary>
    <Serializable()> Public Structure sCompMisc
        Public Fid As Boolean
        Public hasThermalTab As Boolean
        Public addThermalToLandPatternName As Boolean
        Public PullBack As Boolean
        Public BGABallType As Integer
        Public LeadShp As Integer
        Public BodyStyle As Integer
        Public MountStyle As Integer
        Public Polarized As Boolean
        Public Fit As Integer '50021b
        Public WireGa As Integer '50031
        Public HdwrSize As String '50031
        Public SatVia As sSatVia '50061
        Public Plate As Boolean '50063
        Public MPlate As Boolean '50063
        Public PolAngle As Integer
    End Structure
    ''' <summary>
    ''' One String per package family, used as a lookup set of family names.
    ''' </summary>
    <Serializable()> Public Structure sCompType
        Public BGA As String
        Public CAE As String
        Public CQFP As String
        Public CFP As String
        Public CGA As String
        Public CHP As String
        Public CHPArray As String
        Public DIOSV As String
        Public DFN As String
        Public GEN As String
        Public XTL As String
        Public LCC As String
        Public LGA As String
        Public MLF As String
        Public MLD As String
        Public OSC As String
        Public PLC As String
        Public QFN As String
        Public QFP As String
        Public SO As String
        Public SOD As String
        Public SODFL As String
        Public SO_FL As String
        Public SOJ As String
        Public SON As String
        Public SOT As String
        Public SOTFL As String
        Public SOT23 As String
        Public SOT143 As String
        Public SOT223 As String
        Public TOtl As String
        Public Axial As String
        Public DIP As String
        Public DIPS As String
        Public MTG As String
        Public TH_OSC As String
        Public PGA As String
        Public Radial As String
        Public SIP As String
        Public TestPt As String
        Public TH_TO220 As String
        Public TH_TOCyl As String
        Public Wire As String
        Public SMTConnector As String
        Public PTHConnector As String
        Public DIN As String
        Public DSUB As String
        Public HDR As String
        Public SHDR As String
        Public RJ As String
        Public SMA As String
        Public USB As String
        Public USBA As String
        Public USBB As String
    End Structure
    ''' <summary>
    ''' Drafting settings; SilkTxt and AssyTxt are sSize values and SilkMap/AssyMap hold combo
    ''' indexes.
    ''' </summary>
    <Serializable()> Public Structure sDrft
        Public Dflt As Boolean
        Public SilkLn As Double
        Public SilkTxt As sSize
        Public SilkMap As Integer
        Public SilkRnd As Double
        Public AsyLn As Double
        Public AssyTxt As sSize
        Public AssyMap As Integer
        Public AssyRnd As Double
        Public SmaskT As Double
        Public PmaskT As Double
        Public CyLn As Double
        Public CyRnd As Double
        Public XonCY As Boolean
        Public BdyOtl As Double
    End Structure
    <Serializable()> Public Structure sExp
        Public Name As String
        Public LibDir As String
        Public Versions() As sCADVersion '50141
        Public LpID As Integer
        Public LpLabel As String
        Public LpCheckOut As Boolean
        Public MpID As Integer
        Public MpLabel As String
        Public MpCheckOut As Boolean
    End Structure
    ''' <summary>
    ''' Family descriptions; the nested sFamID and sOscID structures hold further per-package
    ''' strings.
    ''' </summary>
    <Serializable()> Public Structure sFamDesc
        Public Selct As String
        Public BGA As String
        Public LGA As String
        Public TOtl As String
        Public Osc As sOscID
        Public Logic As sLogic
        Public CAE As String
        Public CapP As sFamID
        Public CapNP As sFamID
        Public CapW As sFamID
        Public Dio As sFamID
        Public Fuse As sFamID
        Public IC As sFamID
        Public Ind As sFamID
        Public IndP As sFamID
        Public Led As sFamID
        Public Res As sFamID
        Public Trans As sFamID
        Public CFP As String
        Public SO As String
        Public SOT As String
    End Structure
    <Serializable()> Public Structure sFamID
        Public Desc As String
        Public CHPID As String
        Public DIOSVID As String
        Public MELFID As String
        Public MLDID As String
        Public CHPAID As String
        Public CC As String
        Public SC As String
        Public J As String
        Public L As String
        Public AxID As String
        Public RadID As String
    End Structure
    ''' <summary>
    ''' Unit is a sUnit class reference, so a default sGlbl has Unit = Nothing and reading
    ''' Unit.CurrentUnit before an instance is assigned throws a NullReferenceException.
    ''' </summary>
    <Serializable()> Public Structure sGlbl
        Public Unit As sUnit
        Public dat As String
        Public HinName As Boolean
        Public iEnv As Integer
        Public iFabLvl As Integer
        Public eSufx() As String
        Public fSufx() As String
        Public plbFiles() As String
        Public Attribs() As sAttrib
        Public PCBL() As sAttrib    '50152
        Public WarnUnsavedCalcExit As Boolean
    End Structure
    ''' <summary>
    ''' Target values as Doubles, one per named side of a land.
    ''' </summary>
    <Serializable()> Public Structure sGoal
        Public CYX As Double
        Public Toe As Double
        Public Heel As Double
        Public Side As Double
        Public Pphy As Double
        Public Inside As Double
        Public Outside As Double
    End Structure
    ''' <summary>
    ''' Results of a land calculation: visible land values, hidden land values, mechanical values
    ''' and the padstack list, with its own ErrCode.
    ''' </summary>
    <Serializable()> Public Structure sLandRef
        Public SWVer As String
        Public BldDate As String
        'landVisiable
        Public C1 As Double
        Public C2 As Double
        Public X1 As Double
        Public X2 As Double
        Public Y1 As Double
        Public Y2 As Double
        Public DX1 As Double
        Public DY1 As Double
        Public ThODX1 As Double
        Public ThODY1 As Double
        Public ThIDX1 As Double
        Public ThIDY1 As Double
        Public APX1 As Double
        Public APY1 As Double
        Public SpokeW1 As Double
        'landBHidden
        Public DX2 As Double
        Public DY2 As Double
        Public ThODX2 As Double
        Public ThODY2 As Double
        Public ThIDX2 As Double
        Public ThIDY2 As Double
        Public APX2 As Double
        Public APY2 As Double
        Public SpokeW2 As Double
        'LandMech
        Public V1 As Double
        Public V2 As Double
        'Pin1Shape and footprint
        Public Stacks() As sStack
        Public FidName As String
        Public ErrCode As Integer
    End Structure
    ''' <summary>
    ''' One String per lead-type choice of the forms.
    ''' </summary>
    <Serializable()> Public Structure sLdType
        Public BGA0 As String
        Public BGA1 As String
        Public LGA0 As String
        Public CGA0 As String
        Public CHPA0 As String
        Public CHPA1 As String
        Public _SV0 As String
        Public _SV1 As String
        Public FL As String
        Public OSCCV As String
        Public OSC2F As String
        Public OSCL As String
        Public OSCCF As String
        Public CAE0 As String
        Public CAE1 As String
        Public CHP0 As String
        Public CHP1 As String
        Public MLD As String
        Public MLF As String
        Public XTL As String
        Public J As String
        Public LCC As String
        Public _FNd As String
        Public _FNdpb As String
        Public _FNr As String
        Public _FNrpb As String
        Public _FN0 As String
        Public _FN1 As String
        Public GW62 As String 'GreenWing
        Public GW63 As String 'GreenWing
        Public GW As String 'GreenWing
        Public MGW62 As String 'Metric GreenWing
        Public MGW63 As String 'Metric GreenWing
        Public MGW As String 'Metric GreenWing
        Public PTH As String
        Public NPTH As String
    End Structure
    ''' <summary>
    ''' One String per logic family name.
    ''' </summary>
    <Serializable()> Public Structure sLogic : Dim Dio As String : Dim Cap As String : Dim Fuse As String : Dim Ind As String : Dim Led As String : Dim Res As String : Dim Trans As String : End Structure
    ''' <summary>
    ''' Display and printer colours for one layer.
    ''' </summary>
    <Serializable()> Public Structure sLyrOpt : Dim DispCol As sCol : Dim PtrCol As sCol : End Structure
    ''' <summary>
    ''' Options of the multi-part run; Cancel lets the run be stopped between parts.
    ''' </summary>
    <Serializable()> Public Structure sMPOpt
        Public PartInSingleMode As Boolean
        Public OnePartSelectedInMultiPartWizard As Boolean
        Public KeepName As Boolean
        Public KeepDesc As Boolean
        Public KeepStg As Boolean
        Public KeepStacks As Boolean
        Public HinName As Boolean
        Public NewGlblSfx As Boolean
        Public OldeSufx As String
        Public OldfSufx As String
        Public Directory As String
        Public MPEnviron As Integer
        Public MPFabLvl As Integer
        Public Cancel As Boolean
        Public CanDoPlb As Boolean
        Public PadsDir As String
        Public ThisVer As String
        Public PadsLib As String
        Public ExportPadsPType As Boolean
        Public ExportPadsDecal As Boolean
    End Structure
    <Serializable()> Public Structure sMntType : Dim H As String : Dim V As String : End Structure
    <Serializable()> Public Structure sNet : Dim AutoChk As Boolean : End Structure
    <Serializable()> Public Structure sOscID : Dim CCDesc As String : Dim SCDesc As String : Dim JDesc As String : Dim LDesc As String : Dim CFDesc As String : End Structure
    ''' <summary>
    ''' Besides the common version and checkout fields, this carries import/export switches and
    ''' layer numbers kept as strings.
    ''' </summary>
    <Serializable()> Public Structure sPads
        Public Name As String
        Public Versions() As sCADVersion
        Public PadsVersions() As PadsVersion
        Public Ver As String ' ver for APF file
        Public LibDir As String
        Public LibName As String
        Public ImportPtype As Boolean
        Public ImportDecal As Boolean
        Public ExtLyr As Boolean
        Public AlphaLoc As Integer
        Public LyrNos() As String
        Public CanDoUnits As sCanDoUnits '50141
        Public Partype As String            '50135
        Public Decal As String              '50135
        Public LpID As Integer
        Public LpLabel As String
        Public LpCheckOut As Boolean
        Public MpID As Integer
        Public MpLabel As String
        Public MpCheckOut As Boolean
    End Structure
    ''' <summary>
    ''' A reduced form of sPads with no checkout fields.
    ''' </summary>
    <Serializable()> Public Structure sPasc
        Public Name As String
        Public Ver As String
        Public Versions() As sCADVersion
        Public PadsVersions() As PadsVersion '50141
        Public LibDir As String
        Public ExtLyr As Boolean
        Public AlphaLoc As Integer
        Public LyrNos() As String
        Public CanDoUnits As sCanDoUnits    '50141
    End Structure
    ''' <summary>
    ''' Pin counts and layout choices as Integers, with ErrCode and the Pin array of individual
    ''' pins; the array stays shared when the structure is copied.
    ''' </summary>
    <Serializable()> Public Structure sPins
        Public SigPos As Integer
        Public TtlPos As Integer
        Public SigTtl As Integer
        Public Ttl As Integer
        Public A As Integer
        Public B As Integer
        Public Row As Integer
        Public Col As Integer
        Public OsPin As Integer
        Public PinOrder As Integer
        Public Mpatrn As Integer
        Public Kpatrn As Integer
        Public Pin1Loc As Integer
        Public PinPol As Integer
        Public PolLoc As Integer
        Public AlphaNum As Integer
        Public ErrCode As Integer
        Public ShowType As Integer
        Public Pin() As sPin
    End Structure
    ''' <summary>
    ''' Six text sections of one library entry.
    ''' </summary>
    <Serializable()> Public Structure sPlb
        Public desc As String
        Public comp As String
        Public bld As String
        Public link As String
        Public arch As String
        Public land As String
    End Structure
    ''' <summary>
    ''' A complete preference set; Glbl.Unit and the arrays Lyr, Glbl.eSufx, Glbl.fSufx,
    ''' Glbl.plbFiles, Glbl.Attribs and Glbl.PCBL are references, so copying an sPref shares them.
    ''' </summary>
    <Serializable()> Public Structure sPref
        Public Glbl As sGlbl
        Public Netwk As sNet
        Public Draft As sDrft
        Public Calc As sCalcPref
        Public Wzrd As sWzrd
        Public Lyr() As sLyrOpt
        Public Proc As sProc
        Public Rule As sRule
        Public Fiducial As sFid
    End Structure
    ''' <summary>
    ''' Env uses the SMDEnvironments type from the imported LPCore library; FabLvls holds several
    ''' fabrication sets while FabLvl holds a single one.
    ''' </summary>
    <Serializable()> Public Structure sProc
        Public Descryption As String
        Public Term As String
        Public Setting As sSettings
        Public BallSize As Double
        Public iEnv As Integer
        Public iFabLvl As Integer
        Public Env As LPCore.Data.SMDEnvironments
        Public FabLvls() As sPthFabVals
        Public Goal As sGoal
        Public FabLvl As sPthFabVals
    End Structure
    ''' <summary>
    ''' A family's library names plus its array of process settings.
    ''' </summary>
    <Serializable()> Public Structure sProcType
        Public Desc As String
        Public ReadFromLibraryName As String
        Public WriteToLibraryName As String
        Public proc() As sProc
    End Structure
    ''' <summary>
    ''' Through-hole fabrication values; ThrmlSpokePct is a whole-number percentage stored as
    ''' Integer.
    ''' </summary>
    <Serializable()> Public Structure sPthFabVals
        Public HoleOvrLead As Double
        Public FabAllow As Double
        Public AnnRng As Double
        Public ThrmlIDOvrHole As Double
        Public ThrmlODOvrID As Double
        Public ThrmlSpokePct As Integer
        Public LdLen As Double
        Public BndRad As Double
        Public CYX As Double
        Public UsrSfx As String
    End Structure
    ''' <summary>
    ''' Rule values; GangMskShp uses eGangMaskShp, the only enum-typed field here.
    ''' </summary>
    <Serializable()> Public Structure sRule
        Public Dflt As Boolean
        Public minG As Double
        Public minGt As Double
        Public Silk2Pad As Double
        Public SMWebMin As Double
        Public GangMskShp As eGangMaskShp
        Public TrmAtK As Double
    End Structure
    <Serializable()> Public Structure sSatVia
        Public No As Integer
        Public Hole As Double
        Public Offset As Double
    End Structure
    ''' <summary>
    ''' Process settings; Orient, Origin, PadShape, Pin1Shape, LandsOnAssembly and HoleShape are
    ''' Integers that hold values of the matching enums.
    ''' </summary>
    <Serializable()> Public Structure sSettings
        Public PasteMaskMethod As Integer
        Public PasteMaskX As Double
        Public PasteMaskY As Double
        Public PasteMaskProcentage As Integer
        Public LandVar As sSpec
        Public BallAdj As Integer
        Public AutoTrimShape As Integer
        Public ThermalTabName As Boolean
        Public IsDefault As Boolean
        Public Orient As Integer
        Public FabricationTolerance As Double
        Public AsyTol As Double
        Public CornerRadius As Double
        Public XYrnd As Double
        Public SolderMaskX As Double
        Public SolderMaskY As Double
        Public SolderMaskAdj As Double
        Public Origin As Integer
        Public PadShape As Integer
        Public Pin1Shape As Integer
        Public CornerRad As Double
        Public LandsOnAssembly As Integer
        Public CYX As Double
        Public HoleShape As Integer
    End Structure
    ''' <summary>
    ''' Sixteen shape entries, each a sym/Name/Label triple.
    ''' </summary>
    <Serializable()> Public Structure sShp : Dim Circ As sShpId : Dim Cham As sShpId : Dim Hole As sShpId : Dim Slot As sShpId : Dim Line As sShpId : Dim Oblong As sShpId : Dim PolyLn As sShpId : Dim Rect As sShpId : Dim RndRect As sShpId : Dim DRect As sShpId : Dim Separator As sShpId : Dim Sqr As sShpId : Dim Text As sShpId : Dim CircThrml As sShpId : Dim Contour As sShpId : Dim Block As sShpId : End Structure
    Public Structure sShpId : Dim sym As String : Dim Name As String : Dim Label As String : End Structure
    ''' <summary>
    ''' A dimension as min, nom and max plus four further Doubles (range, plus, minus, half).
    ''' </summary>
    <Serializable()> Public Structure sSpec
        Public min As Double
        Public nom As Double
        Public max As Double
        Public range As Double
        Public plus As Double
        Public minus As Double
        Public half As Double
    End Structure
    ''' <summary>
    ''' One padstack: its pin list as text, its Name and its Sym.
    ''' </summary>
    <Serializable()> Public Structure sStack
        Public Pins As String
        Public Name As String 'shortname
        Public Sym As String
    End Structure
    ''' <summary>
    ''' Eleven sSpec values, one per named quantity.
    ''' </summary>
    <Serializable()> Public Structure sStat
        Public Toe As sSpec
        Public Heel As sSpec
        Public Side As sSpec
        Public Pphy As sSpec
        Public G1 As sSpec
        Public G2 As sSpec
        Public Z1 As sSpec
        Public Z2 As sSpec
        Public GX As sSpec
        Public GY As sSpec
        Public MatlCond As sSpec
    End Structure
    ''' <summary>
    ''' Pairs the user's document with a default document so both can be kept side by side.
    ''' </summary>
    <Serializable()> Public Structure sThisCalc : Dim Usr As aDoc : Dim Dflt As aDoc : End Structure
    ''' <summary>
    ''' A class rather than a structure, so every structure that contains it holds a reference that
    ''' is shared when the structure is copied.
    ''' </summary>
    <Serializable()> Public Class sUnit
        Implements ICloneable

        ''' <summary>
        ''' An explicit empty constructor, so New sUnit() gives an instance whose CurrentUnit is 0,
        ''' Milimeters.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Property CurrentUnit As iUnit

        ''' <summary>
        ''' MemberwiseClone makes a shallow copy; the only state is an enum, so the clone is fully
        ''' independent of the original.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return CType(MemberwiseClone(), sUnit)
        End Function

        ''' <summary>
        ''' n is taken as millimetres and converted with the module factors, rounded with
        ''' MidpointRounding.AwayFromZero, then formatted with a pattern that sets how many decimals
        ''' appear.
        ''' </summary>
        Public Function ConvertToString(ByVal n As Double) As String
            Dim c As String
            Select Case CurrentUnit
                Case iUnit.Micrometers
                    ' 0.5 mm gives 500 and prints "500"; the "0.##" pattern shows at most two
                    ' decimals even though rounding kept five.
                    c = Math.Round(n * Convmm2u, 5, MidpointRounding.AwayFromZero).ToString("0.##")
                Case iUnit.Inches
                    ' 1.27 mm gives 0.05 inch and prints "0.050", because the pattern always shows
                    ' at least three decimals.
                    c = Math.Round(n * Convmm2Inch, 7, MidpointRounding.AwayFromZero).ToString("0.000#####")
                Case iUnit.Mils
                    ' 1.27 mm times 39.37007874... gives 50.0000 after rounding and prints "50".
                    c = Math.Round(n * Convmm2Mil, 5, MidpointRounding.AwayFromZero).ToString("0.#####")
                Case Else
                    ' Milimeters and any other value land here: 1.2 prints "1.20", with at least
                    ' two decimals and up to five.
                    c = Math.Round(n, 5, MidpointRounding.AwayFromZero).ToString("0.00###")
            End Select
            Return c
        End Function
    End Class
    ''' <summary>
    ''' The values shown in the view: calctype, attributes and the five library text sections.
    ''' </summary>
    <Serializable()> Public Structure sViewDat : Dim calctype As String : Dim plbLand As String : Dim Attribs() As sAttrib : Dim plbComp As String : Dim plbBld As String : Dim plbLink As String : Dim plbarch As String : End Structure
    <Serializable()> Public Structure sWizIO : Dim TargetSys As String : Dim PlbFile As String : End Structure
    ''' <summary>
    ''' Wizard settings, including the chosen CAD type and the per-target settings in CadTool.
    ''' </summary>
    <Serializable()> Public Structure sWzrd
        Public WrtPlb As Boolean
        Public plbName As String
        Public eMail As Boolean
        Public CadType As String
        Public CadTool As sCdTls
        Public CheckoutAll As Boolean
    End Structure
    <Serializable()> Public Structure sXCam
        Public Name As String
        Public LibDir As String
        Public Versions() As sCADVersion '50141
    End Structure
    ''' <summary>
    ''' One process table for grid-array parts; RowIdx selects a row and RowSize holds that row's
    ''' size.
    ''' </summary>
    <Serializable()> Public Structure s_GAProc
        Public Desc As String
        Public Term As String
        Public Dflt As Boolean
        Public TableSize As Integer
        Public Proc() As sProc
        Public RowIdx As Integer
        Public RowSize As Double
    End Structure
    ''' <summary>
    ''' A family's default read/write library names plus its grid process tables.
    ''' </summary>
    <Serializable()> Public Structure s_GAProcType
        Public Desc As String
        Public DfltRLib As String
        Public DfltWLib As String
        Public proc() As s_GAProc
    End Structure
    ''' <summary>
    ''' Every field is a String, so numeric and Boolean values are kept here as text.
    ''' </summary>
    <Serializable()> Public Structure sbldID
        Public LayerNames() As String
        Public Dflt As String
        Public GlblPref As String
        Public Unit As String
        Public HinName As String
        Public RulePref As String
        Public Rules As String
        Public Gmin As String
        Public Gtmin As String
        Public GXmin As String
        Public GYmin As String
        Public SilkSpc As String
        Public Web As String
        Public GangMskShp As String
        Public TrmAtK As String
        Public StgPref As String  
        Public BallSz As String
        Public LeadSz As String
        Public BallPct As String
        Public LeadPct As String
        Public LandVarP As String
        Public LandVarM As String
        Public FabTol As String
        Public AsyTol As String
        Public Crnd As String
        Public XYrnd As String
        Public LocEnv As String  
        Public ToeGoal As String
        Public HeelGoal As String
        Public SideGoal As String
        Public PphyGoal As String  
        Public CYX As String
        Public Origin As String
        Public PadShp As String
        Public Pin1Shp As String
        Public TrimShp As String
        Public LndOnAsy As String
        Public FabLvlPref As String
        Public FabLvl As String
        Public AnnRng As String
        Public HoleOvrLead As String
        Public FabAllow As String
        Public ThIdOvrHole As String
        Public ThOdOvrId As String
        Public SpokePct As String   
        Public EnvPref As String
        Public GlblEnv As String
        Public UsrSfx As String
        Public DrftPref As String
        Public SilkLnW As String
        Public SilkTxtH As String
        Public SilkTxtR As String
        Public SilkMap As String
        Public SilkRnd As String
        Public AsyLnW As String
        Public AssyTxtHmax As String
        Public AssyTxtHmin As String
        Public AssyTxtR As String
        Public AssyMap As String
        Public AssyRnd As String
        Public CyLn As String
        Public XonCy As String
        Public BdyOtl As String
        Public SmaskX As String
        Public SmaskY As String
        Public PmaskCal As String
        Public Pmasku As String
        Public PmaskXu As String
        Public PmaskYu As String
        Public Pmaskp As String
        Public SmaskT As String
        Public PmaskT As String
        Public CrnrRad As String
        Public Land As String
        Public SWVer As String
        Public BldDate As String
        Public C As String
        Public C1 As String
        Public C2 As String
        Public Y As String
        Public Y1 As String
        Public Y2 As String
        Public X As String
        Public X1 As String
        Public X2 As String
        Public DX As String
        Public DX1 As String
        Public DX2 As String
        Public DY As String
        Public DY1 As String
        Public DY2 As String
        Public SpokeW As String
        Public SpokeW1 As String
        Public SpokeW2 As String
        Public V As String
        Public V1 As String
        Public V2 As String
        Public PStacks As String
        Public FidStk As String
        Public Name As String
        Public Shp As String
        Public Pins As String
    End Structure
#End Region

#Region "Shared"

    ''' <summary>
    ''' The single shared catalogue. It is built when the module's fields are first initialised,
    ''' which is when all resource strings and images of the table are loaded.
    ''' </summary>
    Public Components As New ComponentsClass
#End Region

End Module
