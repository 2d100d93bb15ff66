' Models figure shapes and footprint symbol elements, and writes each one as a parenthesised text
' record to a StreamWriter. Each class keeps its data in plain properties until its Write method
' is called. Containers such as component copper and figures hold a list of figure definitions and
' call each one's Write in turn. They pass a shared Indent counter by reference, so nested records
' line up and the counter is back at its entry value afterwards. Coordinates are multiplied by
' CADSTARFunctions.CADSTAR_Multiplier and rounded to integers only at write time, not when stored.
' Every constructor passes the format and its three Units to the base, then tags the object with
' its Type value.
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports PrilaRo
Imports Geometry
Imports XCAMDLL

#Region "FigureDefinition"
''' <summary>
''' Base class for the shape data held inside figures and component copper. Subclasses fill in their
''' geometry after construction and emit it through Write. The shared Solid flag chooses between a
''' filled record and an outlined one, in the subclasses that read it.
''' </summary>
Public MustInherit Class CADSTARFigureDefinition
    Inherits PCBAtom

#Region "Class Member Declarations"
    ''' <summary>
    ''' Assigned by each concrete subclass constructor after the base constructor returns, so from
    ''' then on it holds the shape kind.
    ''' </summary>
    Private _Type As FigureDefinitionType

    Private _Layer As CADSTARLayer
    Private _LayerNumber As Integer

    Private _Solid As Boolean
#End Region

#Region "Class Property Declarations"

    Public Property Type() As FigureDefinitionType
        Get
            Return _Type
        End Get
        Set(ByVal value As FigureDefinitionType)
            _Type = value
        End Set
    End Property

    Public Property Solid() As Boolean
        Get
            Return _Solid
        End Get
        Set(ByVal value As Boolean)
            _Solid = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Called from this base constructor and again from every subclass constructor shown here;
    ''' every override in this file has an empty body.
    ''' </summary>
    Public MustOverride Sub GenerateDefaultInfo()
    ''' <summary>
    ''' Indent is passed ByRef, so an implementation may change it while writing. Callers keep using
    ''' the same variable for the records that follow, so it must be back at its entry value when
    ''' Write returns.
    ''' </summary>
    Public MustOverride Sub Write(ByVal CADSTARFile As StreamWriter, ByRef Indent As Integer)

    ''' <summary>
    ''' The base constructor calls GenerateDefaultInfo through the override. A subclass's version
    ''' therefore runs before that subclass's own constructor body and before its field
    ''' initialisers.
    ''' </summary>
    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
    End Sub
End Class

''' <summary>
''' Closed polygon described by an ordered list of vertices; it is written as SOLID when filled and
''' as OUTLINE otherwise.
''' </summary>
Public Class CADSTAROutlineFigureDefinition
    Inherits CADSTARFigureDefinition

#Region "Class Member Declarations"
    ''' <summary>
    ''' Stays Nothing until the first Add call or an explicit assignment; Write treats Nothing as a
    ''' polygon with no points.
    ''' </summary>
    Private _Vertexes As List(Of XCAMVertex)
#End Region


#Region "Class Property Declarations"
    Public Property Vertexes() As List(Of XCAMVertex)
        Get
            Return _Vertexes
        End Get
        Set(ByVal value As List(Of XCAMVertex))
            _Vertexes = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Creates the list on first use, so a shape built only through Add never needs it set up
    ''' beforehand. Vertices keep their insertion order, which is the order in which they are
    ''' written.
    ''' </summary>
    Public Sub Add(ByVal xVertex As XCAMVertex)
        If (Vertexes Is Nothing) Then Vertexes = New List(Of XCAMVertex)
        Vertexes.Add(xVertex)
    End Sub

    Public Overrides Sub GenerateDefaultInfo()
    End Sub


    ''' <summary>
    ''' Emits the whole polygon on one line, for example (SOLID (PT 100 200) (PT 300 200)). With no
    ''' vertices it still writes a complete (SOLID) or (OUTLINE) record.
    ''' </summary>
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        If Me.Solid Then
            CADSTARFile.Write("(SOLID")
        Else
            CADSTARFile.Write("(OUTLINE")
        End If
        If Not (Me.Vertexes Is Nothing) Then
            For Each xVertex As XCAMVertex In Me.Vertexes
                ' Each coordinate is scaled, then CInt rounds it to the nearest integer, with
                ' halves going to the even neighbour: a scaled 2.5 becomes 2 and 3.5 becomes 4. A
                ' scaled value outside the Integer range makes CInt throw an OverflowException.
                CADSTARFile.Write(" (PT " & CInt(xVertex.X * CADSTARFunctions.CADSTAR_Multiplier).ToString & " " & _
                                            CInt(xVertex.Y * CADSTARFunctions.CADSTAR_Multiplier).ToString & ")")
            Next
        End If
        ' Closes the record opened above and ends the line. The indent counter is never touched
        ' here, so the caller's Indent is unchanged.
        CADSTARFile.WriteLine(")")


    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
        ' Type is assigned only here, after the base constructor has finished, so it reads as
        ' Outline from construction onward.
        Me.Type = FigureDefinitionType.Outline
    End Sub
End Class

''' <summary>
''' Open polyline with the same vertex handling as the outline class, but it is always written as
''' OPENSHAPE and Solid is never consulted.
''' </summary>
Public Class CADSTAROpenShapeFigureDefinition
    Inherits CADSTARFigureDefinition

#Region "Class Member Declarations"
    Private _Vertexes As List(Of XCAMVertex)
#End Region


#Region "Class Property Declarations"
    Public Property Vertexes() As List(Of XCAMVertex)
        Get
            Return _Vertexes
        End Get
        Set(ByVal value As List(Of XCAMVertex))
            _Vertexes = value
        End Set
    End Property
#End Region
    Public Sub Add(ByVal xVertex As XCAMVertex)
        If (Vertexes Is Nothing) Then Vertexes = New List(Of XCAMVertex)
        Vertexes.Add(xVertex)
    End Sub

    Public Overrides Sub GenerateDefaultInfo()
    End Sub


    ''' <summary>
    ''' Writes (OPENSHAPE (PT x y) ...) on one line, scaling and rounding the same way as the
    ''' outline writer. An empty or missing list yields (OPENSHAPE).
    ''' </summary>
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.Write("(OPENSHAPE")
        If Not (Me.Vertexes Is Nothing) Then
            For Each xVertex As XCAMVertex In Me.Vertexes
                CADSTARFile.Write(" (PT " & CInt(xVertex.X * CADSTARFunctions.CADSTAR_Multiplier).ToString & " " & _
                                            CInt(xVertex.Y * CADSTARFunctions.CADSTAR_Multiplier).ToString & ")")
            Next
        End If
        CADSTARFile.WriteLine(")")
    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
        Me.Type = FigureDefinitionType.OpenShape
    End Sub
End Class


''' <summary>
''' Circle stored as a centre and radius in unscaled units. It is written as a closed shape whose
''' boundary is two clockwise semicircles.
''' </summary>
Public Class CADSTARCircleFigureDefinition
    Inherits CADSTARFigureDefinition

#Region "Class Member Declarations"
    Private _CenterX As Double
    Private _CenterY As Double
    Private _Radius As Double
#End Region


#Region "Class Property Declarations"
    Public Property CenterX() As Double
        Get
            Return _CenterX
        End Get
        Set(ByVal value As Double)
            _CenterX = value
        End Set
    End Property

    Public Property CenterY() As Double
        Get
            Return _CenterY
        End Get
        Set(ByVal value As Double)
            _CenterY = value
        End Set
    End Property

    Public Property Radius() As Double
        Get
            Return _Radius
        End Get
        Set(ByVal value As Double)
            _Radius = value
        End Set
    End Property
#End Region

    Public Overrides Sub GenerateDefaultInfo()
    End Sub


    ''' <summary>
    ''' Traces the circle from the leftmost point, with a CWSEMI to the rightmost point and another
    ''' CWSEMI back to the start. For centre (10, 5) and radius 2 the points are (8, 5), (12, 5) and
    ''' (8, 5) before scaling. Solid picks SOLID or OUTLINE, as it does for polygons.
    ''' </summary>
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        ' The circle is written four columns deeper than the indent its container passes in. The
        ' matching subtraction at the end restores the caller's Indent through ByRef.
        Indent = Indent + 4
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        If Me.Solid Then
            CADSTARFile.Write("(SOLID")
        Else
            CADSTARFile.Write("(OUTLINE")
        End If
        ' Unlike the polygon writers, the opening line ends here. Each arc follows on its own
        ' re-indented line, and the closing parenthesis sits alone on a last line.
        CADSTARFile.WriteLine(" (PT " & CInt((Me.CenterX - Me.Radius) * CADSTARFunctions.CADSTAR_Multiplier).ToString & " " & CInt((Me.CenterY) * CADSTARFunctions.CADSTAR_Multiplier).ToString & ")")
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' Both semicircles run clockwise and each one ends at its PT, so together they close back
        ' to the start point written above.
        CADSTARFile.Write("(CWSEMI (PT " & CInt((Me.CenterX + Me.Radius) * CADSTARFunctions.CADSTAR_Multiplier).ToString & " " & CInt(Me.CenterY * CADSTARFunctions.CADSTAR_Multiplier).ToString & "))")
        CADSTARFile.WriteLine()
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.Write("(CWSEMI (PT " & CInt((Me.CenterX - Me.Radius) * CADSTARFunctions.CADSTAR_Multiplier).ToString & " " & CInt(Me.CenterY * CADSTARFunctions.CADSTAR_Multiplier).ToString & "))")
        CADSTARFile.WriteLine()
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
        ' Must mirror the +4 at the start; without it, every later record from the same caller
        ' would be shifted four columns.
        Indent = Indent - 4
    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
        Me.Type = FigureDefinitionType.Circle
    End Sub
End Class
#End Region

#Region "SymbolElements"


''' <summary>
''' Copper belonging to a component footprint: a copper code and a layer reference, a list of
''' shapes, and up to two associated pin numbers.
''' </summary>
Public Class CADSTARComponentCopper
    Inherits CADSTARSymbolElement

#Region "Class Member Declarations"
    Dim _CopperCode As CADSTARCopperCode
    Private _CopperCodeNumber As Integer
    Dim _Layer As CADSTARLayer
    Private _LayerNumber As Integer

    Private _FigureDefinitions As List(Of CADSTARFigureDefinition)

    Private _AssocPin1 As Integer
    Private _AssocPin2 As Integer

#End Region

#Region "Class Property Declarations"

    Public Property CopperCode() As CADSTARCopperCode
        Get
            Return _CopperCode
        End Get
        Set(ByVal value As CADSTARCopperCode)
            _CopperCode = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as a String but stored as an Integer. When a CopperCode object is linked, its number
    ''' takes priority over the local field. The setter converts with CInt, so a non-numeric string
    ''' throws, and it writes the value to both the field and the linked object so the two stay
    ''' equal.
    ''' </summary>
    Public Property CopperCodeNumber() As String
        Get
            If Not (Me.CopperCode Is Nothing) Then
                Return Me.CopperCode.CopperCodeNumber
            Else
                Return _CopperCodeNumber
            End If
        End Get
        Set(ByVal value As String)
            _CopperCodeNumber = CInt(value)
            If Not (Me.CopperCode Is Nothing) Then Me.CopperCode.CopperCodeNumber = CInt(value)
        End Set
    End Property

    Public Property Layer() As CADSTARLayer
        Get
            Return _Layer
        End Get
        Set(ByVal value As CADSTARLayer)
            _Layer = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as CopperCodeNumber: the linked Layer's number takes priority, and setting the
    ''' value writes through to that Layer object as well.
    ''' </summary>
    Public Property LayerNumber() As String
        Get
            If Not (Me.Layer Is Nothing) Then
                Return Me.Layer.LayerNumber
            Else
                Return _LayerNumber
            End If
        End Get
        Set(ByVal value As String)
            _LayerNumber = CInt(value)
            If Not (Me.Layer Is Nothing) Then
                Me.Layer.LayerNumber = CInt(value)
            End If
        End Set
    End Property


    Public Property FigureDefinitions() As List(Of CADSTARFigureDefinition)
        Get
            Return _FigureDefinitions
        End Get
        Set(ByVal value As List(Of CADSTARFigureDefinition))
            _FigureDefinitions = value
        End Set
    End Property

    Public Property AssocPin1() As Integer
        Get
            Return _AssocPin1
        End Get
        Set(ByVal value As Integer)
            _AssocPin1 = value
        End Set
    End Property

    Public Property AssocPin2() As Integer
        Get
            Return _AssocPin2
        End Get
        Set(ByVal value As Integer)
            _AssocPin2 = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Creates the list on first use; figures are written in the order they were added.
    ''' </summary>
    Public Sub Add(ByVal Figure As CADSTARFigureDefinition)
        If (Me.FigureDefinitions Is Nothing) Then Me.FigureDefinitions = New Generic.List(Of CADSTARFigureDefinition)
        Me.FigureDefinitions.Add(Figure)
    End Sub

    Public Overrides Sub GenerateDefaultInfo()
    End Sub


    '(COMPCOPPER CC4 LAY2
    '     (FIGURE 0
    '=TOP        (SOLID
    ' (PT 6000 6000)
    ' (CCWARC (PT 6000 1000) (PT 1000 6000) (PT 6000 6000))
    ' (CWARC (PT 11000 6000) (PT 6000 11000) (PT 6000 6000)))
    '
    '=TOP      (CIRCLE CWSEMI
    ' (PV (PT 83000 288000))
    ' (PV (PT 77000 288000)))

    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        ' The record is a header line (COMPCOPPER CC<code> LAY<layer>), then every figure
        ' definition one level deeper, then an optional ASSOCPIN line, then the closing
        ' parenthesis on its own line back at the entry indent. For copper code 4 on layer 2 the
        ' header is (COMPCOPPER CC4 LAY2.
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(COMPCOPPER CC" & Me.CopperCodeNumber & " LAY" & Me.LayerNumber)
        ' Each child receives the deeper Indent by reference and restores it before the next child
        ' runs, so the -1 below brings it back to the entry value.
        Indent = Indent + 1
        If Not (Me.FigureDefinitions Is Nothing) Then
            For Each xFigureDef As CADSTARFigureDefinition In Me.FigureDefinitions
                xFigureDef.Write(CADSTARFile, Indent)
            Next
        End If
        ' Zero means no associated pin, so nothing is written when AssocPin1 is 0. AssocPin2 is
        ' appended only after a non-zero AssocPin1: pins 3 and 7 give (ASSOCPIN 3 7), pins 3 and 0
        ' give (ASSOCPIN 3), and a non-zero AssocPin2 alone produces no line.
        If Me.AssocPin1 <> 0 Then
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            CADSTARFile.Write("(ASSOCPIN " & Me.AssocPin1)
            If Me.AssocPin2 <> 0 Then CADSTARFile.Write(" " & Me.AssocPin2)
            CADSTARFile.WriteLine(")")
        End If
        Indent = Indent - 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")

    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
        Me.Type = CADSTARSymbolElementType.ComponentCopper
    End Sub
End Class

''' <summary>
''' Numbered drawing figure that ties a line code and a layer to a list of shape definitions.
''' </summary>
Public Class CADSTARFigure
    Inherits CADSTARSymbolElement

#Region "Class Member Declarations"
    Private _FigureNumber As Integer
    Private _LineCode As CADSTARLineCode
    Private _LineCodeNumber As Integer
    Dim _Layer As CADSTARLayer
    Private _LayerNumber As Integer

    Private _FigureDefinitions As List(Of CADSTARFigureDefinition)

#End Region

#Region "Class Property Declarations"
    Public Property FigureNumber() As Integer
        Get
            Return _FigureNumber
        End Get
        Set(ByVal value As Integer)
            _FigureNumber = value
        End Set
    End Property

    Public Property LineCode() As CADSTARLineCode
        Get
            Return _LineCode
        End Get
        Set(ByVal value As CADSTARLineCode)
            _LineCode = value
        End Set
    End Property
    ''' <summary>
    ''' String view over an Integer that prefers the linked LineCode's number. The setter converts
    ''' with CInt and keeps the linked LineCode in step.
    ''' </summary>
    Public Property LineCodeNumber() As String
        Get
            If Not (Me.LineCode Is Nothing) Then
                Return Me.LineCode.LineCodeNumber
            Else
                Return _LineCodeNumber
            End If
        End Get
        Set(ByVal value As String)
            _LineCodeNumber = CInt(value)
            If Not (Me.LineCode Is Nothing) Then
                Me.LineCode.LineCodeNumber = CInt(value)
            End If
        End Set
    End Property


    Public Property Layer() As CADSTARLayer
        Get
            Return _Layer
        End Get
        Set(ByVal value As CADSTARLayer)
            _Layer = value
        End Set
    End Property

    ''' <summary>
    ''' Works like the copper class's layer handling: the linked Layer's number first, the local
    ''' number otherwise.
    ''' </summary>
    Public Property LayerNumber() As String
        Get
            If Not (Me.Layer Is Nothing) Then
                Return Me.Layer.LayerNumber
            Else
                Return _LayerNumber
            End If
        End Get
        Set(ByVal value As String)
            _LayerNumber = CInt(value)
            If Not (Me.Layer Is Nothing) Then
                Me.Layer.LayerNumber = CInt(value)
            End If
        End Set
    End Property


    Public Property FigureDefinitions() As List(Of CADSTARFigureDefinition)
        Get
            Return _FigureDefinitions
        End Get
        Set(ByVal value As List(Of CADSTARFigureDefinition))
            _FigureDefinitions = value
        End Set
    End Property

#End Region

    Public Sub Add(ByVal Figure As CADSTARFigureDefinition)
        If (Me.FigureDefinitions Is Nothing) Then Me.FigureDefinitions = New Generic.List(Of CADSTARFigureDefinition)
        Me.FigureDefinitions.Add(Figure)
    End Sub

    Public Overrides Sub GenerateDefaultInfo()
    End Sub


    ''' <summary>
    ''' Writes (FIGURE FIG&lt;n&gt; LC&lt;n&gt; LAY&lt;n&gt; on its own line, every definition one
    ''' level deeper, then the closing parenthesis at the entry indent. Figure 12 with line code 3
    ''' on layer 5 starts (FIGURE FIG12 LC3 LAY5.
    ''' </summary>
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(FIGURE FIG" & Me.FigureNumber & " LC" & Me.LineCodeNumber & " LAY" & Me.LayerNumber)
        Indent = Indent + 1
        If Not (Me.FigureDefinitions Is Nothing) Then
            For Each xFigureDef As CADSTARFigureDefinition In Me.FigureDefinitions
                xFigureDef.Write(CADSTARFile, Indent)
            Next
        End If
        Indent = Indent - 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")

    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
        Me.Type = CADSTARSymbolElementType.Figure
    End Sub
End Class


''' <summary>
''' Single pad of a footprint: its number, position, pad code reference, side and rotation.
''' </summary>
Public Class CADSTARPad
    Inherits CADSTARSymbolElement

#Region "Class Member Declarations"
    Private _PadNumber As Integer
    Private _LocationX As Double
    Private _LocationY As Double
    Private _PadCode As CADSTARPadCode
    Private _PadCodeName As String
    ''' <summary>
    ''' Undefined leaves the side word out of the output.
    ''' </summary>
    Private _Side As CADSTARSideType
    'Orientation	Specifies the orientation of the sides of the pad. The value should be in milliradians. The range is 0-6283. For square pads orient is at least 500.

    Private _Angle As Double
    'Exits	Specifies potential routes of copper traces that can access the pad. A pad can have up to four exit points, one on each side.

#End Region

#Region "Class Property Declarations"
    Public Property PadNumber() As Integer
        Get
            Return _PadNumber
        End Get
        Set(ByVal value As Integer)
            _PadNumber = value
        End Set
    End Property

    Public Property LocationX() As Double
        Get
            Return _LocationX
        End Get
        Set(ByVal value As Double)
            _LocationX = value
        End Set
    End Property

    Public Property LocationY() As Double
        Get
            Return _LocationY
        End Get
        Set(ByVal value As Double)
            _LocationY = value
        End Set
    End Property

    Public Property PadCode() As CADSTARPadCode
        Get
            Return _PadCode
        End Get
        Set(ByVal value As CADSTARPadCode)
            _PadCode = value
        End Set
    End Property

    ''' <summary>
    ''' Falls back to the local name only while no PadCode object is linked; the setter also renames
    ''' the linked PadCode.
    ''' </summary>
    Public Property PadCodeName() As String
        Get
            If Not (Me.PadCode Is Nothing) Then
                Return Me.PadCode.PadCodeName
            Else
                Return _PadCodeName
            End If
        End Get
        Set(ByVal value As String)
            _PadCodeName = value
            If Not (Me.PadCode Is Nothing) Then
                Me.PadCode.PadCodeName = value
            End If
        End Set
    End Property

    Public Property Side() As CADSTARSideType
        Get
            Return _Side
        End Get
        Set(ByVal value As CADSTARSideType)
            _Side = value
        End Set
    End Property


    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property

#End Region

    Public Overrides Sub GenerateDefaultInfo()
    End Sub


    ''' <summary>
    ''' The PAD line is left open and followed by ORIENT and EXITS lines before the closing
    ''' parenthesis, so each pad record spans four lines. The indent steps by +2, -1 and -1, netting
    ''' zero for the caller.
    ''' </summary>
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' Position is scaled and rounded the same way as figure vertices. The pad code name is
        ' written as it stands, between single spaces.
        CADSTARFile.Write("(PAD " & Me.PadNumber & " (PT " & CInt((Me.LocationX * CADSTARFunctions.CADSTAR_Multiplier)).ToString & " " & CInt(Me.LocationY * CADSTARFunctions.CADSTAR_Multiplier).ToString & ") " & Me.PadCodeName & " ")
        ' There are three outcomes: Undefined writes no side word, Top writes TOP, and any other
        ' value writes BOTTOM. The line is ended in every case.
        If Me.Side <> CADSTARSideType.Undefined Then
            If Me.Side = CADSTARSideType.Top Then
                CADSTARFile.Write("TOP")
            Else
                CADSTARFile.Write("BOTTOM")
            End If
        End If
        CADSTARFile.WriteLine()

        ' (ORIENT 2000)
        'Specifies the value at which the pad is rotated. It accepts the following values: 
        'For Angular pads, specifies the orientation of the angular sides 
        'For Non-angular pads, specifies the location of the extreme right 
        '(exituid-->Direction)	N N (E) 
        'N E S (W) 
        'Specifies potential routes of copper traces that access the pad. 
        '(TSide) TOP 
        'BOTTOM Indicates on which side of the layer the pad is located 

        Indent = Indent + 2
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' Angle is multiplied by 1000, rounded by CInt and padded by the format to at least four
        ' digits: 1.5708 gives 1571, 0.25 gives 0250 and 0 gives 0000. A product of 10000 or more
        ' keeps all of its digits.
        CADSTARFile.WriteLine("(ORIENT " & CInt((Me.Angle * 1000)).ToString("0000") & ")")

        Indent = Indent - 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' Every pad is written with all four exit directions; no property changes this line.
        CADSTARFile.WriteLine("(EXITS N E S W)")
        Indent = Indent - 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The closing parenthesis lands at the same indent as the PAD line, because the two
        ' decrements undo the earlier +2.
        CADSTARFile.WriteLine(")")

    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
        Me.Type = CADSTARSymbolElementType.Pad
    End Sub
End Class

''' <summary>
''' Symbol element with no data. Its Write emits nothing, so an instance in an element list adds
''' nothing to the file.
''' </summary>
Public Class CADSTARTextLoc
    Inherits CADSTARSymbolElement

#Region "Class Member Declarations"
#End Region

#Region "Class Property Declarations"
#End Region

    Public Overrides Sub GenerateDefaultInfo()
    End Sub

    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
        Me.Type = CADSTARSymbolElementType.TextLoc
    End Sub
End Class

''' <summary>
''' Numbered attribute reference, written as (ATTR AT&lt;n&gt; "name").
''' </summary>
Public Class CADSTARAttr
    Inherits CADSTARSymbolElement

#Region "Class Member Declarations"
    Private _Number As Integer
    Private _Name As String

#End Region

#Region "Class Property Declarations"
    Public Property Number() As Integer
        Get
            Return _Number
        End Get
        Set(ByVal value As Integer)
            _Number = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

#End Region

    Public Overrides Sub GenerateDefaultInfo()
    End Sub


    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' Chr(34) wraps the name in double quotes: number 2 with the name Value gives (ATTR AT2
        ' "Value"). A Nothing name concatenates as an empty string, giving empty quotes.
        CADSTARFile.WriteLine("(ATTR AT" & Me.Number & " " & Chr(34) & Me.Name & Chr(34) & ")")
    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.GenerateDefaultInfo()
        Me.Type = CADSTARSymbolElementType.Attribute
    End Sub
End Class
#End Region
