' Classes that hold cell geometry and text items and write each one as lines of dot-prefixed
' keywords to a StreamWriter: a fiducial, text with its display attributes, a vertex coordinate, a
' user attribute, a polyarc path, a polyarc shape and a circle or arc path. Every class passes a
' format and three unit settings (read, store, extract) to its PrilaRo.PCBAtom or ExpeditionPath
' base. Many unit-bearing properties convert on assignment from ReadUnits to StoreUnits and
' convert back to ExtractUnits when read. The block writers take Indent ByRef, raise it for their
' child lines and lower it again before returning, so nested writers such as ExpeditionText
' calling ExpeditionDisplayAttributes line up one level deeper and the caller's indent comes back
' unchanged. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text
Option Explicit On 

Imports System.IO
Imports System.Collections.Generic

''' <summary>
''' A fiducial with a location, padstack, rotation and option flag, filled from an XCAMDLL.XCAMPin
''' by Import and emitted as a FIDUCIAL block by Write.
''' </summary>
Public Class ExpeditionFiducial
	Inherits PrilaRo.PCBAtom
	
	Private _XY As PrilaRo.Coord
	Public Property XY() As PrilaRo.Coord
		Get
			Return Me._XY
		End Get
		Set(value As PrilaRo.Coord)
			Me._XY = value
		End Set
	End Property
	
	Private _Padstack As ExpeditionPadstack
	Public Property Padstack() As ExpeditionPadstack
		Get
			Return Me._Padstack
		End Get
		Set(value As ExpeditionPadstack)
			Me._Padstack = value
		End Set
	End Property

    Private _Rotation As Double
    Public Property Rotation() As Double
        Get
            Return Me._Rotation
        End Get
        Set(ByVal value As Double)
            Me._Rotation = value
        End Set
    End Property

	Private _FiducialOptions As ExpeditionFunctions.ExpeditionFiducialOptionsType
	Public Property FiducialOptions() As ExpeditionFunctions.ExpeditionFiducialOptionsType
		Get
			Return Me._FiducialOptions
		End Get
		Set(value As ExpeditionFunctions.ExpeditionFiducialOptionsType)
			Me._FiducialOptions = value
		End Set
	End Property
	
	''' <summary>
	''' When xPin is Nothing nothing is touched. Rotation and Padstack are only assigned when the
	''' pin carries a padstack, so otherwise they keep whatever they held before. The padstack is
	''' matched by the pin padstack's Username within ePadstacks.
	''' </summary>
	Public Sub Import(ByVal xPin As XCAMDLL.XCAMPin, ByVal ePadstacks As List(Of ExpeditionPadstack))
		If xPin IsNot Nothing Then
			' The coordinate is built with the fiducial's own Format and unit settings, so it
			' converts with the same units as its owner.
			Me.XY = New PrilaRo.Coord(xPin.X, xPin.Y, Format, ReadUnits, StoreUnits, ExtractUnits)
			' Options are always reset to None here, which is the one value that the Select in
			' Write spells out.
			Me.FiducialOptions = ExpeditionFunctions.ExpeditionFiducialOptionsType.None
            If xPin.Padstack IsNot Nothing Then
                Me.Rotation = xPin.Padstack.DetermineRotation
                Me.Padstack = ExpeditionFunctions.FindPadstack(ePadstacks, xPin.Padstack.Username)
            End If
		End If
	End Sub
	
	''' <summary>
	''' Writes "..FIDUCIAL" at the current indent and its fields one level deeper. XY and PADSTACK
	''' lines are skipped when those are Nothing, but ROTATION and FIDUCIAL_OPTIONS are always
	''' written. Indent is back at its entry value on return.
	''' </summary>
	Public Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Integer)
		ExpeditionFunctions.IndentAscii(CellFile, Indent)
		CellFile.WriteLine("..FIDUCIAL")
		Indent = Indent + 1
		If Me.XY IsNot Nothing Then
			ExpeditionFunctions.IndentAscii(CellFile, Indent)
			' The "####0.0####" format gives at least one and at most five decimals, e.g. 12
			' becomes "12.0" and 1.234567 becomes "1.23457".
			CellFile.WriteLine("..." & "XY (" & Me.XY.X.ToString("####0.0####") & ", " & Me.XY.Y.ToString("####0.0####") & ")")
		End If
		If Me.Padstack IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
			CellFile.WriteLine("..." & "PADSTACK """ & Me.Padstack.Name & """")
        End If
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        ' Rotation goes through default Double-to-String conversion under the current culture, so
        ' 90 prints as "90" and 45.5 as "45.5", with no forced decimal.
        CellFile.WriteLine("..." & "ROTATION " & Me.Rotation)
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        ' The keyword is written without a line end, and the Select below completes the line with
        ' the option's value.
        CellFile.Write("..." & "FIDUCIAL_OPTIONS ")
        Select Case Me.FiducialOptions
            Case ExpeditionFunctions.ExpeditionFiducialOptionsType.None
                CellFile.WriteLine("NONE")
        End Select
        Indent = Indent - 1
    End Sub 'Write

	Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
				   ByVal rUnits As PrilaRo.Units, _
				   ByVal sUnits As PrilaRo.Units, _
				   ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
	End Sub
End Class 'ExpeditionFiducial

''' <summary>
''' Placement and style of a text item (position, layer, justification, size, stroke, rotation,
''' font), written as a DISPLAY_ATTR block nested inside a TEXT block.
''' </summary>
Public Class ExpeditionDisplayAttributes
    Inherits PrilaRo.PCBAtom

    Private _XY As ExpeditionCoord
    Public Property XY() As ExpeditionCoord
        Get
            Return Me._XY
        End Get
        Set(ByVal value As ExpeditionCoord)
            Me._XY = value
        End Set
    End Property

    Private _TextLayer As ExpeditionFunctions.ExpeditionLayerType
    Public Property TextLayer() As ExpeditionFunctions.ExpeditionLayerType
        Get
            Return Me._TextLayer
        End Get
        Set(ByVal value As ExpeditionFunctions.ExpeditionLayerType)
            Me._TextLayer = value
        End Set
    End Property

    Private _HorzJust As ExpeditionFunctions.ExpeditionJustificationType
    Public Property HorzJust() As ExpeditionFunctions.ExpeditionJustificationType
        Get
            Return Me._HorzJust
        End Get
        Set(ByVal value As ExpeditionFunctions.ExpeditionJustificationType)
            Me._HorzJust = value
        End Set
    End Property

    Private _VertJust As ExpeditionFunctions.ExpeditionJustificationType
    Public Property VertJust() As ExpeditionFunctions.ExpeditionJustificationType
        Get
            Return Me._VertJust
        End Get
        Set(ByVal value As ExpeditionFunctions.ExpeditionJustificationType)
            Me._VertJust = value
        End Set
    End Property

    ''' <summary>
    ''' Height, Width and StrokeWidth share one pattern: the backing field is kept in StoreUnits,
    ''' the setter converts its argument from ReadUnits and the getter converts to ExtractUnits.
    ''' Callers therefore assign in read units and get values back in extract units.
    ''' </summary>
    Private _Height As Double
    Public Property Height() As Double
        Get
            Return Me.ConvertUnits(Me._Height, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal value As Double)
            Me._Height = Me.ConvertUnits(value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property

	Private _Width As Double
	Public Property Width() As Double
		Get
			Return Me.ConvertUnits(Me._Width, Me.StoreUnits, Me.ExtractUnits)
		End Get
		Set(ByVal value As Double)
			Me._Width = Me.ConvertUnits(value, Me.ReadUnits, Me.StoreUnits)
		End Set
	End Property

    Private _StrokeWidth As Double
    Public Property StrokeWidth() As Double
        Get
            Return Me.ConvertUnits(Me._StrokeWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal value As Double)
            Me._StrokeWidth = Me.ConvertUnits(value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property

    Private _Rotation As Double
    Public Property Rotation() As Double
        Get
            Return Me._Rotation
        End Get
        Set(ByVal value As Double)
            Me._Rotation = value
        End Set
    End Property

    Private _Font As String
    Public Property Font() As String
        Get
            Return Me._Font
        End Get
        Set(ByVal value As String)
            Me._Font = value
        End Set
    End Property

    ''' <summary>
    ''' The header is written at the caller's indent and every field one level deeper. TEXT_LYR,
    ''' HORZ_JUST, VERT_JUST, XY and FONT are optional, and HEIGHT, WIDTH, STROKE_WIDTH and ROTATION
    ''' are always written.
    ''' </summary>
    Public Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.WriteLine("...DISPLAY_ATTR")
        Indent = Indent + 1
        If Me.XY IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            ' XY.X and XY.Y already come back in extract units through ExpeditionCoord's getters.
            ' RoundValue is handed StoreUnits to choose how they are rounded.
            CellFile.WriteLine("....XY (" & ExpeditionFunctions.RoundValue(Me.XY.X, Me.StoreUnits) & "," & ExpeditionFunctions.RoundValue(Me.XY.Y, Me.StoreUnits) & ")")
        End If
        ' The keyword is written first with Write, and the matching If supplies the value and the
        ' line end. Only Assembly and Silkscreen_MNT_Side are spelled here.
        If Me.TextLayer <> ExpeditionFunctions.ExpeditionLayerType.None Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.Write("....TEXT_LYR ")
            If Me.TextLayer = ExpeditionFunctions.ExpeditionLayerType.Assembly Then CellFile.WriteLine("ASSEMBLY")
            If Me.TextLayer = ExpeditionFunctions.ExpeditionLayerType.Silkscreen_MNT_Side Then CellFile.WriteLine("SILKSCREEN_MNT_SIDE")
        End If
        ' Center is tested for both HorzJust and VertJust because both use the same justification
        ' enum. Left and Right apply horizontally, and Top and Bottom vertically.
        If Me.HorzJust <> ExpeditionFunctions.ExpeditionJustificationType.None Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.Write("....HORZ_JUST ")
            If Me.HorzJust = ExpeditionFunctions.ExpeditionJustificationType.Left Then CellFile.WriteLine("LEFT")
            If Me.HorzJust = ExpeditionFunctions.ExpeditionJustificationType.Center Then CellFile.WriteLine("CENTER")
            If Me.HorzJust = ExpeditionFunctions.ExpeditionJustificationType.Right Then CellFile.WriteLine("RIGHT")
        End If
        If Me.VertJust <> ExpeditionFunctions.ExpeditionJustificationType.None Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.Write("....VERT_JUST ")
            If Me.VertJust = ExpeditionFunctions.ExpeditionJustificationType.Top Then CellFile.WriteLine("TOP")
            If Me.VertJust = ExpeditionFunctions.ExpeditionJustificationType.Center Then CellFile.WriteLine("CENTER")
            If Me.VertJust = ExpeditionFunctions.ExpeditionJustificationType.Bottom Then CellFile.WriteLine("BOTTOM")
        End If
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        ' The Height getter is used rather than the field, so the value is in extract units before
        ' RoundValue formats it.
        CellFile.WriteLine("....HEIGHT " & ExpeditionFunctions.RoundValue(Me.Height, Me.StoreUnits))
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.WriteLine("....WIDTH " & ExpeditionFunctions.RoundValue(Me.Width, Me.StoreUnits))
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.WriteLine("....STROKE_WIDTH " & ExpeditionFunctions.RoundValue(Me.StrokeWidth, Me.StoreUnits))
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.WriteLine("....ROTATION " & Me.Rotation)
        ' A Nothing font omits the line, and an empty font still writes FONT "".
        If Me.Font IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.WriteLine("....FONT """ & Me.Font & """")
        End If
        Indent = Indent - 1
    End Sub 'Write

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
				   ByVal rUnits As PrilaRo.Units, _
				   ByVal sUnits As PrilaRo.Units, _
				   ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class 'ExpeditionDisplayAttributes

''' <summary>
''' A named text item of an optional type (reference designator or part number) that writes a TEXT
''' block and nests its display attributes inside it.
''' </summary>
Public Class ExpeditionText
    Inherits PrilaRo.PCBAtom

	Private _Name As String
	Public Property Name() As String
		Get
			Return Me._Name
		End Get
		Set(ByVal value As String)
			Me._Name = value
		End Set
    End Property

    Private _TextType As ExpeditionFunctions.ExpeditionTextType
    Public Property TextType() As ExpeditionFunctions.ExpeditionTextType
        Get
            Return Me._TextType
        End Get
        Set(ByVal value As ExpeditionFunctions.ExpeditionTextType)
            Me._TextType = value
        End Set
    End Property

    Private _DisplayAttributes As ExpeditionDisplayAttributes
    Public Property DisplayAttributes() As ExpeditionDisplayAttributes
        Get
            Return Me._DisplayAttributes
        End Get
        Set(ByVal value As ExpeditionDisplayAttributes)
            Me._DisplayAttributes = value
        End Set
    End Property

    ''' <summary>
    ''' A Nothing Name concatenates as an empty string, giving ..TEXT "". TEXT_TYPE is written only
    ''' for RefDes and PartNumber, and DISPLAY_ATTR only when attributes are present.
    ''' </summary>
    Public Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.WriteLine("..TEXT """ & Me.Name & """")
        Indent = Indent + 1
        If Me.TextType <> ExpeditionFunctions.ExpeditionTextType.None Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.Write("...TEXT_TYPE ")
            If Me.TextType = ExpeditionFunctions.ExpeditionTextType.RefDes Then CellFile.WriteLine("REF_DES")
            If Me.TextType = ExpeditionFunctions.ExpeditionTextType.PartNumber Then CellFile.WriteLine("PARTNO")
        End If
        ' Indent is already raised here, so the attributes' "...DISPLAY_ATTR" lands one level
        ' below "..TEXT". Their Write restores Indent before the decrement that follows.
        If Me.DisplayAttributes IsNot Nothing Then Me.DisplayAttributes.Write(CellFile, Indent)
        Indent = Indent - 1
    End Sub 'Write

	Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
				   ByVal rUnits As PrilaRo.Units, _
				   ByVal sUnits As PrilaRo.Units, _
				   ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
	End Sub
End Class 'ExpeditionText

''' <summary>
''' One XYR vertex: X, Y and a radius. In the circle writer below, only the middle vertex, the
''' centre, gets a non-zero radius.
''' </summary>
Public Class ExpeditionCoord
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' X, Y and Radius all store in StoreUnits, converting from ReadUnits on set and to
    ''' ExtractUnits on get.
    ''' </summary>
    Private _X As Double
    Public Property X() As Double
        Get
            Return Me.ConvertUnits(Me._X, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal value As Double)
            Me._X = Me.ConvertUnits(value, Me.ReadUnits, Me.StoreUnits)
        End Set
	End Property

	Private _Y As Double
	Public Property Y() As Double
		Get
			Return Me.ConvertUnits(Me._Y, Me.StoreUnits, Me.ExtractUnits)
		End Get
		Set(ByVal value As Double)
			Me._Y = Me.ConvertUnits(value, Me.ReadUnits, Me.StoreUnits)
		End Set
    End Property

    Private _Radius As Double
    Public Property Radius() As Double
        Get
            Return Me.ConvertUnits(Me._Radius, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal value As Double)
            Me._Radius = Me.ConvertUnits(value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Emits only the "(x, y, r)" tuple, with no indentation and no line end, because the polyarc
    ''' writers place it after "....XYR " or after their own indent. The Indent argument is not
    ''' used. For example, X=2, Y=-0.125 and Radius=0 print "(2.0, -0.125, 0.0)".
    ''' </summary>
    Public Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Integer)
        CellFile.Write("(" & Math.Round(Me.X, 5).ToString("####0.0####") & ", " & Math.Round(Me.Y, 5).ToString("####0.0####") & ", " & Math.Round(Me.Radius, 5).ToString("####0.0####") & ")")
    End Sub         'Write

    ''' <summary>
    ''' Two Nothing operands are equal, and exactly one Nothing makes them unequal. Otherwise only X
    ''' and Y, read in extract units, are compared with exact Double equality. Radius is ignored, so
    ''' (1,1,0) equals (1,1,5). Values differing by rounding noise, such as 0.1+0.2 against 0.3,
    ''' compare unequal.
    ''' </summary>
    Public Shared Operator =(ByVal FirstCoord As ExpeditionCoord, ByVal SecondCoord As ExpeditionCoord) As Boolean
        If FirstCoord Is Nothing And SecondCoord Is Nothing Then
            Return True
        ElseIf FirstCoord Is Nothing Or SecondCoord Is Nothing Then
                Return False
        ElseIf FirstCoord.X <> SecondCoord.X Or FirstCoord.Y <> SecondCoord.Y Then
                Return False
            End If
        Return True
    End Operator
    ''' <summary>
    ''' Defined as the negation of =, so the two operators can never disagree.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstCoord As ExpeditionCoord, ByVal SecondCoord As ExpeditionCoord) As Boolean
        If (FirstCoord = SecondCoord) Then
            Return False
        Else
            Return True
        End If
    End Operator
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
				   ByVal rUnits As PrilaRo.Units, _
				   ByVal sUnits As PrilaRo.Units, _
				   ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class 'ExpeditionCoord

''' <summary>
''' A user property written as a TEXT line whose name carries the "($cell_usr$)_" prefix, optionally
''' followed by a quoted value.
''' </summary>
Public Class ExpeditionAttribute
    Inherits PrilaRo.PCBAtom

    Private _Name As String
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me._Name = value
        End Set
    End Property

    Private _TextType As ExpeditionFunctions.ExpeditionTextType
    Public Property TextType() As ExpeditionFunctions.ExpeditionTextType
        Get
            Return Me._TextType
        End Get
        Set(ByVal value As ExpeditionFunctions.ExpeditionTextType)
            Me._TextType = value
        End Set
    End Property

    Private _Value As String
    Public Property Value() As String
        Get
            Return Me._Value
        End Get
        Set(ByVal value As String)
            Me._Value = value
        End Set
    End Property

    ''' <summary>
    ''' With Name "H" and Value "5" the output is ..TEXT "($cell_usr$)_H" "5" followed by
    ''' ...TEXT_TYPE PROPERTY_PAIR. With no value, only the name is written and the type is
    ''' USER_TYPE.
    ''' </summary>
    Public Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.Write("..TEXT ""($cell_usr$)_" & Me.Name & """")
        ' In Visual Basic, a Nothing string compares equal to "", so a Nothing Value takes the
        ' same no-value branch as an empty one, both here and in the TEXT_TYPE choice below.
        If Me.Value <> "" Then
            CellFile.Write(" """ & Me.Value & """")
        End If
        CellFile.WriteLine()
        Indent = Indent + 1
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        If Me.Value <> "" Then
            CellFile.WriteLine("...TEXT_TYPE PROPERTY_PAIR")
        Else
            CellFile.WriteLine("...TEXT_TYPE USER_TYPE")
        End If
        Indent = Indent - 1
    End Sub         'Write

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
                   ByVal rUnits As PrilaRo.Units, _
                   ByVal sUnits As PrilaRo.Units, _
                   ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class 'ExpeditionAttribute

''' <summary>
''' An open polyarc path, made of a line width and an ordered list of XYR vertices.
''' </summary>
Public Class ExpeditionPolyArcPath
	Inherits ExpeditionPath

	''' <summary>
	''' Width stores in StoreUnits: it converts from ReadUnits when set and to ExtractUnits when
	''' read.
	''' </summary>
	Private _Width As Double
	Public Property Width() As Double
		Get
			Return Me.ConvertUnits(Me._Width, Me.StoreUnits, Me.ExtractUnits)
		End Get
		Set(ByVal value As Double)
			Me._Width = Me.ConvertUnits(value, Me.ReadUnits, Me.StoreUnits)
		End Set
	End Property

	Private _Coords As List(Of ExpeditionCoord)
	Public Property Coords() As List(Of ExpeditionCoord)
		Get
			Return Me._Coords
		End Get
		Set(value As List(Of ExpeditionCoord))
			Me._Coords = value
		End Set
	End Property

	''' <summary>
	''' The vertex list is created on the first Add, so Coords stays Nothing until a vertex arrives.
	''' Order of Add calls is the order written.
	''' </summary>
	Public Sub Add(ByVal Coord As ExpeditionCoord)
		If Me.Coords Is Nothing Then Me.Coords = New List(Of ExpeditionCoord)
		Me.Coords.Add(Coord)
	End Sub 'Add

	''' <summary>
	''' With no vertex list, the base Extents are left as they were.
	''' </summary>
	Public Overrides Sub UpdateExtents()
		If Me.Coords IsNot Nothing Then 
            ExpeditionFunctions.UpdateExtents(Me.Extents, Me.Coords)
        End If
    End Sub         'UpdateExtents

    ''' <summary>
    ''' Returns 0 when the list was never created.
    ''' </summary>
    Public Overrides Function NumVertexes() As Integer
        Dim iRC As Integer = 0
        If Me.Coords IsNot Nothing Then iRC = Me.Coords.Count
        Return iRC
    End Function

    ''' <summary>
    ''' WIDTH is always written. The first vertex follows "....XYR " on the same line, and each
    ''' later vertex goes on its own line at Indent+8 so the tuples stack below it. Two vertices
    ''' give "....XYR (0.0, 0.0, 0.0)" and then an indented "(1.0, 0.0, 0.0)".
    ''' </summary>
    Public Overrides Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Integer)
		ExpeditionFunctions.IndentAscii(CellFile, Indent)
		CellFile.WriteLine("...POLYARC_PATH")
		Indent = Indent + 1
		ExpeditionFunctions.IndentAscii(CellFile, Indent)
		CellFile.WriteLine("....WIDTH " & Me.Width.ToString("####0.0####"))
		If Me.Coords IsNot Nothing Then
			Dim bIsFirst As Boolean = True
			ExpeditionFunctions.IndentAscii(CellFile, Indent)
			CellFile.Write("....XYR ")
			' The extra 8 levels apply only to the continuation lines and are removed after the
			' loop, before the outer level is dropped.
			Indent = Indent + 8
			For Each Coord As ExpeditionCoord In Coords
				If Not bIsFirst Then ExpeditionFunctions.IndentAscii(CellFile, Indent)
				Coord.Write(CellFile, Indent)
				CellFile.WriteLine()
				bIsFirst = False
			Next 'Coords
            Indent = Indent - 8
        End If
		Indent = Indent - 1
	End Sub 'Write
	
    ''' <summary>
    ''' Paths are equal when widths match and both vertex lists are Nothing, or have the same count
    ''' and pairwise-equal vertices. Vertex equality ignores radius, as in ExpeditionCoord's
    ''' operator.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPolyArcPath As ExpeditionPolyArcPath, ByVal SecondPolyArcPath As ExpeditionPolyArcPath) As Boolean
        If FirstPolyArcPath.Width <> SecondPolyArcPath.Width Then Return False
        If FirstPolyArcPath.Coords Is Nothing And SecondPolyArcPath.Coords Is Nothing Then
            Return True
        ElseIf FirstPolyArcPath.Coords Is Nothing Or SecondPolyArcPath.Coords Is Nothing Then
                Return False
        ElseIf FirstPolyArcPath.Coords.Count <> SecondPolyArcPath.Coords.Count Then
                Return False
        ElseIf FirstPolyArcPath.Coords.Count = SecondPolyArcPath.Coords.Count Then
                Dim bRC As Boolean = True
                Dim i As Integer
                ' i starts at 0 by default, and the loop stops at the first mismatch. For [A,B]
                ' against [A,C], index 0 matches, index 1 sets bRC False, and the loop ends
                ' returning False.
                Do Until i >= FirstPolyArcPath.Coords.Count Or bRC = False
                    Dim FirstCoord As ExpeditionCoord = FirstPolyArcPath.Coords(i)
                    Dim SecondCoord As ExpeditionCoord = SecondPolyArcPath.Coords(i)
                    If FirstCoord <> SecondCoord Then bRC = False
                    i = i + 1
                Loop 'FirstCoord/Second Coord
                Return bRC
            End If 'Coords.Count
        Return True
    End Operator
    Public Shared Operator <>(ByVal FirstPolyArcPath As ExpeditionPolyArcPath, ByVal SecondPolyArcPath As ExpeditionPolyArcPath) As Boolean
        If FirstPolyArcPath = SecondPolyArcPath Then
            Return False
        Else
            Return True
        End If
    End Operator
    ''' <summary>
    ''' Type marks this object as a polyarc path on the ExpeditionPath base.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
				   ByVal rUnits As PrilaRo.Units, _
				   ByVal sUnits As PrilaRo.Units, _
				   ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.Type = ExpeditionFunctions.ExpeditionPathType.PolyArcPath
    End Sub
End Class 'ExpeditionPolyArcPath

''' <summary>
''' A closed polyarc outline, made of an ordered XYR vertex list and an optional fill setting.
''' </summary>
Public Class ExpeditionPolyArcShape
	Inherits ExpeditionPath
	
	Private _ShapeOptions As ExpeditionFunctions.ExpeditionShapeOptionsType
	Public Property ShapeOptions() As ExpeditionFunctions.ExpeditionShapeOptionsType
		Get
			Return Me._ShapeOptions
		End Get
		Set(value As ExpeditionFunctions.ExpeditionShapeOptionsType)
			Me._ShapeOptions = value
		End Set
	End Property
	
	Private _Coords As List(Of ExpeditionCoord)
	Public Property Coords() As List(Of ExpeditionCoord)
		Get
			Return Me._Coords
		End Get
		Set(value As List(Of ExpeditionCoord))
			Me._Coords = value
		End Set
	End Property
	
	Public Sub Add(ByVal Coord As ExpeditionCoord)
		If Me.Coords Is Nothing Then Me.Coords = New List(Of ExpeditionCoord)
		Me.Coords.Add(Coord)
	End Sub 'Add
	
	Public Overrides Sub UpdateExtents()
		If Me.Coords IsNot Nothing Then
			ExpeditionFunctions.UpdateExtents(Me.Extents, Me.Coords)
		End If
	End Sub 'UpdateExtents
	
    Public Overrides Function NumVertexes() As Integer
        Dim iRC As Integer = 0
        If Me.Coords IsNot Nothing Then iRC = Me.Coords.Count
        Return iRC
    End Function
	
	''' <summary>
	''' Same layout as the path writer, except that an optional SHAPE_OPTIONS line, skipped when
	''' None, replaces WIDTH. Continuation vertices are likewise aligned at Indent+8.
	''' </summary>
	Public Overrides Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Integer)
		ExpeditionFunctions.IndentAscii(CellFile, Indent)
		CellFile.WriteLine("...POLYARC_SHAPE")
		Indent = Indent + 1
		If Me.ShapeOptions <> ExpeditionFunctions.ExpeditionShapeOptionsType.None Then
			ExpeditionFunctions.IndentAscii(CellFile, Indent)
			CellFile.Write("....SHAPE_OPTIONS ")
            If Me.ShapeOptions = ExpeditionFunctions.ExpeditionShapeOptionsType.Filled Then CellFile.WriteLine("FILLED")
            If Me.ShapeOptions = ExpeditionFunctions.ExpeditionShapeOptionsType.NotFilled Then CellFile.WriteLine("NOT_FILLED")
		End If
		If Me.Coords IsNot Nothing Then
			Dim bIsFirst As Boolean = True
			ExpeditionFunctions.IndentAscii(CellFile, Indent)
			CellFile.Write("....XYR ")
			Indent = Indent + 8
			For Each Coord As ExpeditionCoord In Coords
				If Not bIsFirst Then ExpeditionFunctions.IndentAscii(CellFile, Indent)
				Coord.Write(CellFile, Indent)
				CellFile.WriteLine()
				bIsFirst = False
            Next 'Coords
            Indent = Indent - 8
        End If
		Indent = Indent - 1
	End Sub 'Write
	
    ''' <summary>
    ''' Shapes are equal when their fill options match and their vertex lists match in count and
    ''' pairwise X/Y. Two Nothing lists count as equal.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPolyArcShape As ExpeditionPolyArcShape, ByVal SecondPolyArcShape As ExpeditionPolyArcShape) As Boolean
        If FirstPolyArcShape.ShapeOptions <> SecondPolyArcShape.ShapeOptions Then Return False
        If FirstPolyArcShape.Coords Is Nothing And SecondPolyArcShape.Coords Is Nothing Then
            Return True
        ElseIf FirstPolyArcShape.Coords Is Nothing Or SecondPolyArcShape.Coords Is Nothing Then
                Return False
        ElseIf FirstPolyArcShape.Coords.Count <> SecondPolyArcShape.Coords.Count Then
                Return False
        ElseIf FirstPolyArcShape.Coords.Count = SecondPolyArcShape.Coords.Count Then
                Dim bRC As Boolean = True
                Dim i As Integer
                Do Until i >= FirstPolyArcShape.Coords.Count Or bRC = False
                    Dim FirstCoord As ExpeditionCoord = FirstPolyArcShape.Coords(i)
                    Dim SecondCoord As ExpeditionCoord = SecondPolyArcShape.Coords(i)
                    If FirstCoord <> SecondCoord Then bRC = False
                    i = i + 1
                Loop 'FirstCoord/Second Coord
                Return bRC
            End If 'Coords.Count
        Return True
    End Operator
    Public Shared Operator <>(ByVal FirstPolyArcShape As ExpeditionPolyArcShape, ByVal SecondPolyArcShape As ExpeditionPolyArcShape) As Boolean
        If FirstPolyArcShape = SecondPolyArcShape Then
            Return False
        Else
            Return True
        End If
    End Operator
    ''' <summary>
    ''' Type marks this object as a polyarc shape on the ExpeditionPath base.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
				   ByVal rUnits As PrilaRo.Units, _
				   ByVal sUnits As PrilaRo.Units, _
				   ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		Me.Type = ExpeditionFunctions.ExpeditionPathType.PolyArcShape
	End Sub
End Class 'ExpeditionPolyArcShape

''' <summary>
''' A circle or circular arc given by its centre, radius, start angle and sweep angle in degrees. It
''' is written either as a full CIRCLE_PATH or as a three-vertex POLYARC_PATH.
''' </summary>
Public Class ExpeditionCirclePath
    Inherits ExpeditionPath

    ''' <summary>
    ''' Unlike the other classes, Width and Radius are stored and returned as assigned, with no unit
    ''' conversion.
    ''' </summary>
    Private _Width As Double
    Public Property Width() As Double
        Get
            Return Me._Width
        End Get
        Set(ByVal value As Double)
            Me._Width = value
        End Set
    End Property

    Private _XY As PrilaRo.Coord
    Public Property XY() As PrilaRo.Coord
        Get
            Return Me._XY
        End Get
        Set(ByVal value As PrilaRo.Coord)
            Me._XY = value
        End Set
    End Property


    Private _Radius As Double
    Public Property Radius() As Double
        Get
            Return Me._Radius
        End Get
        Set(ByVal value As Double)
            Me._Radius = value
        End Set
    End Property

    Private _StartAngle As Double
    Public Property StartAngle() As Double
        Get
            Return Me._StartAngle
        End Get
        Set(ByVal value As Double)
            Me._StartAngle = value
        End Set
    End Property

    Private _SweepAngle As Double
    Public Property SweepAngle() As Double
        Get
            Return Me._SweepAngle
        End Get
        Set(ByVal value As Double)
            Me._SweepAngle = value
        End Set
    End Property

    ''' <summary>
    ''' The box always covers the full circle whatever the sweep: centre (10,5) and radius 2 give a
    ''' rectangle at (8,3) of size 4 by 4. XY must already be set.
    ''' </summary>
    Public Overrides Sub UpdateExtents()
        Me.Extents = New RectangleF(CSng(Me.XY.X - Me.Radius), CSng(Me.XY.Y - Me.Radius), CSng(Me.Radius) * 2, CSng(Me.Radius) * 2)
    End Sub         'UpdateExtents

    ''' <summary>
    ''' Counted as one vertex, the centre, regardless of whether it is written as a circle or as an
    ''' arc.
    ''' </summary>
    Public Overrides Function NumVertexes() As Integer
        Return 1
    End Function
	
    ''' <summary>
    ''' When IsCircle holds, this writes CIRCLE_PATH with WIDTH, XY and RADIUS, and it skips XY and
    ''' RADIUS when XY is Nothing. Otherwise it writes POLYARC_PATH with three XYR tuples: start
    ''' point, centre carrying the radius, and end point. WIDTH uses "####0.00####", which forces at
    ''' least two decimals.
    ''' </summary>
    Public Overrides Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Integer)
        Dim Coord As ExpeditionCoord
        Dim StartX As Double, StartY As Double
        Dim EndX As Double, EndY As Double

        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        If Me.IsCircle Then
            CellFile.WriteLine("...CIRCLE_PATH")
        Else
            CellFile.WriteLine("...POLYARC_PATH")
        End If
        Indent = Indent + 1
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.WriteLine("....WIDTH " & Me.Width.ToString("####0.00####"))
        If Me.IsCircle Then
            If Me.XY IsNot Nothing Then
                ExpeditionFunctions.IndentAscii(CellFile, Indent)
                CellFile.WriteLine("....XY (" & Me.XY.X.ToString("####0.0####") & ", " & Me.XY.Y.ToString("####0.0####") & ")")
                ExpeditionFunctions.IndentAscii(CellFile, Indent)
                CellFile.WriteLine("....RADIUS " & Me.Radius.ToString("####0.00####"))
            End If
        Else
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.Write("....XYR ")
            Indent = Indent + 8
            'Write the start point of the circle
            StartX = 0
            StartY = 0
            Me.StartPoint(StartX, StartY)
            ' The temporary coordinate is built with this object's ReadUnits, so the assigned
            ' start point passes through ExpeditionCoord's read-to-store and store-to-extract
            ' conversions before it is printed.
            Coord = New ExpeditionCoord(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
            Coord.X = StartX
            Coord.Y = StartY
            Coord.Write(CellFile, Indent)
            CellFile.WriteLine()

			'Write the center point of the circle
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            Coord = New ExpeditionCoord(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
            Coord.X = Me.XY.X
            Coord.Y = Me.XY.Y
            ' Only the centre vertex carries the radius. The start and end vertices keep a radius
            ' of 0.
            Coord.Radius = Me.Radius
            Coord.Write(CellFile, Indent)
            CellFile.WriteLine()
			
			'Write the end point of the circle
            EndX = 0
			EndY = 0
			Me.EndPoint(EndX, EndY)
			Coord = New ExpeditionCoord(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
			Coord.X = EndX
			Coord.Y = EndY
			ExpeditionFunctions.IndentAscii(CellFile, Indent)
			Coord.Write(CellFile, Indent)
			CellFile.WriteLine()

            Indent = Indent - 8
        End If
        Indent = Indent - 1
    End Sub         'Write

    ''' <summary>
    ''' Compares Width, Radius and centre exactly. StartAngle and SweepAngle are not compared, so
    ''' two arcs on the same circle with different sweeps are equal.
    ''' </summary>
    Public Shared Operator =(ByVal FirstCirclePath As ExpeditionCirclePath, ByVal SecondCirclePath As ExpeditionCirclePath) As Boolean
        If FirstCirclePath.Width <> SecondCirclePath.Width OrElse _
           FirstCirclePath.Radius <> SecondCirclePath.Radius Then
            Return False
        ElseIf FirstCirclePath.XY Is Nothing And SecondCirclePath.XY Is Nothing Then
            Return True
        ElseIf FirstCirclePath.XY Is Nothing Or SecondCirclePath.XY Is Nothing Then
            Return False
        ElseIf FirstCirclePath.XY.X <> SecondCirclePath.XY.X Or FirstCirclePath.XY.Y <> SecondCirclePath.XY.Y Then
            Return False
        End If
        Return True
    End Operator
    Public Shared Operator <>(ByVal FirstCirclePath As ExpeditionCirclePath, ByVal SecondCirclePath As ExpeditionCirclePath) As Boolean
        If FirstCirclePath = SecondCirclePath Then
            Return False
        Else
            Return True
        End If
    End Operator
	
    ''' <summary>
    ''' Only a sweep of exactly 0 or 360 counts as a full circle, so 359.9999 or -360 are written as
    ''' arcs.
    ''' </summary>
    Public Function IsCircle() As Boolean
        Dim bRC As Boolean = False
        If Me.SweepAngle = 360 Or Me.SweepAngle = 0 Then bRC = True
        Return bRC
    End Function

    ''' <summary>
    ''' Converts degrees to radians and offsets from the centre by the radius. With centre (0,0),
    ''' radius 10 and start 90, the result is (about 0, 10). XY must be set.
    ''' </summary>
    Public Sub StartPoint(ByRef dStartPointX As Double, ByRef dStartPointY As Double)
        Dim dStartAngleRadians As Double
        dStartAngleRadians = Me.StartAngle * Math.PI / 180
        dStartPointX = Me.XY.X + Me.Radius * Math.Cos(dStartAngleRadians)
        dStartPointY = Me.XY.Y + Me.Radius * Math.Sin(dStartAngleRadians)
    End Sub

    ''' <summary>
    ''' The end angle is start plus sweep, so a positive sweep turns counterclockwise. With centre
    ''' (5,5), radius 10, start 0 and sweep 90, the result is (about 5, 15).
    ''' </summary>
    Public Sub EndPoint(ByRef dEndPointX As Double, ByRef dEndPointY As Double)
        Dim dEndAngleDegrees As Double
        Dim dEndAngleRadians As Double
        dEndAngleDegrees = Me.StartAngle + Me.SweepAngle
        dEndAngleRadians = dEndAngleDegrees * Math.PI / 180
        dEndPointX = Me.XY.X + Me.Radius * Math.Cos(dEndAngleRadians)
        dEndPointY = Me.XY.Y + Me.Radius * Math.Sin(dEndAngleRadians)
    End Sub

    ''' <summary>
    ''' Type marks this object as a circle path on the ExpeditionPath base.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
                   ByVal rUnits As PrilaRo.Units, _
                   ByVal sUnits As PrilaRo.Units, _
                   ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.Type = ExpeditionFunctions.ExpeditionPathType.CirclePath
    End Sub
End Class 'ExpeditionCirclePath
