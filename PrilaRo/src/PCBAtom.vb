Imports System.Windows.Forms.Timer

Imports PrilaRo.PCBFunctions

''' <summary>
''' General PCB function Atom. Includes common functions for all PCB classes and sub-classes
''' </summary>
Public Class PCBAtom
    ''' <summary>
    ''' Stores the PCB Format of the Class
    ''' </summary>
    Public Property Format() As PCBFormat
        Get
            Return pa_Format
        End Get
        Set(ByVal tFormat As PCBFormat)
            pa_Format = tFormat
        End Set
    End Property
    Private pa_Format As PCBFormat
    ''' <summary>
    ''' Stores the FileName of the Class
    ''' </summary>
    Public Property Filename() As String
        Get
            Return pa_Filename
        End Get
        Set(ByVal Value As String)
            pa_Filename = Value
        End Set
    End Property
    Private pa_Filename As String

    ''' <summary>
    ''' Stores the Start Position of the Class Content
    ''' </summary>
    Public Property StartPosition() As Long
        Get
            Return pa_StartPosition
        End Get
        Set(ByVal Value As Long)
            pa_StartPosition = Value
        End Set
    End Property
    ''' <summary>
    ''' No ordering between StartPosition and EndPosition is enforced here; either setter accepts
    ''' any Long.
    ''' </summary>
    Private pa_StartPosition As Long

    ''' <summary>
    ''' Stores the End Position of the Class Content
    ''' </summary>
    Public Property EndPosition() As Long
        Get
            Return pa_EndPosition
        End Get
        Set(ByVal Value As Long)
            pa_EndPosition = Value
        End Set
    End Property
    Private pa_EndPosition As Long

    ''' <summary>
    ''' Stores the Read Units of the Class Content
    ''' </summary>
    Public Property ReadUnits() As Units
        Get
            Return pa_ReadUnits
        End Get
        Set(ByVal Value As Units)
            pa_ReadUnits = Value
        End Set
    End Property
    Private pa_ReadUnits As Units

    ''' <summary>
    ''' Stores the Storage Units of the Class Content
    ''' </summary>
    Public Property StoreUnits() As Units
        Get
            Return pa_StoreUnits
        End Get
        Set(ByVal Value As Units)
            pa_StoreUnits = Value
        End Set
    End Property
    Private pa_StoreUnits As Units

    ''' <summary>
    ''' Stores the Extract Units of the Class Content
    ''' </summary>
    Public Property ExtractUnits() As Units
        Get
            Return pa_ExtractUnits
        End Get
        Set(ByVal Value As Units)
            pa_ExtractUnits = Value
        End Set
    End Property
    Private pa_ExtractUnits As Units

    ''' <summary>
    ''' Stores whether the class is stored in memory or loaded as an anker pointer.
    ''' </summary>

    Public Property InMemory() As Boolean
        Get
            Return pa_InMemory
        End Get
        Set(ByVal Value As Boolean)
            pa_InMemory = Value
        End Set
    End Property
    Private pa_InMemory As Boolean

    ''' <summary>
    ''' Sets the Read, Store and Extract Units for the Class Content.
    ''' </summary>
    ''' <param name="rUnits">New Read Units to set</param>
    ''' <param name="sUnits">New Store Units to set</param>
    ''' <param name="eUnits">New Extract Units to set</param>
    Public Sub Set_AtomUnits(ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        ' Intenal definition
        ReadUnits = rUnits
        ' Only the unit labels change; no stored value is converted.
        StoreUnits = sUnits
        ExtractUnits = eUnits
    End Sub
    ''' <summary>
    ''' Standard units conversions are done in PCBFunctions
    ''' </summary>
    ''' <param name="Value">Value to convert</param>
    ''' <param name="InputUnits">Current Units of Value</param>
    ''' <param name="OutputUnits">New Units required</param>
    ''' <returns>Converted Value</returns>
    Public Function ConvertUnits(ByVal Value As Double, ByVal InputUnits As Units, ByVal OutputUnits As Units) As Double
        ' The instance's own units are not used; the caller must name both the input and output
        ' units.
        Return PCBFunctions.ConvertUnits(Value, InputUnits, OutputUnits)
    End Function
    ''' <summary>
    ''' Adjust the (r,s and e) units to the same NewUnit value
    ''' </summary>
    ''' <param name="NewUnits">Units to adjust to (r,s and e)</param>
    Public Sub AdjustUnits(ByVal NewUnits As Units)
        ' Adjust all to same Measurement Units
        Call AdjustUnits(NewUnits, NewUnits, NewUnits)
    End Sub
    ''' <summary>
    ''' Adjust the (r,s and e) units to the Units provided
    ''' </summary>
    ''' <param name="_ReadUnits">Read Units to Adjust to</param>
    ''' <param name="_StoreUnits">Store Units to Adjust to</param>
    ''' <param name="_ExtractUnits">Extract Units to Adjust to</param>
    Public Overridable Sub AdjustUnits(ByVal _ReadUnits As Units, ByVal _StoreUnits As Units, ByVal _ExtractUnits As Units)
        ' Adjust all to provided units (ReadUnits, StoreUnits and ExtractUnits)
        ReadUnits = _ReadUnits
        ' AdjustUnits(NewUnits) routes through this Overridable form, so a derived override also
        ' handles the single-unit call. This base version only changes the labels and converts no
        ' values.
        StoreUnits = _StoreUnits
        ExtractUnits = _ExtractUnits
    End Sub

    ''' <summary>
    ''' Initialise and Construct the PCB Atom
    ''' </summary>
    ''' <param name="Ver">PCB Format of the Atom</param>
    ''' <param name="rUnits">Read Units (Default .Metric)</param>
    ''' <param name="sUnits">Store Units (Default .Metric)</param>
    ''' <param name="eUnits">Extract Units (Default .Metric)</param>
    Public Sub New(ByVal Ver As PCBFormat, Optional ByVal rUnits As Units = Units.Metric, Optional ByVal sUnits As Units = Units.Metric, Optional ByVal eUnits As Units = Units.Metric)
        ' There is no parameterless constructor, so every subclass must pass a format. Units
        ' default to Metric here, while Coord and PCBFormatStructure pass Millimeters explicitly.
        MyBase.New()
        Format = Ver
        ' Filename stays Nothing, StartPosition and EndPosition stay 0 and InMemory stays False
        ' until the caller sets them.
        Call Set_AtomUnits(rUnits, sUnits, eUnits)
    End Sub

End Class
' End of PCBAtom.vb
