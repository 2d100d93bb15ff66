' Declares the shared enumerations used across the translator: measurement units, rotation
' direction, board side, mirroring, recursion, angular units, error codes, source CAD formats and
' their versions. A public module then holds process-wide flags and PADS layer numbers that any
' code in the project can read or change. Enum members take implicit values counting up from 0, so
' a variable that is never assigned holds the first member. Option Compare Text makes any string
' comparison in this file case-insensitive.
Option Compare Text

Public Enum UnitType
    Read
    Store
    Extract
End Enum

''' <summary>
''' None is member 0, so an unassigned Units value reads as None; Direction, Side, PCBVersion and
''' PCBFormat follow the same rule.
''' </summary>
Public Enum Units
    None
    Millimeters
    Centimeters
    Decimeters
    Micrometers
    Meters
    Mils
    Microns
    Inches
    Feet
    Basic
    Metric
    Parent
    Nanometers
End Enum

Public Enum Direction
    None
    Clockwise
    Counterclockwise
End Enum

Public Enum Side
    None
    Top
    Bottom
End Enum

''' <summary>
''' Mirrored is 0, so an unassigned MirrorType means mirrored, not unmirrored; likewise
''' RecursionType defaults to Recurse and AngularUnits to Degrees.
''' </summary>
Public Enum MirrorType
    Mirrored
    NotMirrored
End Enum

Public Enum RecursionType
    Recurse
    NoRecurse
End Enum

''' <summary>
''' Members are numbered by position, not by version: PowerPCB_V9_5 (22) comes after
''' PowerPCB_V2007_0 (21), so &lt; or &gt; comparisons do not order releases, and an unassigned
''' value is PowerPCB_LibraryV4, not Unknown.
''' </summary>
Public Enum PadsVersion
    PowerPCB_LibraryV4
    PowerPCB_LibraryPartTypesV4
    PowerPCB_LibraryPartDecalsV4
    PowerPCB_LibraryV2007
    PowerPCB_LibraryPartTypesV2007
    PowerPCB_LibraryPartDecalsV2007
    PowerPCB_LibraryV9
    PowerPCB_LibraryPartTypesV9
    PowerPCB_LibraryPartDecalsV9
    PowerPCB_V3_0
    PowerPCB_V3_5
    PowerPCB_V4_0
    PowerPCB_V5_0
    PowerPCB_V9_0
    PowerPCB_V9_1
    PowerPCB_V9_2
    PowerPCB_V9_3
    PowerPCB_V9_4
    PowerPCB_V2004_0
    PowerPCB_V2005_0
    PowerPCB_V2005_2
    PowerPCB_V2007_0
    PowerPCB_V9_5
    PowerPCB_V9_5_3
    PowerPCB_V2005_8_4
    PowerPCB_VX_0
    PowerPCB_VX_1
    PowerPCB_VX_2
    Unknown
End Enum

Public Enum AngularUnits
    Degrees
    Radians
End Enum

''' <summary>
''' There is no "no error" member; the default value 0 is PartTypeOpenError.
''' </summary>
Public Enum ErrorCodes
    PartTypeOpenError
    PartTypeReadError
    PartDecalOpenError
    PartDecalReadError
    AsciiOpenError
    AsciiReadError
    HeaderReadError
    ReuseReadError
    TextReadError
    LinesReadError
    ClusterReadError
    ViaReadError
    JumperReadError
    PartReadError
    ConnectionReadError
    RouteReadError
    PourReadError
    TestpointReadError
    MiscReadError
    GeneralError
    LoadError
End Enum

''' <summary>
''' Versions here do ascend, but Undefined is last (15), so a test such as &gt;= Allegro16_0 also
''' matches Undefined.
''' </summary>
Public Enum AllegroVersion
    Allegro13_6
    Allegro14_0
    Allegro14_1
    Allegro14_2
    Allegro15_0
    Allegro15_1
    Allegro15_2
    Allegro15_5
    Allegro15_51
    Allegro15_7
    Allegro16_0
    Allegro16_01
    Allegro16_2
    Allegro16_3
    Allegro16_5
    Undefined
End Enum

''' <summary>
''' PCBVersion and PcadVersion are separate enums: PCBVersion.PCad2002 is 1, while
''' PcadVersion.Pcad2002 is 0, so casting one to the other by value shifts the meaning.
''' </summary>
Public Enum PCBVersion
    None
    PCad2002
    PCad2004
End Enum

Public Enum PcadVersion
    Pcad2002
    Pcad2004
    Pcad2006
    PcadLight
    PcadLight2005
    Pcad452
End Enum

Public Enum PCBFormat
    None
    Pads
    GenCAM
    XCAM
    Eagle
    McCad
    Pcad
    CADSTAR
    CR5000
    Pantheon
    Ultiboard
    Allegro
    Boardstation
    Expedition
    OrCADPCBEditor
    OrCAD
    Altium
    Protel
    Pulsonix
End Enum


Public Module PCBVariables

    ''' <summary>
    ''' Module fields are shared by the whole process, so a change made by one caller is seen by
    ''' every later reader.
    ''' </summary>
    Public NewMcCadVersion As Boolean = False


'------------------------------------------------------------------------------------------------------

    'Version Flags
    Public NewUltiboardVersion As Boolean = False
    Public NewCadstarVersion As Boolean = True
    Public NewCR5000Version As Boolean = True
    Public NewExpeditionVersion As Boolean = True
    Public NewPantheonVersion As Boolean = True
    Public NewAllegroVersion As Boolean = True

    'PADS layer mappings
    '------------------------------------------------------------------------------------------------------

    Public usrPadsLayerSilkName As Integer = 26
    ''' <summary>
    ''' Silk name, silk type and silk outline all default to layer 26 but are separate fields;
    ''' changing one leaves the others on 26.
    ''' </summary>
    Public usrPadsLayerSilkType As Integer = 26
    Public usrPadsLayerSilk As Integer = 26
    Public usrPadsLayerCY As Integer = 20
    Public usrPadsLayer3D As Integer = 25
    Public usrPadsLayerAssy As Integer = 27
    Public usrPadsLayerPmask As Integer = 23
    'docs don't appear to mention layer 22, but use them
    Public usrPadsLayerPmaskb As Integer = 22
    ''' <summary>
    ''' Top and bottom variants are not paired numerically: solder mask is 21 on top and 28 on the
    ''' bottom, paste mask 23 and 22.
    ''' </summary>
    Public usrPadsLayerSmask As Integer = 21
    Public usrPadsLayerSmaskb As Integer = 28
    Public usrPadsLayerSilkb As Integer = 29
    Public usrPadsLayerAssyb As Integer = 30
    ''' <summary>
    ''' Electrical top and bottom are layers 1 and 2.
    ''' </summary>
    Public usrPadsLayerElecT As Integer = 1
    Public usrPadsLayerElecB As Integer = 2

    'Allow Library Creation based on UDF Value
    Public DoLibraryGenerate As Boolean = True
    'Allow Direct Importing of Assemblies into Ultiboard Based on UDF
    Public DoDirectImport As Boolean = False
    'Allow exporting based on Directory-Structure of source rather than DXF-Shape
    Public DoDirectoryStructure As Boolean = True
    'Allow ASCII-File output based on UDF
    Public DoExportAscii As Boolean = True
    'Allow Extended Layers in AutoCAD files
    Public DoExtendedLayers As Boolean = False

End Module
