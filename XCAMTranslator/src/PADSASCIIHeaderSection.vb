' Holds the general design settings from the header section of a PADS ASCII PCB file, and moves
' them between the file text and typed properties. Read takes lines from a PCBParser and matches
' each line's leading keyword to a branch, which parses the tokens into the matching property or
' hands the line to a flag object. Read stops, without consuming the line, when it meets the
' marker of another section. Write emits the same keywords in a fixed order and uses Add_Space to
' align values and short descriptions into columns. Most length values pass through properties
' whose setters convert from ReadUnits to StoreUnits and whose getters convert from StoreUnits to
' ExtractUnits, so those fields hold store units. Option Compare Text makes the string Select Case
' and = tests below case-insensitive; it does not affect the String.StartsWith keyword tests.
Option Compare Text
Imports PrilaRo
Imports System.Text.RegularExpressions
Imports System.IO
''' <summary>
''' StoreUnits, ReadUnits and ExtractUnits, used by every converting property, are not declared in
''' this class; they come from the PCBAtom base, and New hands the three unit arguments to it.
''' </summary>
Public Class PadsAsciiHeaderSection

    Inherits PCBAtom
    '"UNITS" "1"
    Private pahs_DesignUnits As Units
    'USERGRID 5 5
    Private pahs_UserGridX As Double
    ''' <summary>
    ''' Like pahs_UserGridX, this field holds a value already converted to StoreUnits. Only the
    ''' UserGridX and UserGridY properties convert it, so code in this class that read the field
    ''' directly would get store-unit numbers, not file numbers.
    ''' </summary>
    Private pahs_UserGridY As Double
    'MAXIMUMLAYER 4
    Private pahs_MaximumLayer As Integer
    'WORKLEVEL 5
    Private pahs_WorkLevel As Integer
    'DISPLAYLEVEL 6
    Private pahs_DisplayLevel As Integer
    'LAYERPAIR 3 4
    Private pahs_LayerPairN1, pahs_LayerPairN2 As Integer
    'VIAMODE T
    Private pahs_Viamode As PadsViamode

    '*Remark* <C= Width performed with default width 
    'LINEWIDTH 6
    Private pahs_LineWidth As Double
    '*Remark* <C= Height and LineWidth text performed with 
    ''*Remark* <C= default width 
    'TEXTSIZE 8 6
    Private pahs_TextSizeHeight, pahs_TextSizeWidth As Double

    '*Remark* <C= Amount of time spent on this PCB Design (in mi
    'nutes) 
    'JOBTIME 389
    Private pahs_Jobtime As Long

    '*Remark* <C= Space between graphic dots to control grid displa
    'y not performed by SP2000 
    'DOTGRID 8 12
    Private pahs_DotgridX, pahs_DotgridY As Double

    '*Remark* <C= Scale of window expansion 
    'SCALE .252015
    Private pahs_Scale As Double

    '*Remark* <C= User defined origin location for this board 
    'ORIGIN 1e-005 1e-005
    Private pahs_OriginX, pahs_OriginY As Double

    '*Remark* <C= Point defining the center of the window in relat
    'ion to the user origin position and in user grids 
    'WINDOWCENTER 0 0
    Private pahs_WindowCenterX, pahs_WindowCenterY As Double

    '*Remark* <C= Number of minutes between data base backups not
    '(necessarily enforced) performed by SP2000 
    'BACKUPTIME 10
    Private pahs_BackupTime As Integer

    '*Remark* <C= Widths greater then this are displayed real size
    '*Remark* <C= Use ALLSIGONOFF to change the net highlighted wi
    'dths 
    'REAL WIDTH .25
    Private pahs_RealWidth As Double

    '*Remark* <C= All signal nets displayed on/off 
    'ALLSIGONOFF 1
    Private pahs_AllSigOnOff As Boolean

    '*Remark* <C= Height and LineWidth used by part ref. names in 
    'relation to the user grid 
    'REFNAMESIZE 2 10
    Private pahs_RefNameSizeHeight, pahs_RefNameSizeWidth As Double

    '*Remark* <C= Highlight nets flag 
    'HIGHLIGHT 0
    Private pahs_HighlightNets As Boolean

    '*Remark* <C= Jobname (saved w/ "Save As" command) 
    'JOBNAME dsp60parta
    Private pahs_JobName As String

    'specified color level for connections layer.
    'CONCOL 242
    Private pahs_Concol As Integer

    '*Remark* <C= differentiated layers background color and edge c
    'olor 
    'FBGCOL 242 242
    Private pahs_FbgColN1, pahs_FbgColN2 As Integer

    '*Remark* <C= Copper pour hatching grid 
    'HATCHGRID 1 5
    Private pahs_HatchGrid As Double

    '*Remark* <C= Teardrop tracks 
    'TEARDROP 0
    Private pahs_Teardrop As Long

    '*Remark* <C= Copper pour thermal line width 
    'THERLINEWID 5
    Private pahs_ThermalLineWidth As Double

    '*Remark* <C= Push & Shove Via Grid 
    'PSVIAGRID 1 1
    Private pahs_PsViaGridPush, pahs_PsViaGridShove As Double

    '*Remark* <C= CAM finger pad fill width 
    'PADFILLWID .2
    Private pahs_PadFillWidth As Double

    '*Remark* <C= Copper pour thermal line width for SMD 
    'THERSMDWID 0
    Private pahs_ThermalSMDWidth As Double

    '*Remark* <C= Minimum hatch area 
    'MINHATAREA .05
    Private pahs_MinHatchArea As Double

    '*Remark* <C= Hatch generation mode: 0=normal, displays normal
    ' non 
    '*Remark* <C= displayed copper pour (hatch lines). 1=no hatch                             
    ''*Remark* <C= lines generated. 2=copper pours seen through, a
    '*Remark* <C= for 
    '*Remark* <C= stencil making. 
    'HATCHMODE 0
    Private pahs_HatchMode As PadsHatchMode

    '*Remark* <C= Hatch display flag: 0= hatchines are not displaye
    'd. 1= only 
    '*Remark* <C= the individual pour outlines are shown. 
    'HATCHDISP 0
    Private pahs_HatchDisplay As PadsHatchDisplay

    '*Remark* <C= Drill hole checking spacing. The distance used fo
    'r drill hole 
    '*Remark* <C= checking operations. 
    'DRILLHOLE 0
    Private pahs_DrillHole As Double

    '*Remark* <C= Mitring list; each value is multiplied by the lin
    'e width to 
    '*Remark* <C= determine the distance to be mitred on every seg
    'ment. 
    'MITRERADII 0.0 0.5 1.0 
    Private pahs_MitreRadii As List(Of Double)
    '*Remark* <C= Mitring type. 1= arc generation from theta start
    ' to end. 
    '*Remark* <C= 2= line generation from theta start to end                                     
    '*Remark* <C= MITRETYPE 1 
    Private pahs_MitreType As PadsMitreType
    '*Remark* <C= Hatch outline smoothing radius. 
    'HATCHRAD 0
    Private pahs_HatchSmoothingRadius As Double
    '*Remark* <C= Mitring angle for each item in the mitre radii lis
    't. Angles are 
    '*Remark* <C= measured in the counter-clockwise direction. 
    'MITREANG 150 90 30 
    Private pahs_MitreAngle As List(Of Double)
    '*Remark* <C= Hatch angle (measured counter-clockwise from horiz
    'ontal) for 
    '*Remark* <C= 45/90 degree hatch outlines. In other hatch modes
    ' this angle is 
    '*Remark* <C= always 45 degrees. 
    'HATCHANG .785398
    Private pahs_HatchAngle As Double
    '*Remark* <C= Global thermal pad flags 
    'THERFLAGS .5 0 0 0 
    Private pahs_ThermalFlags As PadsThermalFlags
    '*Remark* <C= drill oversize for plated holes 
    'DRLOVERSIZE 0
    Private pahs_DrillOverSize As Double
    '*Remark* <C= Plane outline smoothing radius (value x line widt
    'h). Valid 
    '*Remark* <C= entries are: 0.0 0.5 and 1.0 
    'PLANERAD 0
    Private pahs_PlaneRadius As Double
    '*Remark* <C= Plane flags 
    'PLANEFLAGS N 0.035 0.008 1 
    Private pahs_PlaneFlags As PadsPlaneFlags

    '*Remark* <C= Board Top Component Height Restriction Default = 
    '-1 (unrestricted
    'COMPHEIGHT -1
    Private pahs_CompHeight As Double
    '*Remark* <C= Copper pour hatching grid for keepout areas. 
    'KPTHATCHGRID 5
    Private pahs_KeepoutHatchGrid As Double

    '*Remark* <C= Board Bottom Component Height Restriction Default
    ' = -1 (unr
    '*Remark* <C= estricted)
    'BOTCMPHEIGHT -1
    Private pahs_BottomComponentHeight As Double

    '*Remark* <C= Fanout grid.  
    'FANOUTGRID .05 .05
    Private pahs_FanoutGridX, pahs_FanoutGridY As Double
    '*Remark* <C= Maximum fanout length.  
    'FANOUTLENGTH .01
    Private pahs_FanoutGridLength As Double

    '*Remark* <C= Router Flags 
    'ROUTERFLAGS Y 0 Y Y 
    Private pahs_RouterFlags As PadsRouterFlags

    '*Remark* <C= Checker Flags - Value >0 = Errors/ Value < 0 = Wa
    'rnings 
    '*Remark* <C= Value = 0 = Option turned off 
    'VERIFYFLAGS Y Y Y Y -1 N
    Private pahs_VerifyFlags As PadsVerifyFlags
    '*Remark* <C= Fabrication Check Flags - Value >0 = Errors/Value
    ' < 0 = W
    '*Remark* <C= arnings Value = 0 = Option turned off 
    'FABCHKFLAGS -1 1 0.2 -1 1 0.2 -1 1 0.2 0 0 0.2 -1 1 0.1 1 1 1 
    Private pahs_FabCheckFlags As PadsFabCheckFlags
    '*Remark* <C= Acid Traps Maximum Size 
    'ATMAXSIZE 0.008
    Private pahs_AcidTrapsMaxSize As Double
    '*Remark* <C= Acid Traps Maximum Angle  
    'ATMAXANGLE 80
    Private pahs_AcidTrapsMaxAngle As Double

    '*Remark* <C= Slivers Minimum Copper 
    'SLMINCOPPER 0
    Private pahs_SliversMinCopper As Double
    '*Remark* <C= Slivers Minimum Mask  
    'SLMINMASK 0
    Private pahs_SliversMinMask As Double

    '*Remark* <C= Starved Thermal Minimum Clearance - Default = 1.7
    ' * copper
    '*Remark* <C= thickness 
    'STMINCLEAR 0.034
    Private pahs_StarvedThermalMinimumClearance As Double
    '*Remark* <C= Starved Thermal Minimum Spokes - Minimum = 2 
    'STMINSPOKES 2
    Private pahs_StarvedThermalMinSpokes As Integer

    '*Remark* <C= Minimum Trace Width  
    'TPMINWIDTH 5
    Private pahs_TestPointMinimumTraceWidth As Double
    '*Remark* <C= Minimum Pad Size 
    'TPMINSIZE 12
    Private pahs_TestPointMinimumPadSize As Double

    '*Remark* <C= Silk Screen Over Pads Minimum Gap 
    'SSMINGAP 0.005
    Private pahs_SilkscreenMinimumGap As Double
    '*Remark* <C= Solder Bridges Minimum Gap  
    'SBMINGAP 0.003
    Private pahs_SolderBridgeMinimumGap As Double

    '*Remark* <C= Solder Bridges Layer (0 = Default Solder Mask) 
    'SBLAYER 3
    Private pahs_SolderBridgeLayer As Integer

    '*Remark* <C= Pad To Mask Annular Ring 
    'ARPTOM 0.0254
    Private pahs_PadToMaskAnnularRing As Double
    '*Remark* <C= Pad To Mask Annular Ring Layer (0 = Default Solde
    'r Mask) 
    'ARPTOMLAYER 0
    Private pahs_PadToMaskAnnularRingLayer As Integer

    '*Remark* <C= Drill To Mask Annular Ring 
    'ARDTOM 0.0254
    Private pahs_DrillToMaskAnnularRing As Double
    '*Remark* <C= Drill To Mask Annular Ring Layer (0 = Default Sol
    'der Mask) 
    'ARDTOMLAYER 0
    Private pahs_DrillToMaskAnnularRingLayer As Integer

    '*Remark* <C= Drill To Pad Annular Ring 
    'ARDTOP 0.0127
    Private pahs_DrillToPadAnnularRing As Double
    '*Remark* <C= Drill To Pad Annular Ring Layer (0 = Default Soldi
    'ng Mask) 
    'ARDTOPLAYER 0
    Private pahs_DrilltoPadAnnularRingLayer As Integer

    '*Remark* <C= Plane separation gap 
    'PLNSEPGAP 0.001
    Private pahs_PlaneSeperationGap As Double

    '*Remark* <C= IDF shapes layer 
    'IDFSHAPELAY 0
    Private pahs_IDFShapesLayer As Integer
    ''' <summary>
    ''' This is the first value of the TEARDROPDATA line. It is a plain integer with no unit
    ''' conversion, unlike most of the sizes in this class.
    ''' </summary>
    Private pahs_TeardropDataWidth As Integer
    ''' <summary>
    ''' This is the second TEARDROPDATA value. Read fills it right after the width, and Write emits
    ''' it in the same position.
    ''' </summary>
    Private pahs_TeardropDataLength As Integer
    ''' <summary>
    ''' This holds the optional third TEARDROPDATA token, mapped from L, C or A. It keeps its prior
    ''' value when the token is missing or blank, and Write emits a letter only when the value is
    ''' not None.
    ''' </summary>
    Private pahs_TeardropDataFlags As PadsTeardropDataFlags

    ''' <summary>
    ''' Holds only the code from the UNITS line. The setter just stores it, so changing it does not
    ''' alter ReadUnits, StoreUnits or ExtractUnits, which drive every converting property.
    ''' </summary>
    Public Property DesignUnits() As Units
        Get
            Return Me.pahs_DesignUnits

        End Get
        Set(ByVal Value As Units)
            Me.pahs_DesignUnits = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter runs ConvertUnits from ReadUnits to StoreUnits, and the getter runs it from
    ''' StoreUnits to ExtractUnits. Read assigns through the setter and Write reads through the
    ''' getter, so the number written out is in ExtractUnits even though the number read in was in
    ''' ReadUnits.
    ''' </summary>
    Public Property UserGridX() As Double
        Get
            Return ConvertUnits(Me.pahs_UserGridX, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_UserGridX = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This follows the same two-way conversion as UserGridX. Write places this value at
    ''' VALUE_COLUMN, after the X value.
    ''' </summary>
    Public Property UserGridY() As Double
        Get
            Return ConvertUnits(Me.pahs_UserGridY, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_UserGridY = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a plain integer with no unit conversion. Read fills it from MAXIMUMLAYER, and Write
    ''' emits it with Convert.ToString.
    ''' </summary>
    Public Property MaximumLayer() As Integer
        Get
            Return Me.pahs_MaximumLayer
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_MaximumLayer = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a plain layer number, kept exactly as parsed from WORKLEVEL.
    ''' </summary>
    Public Property WorkLevel() As Integer
        Get
            Return Me.pahs_WorkLevel
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_WorkLevel = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a plain integer from DISPLAYLEVEL. It is not converted.
    ''' </summary>
    Public Property DisplayLevel() As Integer
        Get
            Return Me.pahs_DisplayLevel
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_DisplayLevel = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the first layer of the LAYERPAIR line. Read parses it before LayerPairN2, and Write
    ''' emits it at GENERAL_COLUMN in the same order.
    ''' </summary>
    Public Property LayerPairN1() As Integer
        Get
            Return Me.pahs_LayerPairN1
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_LayerPairN1 = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the second LAYERPAIR layer. Write places it at VALUE_COLUMN.
    ''' </summary>
    Public Property LayerPairN2() As Integer
        Get
            Return Me.pahs_LayerPairN2
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_LayerPairN2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Read sets this only from the letters T, B, M or A; any other letter throws. Write maps the
    ''' four values back to the same letters.
    ''' </summary>
    Public Property Viamode() As PadsViamode
        Get
            Return Me.pahs_Viamode
        End Get
        Set(ByVal Value As PadsViamode)
            Me.pahs_Viamode = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length. The LINEWIDTH number is converted from ReadUnits when set, and
    ''' converted to ExtractUnits when Write reads it.
    ''' </summary>
    Public Property LineWidth() As Double
        Get
            Return ConvertUnits(Me.pahs_LineWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_LineWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, read first on the TEXTSIZE line and written at GENERAL_COLUMN.
    ''' </summary>
    Public Property TextSizeHeight() As Double
        Get
            Return ConvertUnits(Me.pahs_TextSizeHeight, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_TextSizeHeight = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the second TEXTSIZE value, written at VALUE_COLUMN.
    ''' </summary>
    Public Property TextSizeWidth() As Double
        Get
            Return ConvertUnits(Me.pahs_TextSizeWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_TextSizeWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a Long because Read uses Parse_Long for JOBTIME. It is not unit-converted.
    ''' </summary>
    Public Property Jobtime() As Long
        Get
            Return Me.pahs_Jobtime
        End Get
        Set(ByVal Value As Long)
            Me.pahs_Jobtime = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the first DOTGRID value.
    ''' </summary>
    Public Property DotgridX() As Double
        Get
            Return ConvertUnits(Me.pahs_DotgridX, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_DotgridX = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the second DOTGRID value.
    ''' </summary>
    Public Property DotgridY() As Double
        Get
            Return ConvertUnits(Me.pahs_DotgridY, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_DotgridY = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the grid and size properties, this one skips ConvertUnits, so the SCALE number is
    ''' stored and written back exactly as parsed whatever the units.
    ''' </summary>
    Public Property Scale() As Double
        Get
            Return Me.pahs_Scale
        End Get
        Set(ByVal Value As Double)
            Me.pahs_Scale = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting coordinate. Write formats it with Convert.ToString, so small values may
    ''' come out in exponent form.
    ''' </summary>
    Public Property OriginX() As Double
        Get
            Return ConvertUnits(Me.pahs_OriginX, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_OriginX = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting coordinate, the second ORIGIN value.
    ''' </summary>
    Public Property OriginY() As Double
        Get
            Return ConvertUnits(Me.pahs_OriginY, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_OriginY = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting coordinate, the first WINDOWCENTER value.
    ''' </summary>
    Public Property WindowCenterX() As Double
        Get
            Return ConvertUnits(Me.pahs_WindowCenterX, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_WindowCenterX = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting coordinate, the second WINDOWCENTER value.
    ''' </summary>
    Public Property WindowCenterY() As Double
        Get
            Return ConvertUnits(Me.pahs_WindowCenterY, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_WindowCenterY = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a plain integer count from BACKUPTIME. It is not converted.
    ''' </summary>
    Public Property BackupTime() As Integer
        Get
            Return Me.pahs_BackupTime
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_BackupTime = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, filled from the two-token REAL WIDTH keyword.
    ''' </summary>
    Public Property RealWidth() As Double
        Get
            Return ConvertUnits(Me.pahs_RealWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_RealWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Read sets this True for any nonzero ALLSIGONOFF value, and Write turns it back into 1 or 0.
    ''' </summary>
    Public Property AllSigOnOff() As Boolean
        Get
            Return Me.pahs_AllSigOnOff
        End Get
        Set(ByVal Value As Boolean)
            Me.pahs_AllSigOnOff = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the first REFNAMESIZE value.
    ''' </summary>
    Public Property RefNameSizeHeight() As Double
        Get
            Return ConvertUnits(Me.pahs_RefNameSizeHeight, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_RefNameSizeHeight = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the second REFNAMESIZE value.
    ''' </summary>
    Public Property RefNameSizeWidth() As Double
        Get
            Return ConvertUnits(Me.pahs_RefNameSizeWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_RefNameSizeWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This follows the same nonzero-is-True rule as AllSigOnOff, applied to HIGHLIGHT.
    ''' </summary>
    Public Property HighlightNets() As Boolean
        Get
            Return Me.pahs_HighlightNets
        End Get
        Set(ByVal Value As Boolean)
            Me.pahs_HighlightNets = Value
        End Set
    End Property
    ''' <summary>
    ''' This holds the single token after JOBNAME. Write emits it with no padding or description
    ''' after it.
    ''' </summary>
    Public Property Jobname() As String
        Get
            Return Me.pahs_JobName
        End Get
        Set(ByVal Value As String)
            Me.pahs_JobName = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a plain integer from CONCOL. Write emits it after one space, without column
    ''' alignment.
    ''' </summary>
    Public Property Concol() As Integer
        Get
            Return Me.pahs_Concol
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_Concol = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the first FBGCOL integer, written after a single space.
    ''' </summary>
    Public Property FbgColN1() As Integer
        Get
            Return Me.pahs_FbgColN1
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_FbgColN1 = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the second FBGCOL integer, written after a single space.
    ''' </summary>
    Public Property FbgColN2() As Integer
        Get
            Return Me.pahs_FbgColN2
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_FbgColN2 = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from HATCHGRID.
    ''' </summary>
    Public Property HatchGrid() As Double
        Get
            Return ConvertUnits(Me.pahs_HatchGrid, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_HatchGrid = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a Long filled from TEARDROP lines only. Lines that begin with TEARDROPDATA are taken
    ''' by the branch tested earlier.
    ''' </summary>
    Public Property Teardrop() As Long
        Get
            Return Me.pahs_Teardrop
        End Get
        Set(ByVal Value As Long)
            Me.pahs_Teardrop = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from THERLINEWID.
    ''' </summary>
    Public Property ThermalLineWidth() As Double
        Get
            Return ConvertUnits(Me.pahs_ThermalLineWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_ThermalLineWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the first PSVIAGRID value.
    ''' </summary>
    Public Property PsViaGridPush() As Double
        Get
            Return ConvertUnits(Me.pahs_PsViaGridPush, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_PsViaGridPush = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the second PSVIAGRID value.
    ''' </summary>
    Public Property PsViaGridShove() As Double
        Get
            Return ConvertUnits(Me.pahs_PsViaGridShove, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_PsViaGridShove = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from PADFILLWID.
    ''' </summary>
    Public Property PadFillWidth() As Double
        Get
            Return ConvertUnits(Me.pahs_PadFillWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_PadFillWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from THERSMDWID.
    ''' </summary>
    Public Property ThermalSMDWidth() As Double
        Get
            Return ConvertUnits(Me.pahs_ThermalSMDWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_ThermalSMDWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is stored raw with no unit conversion, so the MINHATAREA number comes back out
    ''' unchanged even when the read and extract units differ.
    ''' </summary>
    Public Property MinHatchArea() As Double
        Get
            Return Me.pahs_MinHatchArea
        End Get
        Set(ByVal Value As Double)
            Me.pahs_MinHatchArea = Value
        End Set
    End Property
    ''' <summary>
    ''' Read sets this only from codes 0, 1 or 2, and Write maps it back to the same digits.
    ''' </summary>
    Public Property HatchMode() As PadsHatchMode
        Get
            Return Me.pahs_HatchMode
        End Get
        Set(ByVal Value As PadsHatchMode)
            Me.pahs_HatchMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Read sets this only from codes 0 or 1.
    ''' </summary>
    Public Property HatchDisplay() As PadsHatchDisplay
        Get
            Return Me.pahs_HatchDisplay
        End Get
        Set(ByVal Value As PadsHatchDisplay)
            Me.pahs_HatchDisplay = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from DRILLHOLE.
    ''' </summary>
    Public Property DrillHole() As Double
        Get
            Return ConvertUnits(Me.pahs_DrillHole, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_DrillHole = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored list itself, not a copy, so a caller that adds to it changes what Write
    ''' emits. The value is Nothing until Read meets a MITRERADII line that has at least one value.
    ''' </summary>
    Public Property MitreRadii() As List(Of Double)
        Get
            Return Me.pahs_MitreRadii
        End Get
        Set(ByVal Value As List(Of Double))
            Me.pahs_MitreRadii = Value
        End Set
    End Property
    ''' <summary>
    ''' Read sets this only from codes 1 or 2, and Write maps it back to the same digits.
    ''' </summary>
    Public Property MitreType() As PadsMitreType
        Get
            Return Me.pahs_MitreType
        End Get
        Set(ByVal Value As PadsMitreType)
            Me.pahs_MitreType = Value
        End Set
    End Property
    ''' <summary>
    ''' This is stored raw with no unit conversion, as parsed from HATCHRAD.
    ''' </summary>
    Public Property HatchSmoothingRadius() As Double
        Get
            Return Me.pahs_HatchSmoothingRadius
        End Get
        Set(ByVal Value As Double)
            Me.pahs_HatchSmoothingRadius = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored list itself; it stays Nothing when no MITREANG value was read. The angles
    ''' are not unit-converted.
    ''' </summary>
    Public Property MitreAngle() As List(Of Double)
        Get
            Return Me.pahs_MitreAngle
        End Get
        Set(ByVal Value As List(Of Double))
            Me.pahs_MitreAngle = Value
        End Set
    End Property
    ''' <summary>
    ''' This is stored raw with no conversion; for example, .785398 from HATCHANG is kept and
    ''' written back as that number.
    ''' </summary>
    Public Property HatchAngle() As Double
        Get
            Return Me.pahs_HatchAngle
        End Get
        Set(ByVal Value As Double)
            Me.pahs_HatchAngle = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the flag object by reference. Read replaces it with a new instance on each THERFLAGS
    ''' line, and Write skips it when it is Nothing.
    ''' </summary>
    Public Property ThermalFlags() As PadsThermalFlags
        Get
            Return Me.pahs_ThermalFlags
        End Get
        Set(ByVal Value As PadsThermalFlags)
            Me.pahs_ThermalFlags = Value

        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from DRLOVERSIZE.
    ''' </summary>
    Public Property DrillOversize() As Double
        Get
            Return ConvertUnits(Me.pahs_DrillOverSize, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_DrillOverSize = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This goes through ConvertUnits like the other lengths, even though the file remarks describe
    ''' it as a multiple of the line width.
    ''' </summary>
    Public Property PlaneRadius() As Double
        Get
            Return ConvertUnits(Me.pahs_PlaneRadius, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_PlaneRadius = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Holds the flag object by reference. It is recreated for each PLANEFLAGS line and written
    ''' only when it is not Nothing.
    ''' </summary>
    Public Property PlaneFlags() As PadsPlaneFlags
        Get
            Return Me.pahs_PlaneFlags
        End Get
        Set(ByVal Value As PadsPlaneFlags)
            Me.pahs_PlaneFlags = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length. The -1 shown in the sample remarks is passed through
    ''' ConvertUnits like any other value.
    ''' </summary>
    Public Property CompHeight() As Double
        Get
            Return ConvertUnits(Me.pahs_CompHeight, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_CompHeight = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from KPTHATCHGRID.
    ''' </summary>
    Public Property KeepoutHatchGrid() As Double
        Get
            Return ConvertUnits(Me.pahs_KeepoutHatchGrid, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_KeepoutHatchGrid = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from BOTCMPHEIGHT. The -1 sample value is treated the same way
    ''' as in CompHeight.
    ''' </summary>
    Public Property BottomComponentHeight() As Double
        Get
            Return ConvertUnits(Me.pahs_BottomComponentHeight, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_BottomComponentHeight = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the first FANOUTGRID value.
    ''' </summary>
    Public Property FanoutGridX() As Double
        Get
            Return ConvertUnits(Me.pahs_FanoutGridX, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_FanoutGridX = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length, the second FANOUTGRID value.
    ''' </summary>
    Public Property FanoutGridY() As Double
        Get
            Return ConvertUnits(Me.pahs_FanoutGridY, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_FanoutGridY = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from FANOUTLENGTH.
    ''' </summary>
    Public Property FanoutGridLength() As Double
        Get
            Return ConvertUnits(Me.pahs_FanoutGridLength, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_FanoutGridLength = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Holds the flag object by reference. It is recreated for each ROUTERFLAGS line and written
    ''' only when it is not Nothing.
    ''' </summary>
    Public Property RouterFlags() As PadsRouterFlags
        Get
            Return Me.pahs_RouterFlags
        End Get
        Set(ByVal Value As PadsRouterFlags)
            Me.pahs_RouterFlags = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the flag object by reference. It is recreated for each VERIFYFLAGS line.
    ''' </summary>
    Public Property VerifyFlags() As PadsVerifyFlags
        Get
            Return Me.pahs_VerifyFlags
        End Get
        Set(ByVal Value As PadsVerifyFlags)
            Me.pahs_VerifyFlags = Value

        End Set
    End Property
    ''' <summary>
    ''' Holds the flag object by reference. It is recreated for each FABCHKFLAGS line.
    ''' </summary>
    Public Property FabCheckFlags() As PadsFabCheckFlags
        Get
            Return Me.pahs_FabCheckFlags
        End Get
        Set(ByVal Value As PadsFabCheckFlags)
            Me.pahs_FabCheckFlags = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from ATMAXSIZE.
    ''' </summary>
    Public Property AcidTrapsMaxSize() As Double
        Get
            Return ConvertUnits(Me.pahs_AcidTrapsMaxSize, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_AcidTrapsMaxSize = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is an angle stored raw with no conversion, from ATMAXANGLE.
    ''' </summary>
    Public Property AcidTrapsMaxAngle() As Double
        Get
            Return Me.pahs_AcidTrapsMaxAngle
        End Get
        Set(ByVal Value As Double)
            Me.pahs_AcidTrapsMaxAngle = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from SLMINCOPPER.
    ''' </summary>
    Public Property SliversMinCopper() As Double
        Get
            Return ConvertUnits(Me.pahs_SliversMinCopper, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_SliversMinCopper = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from SLMINMASK.
    ''' </summary>
    Public Property SliversMinMask() As Double
        Get
            Return ConvertUnits(Me.pahs_SliversMinMask, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_SliversMinMask = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the neighbouring gaps and sizes, this clearance is not unit-converted; the STMINCLEAR
    ''' number is kept as parsed.
    ''' </summary>
    Public Property StarvedThermalMinimumClearance() As Double
        Get
            Return Me.pahs_StarvedThermalMinimumClearance
        End Get
        Set(ByVal Value As Double)
            Me.pahs_StarvedThermalMinimumClearance = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a plain integer spoke count from STMINSPOKES.
    ''' </summary>
    Public Property StarvedThermalMinSpokes() As Integer
        Get
            Return Me.pahs_StarvedThermalMinSpokes
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_StarvedThermalMinSpokes = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from TPMINWIDTH.
    ''' </summary>
    Public Property TestPointMinimumTraceWidth() As Double
        Get
            Return ConvertUnits(Me.pahs_TestPointMinimumTraceWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_TestPointMinimumTraceWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from TPMINSIZE.
    ''' </summary>
    Public Property TestPointMinimumPadSize() As Double
        Get
            Return ConvertUnits(Me.pahs_TestPointMinimumPadSize, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_TestPointMinimumPadSize = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from SSMINGAP.
    ''' </summary>
    Public Property SilkscreenMinimumGap() As Double
        Get
            Return ConvertUnits(Me.pahs_SilkscreenMinimumGap, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_SilkscreenMinimumGap = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from SBMINGAP.
    ''' </summary>
    Public Property SolderBridgeMinimumGap() As Double
        Get
            Return ConvertUnits(Me.pahs_SolderBridgeMinimumGap, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_SolderBridgeMinimumGap = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a plain layer number from SBLAYER.
    ''' </summary>
    Public Property SolderBridgeLayer() As Integer
        Get
            Return Me.pahs_SolderBridgeLayer
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_SolderBridgeLayer = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length. It is filled only from ARPTOM lines, because ARPTOMLAYER lines
    ''' are matched first.
    ''' </summary>
    Public Property PadToMaskAnnularRing() As Double
        Get
            Return ConvertUnits(Me.pahs_PadToMaskAnnularRing, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_PadToMaskAnnularRing = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a plain layer number from ARPTOMLAYER.
    ''' </summary>
    Public Property PadToMaskAnnularRingLayer() As Integer
        Get
            Return Me.pahs_PadToMaskAnnularRingLayer
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_PadToMaskAnnularRingLayer = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from ARDTOM. ARDTOMLAYER lines are taken by the earlier branch.
    ''' </summary>
    Public Property DrillToMaskAnnularRing() As Double
        Get
            Return ConvertUnits(Me.pahs_DrillToMaskAnnularRing, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_DrillToMaskAnnularRing = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a plain layer number from ARDTOMLAYER.
    ''' </summary>
    Public Property DrillToMaskAnnularRingLayer() As Integer
        Get
            Return Me.pahs_DrillToMaskAnnularRingLayer
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_DrillToMaskAnnularRingLayer = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from ARDTOP. ARDTOPLAYER lines are taken by the earlier branch.
    ''' </summary>
    Public Property DrillToPadAnnularRing() As Double
        Get
            Return ConvertUnits(Me.pahs_DrillToPadAnnularRing, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_DrillToPadAnnularRing = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a plain layer number from ARDTOPLAYER.
    ''' </summary>
    Public Property DrillToPadAnnularRingLayer() As Integer
        Get
            Return Me.pahs_DrilltoPadAnnularRingLayer
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_DrilltoPadAnnularRingLayer = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a converting length from PLNSEPGAP.
    ''' </summary>
    Public Property PlaneSeperationGap() As Double
        Get
            Return ConvertUnits(Me.pahs_PlaneSeperationGap, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me.pahs_PlaneSeperationGap = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a plain layer number from IDFSHAPELAY.
    ''' </summary>
    Public Property IDFShapesLayer() As Integer
        Get
            Return Me.pahs_IDFShapesLayer
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_IDFShapesLayer = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a plain integer with no conversion. Write emits it directly after "TEARDROPDATA ".
    ''' </summary>
    Public Property TeardropDataWidth() As Integer
        Get
            Return Me.pahs_TeardropDataWidth
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_TeardropDataWidth = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a plain integer with no conversion, written after the width and a single space.
    ''' </summary>
    Public Property TeardropDataLength() As Integer
        Get
            Return Me.pahs_TeardropDataLength
        End Get
        Set(ByVal Value As Integer)
            Me.pahs_TeardropDataLength = Value
        End Set
    End Property
    ''' <summary>
    ''' Write emits L, C or A for this value, and emits nothing when it is None.
    ''' </summary>
    Public Property TeardropDataFlags() As PadsTeardropDataFlags
        Get
            Return Me.pahs_TeardropDataFlags
        End Get
        Set(ByVal Value As PadsTeardropDataFlags)
            Me.pahs_TeardropDataFlags = Value
        End Set
    End Property
    ''' <summary>
    ''' Pads the current output line with spaces up to ColumnStart. Index is the caller's count of
    ''' characters already written on the line and is advanced in place. When Index is already at or
    ''' past the column, exactly one space is written, so adjacent fields never run together. For
    ''' example, Index 5 with ColumnStart 13 writes 8 spaces and leaves Index at 13, while Index 21
    ''' with ColumnStart 20 writes one space and leaves 22.
    ''' </summary>
    Public Shared Sub Add_Space(ByRef StreamWrite As StreamWriter, ByRef Index As Integer, ByRef ColumnStart As Integer)
        If Index < ColumnStart Then
            ' The loop runs ColumnStart minus Index times. For USERGRID (8 characters) padding to
            ' 13, that is 5 spaces.
            For Count As Integer = 1 To ColumnStart - Index

                StreamWrite.Write(" ")
                Index += 1
            Next
        Else
            ' This single space is the fallback when a long keyword or value has already reached
            ' the target column.
            StreamWrite.Write(" ")
            Index += 1
        End If


    End Sub
    ''' <summary>
    ''' Consumes header lines from Parser, starting with the line already in MyLine, and fills the
    ''' properties. It stops when it meets another section's marker or when the parser reports end
    ''' of stream. Every failure raises rather than returning False, so a return always means
    ''' success. On return after a marker, MyLine still holds that marker line for the caller's next
    ''' section reader.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Errors As PrilaRo.ErrorCodes
        ' This flag is set only by the branch that recognises another section's marker; reaching
        ' end of stream also ends the loop.
        Dim bFoundEndOfSection As Boolean = False
        Try
            ' Errors is set once and never changed. Any failure in this section, whatever its
            ' cause, is reported as HeaderReadError.
            Errors = ErrorCodes.HeaderReadError

            ' This is scratch space for the ALLSIGONOFF and HIGHLIGHT values, which are collapsed
            ' to Booleans.
            Dim Selectable As Integer
            ' Receives each line's keyword token, which is then discarded. In the MITRERADII and
            ' MITREANG loops it also holds each value token before conversion.
            Dim Type As String = ""
            ' Holds the numeric code read from the UNITS line.
            Dim Layer As Integer
            ' Holds the single-letter VIAMODE token.
            Dim Less As String

            ' These are scratch integers for the HATCHMODE, HATCHDISP and MITRETYPE codes, in that
            ' order.
            Dim LPG_One, LPG_Two, LPG_Three As Integer

            ' Each pass handles the line in MyLine. Every branch advances MyLine with ReadLine,
            ' hands it to a flag object's Read, or sets the end flag. A branch that left MyLine
            ' unchanged would match the same line again on the next pass.
            While bFoundEndOfSection = False And Not Parser.EndOfStream
                ' Eat_White_Space runs before any keyword test. The StartsWith tests are
                ' case-sensitive because Option Compare Text does not reach String.StartsWith, so
                ' a lower-case keyword falls to the final Else and throws.
                Parser.Eat_White_Space(MyLine)
                ' *PCB* is the header section's own title line, which Write emits first. It is
                ' skipped here so that Read can be entered on that line.
                If MyLine.StartsWith("*PCB*") Then
                    MyLine = Parser.ReadLine
                    'This is just a comment
                ElseIf MyLine.StartsWith("UNITS") Then
                    ' This call only strips the UNITS keyword into Type; the numeric code is the
                    ' next token.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Layer, OptionalType.NotOptionalProp)
                    ' Only codes 0, 1 and 2 are accepted. Any other code throws, and the whole
                    ' section fails as HeaderReadError.
                    Select Case Layer
                        ' For example, "UNITS 1" selects metric here. Write maps metric back to 1,
                        ' so the code survives a round trip.
                        Case 0
                            DesignUnits = Units.mils

                        Case 1
                            DesignUnits = Units.metric
                        Case 2
                            DesignUnits = Units.Inches


                        Case Else
                            Throw New Exception
                    End Select

                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("USERGRID") Then
                    ' Both grid numbers are passed as properties, so a value the parser writes
                    ' back goes through the setters and is converted from ReadUnits before it is
                    ' stored.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, UserGridX, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, UserGridY, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("MAXIMUMLAYER") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, MaximumLayer, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("WORKLEVEL") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, WorkLevel, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("DISPLAYLEVEL") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, DisplayLevel, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("LAYERPAIR") Then
                    ' The layers are parsed in file order, first into LayerPairN1 and then into
                    ' LayerPairN2, matching the order Write uses.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, LayerPairN1, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, LayerPairN2, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("VIAMODE") Then
                    ' After the keyword, a single letter follows. Under Option Compare Text the
                    ' Select Case below is case-insensitive, so t and T both give ThroughVia.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Less = ""
                    Parser.Parse_String(MyLine, Less, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Select Case Less
                        Case "T" : Viamode = PadsViamode.ThroughVia
                        Case "B" : Viamode = PadsViamode.BuriedVia
                        Case "M" : Viamode = PadsViamode.MicroVia
                        Case "A" : Viamode = PadsViamode.All
                        Case Else : Throw New Exception
                    End Select
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("LINEWIDTH") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, LineWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("TEXTSIZE") Then
                    ' Height comes before width, matching the TEXTSIZE sample and the order Write
                    ' emits them.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TextSizeHeight, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TextSizeWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine


                ElseIf MyLine.StartsWith("JOBTIME") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Parse_Long is used because Jobtime is declared Long.
                    Parser.Parse_Long(MyLine, Jobtime, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("DOTGRID") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DotgridX, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DotgridY, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("SCALE") Then
                    ' SCALE is the one window setting that goes to a non-converting property, so
                    ' the parsed number is stored unchanged.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Scale, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("ORIGIN") Then
                    ' Both origin values pass through the converting setters, like the grid
                    ' values.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, OriginX, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, OriginY, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("WINDOWCENTER") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, WindowCenterX, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, WindowCenterY, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("BACKUPTIME") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, BackupTime, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("REAL WIDTH") Then
                    ' "REAL WIDTH" is two tokens, so two Parse_String calls drop REAL and then
                    ' WIDTH before the number is read. With only one call, WIDTH would be handed
                    ' to Parse_Double as the value.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, RealWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("ALLSIGONOFF") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Any nonzero value, such as 2 or -1, becomes True. Write later emits True as
                    ' 1, so only 0 and 1 come back out unchanged.
                    Parser.Parse_Integer(MyLine, Selectable, OptionalType.NotOptionalProp)
                    AllSigOnOff = True
                    If Selectable = 0 Then AllSigOnOff = False
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("REFNAMESIZE") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, RefNameSizeHeight, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, RefNameSizeWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("HIGHLIGHT") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The same collapse applies here: 0 gives False and anything else gives True.
                    Parser.Parse_Integer(MyLine, Selectable, OptionalType.NotOptionalProp)
                    HighlightNets = True
                    If Selectable = 0 Then HighlightNets = False
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("JOBNAME") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Only one token is read after JOBNAME. Anything after it on the line is
                    ' dropped when ReadLine replaces MyLine.
                    Parser.Parse_String(MyLine, Jobname, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("CONCOL") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' CONCOL is kept as a plain integer with no mapping or range check.
                    Parser.Parse_Integer(MyLine, Concol, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("FBGCOL") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Two integers are read in order, into FbgColN1 and then FbgColN2.
                    Parser.Parse_Integer(MyLine, FbgColN1, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, FbgColN2, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("HATCHGRID") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, HatchGrid, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("TEARDROPDATA") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Width and length are read as integers, with no unit conversion.
                    Parser.Parse_Integer(MyLine, TeardropDataWidth, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, TeardropDataLength, OptionalType.NotOptionalProp)
                    Dim Temp As String = ""
                    ' The flag token is optional, so a line with only width and length still
                    ' parses.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.OptionalProp)


                    ' The pattern ^\s*$ treats an empty or all-whitespace token as absent, leaving
                    ' TeardropDataFlags as it was. Otherwise only L, C or A is accepted,
                    ' case-insensitively under Option Compare Text, and anything else throws.
                    If Not Regex.IsMatch(Temp, "^\s*$") Then
                        Select Case Temp
                            Case "L" : TeardropDataFlags = PadsTeardropDataFlags.Lined
                            Case "C" : TeardropDataFlags = PadsTeardropDataFlags.Curved
                            Case "A" : TeardropDataFlags = PadsTeardropDataFlags.Adjustable
                            Case Else : Throw New Exception
                        End Select
                    End If

                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("TEARDROP") Then
                    ' This branch is reached only for lines that begin with TEARDROP but not
                    ' TEARDROPDATA.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Long(MyLine, Teardrop, OptionalType.NotOptionalProp)

                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("THERLINEWID") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, ThermalLineWidth, OptionalType.NotOptionalProp)

                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PSVIAGRID") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Push comes before shove, the same order Write uses.
                    Parser.Parse_Double(MyLine, PsViaGridPush, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PsViaGridShove, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine


                ElseIf MyLine.StartsWith("PADFILLWID") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PadFillWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("THERSMDWID") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, ThermalSMDWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("MINHATAREA") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' MINHATAREA goes to a property with no unit conversion.
                    Parser.Parse_Double(MyLine, MinHatchArea, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("HATCHMODE") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Only 0, 1 and 2 map to modes. For example, 3 throws and the whole header
                    ' read fails.
                    Parser.Parse_Integer(MyLine, LPG_One, OptionalType.NotOptionalProp)
                    Select Case LPG_One
                        Case 0 : HatchMode = PadsHatchMode.Normal
                        Case 1 : HatchMode = PadsHatchMode.NoHatch
                        Case 2 : HatchMode = PadsHatchMode.SeeThrough
                        Case Else : Throw New Exception
                    End Select
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("HATCHDISP") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Only 0 and 1 are valid here; 2 throws, even though HATCHMODE accepts it.
                    Parser.Parse_Integer(MyLine, LPG_Two, OptionalType.NotOptionalProp)
                    Select Case LPG_Two
                        Case 0 : HatchDisplay = PadsHatchDisplay.PourOutlines
                        Case 1 : HatchDisplay = PadsHatchDisplay.HatchOutlines

                        Case Else : Throw New Exception
                    End Select
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("DRILLHOLE") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillHole, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("MITRERADII") Then
                    ' The first call drops the keyword. The first value is then fetched as
                    ' optional, so a bare MITRERADII line leaves MitreRadii as Nothing and Write
                    ' later omits the line.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.OptionalProp)
                    ' VB compares a String with Nothing as if Nothing were "", so this loop runs
                    ' while the last token read is non-empty.
                    While Type <> Nothing
                        ' The list is created only when the first value arrives. A second
                        ' MITRERADII line appends to the existing list instead of replacing it.
                        If MitreRadii Is Nothing Then
                            MitreRadii = New List(Of Double)
                        End If
                        MitreRadii.Add(Convert.ToDouble(Type))
                        ' Type is cleared before each fetch. If the parser finds no further token
                        ' and leaves Type untouched, the loop then sees an empty value and stops
                        ' instead of adding the last number again.
                        Type = Nothing
                        Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    End While
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("MITRETYPE") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Code 1 gives Arc and 2 gives Line. A 0 or any other code throws.
                    Parser.Parse_Integer(MyLine, LPG_Three, OptionalType.NotOptionalProp)
                    Select Case LPG_Three
                        Case 1 : MitreType = PadsMitreType.Arc
                        Case 2 : MitreType = PadsMitreType.Line
                        Case Else : Throw New Exception
                    End Select
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("HATCHRAD") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' HATCHRAD goes to a non-converting property.
                    Parser.Parse_Double(MyLine, HatchSmoothingRadius, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("MITREANG") Then
                    ' This uses the same token loop as MITRERADII. For example, "MITREANG 150 90
                    ' 30" leaves MitreAngle holding 150, 90 and 30, appended after any values from
                    ' an earlier MITREANG line.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.OptionalProp)
                    While Type <> Nothing
                        If MitreAngle Is Nothing Then
                            MitreAngle = New List(Of Double)
                        End If

                        ' Parsed with the current culture; a non-numeric token throws and is
                        ' reported as HeaderReadError.
                        MitreAngle.Add(Convert.ToDouble(Type))
                        ' Clearing Type here ends the loop when no further token is set, as in the
                        ' MITRERADII loop.
                        Type = Nothing
                        Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.OptionalProp)
                    End While
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("HATCHANG") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The angle goes to a non-converting property, so .785398 stays .785398.
                    Parser.Parse_Double(MyLine, HatchAngle, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("THERFLAGS") Then
                    ' A fresh PadsThermalFlags replaces any earlier one. This branch calls no
                    ' ReadLine, so moving MyLine past this line is left to the object's Read.
                    ThermalFlags = New PadsThermalFlags
                    ThermalFlags.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("DRLOVERSIZE") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillOversize, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PLANERAD") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PlaneRadius, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PLANEFLAGS") Then
                    ' As with THERFLAGS, the new PadsPlaneFlags object's Read receives MyLine and
                    ' the parser, and no ReadLine happens here.
                    Me.PlaneFlags = New PadsPlaneFlags
                    PlaneFlags.Read(MyLine, Parser)

                ElseIf MyLine.StartsWith("COMPHEIGHT") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The -1 "unrestricted" value passes through the converting setter like any
                    ' other number.
                    Parser.Parse_Double(MyLine, CompHeight, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("KPTHATCHGRID") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, KeepoutHatchGrid, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("BOTCMPHEIGHT") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, BottomComponentHeight, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("FANOUTGRID") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, FanoutGridX, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, FanoutGridY, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("FANOUTLENGTH") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, FanoutGridLength, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ROUTERFLAGS") Then
                    ' The line is delegated to PadsRouterFlags.Read, with the same line-advancing
                    ' rule as THERFLAGS.
                    RouterFlags = New PadsRouterFlags
                    RouterFlags.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("VERIFYFLAGS") Then
                    ' The line is delegated to PadsVerifyFlags.Read; any earlier VerifyFlags
                    ' object is replaced.
                    VerifyFlags = New PadsVerifyFlags
                    VerifyFlags.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("FABCHKFLAGS") Then
                    ' The line is delegated to PadsFabCheckFlags.Read; any earlier object is
                    ' replaced.
                    FabCheckFlags = New PadsFabCheckFlags
                    FabCheckFlags.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("ATMAXSIZE") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, AcidTrapsMaxSize, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ATMAXANGLE") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The angle goes to a non-converting property.
                    Parser.Parse_Double(MyLine, AcidTrapsMaxAngle, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("SLMINCOPPER") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SliversMinCopper, OptionalType.NotOptionalProp)

                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("SLMINMASK") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SliversMinMask, OptionalType.NotOptionalProp)

                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("STMINCLEAR") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The clearance goes to a non-converting property, so it keeps the file's
                    ' number.
                    Parser.Parse_Double(MyLine, StarvedThermalMinimumClearance, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("STMINSPOKES") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The spoke count is read as an integer.
                    Parser.Parse_Integer(MyLine, StarvedThermalMinSpokes, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("TPMINWIDTH") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TestPointMinimumTraceWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("TPMINSIZE") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TestPointMinimumPadSize, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("SSMINGAP") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SilkscreenMinimumGap, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("SBMINGAP") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SolderBridgeMinimumGap, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("SBLAYER") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The layer number is read as an integer.
                    Parser.Parse_Integer(MyLine, SolderBridgeLayer, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                    '*Remark* <C= Pad To Mask Annular Ring Layer (0 = Default Solde
                    'r Mask) 
                    'ARPTOMLAYER 0
                ElseIf MyLine.StartsWith("ARPTOMLAYER") Then
                    ' This test comes before ARPTOM for the same prefix reason as TEARDROPDATA.
                    ' Swapping the two branches would send layer lines into the converting size
                    ' property.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, PadToMaskAnnularRingLayer, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ARPTOM") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Only lines that begin with ARPTOM but not ARPTOMLAYER reach this branch.
                    Parser.Parse_Double(MyLine, PadToMaskAnnularRing, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ARDTOMLAYER") Then
                    ' This test precedes ARDTOM because ARDTOMLAYER also starts with ARDTOM.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, DrillToMaskAnnularRingLayer, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ARDTOM") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillToMaskAnnularRing, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ARDTOPLAYER") Then
                    ' This test precedes ARDTOP because ARDTOPLAYER also starts with ARDTOP.
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, DrillToPadAnnularRingLayer, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ARDTOP") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillToPadAnnularRing, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                    '*Remark* <C= Plane separation gap 
                    'PLNSEPGAP 0.001
                ElseIf MyLine.StartsWith("PLNSEPGAP") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The gap goes through the converting setter.
                    Parser.Parse_Double(MyLine, PlaneSeperationGap, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                    '*Remark* <C= IDF shapes layer 
                    'IDFSHAPELAY 0
                ElseIf MyLine.StartsWith("IDFSHAPELAY") Then
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The layer number is read as an integer.
                    Parser.Parse_Integer(MyLine, IDFShapesLayer, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("*REMARK*") Then
                    ' Remark lines carry no data and are skipped whole.
                    MyLine = Parser.ReadLine

                ElseIf MyLine.StartsWith("*REUSE*") Or MyLine.StartsWith("*TEXT*") Or MyLine.StartsWith("*LINES*") Or MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*VIA*") _
                Or MyLine.StartsWith("*PARTDECAL*") Or MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*PART*") Or MyLine.StartsWith("*ROUTE*") Or MyLine.StartsWith("*POUR*") Or MyLine.StartsWith("*TESTPOINT*") _
                Or MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*END*") Then
                    ' Any of these markers ends the header. MyLine is left holding the marker,
                    ' unconsumed, and the loop exits on its next test.
                    bFoundEndOfSection = True
                ElseIf MyLine = "" Then
                    ' Under VB string comparison a Nothing line also equals "", so it is skipped
                    ' as blank here.
                    MyLine = Parser.ReadLine
                Else
                    ' Any keyword not listed above aborts the read, which the catch below reports
                    ' as a header error.
                    Throw New Exception
                End If

                ' Application.DoEvents processes pending window messages between lines, so a long
                ' read does not freeze the UI.
                Application.DoEvents()
            End While
        Catch ex411 As System.Threading.ThreadAbortException
            ' Thread aborts are passed on without going through ProcessErrorCode.
            Throw ex411
        Catch ex As Exception

            ' The error is reported under the "Header" section name, then rethrown with Throw,
            ' which keeps the original exception.
            Call PrilaRo.PCBFunctions.ProcessErrorCode(Errors, "PADS Reader/Writer V1.0", "Header")
            Throw
        End Try
        ' This line is reached only when the loop ends without an exception.
        Read = True
    End Function

    ''' <summary>
    ''' Emits the header in a fixed keyword order. Most lines are written as the keyword, padding to
    ''' GENERAL_COLUMN, the value or values, padding to COMMENT_COLUMN, then a fixed description.
    ''' The MITRERADII and MITREANG lists and the five flag objects are written only when they are
    ''' not Nothing. Numbers come from the property getters, so the converting ones are in
    ''' ExtractUnits, formatted with Convert.ToString under the current culture.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        '"UNITS" "1"

        'Specifies the unit of length for this portion of the ASCII file. 0 = MILS 1 = MILLI
        'METERS 2 = INCHES 
        '	Default shown is 1 (MILLIMETERS) in PADS Layout 
        Const COMMENT_COLUMN As Integer = 28
        ' This is the column for a second value on the same line, as in USERGRID or FANOUTGRID.
        Const VALUE_COLUMN As Integer = 20
        ' This is the column where the first value starts after the keyword.
        Const GENERAL_COLUMN As Integer = 13
        ' This counts the characters written so far on the current line. Add_Space reads and
        ' advances it, and each line restarts it from its keyword length.
        Dim BeforeSpace As Integer
        ' The title line is padded the same way as the data lines: *PCB* (5 characters) plus 8
        ' spaces puts the title text at column 13. Read skips this line when it sees *PCB*.
        Dim MyLine As String = "*PCB*"
        BeforeSpace = MyLine.Length
        StreamWrite.Write(MyLine)
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        StreamWrite.WriteLine("GENERAL PARAMETERS OF THE PCB DESIGN")
        StreamWrite.WriteLine()

        ' The count restarts at the keyword length for each new line; for UNITS that is 5.
        BeforeSpace = "UNITS".Length
        StreamWrite.Write("UNITS")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' Both metric and Millimeters write 1, and Inches writes 2. A unit with no case here
        ' writes no digit, yet BeforeSpace is still advanced by one.
        Select Case Me.DesignUnits
            Case Units.mils : StreamWrite.Write("0")
            Case Units.metric : StreamWrite.Write("1")
            Case Units.Millimeters : StreamWrite.Write("1")
            Case Units.Mils : StreamWrite.Write("2")
            Case Units.Inches : StreamWrite.Write("2")
        End Select
        ' Every code is a single character, so the count moves by one. For example, UNITS is
        ' padded to 13, the code takes it to 14, and 14 spaces follow to reach column 28.
        BeforeSpace += 1
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("2=Inches 1=Metric 0=Mils")
        'Specifies the floating point value for the USER grid for origin and cursor coordinate 
        '	in Pads Layout.  MENU:  	User Grid 
        '	Default shown is 5 5 (MM) in PADS Layout. 
        'USERGRID 5 5
        BeforeSpace = "USERGRID".Length
        StreamWrite.Write("USERGRID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' The getter supplies the value already converted to ExtractUnits.
        StreamWrite.Write(Convert.ToString(Me.UserGridX))

        ' The length comes from the same Convert.ToString text that was written, so the column
        ' count matches the line. For example, "5" gives 13 + 1 = 14, and then 6 spaces pad to 20.
        BeforeSpace += Convert.ToString(Me.UserGridX).Length
        ' If the first value is long, for example "0.123456" reaching 21, Add_Space writes one
        ' space instead of padding back to 20.
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)

        StreamWrite.Write(Convert.ToString(Me.UserGridY))


        BeforeSpace += Convert.ToString(Me.UserGridY).Length
        ' After the second value the count is padded on to COMMENT_COLUMN, so the description
        ' starts at 28 whenever the values are short enough.
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Space between USER grid points")

        'Specifies the maximum signal layer that can be created in the PCB 
        '	Default shown is 4 in PADS Layout. 
        'MAXIMUMLAYER 4
        BeforeSpace = "MAXIMUMLAYER".Length
        StreamWrite.Write("MAXIMUMLAYER")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' This is written with no conversion because MaximumLayer is an integer property.
        StreamWrite.Write(Convert.ToString(Me.MaximumLayer))


        BeforeSpace += Convert.ToString(Me.MaximumLayer).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Maximum routing layer")

        'Specifies the layer at which interactive entry is established and which the user will 
        '	need to change prior to entering items on another layer. 
        '	Default shown is 5 in PADS Layout. 
        'WORKLEVEL 5
        BeforeSpace = "WORKLEVEL".Length
        StreamWrite.Write("WORKLEVEL")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' This uses the same keyword, value, description layout as MAXIMUMLAYER.
        StreamWrite.Write(Convert.ToString(Me.WorkLevel))

        BeforeSpace += Convert.ToString(Me.WorkLevel).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Level items will be created on")

        'Specifies whether the last working level is to be displayed as the object being 
        '	added.  This can be toggled off for non-usercentric footprint drawing where the 
        '	current working level objects are in the way. 
        '	Default shown is 6 in PADS Layout. 
        'DISPLAYLEVEL 6
        BeforeSpace = "DISPLAYLEVEL".Length
        StreamWrite.Write("DISPLAYLEVEL")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        StreamWrite.Write(Convert.ToString(Me.DisplayLevel))

        BeforeSpace += Convert.ToString(Me.DisplayLevel).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("toggle for displaying working level last")
        '*Remark* <C= Layer pair used to route connection 
        'LAYERPAIR 3 4
        BeforeSpace = "LAYERPAIR".Length
        StreamWrite.Write("LAYERPAIR")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' The first layer goes at GENERAL_COLUMN and the second at VALUE_COLUMN, mirroring Read's
        ' order.
        StreamWrite.Write(Convert.ToString(Me.LayerPairN1))

        BeforeSpace += Convert.ToString(Me.LayerPairN1).Length
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)

        StreamWrite.Write(Convert.ToString(Me.LayerPairN2))

        BeforeSpace += Convert.ToString(Me.LayerPairN2).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Layer pair used to route connection")


        'Specifies the type of via (buried, through, blind, or file) that is used for routing 
        '	from layer to layer. 
        '	Default shown is T (Opus) in PADS Layout. 
        'VIAMODE T
        BeforeSpace = "VIAMODE".Length
        StreamWrite.Write("VIAMODE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' This is the reverse of Read's letter mapping, so every value Read accepts comes back out
        ' as the same letter.
        Select Case Me.Viamode
            Case PadsViamode.ThroughVia : StreamWrite.Write("T")
            Case PadsViamode.BuriedVia : StreamWrite.Write("B")
            Case PadsViamode.MicroVia : StreamWrite.Write("M")
            Case PadsViamode.All : StreamWrite.Write("A")
        End Select

        ' The via code is always one letter, so the count advances by one.
        BeforeSpace += 1
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Type of via to use when routing between layers")
        '*Remark* <C= Width performed with default width 
        'LINEWIDTH 6
        BeforeSpace = "LINEWIDTH".Length
        StreamWrite.Write("LINEWIDTH")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' LineWidth is converted to ExtractUnits by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.LineWidth))

        BeforeSpace += Convert.ToString(Me.LineWidth).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Width items will be created with")
        '*Remark* <C= Height and LineWidth text performed with 
        '*Remark* <C= default width 
        'TEXTSIZE 8 6
        BeforeSpace = "TEXTSIZE".Length
        StreamWrite.Write("TEXTSIZE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' Height is written before width, matching Read's order.
        StreamWrite.Write(Convert.ToString(Me.TextSizeHeight))

        BeforeSpace += Convert.ToString(Me.TextSizeHeight).Length
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)
        StreamWrite.Write(Convert.ToString(Me.TextSizeWidth))

        BeforeSpace += Convert.ToString(Me.TextSizeWidth).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Height and LineWidth text will be created with")

        '*Remark* <C= Amount of time spent on this PCB Design (in mi
        'nutes) 
        'JOBTIME 389
        BeforeSpace = "JOBTIME".Length
        StreamWrite.Write("JOBTIME")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' This is written with Convert.ToString, like the other integer-like values.
        StreamWrite.Write(Convert.ToString(Me.Jobtime))

        BeforeSpace += Convert.ToString(Me.Jobtime).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Amount of time spent on this PCB design")
        '*Remark* <C= Space between graphic dots to control grid displa
        'y not performed by SP2000 
        'DOTGRID 8 12
        BeforeSpace = "DOTGRID".Length
        StreamWrite.Write("DOTGRID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' This uses the same two-value layout as USERGRID.
        StreamWrite.Write(Convert.ToString(Me.DotgridX))

        BeforeSpace += Convert.ToString(Me.DotgridX).Length
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)
        StreamWrite.Write(Convert.ToString(Me.DotgridY))

        BeforeSpace += Convert.ToString(Me.DotgridY).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Space between graphic dots")


        '*Remark* <C= Scale of window expansion 
        'SCALE .252015
        BeforeSpace = "SCALE".Length
        StreamWrite.Write("SCALE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' Scale is written exactly as stored, since it is never converted.
        StreamWrite.Write(Convert.ToString(Me.Scale))

        BeforeSpace += Convert.ToString(Me.Scale).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Scale of window expansion")
        '*Remark* <C= User defined origin location for this board 
        'ORIGIN 1e-005 1e-005
        BeforeSpace = "ORIGIN".Length
        StreamWrite.Write("ORIGIN")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' Convert.ToString may give exponent form for very small coordinates.
        StreamWrite.Write(Convert.ToString(Me.OriginX))

        BeforeSpace += Convert.ToString(Me.OriginX).Length
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)
        StreamWrite.Write(Convert.ToString(Me.OriginY))


        BeforeSpace += Convert.ToString(Me.OriginY).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("User defined origin location")
        '*Remark* <C= Point defining the center of the window in relat
        'ion to the user origin position and in user grids 
        'WINDOWCENTER 0 0
        BeforeSpace = "WINDOWCENTER".Length
        StreamWrite.Write("WINDOWCENTER")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' This uses the same two-value layout as USERGRID.
        StreamWrite.Write(Convert.ToString(Me.WindowCenterX))

        BeforeSpace += Convert.ToString(Me.WindowCenterX).Length
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)
        StreamWrite.Write(Convert.ToString(Me.WindowCenterY))

        BeforeSpace += Convert.ToString(Me.WindowCenterY).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Point defining the center of the window")
        '*Remark* <C= Number of minutes between data base backups not
        '(necessarily enforced) performed by SP2000 
        'BACKUPTIME 10
        BeforeSpace = "BACKUPTIME".Length
        StreamWrite.Write("BACKUPTIME")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' BackupTime is written as a plain integer.
        StreamWrite.Write(Convert.ToString(Me.BackupTime))

        BeforeSpace += Convert.ToString(Me.BackupTime).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Number of minutes between database backups")
        '*Remark* <C= Widths greater then this are displayed real size
        '*Remark* <C= Use ALLSIGONOFF to change the net highlighted wi
        'dths 
        'REAL WIDTH .25
        BeforeSpace = "REAL WIDTH".Length
        ' This keyword is 10 characters including its space, so 3 spaces reach column 13. Read
        ' relies on this two-token keyword with its two Parse_String calls.
        StreamWrite.Write("REAL WIDTH")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        StreamWrite.Write(Convert.ToString(Me.RealWidth))

        BeforeSpace += Convert.ToString(Me.RealWidth).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Widths greater then this are displayed real size")
        '*Remark* <C= All signal nets displayed on/off 
        'ALLSIGONOFF 1
        BeforeSpace = "ALLSIGONOFF".Length
        StreamWrite.Write("ALLSIGONOFF")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' The Boolean becomes 1 or 0, the only values Read maps back without loss.
        If Me.AllSigOnOff Then
            StreamWrite.Write("1")
        Else
            StreamWrite.Write("0")
        End If
        BeforeSpace += 1
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("All signal nets displayed on/off")
        '*Remark* <C= Height and LineWidth used by part ref. names in 
        'relation to the user grid 
        'REFNAMESIZE 2 10
        BeforeSpace = "REFNAMESIZE".Length
        StreamWrite.Write("REFNAMESIZE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' This uses the same two-value layout as USERGRID.
        StreamWrite.Write(Convert.ToString(Me.RefNameSizeHeight))

        BeforeSpace += Convert.ToString(Me.RefNameSizeHeight).Length
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)
        StreamWrite.Write(Convert.ToString(Me.RefNameSizeWidth))

        BeforeSpace += Convert.ToString(Me.RefNameSizeWidth).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Height and LineWidth used by part ref. names")
        '*Remark* <C= Highlight nets flag 
        'HIGHLIGHT 0
        BeforeSpace = "HIGHLIGHT".Length
        StreamWrite.Write("HIGHLIGHT")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' This uses the same 1/0 encoding as ALLSIGONOFF.
        If Me.HighlightNets Then
            StreamWrite.Write("1")
        Else
            StreamWrite.Write("0")
        End If
        BeforeSpace += 1
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Highlight nets flag")
        '*Remark* <C= Jobname (saved w/ "Save As" command) 
        'JOBNAME dsp60parta
        BeforeSpace = "JOBNAME".Length
        ' This line has no description column. If Jobname is Nothing, WriteLine ends the line
        ' right after the padding.
        StreamWrite.Write("JOBNAME")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        StreamWrite.WriteLine(Me.Jobname)
        'specified color level for connections layer.
        'CONCOL 242
        StreamWrite.Write("CONCOL")
        StreamWrite.Write(" ")
        StreamWrite.WriteLine(Convert.ToString(Me.Concol))

        '*Remark* <C= differentiated layers background color and edge c
        'olor 
        'FBGCOL 242 242
        StreamWrite.Write("FBGCOL")
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.FbgColN1))
        StreamWrite.Write(" ")
        StreamWrite.WriteLine(Convert.ToString(Me.FbgColN2))
        '*Remark* <C= Copper pour hatching grid 
        'HATCHGRID 1 5
        BeforeSpace = "HATCHGRID".Length
        StreamWrite.Write("HATCHGRID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' HatchGrid is converted to ExtractUnits by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.HatchGrid))

        BeforeSpace += Convert.ToString(Me.HatchGrid).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Copper pour hatching grid")
        '*Remark* <C= Teardrop tracks 
        'TEARDROP 0
        BeforeSpace = "TEARDROP".Length
        StreamWrite.Write("TEARDROP")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' Teardrop is written as a plain number.
        StreamWrite.Write(Convert.ToString(Me.Teardrop))

        BeforeSpace += Convert.ToString(Me.Teardrop).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Teardrop tracks")
        '*Remark* <C= Copper pour thermal line width 
        'THERLINEWID 5
        BeforeSpace = "THERLINEWID".Length
        StreamWrite.Write("THERLINEWID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' This uses the single-value converting layout.
        StreamWrite.Write(Convert.ToString(Me.ThermalLineWidth))

        BeforeSpace += Convert.ToString(Me.ThermalLineWidth).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Copper pour thermal line width")
        '*Remark* <C= Push & Shove Via Grid 
        'PSVIAGRID 1 1
        BeforeSpace = "PSVIAGRID".Length
        StreamWrite.Write("PSVIAGRID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' Push is written first and shove second, the same order Read parses them.
        StreamWrite.Write(Convert.ToString(Me.PsViaGridPush))

        BeforeSpace += Convert.ToString(Me.PsViaGridPush).Length
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)

        StreamWrite.Write(Convert.ToString(Me.PsViaGridShove))

        BeforeSpace += Convert.ToString(Me.PsViaGridShove).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Push & Shove Via Grid")
        '*Remark* <C= CAM finger pad fill width 
        'PADFILLWID .2
        BeforeSpace = "PADFILLWID".Length
        StreamWrite.Write("PADFILLWID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' This uses the single-value converting layout.
        StreamWrite.Write(Convert.ToString(Me.PadFillWidth))

        BeforeSpace += Convert.ToString(Me.PadFillWidth).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("CAM finger pad fill width")
        '*Remark* <C= Copper pour thermal line width for SMD 
        'THERSMDWID 0
        BeforeSpace = "THERSMDWID".Length
        StreamWrite.Write("THERSMDWID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' This uses the single-value converting layout.
        StreamWrite.Write(Convert.ToString(Me.ThermalSMDWidth))

        BeforeSpace += Convert.ToString(Me.ThermalSMDWidth).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Copper pour thermal line width for SMD")
        '*Remark* <C= Minimum hatch area 
        'MINHATAREA .05
        BeforeSpace = "MINHATAREA".Length
        StreamWrite.Write("MINHATAREA")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' MinHatchArea is written exactly as stored, with no conversion.
        StreamWrite.Write(Convert.ToString(Me.MinHatchArea))

        BeforeSpace += Convert.ToString(Me.MinHatchArea).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Minimum hatch area")
        '*Remark* <C= Hatch generation mode: 0=normal, displays normal
        ' non 
        '*Remark* <C= displayed copper pour (hatch lines). 1=no hatch                             
        ''*Remark* <C= lines generated. 2=copper pours seen through, a
        '*Remark* <C= for 
        '*Remark* <C= stencil making. 
        'HATCHMODE 0
        BeforeSpace = "HATCHMODE".Length
        StreamWrite.Write("HATCHMODE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' This is the reverse of Read's 0/1/2 mapping.
        Select Case Me.HatchMode

            Case PadsHatchMode.Normal : StreamWrite.Write("0")
            Case PadsHatchMode.NoHatch : StreamWrite.Write("1")
            Case PadsHatchMode.SeeThrough : StreamWrite.Write("2")
        End Select
        BeforeSpace += 1
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Hatch generation mode")
        '*Remark* <C= Hatch display flag: 0= hatchines are not displaye
        'd. 1= only 
        '*Remark* <C= the individual pour outlines are shown. 
        'HATCHDISP 0
        BeforeSpace = "HATCHDISP".Length
        StreamWrite.Write("HATCHDISP")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' This is the reverse of Read's 0/1 mapping.
        Select Case Me.HatchDisplay
            Case PadsHatchDisplay.PourOutlines : StreamWrite.Write("0")
            Case PadsHatchDisplay.HatchOutlines : StreamWrite.Write("1")
        End Select
        BeforeSpace += 1
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Hatch display flag")
        '*Remark* <C= Drill hole checking spacing. The distance used fo
        'r drill hole 
        '*Remark* <C= checking operations. 
        'DRILLHOLE 0
        BeforeSpace = "DRILLHOLE".Length
        StreamWrite.Write("DRILLHOLE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' DrillHole is converted to ExtractUnits by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.DrillHole))

        BeforeSpace += Convert.ToString(Me.DrillHole).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Drill hole checking spacing")
        '*Remark* <C= Mitring list; each value is multiplied by the lin
        'e width to 
        '*Remark* <C= determine the distance to be mitred on every seg
        'ment. 
        'MITRERADII 0.0 0.5 1.0 
        Dim MoveValue As Double
        ' The whole MITRERADII line is omitted when no list exists, as happens when Read never saw
        ' a MITRERADII value.
        If Not Me.MitreRadii Is Nothing Then
            BeforeSpace = "MITRERADII".Length
            StreamWrite.Write("MITRERADII")
            ' Padding goes only to column 12 because every value is preceded by a space, so the
            ' first value still lands at 13. For example, MITRERADII (10 characters) plus 2 spaces
            ' plus " 0" puts 0 at 13.
            Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN - 1)
            ' Values are written space-separated with no description column, so BeforeSpace is not
            ' advanced for them. An empty but non-Nothing list produces the keyword alone.
            For Each MoveValue In Me.MitreRadii
                StreamWrite.Write(" ")
                StreamWrite.Write(Convert.ToString(MoveValue))

            Next
            StreamWrite.WriteLine()
        End If


        '*Remark* <C= Mitring type. 1= arc generation from theta start
        ' to end. 
        '*Remark* <C= 2= line generation from theta start to end                                     
        '*Remark* <C= MITRETYPE 1 
        BeforeSpace = "MITRETYPE".Length
        StreamWrite.Write("MITRETYPE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' Code 1 is written for Arc and 2 for Line, the pair Read accepts.
        Select Case Me.MitreType
            Case PadsMitreType.Arc : StreamWrite.Write("1")
            Case PadsMitreType.Line : StreamWrite.Write("2")

        End Select
        BeforeSpace += 1
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Mitring type")


        '*Remark* <C= Hatch outline smoothing radius. 
        'HATCHRAD 0
        BeforeSpace = "HATCHRAD".Length
        StreamWrite.Write("HATCHRAD")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' HatchSmoothingRadius is written exactly as stored.
        StreamWrite.Write(Convert.ToString(Me.HatchSmoothingRadius))

        BeforeSpace += Convert.ToString(Me.HatchSmoothingRadius).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Hatch outline smoothing radius")
        '*Remark* <C= Mitring angle for each item in the mitre radii lis
        't. Angles are 
        '*Remark* <C= measured in the counter-clockwise direction. 
        'MITREANG 150 90 30 
        Dim MoveAngle As Double
        ' The whole MITREANG line is omitted when MitreAngle is Nothing; otherwise the layout
        ' matches MITRERADII.
        If Not Me.MitreAngle Is Nothing Then
            BeforeSpace = "MITREANG".Length
            StreamWrite.Write("MITREANG")
            ' Padding goes to column 12 for the same reason as MITRERADII: the leading space
            ' before each value brings the first angle to column 13.
            Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN - 1)
            For Each MoveAngle In Me.MitreAngle
                StreamWrite.Write(" ")
                StreamWrite.Write(Convert.ToString(MoveAngle))

            Next

            StreamWrite.WriteLine()
        End If

        '*Remark* <C= Hatch angle (measured counter-clockwise from horiz
        'ontal) for 
        '*Remark* <C= 45/90 degree hatch outlines. In other hatch modes
        ' this angle is 
        '*Remark* <C= always 45 degrees. 
        'HATCHANG .785398
        BeforeSpace = "HATCHANG".Length
        StreamWrite.Write("HATCHANG")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' HatchAngle is written exactly as stored, for example .785398 stays .785398.
        StreamWrite.Write(Convert.ToString(Me.HatchAngle))

        BeforeSpace += Convert.ToString(Me.HatchAngle).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Hatch angle")
        '*Remark* <C= Global thermal pad flags 
        'THERFLAGS .5 0 0 0 
        If Not Me.ThermalFlags Is Nothing Then Me.ThermalFlags.Write(StreamWrite)
        '*Remark* <C= drill oversize for plated holes 
        'DRLOVERSIZE 0
        BeforeSpace = "DRLOVERSIZE".Length
        ' DrillOversize is converted to ExtractUnits by its getter before formatting.
        StreamWrite.Write("DRLOVERSIZE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        StreamWrite.Write(Convert.ToString(Me.DrillOversize))

        BeforeSpace += Convert.ToString(Me.DrillOversize).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Drill oversize for plated holes")
        '*Remark* <C= Plane outline smoothing radius (value x line widt
        'h). Valid 
        '*Remark* <C= entries are: 0.0 0.5 and 1.0 
        'PLANERAD 0
        BeforeSpace = "PLANERAD".Length
        StreamWrite.Write("PLANERAD")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' PlaneRadius is converted by its getter like the other lengths.
        StreamWrite.Write(Convert.ToString(Me.PlaneRadius))

        BeforeSpace += Convert.ToString(Me.PlaneRadius).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Plane outline smoothing radius")
        '*Remark* <C= Plane flags 
        'PLANEFLAGS N 0.035 0.008 1 
        If Not Me.PlaneFlags Is Nothing Then Me.PlaneFlags.Write(StreamWrite)

        '*Remark* <C= Board Top Component Height Restriction Default = 
        '-1 (unrestricted
        'COMPHEIGHT -1
        BeforeSpace = "COMPHEIGHT".Length
        StreamWrite.Write("COMPHEIGHT")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' CompHeight is converted by its getter, so the -1 sample value passes through
        ' ConvertUnits before being written.
        StreamWrite.Write(Convert.ToString(Me.CompHeight))

        BeforeSpace += Convert.ToString(Me.CompHeight).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Board Top Component Height Restriction")
        '*Remark* <C= Copper pour hatching grid for keepout areas. 
        'KPTHATCHGRID 5
        BeforeSpace = "KPTHATCHGRID".Length
        StreamWrite.Write("KPTHATCHGRID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' KeepoutHatchGrid is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.KeepoutHatchGrid))

        BeforeSpace += Convert.ToString(Me.KeepoutHatchGrid).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Copper pour hatching grid")
        '*Remark* <C= Board Bottom Component Height Restriction Default
        ' = -1 (unr
        '*Remark* <C= estricted)
        'BOTCMPHEIGHT -1
        BeforeSpace = "BOTCMPHEIGHT".Length
        StreamWrite.Write("BOTCMPHEIGHT")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' BottomComponentHeight is converted by its getter, like CompHeight.
        StreamWrite.Write(Convert.ToString(Me.BottomComponentHeight))

        BeforeSpace += Convert.ToString(Me.BottomComponentHeight).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Board Bottom Component Height Restriction")
        '*Remark* <C= Fanout grid.  
        'FANOUTGRID .05 .05
        BeforeSpace = "FANOUTGRID".Length
        StreamWrite.Write("FANOUTGRID")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' This uses the same two-value layout as USERGRID.
        StreamWrite.Write(Convert.ToString(Me.FanoutGridX))

        BeforeSpace += Convert.ToString(Me.FanoutGridX).Length
        Add_Space(StreamWrite, BeforeSpace, VALUE_COLUMN)
        StreamWrite.Write(Convert.ToString(Me.FanoutGridY))

        BeforeSpace += Convert.ToString(Me.FanoutGridY).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Fanout grid")
        '*Remark* <C= Maximum fanout length.  
        'FANOUTLENGTH .01
        BeforeSpace = "FANOUTLENGTH".Length
        StreamWrite.Write("FANOUTLENGTH")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' FanoutGridLength is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.FanoutGridLength))

        BeforeSpace += Convert.ToString(Me.FanoutGridLength).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Maximum fanout length")
        '*Remark* <C= Router Flags 
        'ROUTERFLAGS Y 0 Y Y 
        If Not Me.RouterFlags Is Nothing Then Me.RouterFlags.Write(StreamWrite)

        '*Remark* <C= Checker Flags - Value >0 = Errors/ Value < 0 = Wa
        'rnings 
        '*Remark* <C= Value = 0 = Option turned off 
        'VERIFYFLAGS Y Y Y Y -1 N
        If Not Me.VerifyFlags Is Nothing Then Me.VerifyFlags.Write(StreamWrite)
        '*Remark* <C= Fabrication Check Flags - Value >0 = Errors/Value
        ' < 0 = W
        '*Remark* <C= arnings Value = 0 = Option turned off 
        'FABCHKFLAGS -1 1 0.2 -1 1 0.2 -1 1 0.2 0 0 0.2 -1 1 0.1 1 1 1 
        If Not Me.FabCheckFlags Is Nothing Then Me.FabCheckFlags.Write(StreamWrite)
        '*Remark* <C= Acid Traps Maximum Size 
        'ATMAXSIZE 0.008
        BeforeSpace = "ATMAXSIZE".Length
        ' ATMAXSIZE starts the run of single-value lines that ends with IDFSHAPELAY; each follows
        ' the keyword, value, description layout.
        StreamWrite.Write("ATMAXSIZE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        StreamWrite.Write(Convert.ToString(Me.AcidTrapsMaxSize))

        BeforeSpace += Convert.ToString(Me.AcidTrapsMaxSize).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Acid Traps Maximum Size")

        '*Remark* <C= Acid Traps Maximum Angle  
        'ATMAXANGLE 80
        BeforeSpace = "ATMAXANGLE".Length
        StreamWrite.Write("ATMAXANGLE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' AcidTrapsMaxAngle is written exactly as stored.
        StreamWrite.Write(Convert.ToString(Me.AcidTrapsMaxAngle))

        BeforeSpace += Convert.ToString(Me.AcidTrapsMaxAngle).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Acid Traps Maximum Angle")

        '*Remark* <C= Slivers Minimum Copper 
        'SLMINCOPPER 0
        BeforeSpace = "SLMINCOPPER".Length
        StreamWrite.Write("SLMINCOPPER")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' SliversMinCopper is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.SliversMinCopper))

        BeforeSpace += Convert.ToString(Me.SliversMinCopper).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Slivers Minimum Copper")

        '*Remark* <C= Slivers Minimum Mask  
        'SLMINMASK 0
        BeforeSpace = "SLMINMASK".Length
        StreamWrite.Write("SLMINMASK")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' SliversMinMask is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.SliversMinMask))

        BeforeSpace += Convert.ToString(Me.SliversMinMask).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Slivers Minimum Mask")

        '*Remark* <C= Starved Thermal Minimum Clearance - Default = 1.7
        ' * copper
        '*Remark* <C= thickness 
        'STMINCLEAR 0.034
        BeforeSpace = "STMINCLEAR".Length
        StreamWrite.Write("STMINCLEAR")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' StarvedThermalMinimumClearance is written exactly as stored, since its property does not
        ' convert.
        StreamWrite.Write(Convert.ToString(Me.StarvedThermalMinimumClearance))

        BeforeSpace += Convert.ToString(Me.StarvedThermalMinimumClearance).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Starved Thermal Minimum Clearance")

        '*Remark* <C= Starved Thermal Minimum Spokes - Minimum = 2 
        'STMINSPOKES 2
        BeforeSpace = "STMINSPOKES".Length
        StreamWrite.Write("STMINSPOKES")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' The spoke count is written as a plain integer.
        StreamWrite.Write(Convert.ToString(Me.StarvedThermalMinSpokes))

        BeforeSpace += Convert.ToString(Me.StarvedThermalMinSpokes).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Starved Thermal Minimum Spokes")

        '*Remark* <C= Minimum Trace Width  
        'TPMINWIDTH 5
        BeforeSpace = "TPMINWIDTH".Length
        StreamWrite.Write("TPMINWIDTH")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' TestPointMinimumTraceWidth is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.TestPointMinimumTraceWidth))

        BeforeSpace += Convert.ToString(Me.TestPointMinimumTraceWidth).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Minimum Trace Width")

        '*Remark* <C= Minimum Pad Size 
        'TPMINSIZE 12
        BeforeSpace = "TPMINSIZE".Length
        StreamWrite.Write("TPMINSIZE")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' TestPointMinimumPadSize is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.TestPointMinimumPadSize))

        BeforeSpace += Convert.ToString(Me.TestPointMinimumPadSize).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Minimum Pad Size")

        '*Remark* <C= Silk Screen Over Pads Minimum Gap 
        'SSMINGAP 0.005
        BeforeSpace = "SSMINGAP".Length
        StreamWrite.Write("SSMINGAP")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' SilkscreenMinimumGap is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.SilkscreenMinimumGap))

        BeforeSpace += Convert.ToString(Me.SilkscreenMinimumGap).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Silk Screen Over Pads Minimum Gap")
        '*Remark* <C= Solder Bridges Minimum Gap  
        'SBMINGAP 0.003
        BeforeSpace = "SBMINGAP".Length
        StreamWrite.Write("SBMINGAP")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' SolderBridgeMinimumGap is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.SolderBridgeMinimumGap))

        BeforeSpace += Convert.ToString(Me.SolderBridgeMinimumGap).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Solder Bridges Minimum Gap")

        '*Remark* <C= Solder Bridges Layer (0 = Default Solder Mask) 
        'SBLAYER 3
        BeforeSpace = "SBLAYER".Length
        StreamWrite.Write("SBLAYER")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' The layer number is written as a plain integer.
        StreamWrite.Write(Convert.ToString(Me.SolderBridgeLayer))

        BeforeSpace += Convert.ToString(Me.SolderBridgeLayer).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Solder Bridges Layer")
        '*Remark* <C= Pad To Mask Annular Ring 
        'ARPTOM 0.0254
        BeforeSpace = "ARPTOM".Length
        ' ARPTOM is written before ARPTOMLAYER. Read copes with either order because it tests the
        ' longer keyword first.
        StreamWrite.Write("ARPTOM")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        StreamWrite.Write(Convert.ToString(Me.PadToMaskAnnularRing))

        BeforeSpace += Convert.ToString(Me.PadToMaskAnnularRing).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Pad To Mask Annular Ring")
        '*Remark* <C= Pad To Mask Annular Ring Layer (0 = Default Solde
        'r Mask) 
        'ARPTOMLAYER 0
        BeforeSpace = "ARPTOMLAYER".Length
        StreamWrite.Write("ARPTOMLAYER")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' The layer number is written as a plain integer.
        StreamWrite.Write(Convert.ToString(Me.PadToMaskAnnularRingLayer))

        BeforeSpace += Convert.ToString(Me.PadToMaskAnnularRingLayer).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Pad To Mask Annular Ring Layer")
        '*Remark* <C= Drill To Mask Annular Ring 
        'ARDTOM 0.0254
        BeforeSpace = "ARDTOM".Length
        StreamWrite.Write("ARDTOM")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' DrillToMaskAnnularRing is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.DrillToMaskAnnularRing))

        BeforeSpace += Convert.ToString(Me.DrillToMaskAnnularRing).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Drill To Mask Annular Ring")
        '*Remark* <C= Drill To Mask Annular Ring Layer (0 = Default Sol
        'der Mask) 
        'ARDTOMLAYER 0
        BeforeSpace = "ARDTOMLAYER".Length
        StreamWrite.Write("ARDTOMLAYER")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' The layer number is written as a plain integer.
        StreamWrite.Write(Convert.ToString(Me.DrillToMaskAnnularRingLayer))

        BeforeSpace += Convert.ToString(Me.DrillToMaskAnnularRingLayer).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Drill To Mask Annular Ring Layer")
        '*Remark* <C= Drill To Pad Annular Ring 
        'ARDTOP 0.0127
        BeforeSpace = "ARDTOP".Length
        StreamWrite.Write("ARDTOP")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' DrillToPadAnnularRing is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.DrillToPadAnnularRing))

        BeforeSpace += Convert.ToString(Me.DrillToPadAnnularRing).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Drill To Pad Annular Ring")
        '*Remark* <C= Drill To Pad Annular Ring Layer (0 = Default Soldi
        'ng Mask) 
        'ARDTOPLAYER 0
        BeforeSpace = "ARDTOPLAYER".Length
        StreamWrite.Write("ARDTOPLAYER")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)

        ' The layer number is written as a plain integer.
        StreamWrite.Write(Convert.ToString(Me.DrillToPadAnnularRingLayer))

        BeforeSpace += Convert.ToString(Me.DrillToPadAnnularRingLayer).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Drill To Pad Annular Ring Layer")
        '*Remark* <C= Plane separation gap 
        'PLNSEPGAP 0.001
        BeforeSpace = "PLNSEPGAP".Length
        StreamWrite.Write("PLNSEPGAP")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' PlaneSeperationGap is converted by its getter before formatting.
        StreamWrite.Write(Convert.ToString(Me.PlaneSeperationGap))

        BeforeSpace += Convert.ToString(Me.PlaneSeperationGap).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("Plane separation gap")
        '*Remark* <C= IDF shapes layer 
        'IDFSHAPELAY 0
        BeforeSpace = "IDFSHAPELAY".Length
        StreamWrite.Write("IDFSHAPELAY")
        Add_Space(StreamWrite, BeforeSpace, GENERAL_COLUMN)
        ' The layer number is written as a plain integer.
        StreamWrite.Write(Convert.ToString(Me.IDFShapesLayer))

        BeforeSpace += Convert.ToString(Me.IDFShapesLayer).Length
        Add_Space(StreamWrite, BeforeSpace, COMMENT_COLUMN)
        StreamWrite.WriteLine("IDF shapes layer")
        ' A blank line separates the aligned block from TEARDROPDATA. Read skips blank lines.
        StreamWrite.WriteLine()
        ' TEARDROPDATA is written without column alignment. When the flag is None the line ends in
        ' a trailing space, for example "TEARDROPDATA 10 20 ", and Read's optional third-token
        ' check lets the flag be missing.
        StreamWrite.Write("TEARDROPDATA ")
        StreamWrite.Write(Convert.ToString(Me.TeardropDataWidth))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.TeardropDataLength))
        StreamWrite.Write(" ")
        ' The None test makes the flag letter optional, mirroring the way Read leaves the flag
        ' unchanged when the token is blank.
        If Me.TeardropDataFlags <> PadsTeardropDataFlags.None Then
            Select Case Me.TeardropDataFlags
                Case PadsTeardropDataFlags.Lined : StreamWrite.Write("L")
                Case PadsTeardropDataFlags.Curved : StreamWrite.Write("C")
                Case PadsTeardropDataFlags.Adjustable : StreamWrite.Write("A")

            End Select
        End If

        ' This ends the TEARDROPDATA line, which is the last line this section writes.
        StreamWrite.WriteLine()
    End Sub
    ''' <summary>
    ''' Hands the format and the read, store and extract units to PCBAtom. The converting properties
    ''' depend on those units, so they must be in place before Read or any setter runs. List and
    ''' flag properties start as Nothing, and Write skips them until they are assigned.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class
