' Builds an Allegro script that creates a shape symbol, either from a list of XCAM artworks or
' from a single rectangle primitive. An Import overload supplies the geometry. Build then writes
' commands through the inherited AllegroScriptFile methods in a fixed order: open a new drawing,
' set drawing parameters from the extents, draw the graphics, save the .dra, create the .ssm and
' exit. Artworks take precedence whenever they are set. A primitive is used only when Artworks is
' Nothing, and only a rectangle produces parameters or graphics.
Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports System.Drawing

Imports XCAMDLL

Imports ConfigDLL

Imports XCAMTranslator
Imports PrilaRo

Public Class AllegroShapeSymbol
    Inherits AllegroScriptFile

    Public Enum AllegroShapeBasedOn_e
        Primitive
        Artwork
    End Enum

    Public Property ShapeSymbolUnits As PrilaRo.Units
    Public Property eAllegroShapeBaseOn As AllegroShapeBasedOn_e
    Public Property Primitive As XCAMDLL.XCAMPrimitive
    Public Property Artworks As List(Of XCAMDLL.XCAMArtwork)

    Public Sub Build(ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim Extents As RectangleF
        Dim xARECT As XCAMDLL.XCAMRectangle
        Dim xArtwork As XCAMDLL.XCAMArtwork
        Dim bfound As Boolean
        Dim xStartAngleDegrees As Double
        Dim xFont As String
        Dim xHeightMm As Double
        Dim xStringEndAngle As Double
        Dim xPOLY As XCAMDLL.XCAMPoly
        Dim xXCAMPolyArtwork As XCAMDLL.XCAMPolyArtwork
        Dim xRectangle As XCAMDLL.XCAMRectangle
        Dim RectangleOffset As Double

        AddCommandNew()
        ' The drawing name follows the configured case, so Name pad1 gives PAD1.DRA or pad1.dra.
        If aOutputConfig.UpperCase Then AddCommandNewDrawFillin((Name + ".dra").ToUpper, AllegroFunctions.AllegroFileType.ShapeSymbol) Else AddCommandNewDrawFillin((Name + ".dra").ToLower, AllegroFunctions.AllegroFileType.ShapeSymbol)

        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)

        If Not Me.Artworks Is Nothing Then
            Extents = AllegroFunctions.DetermineExtents(Me.Artworks)
            AllegroFunctions.BuildScriptFileParameters(Extents, Me, aOutputConfig, AllegroFunctions.AllegroFileType.ShapeSymbol, Me.ShapeSymbolUnits)
        ElseIf Not Primitive Is Nothing Then
            If Not Primitive Is Nothing Then
                Select Case Primitive.Type
                    Case XCAMPrimitiveType.Rectangle
                        xARECT = DirectCast(Primitive, XCAMRectangle)
                        ' The rectangle's length spans X and its width spans Y, centred on the
                        ' origin: Length 4 and Width 2 give extents of 4 by 2 with X at -2 and Y
                        ' at +1.
                        Extents.Width = CSng(xARECT.Length)
                        Extents.Height = CSng(xARECT.Width)
                        Extents.X = -Extents.Width / 2
                        Extents.Y = (Extents.Height / 2)
                        AllegroFunctions.BuildScriptFileParameters(Extents, Me, aOutputConfig, AllegroFunctions.AllegroFileType.ShapeSymbol, Me.ShapeSymbolUnits)
                    ' Non-rectangle primitives skip BuildScriptFileParameters, so no drawing
                    ' parameters are written for them.
                    Case Else
                End Select
            End If
        End If

        AddCommandBlankLine()
        AddCommandComment("Graphics")
        If Not Me.Artworks Is Nothing Then
            For Each xArtwork In Me.Artworks
                ' Each artwork is drawn on the layer it reports, with no offset from the origin.
                BuildDraScriptFileGraphic(xArtwork, xArtwork.DetermineLayer, aOutputConfig, New XCAMDLL.XCAMPoint(0.0#, 0.0#))
            Next
        ElseIf Not Primitive Is Nothing Then
            If Not Primitive Is Nothing Then
                Select Case Primitive.Type
                    Case XCAMPrimitiveType.Rectangle
                        xRectangle = DirectCast(Primitive, XCAMRectangle)
                        ' The rectangle is turned into a poly artwork so it can go through the
                        ' same graphic builder as imported artworks.
                        xPOLY = New XCAMPoly(xRectangle)
                        xFont = ""
                        xStartAngleDegrees = 0.0#
                        bfound = True
                        xStringEndAngle = 0#
                        ' The later constructor arguments are derived from the rectangle: for
                        ' Length 4, Width 2 and CornerLength 0.5 it receives -2 and 0.5.
                        xHeightMm = -xRectangle.Length / 2
                        RectangleOffset = (xRectangle.Width / 2) - (xRectangle.CornerLength)
                        xXCAMPolyArtwork = New XCAMPolyArtwork(xPOLY, xFont, xStartAngleDegrees, bfound, xStringEndAngle, xHeightMm, RectangleOffset)
                        BuildDraScriptFileGraphic(xXCAMPolyArtwork, xXCAMPolyArtwork.DetermineLayer, aOutputConfig, New XCAMDLL.XCAMPoint(0.0#, 0.0#))
                    Case Else
                End Select
            End If
        End If

        AddCommandSaveAs()
        ' This fill-in passes Name as given, without the configured case that was applied when the
        ' drawing was created.
        AddCommandFillin(Name + ".dra")

        AddCommandCreateSymbol()
        AddCommandFillin(Name + ".ssm")
        AddCommandFillin(AllegroFunctions.AllegroYN.Yes)

        AddCommandExit()
        AddCommandFillin(AllegroFunctions.AllegroYN.Yes)

        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Neither Import overload sets eAllegroShapeBaseOn, and the equality operator uses that value
    ''' to decide what to compare.
    ''' </summary>
    Public Sub Import(ByVal xArtworks As System.Collections.Generic.List(Of XCAMDLL.XCAMArtwork), ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Me.Artworks = AllegroFunctions.CloneArtworks(xArtworks)
    End Sub

    Public Sub Import(ByVal xPrimitive As XCAMDLL.XCAMPrimitive)
        Me.Primitive = xPrimitive
    End Sub

    ''' <summary>
    ''' Units and basis must match first. For an artwork basis, two Nothing lists are equal and one
    ''' Nothing list is unequal; otherwise the counts and each element in order must match. For a
    ''' primitive basis, XCAMPrimitive equality decides. A basis outside the two enum members
    ''' returns the unassigned flag, which is False.
    ''' </summary>
    Public Shared Operator =(ByVal aShapeSymbol As AllegroShapeSymbol, ByVal bShapeSymbol As AllegroShapeSymbol) As Boolean
        Dim i As Integer
        Dim bequal As Boolean

        If aShapeSymbol Is Nothing And bShapeSymbol Is Nothing Then Return True
        If aShapeSymbol Is Nothing Or bShapeSymbol Is Nothing Then Return False

        If aShapeSymbol.ShapeSymbolUnits <> bShapeSymbol.ShapeSymbolUnits Then Return False
        If aShapeSymbol.eAllegroShapeBaseOn <> bShapeSymbol.eAllegroShapeBaseOn Then Return False
        If aShapeSymbol.eAllegroShapeBaseOn = AllegroShapeSymbol.AllegroShapeBasedOn_e.Artwork Then
            If aShapeSymbol.Artworks Is Nothing And bShapeSymbol.Artworks Is Nothing Then Return True
            If aShapeSymbol.Artworks Is Nothing Or bShapeSymbol.Artworks Is Nothing Then Return False
            If aShapeSymbol.Artworks.Count <> bShapeSymbol.Artworks.Count Then Return False
            For i = 0 To aShapeSymbol.Artworks.Count - 1
                If aShapeSymbol.Artworks(i) <> bShapeSymbol.Artworks(i) Then Return False
            Next
            Return True
        ElseIf aShapeSymbol.eAllegroShapeBaseOn = AllegroShapeSymbol.AllegroShapeBasedOn_e.Primitive Then
            If aShapeSymbol.Primitive Is Nothing And bShapeSymbol.Primitive Is Nothing Then Return True
            If aShapeSymbol.Primitive Is Nothing Or bShapeSymbol.Primitive Is Nothing Then Return False
            If aShapeSymbol.Primitive = bShapeSymbol.Primitive Then Return True Else Return False
        End If

        Return bequal
    End Operator

    Public Shared Operator <>(ByVal aShapeSymbol As AllegroShapeSymbol, ByVal bShapeSymbol As AllegroShapeSymbol) As Boolean
        If aShapeSymbol = bShapeSymbol Then Return False Else Return True
    End Operator

    ''' <summary>
    ''' Passes the library directory, name, script file type and config straight to the
    ''' AllegroScriptFile constructor.
    ''' </summary>
    Public Sub New(ByVal LibraryDirectory As String, ByVal Name As String, ByVal ScriptFileType As AllegroFunctions.AllegroScriptFileType, ByVal aConfig As ConfigDLL.AllegroOutputConfig)
        MyBase.New(LibraryDirectory, Name, ScriptFileType, aConfig)
    End Sub

End Class
