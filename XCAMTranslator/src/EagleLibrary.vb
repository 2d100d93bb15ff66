' Builds an ordered list of Eagle script instructions that describes a library of land patterns
' read from XCAM objects, then writes that list to a text file. The constructor adds a fixed
' header. Import on a library walks its land patterns, and for each one adds an edit and a
' description, then its pins as pads with their associated polygons, then its artwork as circles,
' polygons and text. A current layer and a current drill size are passed through the pin and
' artwork passes, so that layer-change and drill-change instructions are added only when the value
' changes. Write sends every instruction to the file in order and reports progress once per
' package. Option Compare Text makes the string comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO

Public Class EagleLibrary
	Inherits PrilaRo.PCBFormatStructure

#Region "   Public Properties"
	Public Property LibraryName() As String
		Get
			Return _LibraryName
		End Get
		Set(ByVal Value As String)
			_LibraryName = Value
		End Set
	End Property
	Dim _LibraryName As String

	Public Property Config As ConfigDLL.EagleOutputConfig
		Get
			Return _Config
		End Get
		Set(ByVal Value As ConfigDLL.EagleOutputConfig)
			_Config = Value
		End Set
	End Property
	Dim _Config As ConfigDLL.EagleOutputConfig

	''' <summary>
	''' Counts the land patterns that Import(XCAMLibrary) actually converted. Write uses it as the
	''' total when it reports progress.
	''' </summary>
	Public Property NumParts() As Integer
		Get
			Return _NumParts
		End Get
		Set(ByVal Value As Integer)
			_NumParts = Value
		End Set
	End Property
	Dim _NumParts As Integer

	''' <summary>
	''' The script in output order. Every Add appends to the end, and Write emits the list from
	''' first to last, so the order of the calls is the order of the file. After construction the
	''' list holds at least the header from ImportHeader.
	''' </summary>
	Public Property ScriptInstructions() As List(Of EagleScriptInstruction)
		Get
			Return _ScriptInstructions
		End Get
		Set(ByVal Value As List(Of EagleScriptInstruction))
			_ScriptInstructions = Value
		End Set
	End Property
	Dim _ScriptInstructions As List(Of EagleScriptInstruction)

#End Region

#Region "   Public Methods"
	Public Sub Add(ByVal ScriptInstruction As EagleScriptInstruction)
		' The list is created on first use, so Add also works if the property was set to Nothing
		' from outside.
		If Me.ScriptInstructions Is Nothing Then Me.ScriptInstructions = New List(Of EagleScriptInstruction)
		Me.ScriptInstructions.Add(ScriptInstruction)
	End Sub

	''' <summary>
	''' Appends each shape and puts a layer change before any shape whose layer differs from the
	''' caller's current layer. For shapes on tStop, tStop and tCream starting from Top, the result
	''' is: change to tStop, shape, shape, change to tCream, shape, and CurrentLayer ends as tCream.
	''' A Nothing list adds nothing and leaves CurrentLayer unchanged.
	''' </summary>
	Public Sub Add(ByVal ScriptShapes As List(Of EagleScriptShape), ByRef CurrentLayer As EagleLayer)
		Dim addScriptShape As EagleScriptShape

		If Not ScriptShapes Is Nothing Then
			For Each addScriptShape In ScriptShapes
				Me.CheckCurrentLayer(CurrentLayer, addScriptShape.Layer)
				Me.Add(addScriptShape)
			Next
		End If
	End Sub

	''' <summary>
	''' Emits a layer-change instruction only when the layer differs, and updates the caller's
	''' variable through ByRef. Without that update, every later shape on the same layer would emit
	''' a redundant change.
	''' </summary>
	Private Sub CheckCurrentLayer(ByRef CurrentLayer As EagleLayer, ByVal Layer As EagleLayer)
		If CurrentLayer <> Layer Then
			Me.Add(New EagleScriptLayerChange(Layer))
			CurrentLayer = Layer
		End If
	End Sub

	''' <summary>
	''' Maps a layer to its Eagle name, which here is the enum member's own name. A value with no
	''' Case, such as EagleLayer.None, returns Nothing. In this class it is used only by
	''' ImportHeader.
	''' </summary>
	Public Function ConvertEagleLayerToString(ByVal Layer As EagleLayer) As String
		Dim strLayer As String = Nothing

		Select Case Layer
			Case EagleLayer.Top : strLayer = "Top"
			Case EagleLayer.Route2 : strLayer = "Route2"
			Case EagleLayer.Route3 : strLayer = "Route3"
			Case EagleLayer.Route4 : strLayer = "Route4"
			Case EagleLayer.Route5 : strLayer = "Route5"
			Case EagleLayer.Route6 : strLayer = "Route6"
			Case EagleLayer.Route7 : strLayer = "Route7"
			Case EagleLayer.Route8 : strLayer = "Route8"
			Case EagleLayer.Route9 : strLayer = "Route9"
			Case EagleLayer.Route10 : strLayer = "Route10"
			Case EagleLayer.Route11 : strLayer = "Route11"
			Case EagleLayer.Route12 : strLayer = "Route12"
			Case EagleLayer.Route13 : strLayer = "Route13"
			Case EagleLayer.Route14 : strLayer = "Route14"
			Case EagleLayer.Route15 : strLayer = "Route15"
			Case EagleLayer.Bottom : strLayer = "Bottom"
			Case EagleLayer.Pads : strLayer = "Pads"
			Case EagleLayer.Vias : strLayer = "Vias"
			Case EagleLayer.Unrouted : strLayer = "Unrouted"
			Case EagleLayer.Dimension : strLayer = "Dimension"
			Case EagleLayer.tPlace : strLayer = "tPlace"
			Case EagleLayer.bPlace : strLayer = "bPlace"
			Case EagleLayer.tOrigins : strLayer = "tOrigins"
			Case EagleLayer.bOrigins : strLayer = "bOrigins"
			Case EagleLayer.tNames : strLayer = "tNames"
			Case EagleLayer.bNames : strLayer = "bNames"
			Case EagleLayer.tValues : strLayer = "tValues"
			Case EagleLayer.bValues : strLayer = "bValues"
			Case EagleLayer.tStop : strLayer = "tStop"
			Case EagleLayer.bStop : strLayer = "bStop"
			Case EagleLayer.tCream : strLayer = "tCream"
			Case EagleLayer.bCream : strLayer = "bCream"
			Case EagleLayer.tFinish : strLayer = "tFinish"
			Case EagleLayer.bFinish : strLayer = "bFinish"
			Case EagleLayer.tGlue : strLayer = "tGlue"
			Case EagleLayer.bGlue : strLayer = "bGlue"
			Case EagleLayer.tTest : strLayer = "tTest"
			Case EagleLayer.bTest : strLayer = "bTest"
			Case EagleLayer.tKeepout : strLayer = "tKeepout"
			Case EagleLayer.bKeepout : strLayer = "bKeepout"
			Case EagleLayer.tRestrict : strLayer = "tRestrict"
			Case EagleLayer.bRestrict : strLayer = "bRestrict"
			Case EagleLayer.vRestrict : strLayer = "vRestrict"
			Case EagleLayer.Drills : strLayer = "Drills"
			Case EagleLayer.Holes : strLayer = "Holes"
			Case EagleLayer.Milling : strLayer = "Milling"
			Case EagleLayer.Measures : strLayer = "Measures"
			Case EagleLayer.Document : strLayer = "Document"
			Case EagleLayer.Reference : strLayer = "Reference"
			Case EagleLayer.tDocu : strLayer = "tDocu"
			Case EagleLayer.bDocu : strLayer = "bDocu"
			Case EagleLayer.Nets : strLayer = "Nets"
			Case EagleLayer.Busses : strLayer = "Busses"
			Case EagleLayer.Pins : strLayer = "Pins"
			Case EagleLayer.Symbols : strLayer = "Symbols"
			Case EagleLayer.Names : strLayer = "Names"
			Case EagleLayer.Values : strLayer = "Values"
			Case EagleLayer.Info : strLayer = "Info"
			Case EagleLayer.Guide : strLayer = "Guide"
		End Select

		Return (strLayer)
	End Function

	''' <summary>
	''' Adds the fixed script preamble: comments, wire bend 2, an inch grid, colours and fill styles
	''' for six layers, then a two-argument layer instruction carrying the name for each of 37
	''' layers, from Top through bDocu. The constructor calls it, so it always comes before any
	''' imported package.
	''' </summary>
	Public Sub ImportHeader()
		Me.Add(New EagleScriptComment(" Library Script"))
		Me.Add(New EagleScriptComment())
		Me.Add(New EagleScriptComment(" PCB Matrix"))
		Me.Add(New EagleScriptSetWireBend(2))
		Me.Add(New EagleScriptGrid(PrilaRo.Units.Inches))
		Me.Add(New EagleScriptSetColorLayer(EagleLayer.tStop, EagleColor.Cyan))
		Me.Add(New EagleScriptSetColorLayer(EagleLayer.tCream, EagleColor.LCyan))
		Me.Add(New EagleScriptSetColorLayer(EagleLayer.tKeepout, EagleColor.LMagenta))
		Me.Add(New EagleScriptSetColorLayer(EagleLayer.bKeepout, EagleColor.Magenta))
		Me.Add(New EagleScriptSetColorLayer(EagleLayer.tDocu, EagleColor.Brown))
		Me.Add(New EagleScriptSetColorLayer(EagleLayer.bDocu, EagleColor.Brown))
		Me.Add(New EagleScriptSetFillLayer(EagleLayer.tStop, EagleFill.Interleave))
		Me.Add(New EagleScriptSetFillLayer(EagleLayer.tCream, EagleFill.Solid))
		Me.Add(New EagleScriptSetFillLayer(EagleLayer.tKeepout, EagleFill.Solid))
		Me.Add(New EagleScriptSetFillLayer(EagleLayer.bKeepout, EagleFill.Solid))
		Me.Add(New EagleScriptSetFillLayer(EagleLayer.tDocu, EagleFill.Solid))
		Me.Add(New EagleScriptSetFillLayer(EagleLayer.bDocu, EagleFill.Solid))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Top, Me.ConvertEagleLayerToString(EagleLayer.Top)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Bottom, Me.ConvertEagleLayerToString(EagleLayer.Bottom)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Pads, Me.ConvertEagleLayerToString(EagleLayer.Pads)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Vias, Me.ConvertEagleLayerToString(EagleLayer.Vias)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Unrouted, Me.ConvertEagleLayerToString(EagleLayer.Unrouted)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Dimension, Me.ConvertEagleLayerToString(EagleLayer.Dimension)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tPlace, Me.ConvertEagleLayerToString(EagleLayer.tPlace)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bPlace, Me.ConvertEagleLayerToString(EagleLayer.bPlace)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tOrigins, Me.ConvertEagleLayerToString(EagleLayer.tOrigins)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bOrigins, Me.ConvertEagleLayerToString(EagleLayer.bOrigins)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tNames, Me.ConvertEagleLayerToString(EagleLayer.tNames)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bNames, Me.ConvertEagleLayerToString(EagleLayer.bNames)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tValues, Me.ConvertEagleLayerToString(EagleLayer.tValues)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bValues, Me.ConvertEagleLayerToString(EagleLayer.bValues)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tStop, Me.ConvertEagleLayerToString(EagleLayer.tStop)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bStop, Me.ConvertEagleLayerToString(EagleLayer.bStop)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tCream, Me.ConvertEagleLayerToString(EagleLayer.tCream)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bCream, Me.ConvertEagleLayerToString(EagleLayer.bCream)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tFinish, Me.ConvertEagleLayerToString(EagleLayer.tFinish)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bFinish, Me.ConvertEagleLayerToString(EagleLayer.bFinish)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tGlue, Me.ConvertEagleLayerToString(EagleLayer.tGlue)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bGlue, Me.ConvertEagleLayerToString(EagleLayer.bGlue)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tTest, Me.ConvertEagleLayerToString(EagleLayer.tTest)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bTest, Me.ConvertEagleLayerToString(EagleLayer.bTest)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tKeepout, Me.ConvertEagleLayerToString(EagleLayer.tKeepout)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bKeepout, Me.ConvertEagleLayerToString(EagleLayer.bKeepout)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tRestrict, Me.ConvertEagleLayerToString(EagleLayer.tRestrict)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bRestrict, Me.ConvertEagleLayerToString(EagleLayer.bRestrict)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.vRestrict, Me.ConvertEagleLayerToString(EagleLayer.vRestrict)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Drills, Me.ConvertEagleLayerToString(EagleLayer.Drills)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Holes, Me.ConvertEagleLayerToString(EagleLayer.Holes)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Milling, Me.ConvertEagleLayerToString(EagleLayer.Milling)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Measures, Me.ConvertEagleLayerToString(EagleLayer.Measures)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Document, Me.ConvertEagleLayerToString(EagleLayer.Document)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.Reference, Me.ConvertEagleLayerToString(EagleLayer.Reference)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.tDocu, Me.ConvertEagleLayerToString(EagleLayer.tDocu)))
		Me.Add(New EagleScriptLayerChange(EagleLayer.bDocu, Me.ConvertEagleLayerToString(EagleLayer.bDocu)))
	End Sub

	''' <summary>
	''' Picks the side from the copper in the padstack. A pad on layer "TOP" wins even when a
	''' "BOTTOM" pad also exists. With neither pad, or with no padstack, the result is the default
	''' value of Side, because tmpMountedSide starts as Nothing.
	''' </summary>
	Private Function DetermineSide(ByVal xPin As XCAMDLL.XCAMPin) As PrilaRo.Side
		Dim tmpPadstack As XCAMDLL.XCAMPadstack
		Dim tmpMountedSide As PrilaRo.Side = Nothing

		Dim tmpCopper As XCAMDLL.XCAMPad = Nothing

		If Not xPin.Padstack Is Nothing Then
			tmpPadstack = xPin.Padstack
			tmpCopper = tmpPadstack.FindPad("TOP")
			If Not tmpCopper Is Nothing Then
				tmpMountedSide = PrilaRo.Side.Top
			Else
				tmpCopper = tmpPadstack.FindPad("BOTTOM")
				If Not tmpCopper Is Nothing Then tmpMountedSide = PrilaRo.Side.Bottom
			End If
		End If
		Return tmpMountedSide
	End Function

	''' <summary>
	''' Only the first hole of the pin is checked. A mechanical pin with a hole becomes Hole, any
	''' other pin with a hole becomes ThroughHole, and a pin with no hole becomes SurfaceMount.
	''' </summary>
	Private Function DeterminePadType(ByVal xPin As XCAMDLL.XCAMPin, ByVal xPadstack As XCAMDLL.XCAMPadstack) As EaglePadType
		Dim tmpPadType As EaglePadType
		Dim tmpHole As XCAMDLL.XCAMHole

		tmpHole = xPin.FindFirstHole()

		If Not tmpHole Is Nothing Then	' a hole is found: through-hole or unmounted hole
			If xPin.PinType = XCAMDLL.XCAMPinType.Mechanical Then ' unmounted hole
				tmpPadType = EaglePadType.Hole
			Else  ' through-hole
				tmpPadType = EaglePadType.ThroughHole
			End If
		Else  ' no holes are associated with this pin: it is a surfacemount-pad
			tmpPadType = EaglePadType.SurfaceMount
		End If

		Return tmpPadType
	End Function

	''' <summary>
	''' Always resets Drillsize to 0 first. Only a circular first hole gives a non-zero size, its
	''' diameter. ImportPins treats 0 as "no drill" and then emits no drill change.
	''' </summary>
	Private Sub DetermineDrillSize(ByVal xPin As XCAMDLL.XCAMPin, ByVal xPadstack As XCAMDLL.XCAMPadstack, ByRef Drillsize As Double)
		Dim xHole As XCAMDLL.XCAMHole
		Dim xCircle As XCAMDLL.XCAMCircle

		xHole = xPin.FindFirstHole()
		Drillsize = 0.0#

		If Not xHole Is Nothing Then
			If Not xHole.Primitive Is Nothing Then
				Select Case xHole.Primitive.Type
					Case XCAMDLL.XCAMPrimitiveType.Circle
						xCircle = xHole.Primitive
						Drillsize = xCircle.Diameter
				End Select
			End If
		End If
	End Sub

	''' <summary>
	''' Only circle and square primitives set Shape. For a rectangle, any other type, or a missing
	''' pad or primitive, Shape keeps the value it came in with, which the overload below has
	''' already set to Nothing.
	''' </summary>
	Private Sub DetermineShape(ByVal xPad As XCAMDLL.XCAMPad, ByRef Shape As String)
		If Not xPad Is Nothing Then
			If Not xPad.Primitive Is Nothing Then
				Select Case xPad.Primitive.Type
					Case XCAMDLL.XCAMPrimitiveType.Circle
						Shape = "Round"
					Case XCAMDLL.XCAMPrimitiveType.Square
						Shape = "Square"
				End Select
			End If
		End If
	End Sub

	''' <summary>
	''' Gives length, width, roundness (a percentage) and rotation for Eagle's pad. If the pad has
	''' no primitive, all four outputs are left as they were passed in.
	''' </summary>
	Private Sub DeterminePadDimensions(ByVal Pad As XCAMDLL.XCAMPad, ByRef Length As Double, ByRef Width As Double, ByRef Roundness As Integer, ByRef Rotation As Double)
		Dim tmpCircle As XCAMDLL.XCAMCircle
		Dim tmpSquare As XCAMDLL.XCAMSquare
		Dim tmpRectangle As XCAMDLL.XCAMRectangle

		If Not Pad.Primitive Is Nothing Then
			Rotation = Pad.Rotation
			Select Case Pad.Primitive.Type
				Case XCAMDLL.XCAMPrimitiveType.Circle
					tmpCircle = Pad.Primitive
					Length = tmpCircle.Diameter
					Width = tmpCircle.Diameter
					Roundness = 100
				Case XCAMDLL.XCAMPrimitiveType.Square
					tmpSquare = Pad.Primitive
					Length = tmpSquare.Size
					Width = tmpSquare.Size
					Roundness = 0
					' A square counts as fully round (100) only when its corner style is Round and
					' all four corner switches are on. Otherwise its roundness is 0.
					If (tmpSquare.CornerStyle = XCAMDLL.XCAMCornerStyle.Round And tmpSquare.CornerSwitch(0) And tmpSquare.CornerSwitch(1) And tmpSquare.CornerSwitch(2) And tmpSquare.CornerSwitch(3)) Then
						Roundness = 100
					End If
				Case XCAMDLL.XCAMPrimitiveType.Rectangle
					tmpRectangle = Pad.Primitive
					Length = tmpRectangle.Length
					Width = tmpRectangle.Width
					Roundness = 0
					If (tmpRectangle.CornerStyle = XCAMDLL.XCAMCornerStyle.Round) And (tmpRectangle.CornerSwitch(0)) And (tmpRectangle.CornerSwitch(1)) And (tmpRectangle.CornerSwitch(2)) And (tmpRectangle.CornerSwitch(3)) Then
						' Roundness is the corner length as a percentage of half the width.
						' Example: width 0.05 and corner length 0.01 give 0.01 / 0.025 * 100 = 40.
						' The rounded Double is narrowed into the Integer output.
						Roundness = Math.Round(((tmpRectangle.CornerLength / (tmpRectangle.Width / 2)) * 100), 0)
					End If
			End Select
		End If
	End Sub

	''' <summary>
	''' Takes the pad on "BOTTOM" when the pin is mounted on the bottom, and the pad on "TOP" in
	''' every other case, then fills in shape and dimensions from that one pad. Shape is cleared
	''' first, so a missing pad gives Nothing.
	''' </summary>
	Private Sub DetermineShape(ByVal xPin As XCAMDLL.XCAMPin, ByVal xPadstack As XCAMDLL.XCAMPadstack, ByRef Length As Double, ByRef Width As Double, ByRef Roundness As Integer, ByRef Rotation As Double, ByRef Shape As String, ByVal MountedSide As PrilaRo.Side)
		Dim tmpCopper As XCAMDLL.XCAMPad

		Shape = Nothing

		' determine the pad shape
		If MountedSide = PrilaRo.Side.Bottom Then
			tmpCopper = xPadstack.FindPad("BOTTOM")
			If Not tmpCopper Is Nothing Then
				DetermineShape(tmpCopper, Shape)
				DeterminePadDimensions(tmpCopper, Length, Width, Roundness, Rotation)
			End If
		Else
			tmpCopper = xPadstack.FindPad("TOP")
			If Not tmpCopper Is Nothing Then
				DetermineShape(tmpCopper, Shape)
				DeterminePadDimensions(tmpCopper, Length, Width, Roundness, Rotation)
			End If
		End If

	End Sub

	''' <summary>
	''' Turns the pin's own artworks into polygons. Artwork coordinates are offsets from the pin, so
	''' the pin position is added to each one. The two Boolean flags are only ever set to True here:
	''' a shape on tCream or bCream sets CustomPastemask, and one on tStop or bStop sets
	''' CustomSoldermask. The caller resets both flags before each pin. Returns Nothing when no
	''' artwork produced a shape.
	''' </summary>
	Private Function Generate_AssociatedCoppers(ByVal xPin As XCAMDLL.XCAMPin, ByRef CustomSoldermask As Boolean, ByRef CustomPastemask As Boolean) As List(Of EagleScriptShape)
		Dim tmpCoppers As List(Of EagleScriptShape) = Nothing
		Dim tmpVertices As List(Of XCAMDLL.XCAMVertex) = Nothing
		Dim tmpArtwork As XCAMDLL.XCAMArtwork

		Dim tmpLayer As EagleLayer
		Dim tmpEagleScriptPolygon As EagleScriptPolygon

		Dim tmpRectangle As XCAMDLL.XCAMRectangle
		Dim tmpRectangleArtwork As XCAMDLL.XCAMRectangleArtwork
		Dim tmpVG As XCAMDLL.XCAMVertexGenerator
		Dim tmpSquare As XCAMDLL.XCAMSquare
		Dim tmpSquareArtwork As XCAMDLL.XCAMSquareArtwork
		Dim tmpPoly As XCAMDLL.XCAMPoly
		Dim tmpPolyArtwork As XCAMDLL.XCAMPolyArtwork

		If Not xPin.Artworks Is Nothing Then
			For Each tmpArtwork In xPin.Artworks

				Select Case tmpArtwork.Type
					Case XCAMDLL.XCAMArtworkType.Rectangle
						tmpRectangleArtwork = tmpArtwork
						tmpRectangle = tmpArtwork.Primitive

						tmpLayer = Map_EagleLayer(tmpRectangleArtwork.Layer)
						If tmpLayer = EagleLayer.tCream Or tmpLayer = EagleLayer.bCream Then CustomPastemask = True
						If tmpLayer = EagleLayer.tStop Or tmpLayer = EagleLayer.bStop Then CustomSoldermask = True

						tmpVG = New XCAMDLL.XCAMVertexGenerator()
						tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
						tmpVertices = tmpVG.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(xPin.X + tmpRectangleArtwork.X, xPin.Y + tmpRectangleArtwork.Y), tmpRectangleArtwork.Rotation, tmpRectangle.Length, tmpRectangle.Width, tmpRectangle.CornerStyle, tmpRectangle.CornerLength, tmpRectangle.CornerSwitch)
						' Copies the first vertex's coordinates onto the last one so the polygon
						' outline ends exactly where it began.
						tmpVertices(tmpVertices.Count - 1).X = tmpVertices(0).X
						tmpVertices(tmpVertices.Count - 1).Y = tmpVertices(0).Y

						tmpEagleScriptPolygon = New EagleScriptPolygon(tmpLayer, tmpVertices, tmpRectangleArtwork.LineWidth, tmpRectangleArtwork.Filled)
						If tmpCoppers Is Nothing Then tmpCoppers = New List(Of EagleScriptShape)
						tmpCoppers.Add(tmpEagleScriptPolygon)
					Case XCAMDLL.XCAMArtworkType.Square
						tmpSquareArtwork = tmpArtwork
						tmpSquare = tmpArtwork.Primitive

						tmpLayer = Map_EagleLayer(tmpSquareArtwork.Layer)
						If tmpLayer = EagleLayer.tCream Or tmpLayer = EagleLayer.bCream Then CustomPastemask = True
						If tmpLayer = EagleLayer.tStop Or tmpLayer = EagleLayer.bStop Then CustomSoldermask = True

						tmpVG = New XCAMDLL.XCAMVertexGenerator()
						tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
						tmpVertices = tmpVG.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(xPin.X + tmpSquareArtwork.X, xPin.Y + tmpSquareArtwork.Y), tmpSquareArtwork.Rotation, tmpSquare.Size, tmpSquare.Size, tmpSquare.CornerStyle, tmpSquare.CornerLength, tmpSquare.CornerSwitch)
						tmpVertices(tmpVertices.Count - 1).X = tmpVertices(0).X
						tmpVertices(tmpVertices.Count - 1).Y = tmpVertices(0).Y

						tmpEagleScriptPolygon = New EagleScriptPolygon(tmpLayer, tmpVertices, tmpSquareArtwork.LineWidth, tmpSquareArtwork.Filled)
						If tmpCoppers Is Nothing Then tmpCoppers = New List(Of EagleScriptShape)
						tmpCoppers.Add(tmpEagleScriptPolygon)
					Case XCAMDLL.XCAMArtworkType.Poly
						tmpPolyArtwork = tmpArtwork
						tmpPoly = tmpArtwork.Primitive

						tmpLayer = Map_EagleLayer(tmpPolyArtwork.Layer)
						If tmpLayer = EagleLayer.tCream Or tmpLayer = EagleLayer.bCream Then CustomPastemask = True
						If tmpLayer = EagleLayer.tStop Or tmpLayer = EagleLayer.bStop Then CustomSoldermask = True

						tmpVG = New XCAMDLL.XCAMVertexGenerator()
						tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
						tmpVertices = tmpVG.GenerateVertexes_Poly(New XCAMDLL.XCAMPoint(xPin.X + tmpPolyArtwork.X, xPin.Y + tmpPolyArtwork.Y), tmpPolyArtwork.Rotation, tmpPoly, tmpPolyArtwork.LineWidth, tmpPolyArtwork.Filled)
						' Only closed polys are snapped shut this way. An open poly keeps its
						' generated last vertex.
						If tmpPoly.Closed Then
							tmpVertices(tmpVertices.Count - 1).X = tmpVertices(0).X
							tmpVertices(tmpVertices.Count - 1).Y = tmpVertices(0).Y
						End If

						tmpEagleScriptPolygon = New EagleScriptPolygon(tmpLayer, tmpVertices, tmpPolyArtwork.LineWidth, tmpPolyArtwork.Filled)
						If tmpCoppers Is Nothing Then tmpCoppers = New List(Of EagleScriptShape)
						tmpCoppers.Add(tmpEagleScriptPolygon)
					' Circle artworks on a pin produce no shape here.
					Case XCAMDLL.XCAMArtworkType.Circle
				End Select

			Next
		End If
		Return tmpCoppers
	End Function

	''' <summary>
	''' Copies the pin's name and position, then derives the pad type, drill size, shape and
	''' dimensions from its padstack. Without a padstack only the name and position are written, and
	''' the other outputs keep their incoming values.
	''' </summary>
	Private Sub Extract_Dimensions(ByVal xPin As XCAMDLL.XCAMPin, ByRef PadType As EaglePadType, ByRef Name As String, ByRef Length As Double, ByRef Width As Double, ByRef Shape As String, ByRef Roundness As Integer, ByRef DrillSize As Double, ByRef Rotation As Double, ByRef X As Double, ByRef Y As Double, ByVal MountedSide As PrilaRo.Side)
		Dim tmpPadstack As XCAMDLL.XCAMPadstack
		Name = xPin.Name
		X = xPin.X
		Y = xPin.Y

		If Not xPin.Padstack Is Nothing Then
			tmpPadstack = xPin.Padstack
			PadType = DeterminePadType(xPin, tmpPadstack)
			DetermineDrillSize(xPin, tmpPadstack, DrillSize)
			DetermineShape(xPin, tmpPadstack, Length, Width, Roundness, Rotation, Shape, MountedSide)
		End If
	End Sub

	''' <summary>
	''' Builds a filled polygon with the outline of the pad's rectangle or square, centred on the
	''' pin at the pad's rotation. A square is handled as a rectangle whose length and width both
	''' equal its size. The polygon goes on the pad's mapped layer with width 0.2 and is appended to
	''' Coppers, which is created if needed and returned through ByRef.
	''' </summary>
	Private Sub GenerateBiggerPad(ByVal xPin As XCAMDLL.XCAMPin, ByVal xPad As XCAMDLL.XCAMPad, ByRef Coppers As List(Of EagleScriptShape))
		Dim tmpRotation As Double = xPad.Rotation
		Dim tmpEagleScriptPolygon As EagleScriptPolygon
		Dim tmpVertices As List(Of XCAMDLL.XCAMVertex)

		Dim tmpArtwork As XCAMDLL.XCAMRectangleArtwork
		Dim tmpPrimitive As XCAMDLL.XCAMRectangle

		Select Case xPad.Primitive.Type

			Case XCAMDLL.XCAMPrimitiveType.Rectangle
				Dim tmpOriginalPrimitive As XCAMDLL.XCAMRectangle
				Dim tmpVG As XCAMDLL.XCAMVertexGenerator

				tmpOriginalPrimitive = xPad.Primitive
				tmpArtwork = New XCAMDLL.XCAMRectangleArtwork(xPin.Format, xPin.ReadUnits, xPin.StoreUnits, xPin.ExtractUnits, 0, 0, xPad.Layer, 0.01, True, tmpRotation)
				tmpPrimitive = New XCAMDLL.XCAMRectangle(xPin.Format, xPin.ReadUnits, xPin.StoreUnits, xPin.ExtractUnits, tmpOriginalPrimitive.Length, tmpOriginalPrimitive.Width, tmpOriginalPrimitive.CornerStyle, tmpOriginalPrimitive.CornerLength, tmpOriginalPrimitive.CornerSwitch(0), tmpOriginalPrimitive.CornerSwitch(1), tmpOriginalPrimitive.CornerSwitch(2), tmpOriginalPrimitive.CornerSwitch(3), True, True, True, True)

				tmpVG = New XCAMDLL.XCAMVertexGenerator()
				tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
				tmpVertices = tmpVG.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(xPin.X + tmpArtwork.X, xPin.Y + tmpArtwork.Y), tmpRotation, tmpPrimitive.Length, tmpPrimitive.Width, tmpPrimitive.CornerStyle, tmpPrimitive.CornerLength, tmpPrimitive.CornerSwitch)

			Case XCAMDLL.XCAMPrimitiveType.Square
				Dim tmpOriginalPrimitive As XCAMDLL.XCAMSquare
				Dim tmpVG As XCAMDLL.XCAMVertexGenerator

				tmpOriginalPrimitive = xPad.Primitive
				tmpArtwork = New XCAMDLL.XCAMRectangleArtwork(xPin.Format, xPin.ReadUnits, xPin.StoreUnits, xPin.ExtractUnits, 0, 0, xPad.Layer, 0.01, True, tmpRotation)
				tmpPrimitive = New XCAMDLL.XCAMRectangle(xPin.Format, xPin.ReadUnits, xPin.StoreUnits, xPin.ExtractUnits, tmpOriginalPrimitive.Size, tmpOriginalPrimitive.Size, tmpOriginalPrimitive.CornerStyle, tmpOriginalPrimitive.CornerLength, tmpOriginalPrimitive.CornerSwitch(0), tmpOriginalPrimitive.CornerSwitch(1), tmpOriginalPrimitive.CornerSwitch(2), tmpOriginalPrimitive.CornerSwitch(3), True, True, True, True)

				tmpVG = New XCAMDLL.XCAMVertexGenerator()
				tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
				tmpVertices = tmpVG.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(xPin.X + tmpArtwork.X, xPin.Y + tmpArtwork.Y), tmpRotation, tmpPrimitive.Length, tmpPrimitive.Width, tmpPrimitive.CornerStyle, tmpPrimitive.CornerLength, tmpPrimitive.CornerSwitch)

			Case Else
				Throw New System.Exception      ' this part is not finished yet, so do not let OrCad Layout generate such files

		End Select

		tmpEagleScriptPolygon = New EagleScriptPolygon(Map_EagleLayer(xPad.Layer), tmpVertices, 0.2, True)
		If Coppers Is Nothing Then Coppers = New List(Of EagleScriptShape)
		Coppers.Add(tmpEagleScriptPolygon)
	End Sub

	Private Sub HandleOversizedPad(ByVal xPin As XCAMDLL.XCAMPin, ByVal MountedSide As PrilaRo.Side, ByRef Coppers As List(Of EagleScriptShape), ByRef Length As Double, ByRef Width As Double, ByRef CustomSoldermask As Boolean, ByRef CustomPastemask As Boolean)
		Dim xPadstack As XCAMDLL.XCAMPadstack
		Dim xPad As XCAMDLL.XCAMPad

		' The units here are inches, as the constructor sets them. Example: a pad 15 long and 2
		' wide gets one extra polygon per padstack pad, and its length becomes 13 while its width
		' stays 2.
		If Length > 13 Or Width > 13 Then	' some features of Eagle can't handle object which are bigger than 14 inch.
			' To solve this, PCB Matrix generates additional copper lines which should exceed the edge of the footprint. The footprint is therefor cutted later.
			xPadstack = xPin.Padstack
			If Not xPadstack.Pads Is Nothing Then
				For Each xPad In xPadstack.Pads
					' make a new addition copper, mapped on *every* layer to prevent holes in the solder masks (i don't like this way of working, for it gives no real solutions. But like this the vast majority of footprints with copper listed as clearance, etc can be handled)
					Call GenerateBiggerPad(xPin, xPad, Coppers)
				Next
			End If

			' limit the footprint to Eagles boundaries so OrCad Layout stops crashing
			If Length > 13 Then Length = 13
			If Width > 13 Then Width = 13
		End If
	End Sub

	''' <summary>
	''' Converts every pin that has a padstack with pads into an EaglePad instruction, followed by
	''' its extra copper polygons. Pins without pads are skipped completely. CurrentLayer is ByRef,
	''' so the layer reached here carries into ImportArtworks. CurrentDrillSize is ByVal, so drill
	''' changes are tracked only within this call.
	''' </summary>
	Public Sub ImportPins(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByRef CurrentLayer As EagleLayer, ByVal CurrentDrillSize As Double)
		Dim tmpRotation As Double, tmpWidth As Double, tmpLength As Double, tmpRoundness As Integer, tmpShape As String = Nothing
		Dim tmpDrillSize As Double, tmpVarious_X As Double, tmpVarious_Y As Double, tmpPadType As EaglePadType
		Dim tmpName As String = Nothing
		Dim tmpPin As XCAMDLL.XCAMPin = Nothing, tmpPins As XCAMDLL.XCAMPins
		Dim tmpSoldermask As Boolean, tmpPastemask As Boolean
		Dim tmpPadstack As XCAMDLL.XCAMPadstack = Nothing, tmpPin2 As XCAMDLL.XCAMPin
		Dim tmpCoppers As List(Of EagleScriptShape)
		Dim tmpMountedSide As PrilaRo.Side

		If Not xLandPattern.Pins Is Nothing Then

			tmpShape = Nothing
			tmpName = Nothing
			tmpPin = Nothing

			tmpPins = xLandPattern.Pins
			If Not tmpPins.Pins Is Nothing Then
				For Each tmpPin2 In tmpPins.Pins
					tmpPadstack = tmpPin2.Padstack
					tmpSoldermask = False : tmpPastemask = False

					If Not tmpPadstack Is Nothing Then
						If Not tmpPadstack.Pads Is Nothing Then
							' This compares only with the last pin that was converted, not with
							' all earlier ones. Example: two consecutive pins at (1.0, 2.0) leave
							' the second at (1.001, 2.001). The change is made on the XCAM pin
							' object itself.
							If Not tmpPin Is Nothing Then	' must the vertexes of all pads be unique in Eagle? Otherwise polygons can't be made.
								If tmpPin2.X = tmpPin.X And tmpPin2.Y = tmpPin.Y Then
									tmpPin2.X += 0.001
									tmpPin2.Y += 0.001
								End If
							End If

							tmpMountedSide = DetermineSide(tmpPin2)
							Call Extract_Dimensions(tmpPin2, tmpPadType, tmpName, tmpWidth, tmpLength, tmpShape, tmpRoundness, tmpDrillSize, tmpRotation, tmpVarious_X, tmpVarious_Y, tmpMountedSide)	' extract the padgeometry, pin-name,...
							' This must come after the mask flags are reset above, because
							' Generate_AssociatedCoppers only sets them to True and never back to
							' False.
							tmpCoppers = Generate_AssociatedCoppers(tmpPin2, tmpSoldermask, tmpPastemask)

							HandleOversizedPad(tmpPin2, tmpMountedSide, tmpCoppers, tmpWidth, tmpLength, tmpSoldermask, tmpPastemask)

							' Adds a drill change only for a real drill (greater than 0) that
							' differs from the last one. Several through-holes of the same size in
							' a row therefore share one change.
							If tmpDrillSize > 0 And CurrentDrillSize <> tmpDrillSize Then
								Me.Add(New EagleScriptChangeDrill(tmpDrillSize))
								CurrentDrillSize = tmpDrillSize
							End If

							' A pad goes on Bottom only when it is mounted on the bottom. Any
							' other side value selects Top. The layer switch is added before the
							' pad, so the pad is drawn on that layer.
							If tmpMountedSide = PrilaRo.Side.Bottom Then
								CheckCurrentLayer(CurrentLayer, EagleLayer.Bottom)
							Else
								CheckCurrentLayer(CurrentLayer, EagleLayer.Top)
							End If
							Me.Add(New EagleScriptPad(tmpPadType, tmpPin2.Name, tmpWidth, tmpLength, tmpShape, tmpRoundness, tmpDrillSize, tmpRotation, tmpSoldermask, tmpPastemask, New EaglePoint(tmpVarious_X, tmpVarious_Y)))
							' The copper shapes follow their pad and may switch the layer again.
							' CurrentLayer then holds the last shape's layer, and the next pad
							' switches back if it needs to.
							Call Add(tmpCoppers, CurrentLayer)
							tmpPin = tmpPin2
						End If
					End If
				Next
			End If
		End If
	End Sub

	''' <summary>
	''' Artwork on these layers is left out of the output. Because of Option Compare Text, the names
	''' match in any letter case.
	''' </summary>
	Private Function LayerUsable(ByVal Layer As String) As Boolean
		If Layer = "DOCUMENTATION" Or Layer = "KEEPOUT ALL LAYERS" Or Layer = "KEEPOUT TOP SIDE" Or Layer = "KEEPOUT OPP SIDE" Or Layer = "KEEPOUT INNER LAYERS" Or Layer = "DRILL DRAWING" Then
			Return (False)
		Else
			Return (True)
		End If
	End Function

	''' <summary>
	''' Converts the land pattern's own artwork, as opposed to pin artwork, into script shapes.
	''' Artwork on excluded layers is skipped. Each shape is preceded by a layer change when needed,
	''' through the shared CurrentLayer. Coordinates are used as they are, without adding any pin
	''' offset.
	''' </summary>
	Public Sub ImportArtworks(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByRef CurrentLayer As EagleLayer)
		Dim tmpArtworks As List(Of XCAMDLL.XCAMArtwork)
		Dim tmpArtwork As XCAMDLL.XCAMArtwork
		Dim tmpCircle As XCAMDLL.XCAMCircle
		Dim tmpCircleArtwork As XCAMDLL.XCAMCircleArtwork
		Dim tmpVertex As XCAMDLL.XCAMVertex
		Dim tmpScriptCircle As EagleScriptCircle
		Dim tmpLayer As EagleLayer
		Dim tmpLineWidth As Double
		Dim tmpVertices As List(Of XCAMDLL.XCAMVertex)
		Dim tmpLine As XCAMDLL.XCAMLine
		Dim tmpLineArtwork As XCAMDLL.XCAMLineArtwork
		Dim tmpPolygon As EagleScriptPolygon
		Dim tmpVG As XCAMDLL.XCAMVertexGenerator

		Dim tmpPoly As XCAMDLL.XCAMPoly
		Dim tmpPolyArtwork As XCAMDLL.XCAMPolyArtwork

		Dim tmpRectangle As XCAMDLL.XCAMRectangle
		Dim tmpRectangleArtwork As XCAMDLL.XCAMRectangleArtwork
		Dim tmpSquare As XCAMDLL.XCAMSquare
		Dim tmpSquareArtwork As XCAMDLL.XCAMSquareArtwork

		Dim tmpText As XCAMDLL.XCAMText
		Dim tmpTextArtwork As XCAMDLL.XCAMTextArtwork
		Dim tmpScriptText As EagleScriptText

		If Not xLandPattern.Artworks Is Nothing Then
			If Not xLandPattern.Artworks.Artworks Is Nothing Then
				tmpArtworks = xLandPattern.Artworks.Artworks
				For Each tmpArtwork In tmpArtworks
					Select Case tmpArtwork.Type
						Case XCAMDLL.XCAMArtworkType.Circle
							tmpCircleArtwork = tmpArtwork
							tmpCircle = tmpArtwork.Primitive
							If LayerUsable(tmpCircleArtwork.Layer) Then
								tmpLayer = Map_EagleLayer(tmpCircleArtwork.Layer)
								Call CheckCurrentLayer(CurrentLayer, tmpLayer)

								tmpVertices = New List(Of XCAMDLL.XCAMVertex)
								tmpVertex = New XCAMDLL.XCAMVertex(tmpCircleArtwork.X, tmpCircleArtwork.Y)
								tmpVertices.Add(tmpVertex)
								tmpLineWidth = tmpCircleArtwork.LineWidth
								' The circle is passed as a centre plus a second point. Normally
								' that point is the centre shifted by the radius: diameter 0.1 and
								' line width 0.01 give a point at X + 0.05. When the diameter is
								' not larger than the line width, the point is shifted by the
								' whole diameter and the line width becomes 0. For example,
								' diameter 0.008 and width 0.01 give X + 0.008 with width 0.
								If tmpCircle.Diameter > tmpLineWidth Then
									tmpVertex = New XCAMDLL.XCAMVertex(tmpCircleArtwork.X + (tmpCircle.Diameter / 2), tmpCircleArtwork.Y)
								Else
									tmpVertex = New XCAMDLL.XCAMVertex(tmpCircleArtwork.X + tmpCircle.Diameter, tmpCircleArtwork.Y)
									tmpLineWidth = 0.0#
								End If
								tmpVertices.Add(tmpVertex)

								' The point built second (vertex 1) is passed before the centre
								' (vertex 0), which is the argument order this constructor is
								' called with.
								tmpScriptCircle = New EagleScriptCircle(tmpLineWidth, New EaglePoint(tmpVertices(1).X, tmpVertices(1).Y), New EaglePoint(tmpVertices(0).X, tmpVertices(0).Y), tmpLayer)
								Me.Add(tmpScriptCircle)
							End If
						Case XCAMDLL.XCAMArtworkType.Line
							tmpLineArtwork = tmpArtwork
							tmpLine = tmpArtwork.Primitive
							If LayerUsable(tmpLineArtwork.Layer) Then
								tmpLayer = Map_EagleLayer(tmpLineArtwork.Layer)
								Call CheckCurrentLayer(CurrentLayer, tmpLayer)
								tmpVG = New XCAMDLL.XCAMVertexGenerator()
								tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
								tmpVertices = tmpVG.GenerateVertexes_Line(New XCAMDLL.XCAMPoint(tmpLineArtwork.X, tmpLineArtwork.Y), New XCAMDLL.XCAMPoint(tmpLine.EndPointX, tmpLine.EndPointY), tmpLineArtwork.Rotation)
								' A line becomes an unfilled polygon built from the generated
								' vertices, using the artwork's line width.
								tmpPolygon = New EagleScriptPolygon(tmpLayer, tmpVertices, tmpLineArtwork.LineWidth, False)
								Me.Add(tmpPolygon)
							End If
						Case XCAMDLL.XCAMArtworkType.Poly
							tmpPolyArtwork = tmpArtwork
							tmpPoly = tmpArtwork.Primitive
							If LayerUsable(tmpPolyArtwork.Layer) Then
								tmpLayer = Map_EagleLayer(tmpPolyArtwork.Layer)
								Call CheckCurrentLayer(CurrentLayer, tmpLayer)
								tmpVG = New XCAMDLL.XCAMVertexGenerator()
								tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
								tmpVertices = tmpVG.GenerateVertexes_Poly(New XCAMDLL.XCAMPoint(tmpPolyArtwork.X, tmpPolyArtwork.Y), tmpPolyArtwork.Rotation, tmpPoly, tmpPolyArtwork.LineWidth, tmpPolyArtwork.Filled)
								If tmpPoly.Closed Then
									tmpVertices(tmpVertices.Count - 1).X = tmpVertices(0).X
									tmpVertices(tmpVertices.Count - 1).Y = tmpVertices(0).Y
								End If
								tmpPolygon = New EagleScriptPolygon(tmpLayer, tmpVertices, tmpPolyArtwork.LineWidth, tmpPolyArtwork.Filled)
								Me.Add(tmpPolygon)
							End If
						Case XCAMDLL.XCAMArtworkType.Rectangle
							tmpRectangleArtwork = tmpArtwork
							tmpRectangle = tmpArtwork.Primitive
							If LayerUsable(tmpRectangleArtwork.Layer) Then
								tmpLayer = Map_EagleLayer(tmpRectangleArtwork.Layer)
								Call CheckCurrentLayer(CurrentLayer, tmpLayer)
								tmpVG = New XCAMDLL.XCAMVertexGenerator()
								tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
								tmpVertices = tmpVG.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(tmpRectangleArtwork.X, tmpRectangleArtwork.Y), tmpRectangleArtwork.Rotation, tmpRectangle.Length, tmpRectangle.Width, tmpRectangle.CornerStyle, tmpRectangle.CornerLength, tmpRectangle.CornerSwitch)
								tmpVertices(tmpVertices.Count - 1).X = tmpVertices(0).X
								tmpVertices(tmpVertices.Count - 1).Y = tmpVertices(0).Y
								tmpPolygon = New EagleScriptPolygon(tmpLayer, tmpVertices, tmpRectangleArtwork.LineWidth, tmpRectangleArtwork.Filled)
								Me.Add(tmpPolygon)
							End If
						Case XCAMDLL.XCAMArtworkType.Square
							tmpSquareArtwork = tmpArtwork
							tmpSquare = tmpArtwork.Primitive
							If LayerUsable(tmpSquareArtwork.Layer) Then
								tmpLayer = Map_EagleLayer(tmpSquareArtwork.Layer)
								Call CheckCurrentLayer(CurrentLayer, tmpLayer)
								tmpVG = New XCAMDLL.XCAMVertexGenerator()
								tmpVG.Type = XCAMDLL.XCAMVertexType.StartPoint_Angle_EndPoint
								tmpVertices = tmpVG.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(tmpSquareArtwork.X, tmpSquareArtwork.Y), tmpSquareArtwork.Rotation, tmpSquare.Size, tmpSquare.Size, tmpSquare.CornerStyle, tmpSquare.CornerLength, tmpSquare.CornerSwitch)
								tmpVertices(tmpVertices.Count - 1).X = tmpVertices(0).X
								tmpVertices(tmpVertices.Count - 1).Y = tmpVertices(0).Y
								tmpPolygon = New EagleScriptPolygon(tmpLayer, tmpVertices, tmpSquareArtwork.LineWidth, tmpSquareArtwork.Filled)
								Me.Add(tmpPolygon)
							End If
						Case XCAMDLL.XCAMArtworkType.Text
							tmpTextArtwork = tmpArtwork
							tmpText = tmpArtwork.Primitive
							If LayerUsable(tmpTextArtwork.Layer) Then
								tmpLayer = Map_EagleLayer(tmpTextArtwork.Layer)
								Call CheckCurrentLayer(CurrentLayer, tmpLayer)
								' Every text uses fixed size 0.7 and ratio 5, whatever size the
								' source text had.
								tmpScriptText = New EagleScriptText(tmpLayer)
								tmpScriptText.ChangeSize = New EagleScriptChangeSize(0.7)
								tmpScriptText.ChangeRatio = New EagleScriptChangeRatio(5)
								tmpScriptText.Location = New EaglePoint(tmpTextArtwork.X, tmpTextArtwork.Y)
								tmpScriptText.Rotation = tmpTextArtwork.Rotation
								' Reference designators and part types become Eagle's >NAME and
								' >VALUE placeholders, and a literal value is copied as is. Any
								' other source leaves Text unset.
								Select Case tmpText.Source
									Case XCAMDLL.XCAMTextSource.RefDes
										tmpScriptText.Text = ">NAME"
									Case XCAMDLL.XCAMTextSource.PartType
										tmpScriptText.Text = ">VALUE"
									Case XCAMDLL.XCAMTextSource.Value
										tmpScriptText.Text = tmpText.Value
								End Select
								Me.Add(tmpScriptText)
							End If
					End Select
				Next
			End If
		End If

	End Sub

	''' <summary>
	''' Emits one package: an edit that opens it, an optional description, then its pins, then its
	''' artwork. The layer starts as None, so the first shape always emits a layer change unless its
	''' layer maps to None. The drill size starts at 0, so the first real drill always emits a
	''' change. Pins come before artwork, so the layer left by the pins carries into the artwork
	''' pass.
	''' </summary>
	Public Sub Import(ByVal xLandPattern As XCAMDLL.XCAMLandPattern)
		Dim tmpLayer As EagleLayer = EagleLayer.None
		Dim tmpDrillSize As Double = 0.0#

		If Not xLandPattern.Name Is Nothing Then
			Me.Add(New EagleScriptEdit(xLandPattern.Name, EagleEditType.Package))
		End If
		If Not xLandPattern.Description Is Nothing Then
			Me.Add(New EagleScriptDescription(xLandPattern.Description))
		End If

		' import the SMT-pads, through-hole-pads and holes of the footprint 
		ImportPins(xLandPattern, tmpLayer, tmpDrillSize)
		' Receives tmpLayer as it was left by ImportPins, through ByRef.
		ImportArtworks(xLandPattern, tmpLayer)
	End Sub

	''' <summary>
	''' Adds a library description, then one blank line per land pattern. The blank line is added
	''' even for a slotted pattern, which is then skipped and not counted. NumParts grows only for
	''' imported patterns, so it matches the number of package edits that Write counts. A count of 0
	''' runs no iterations.
	''' </summary>
	Public Sub Import(ByVal xLibrary As XCAMDLL.XCAMLibrary)
		If Not xLibrary Is Nothing Then
			Dim i As Integer
			Dim tmpLandPattern As XCAMDLL.XCAMLandPattern

			Me.Add(New EagleScriptDescription("<b>PCB Matrix Packages</b><p>\n"))

			For i = 0 To CInt(xLibrary.NumLandPatterns) - 1
				tmpLandPattern = xLibrary.FindLandPattern(i)
				Me.Add(New EagleScriptBlankLine)
				' A slotted land pattern is left out of the output completely. Only its blank line
				' remains.
				If tmpLandPattern.CheckIfSlotted = False Then
					Me.Import(tmpLandPattern)
					Me.NumParts += 1
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Writes each instruction to Filename, which the StreamWriter creates or overwrites. Progress
	''' starts at 0 of NumParts and is reported after each Edit instruction. Only package edits
	''' raise the count, so with three imported packages the reports go 0, 1, 2, 3. Nothing is
	''' written, and no file is created, while the instruction list is Nothing.
	''' </summary>
	Public Sub Write(ByVal Filename As String)
		Dim tmpScriptInstruction As EagleScriptInstruction
		Dim tmpProgress As Integer = 0, tmpEditInstruction As EagleScriptEdit
		Dim sw As StreamWriter

		If Not Me.ScriptInstructions Is Nothing Then
			Call UpdateProgress_TS(Me.NumParts, 0)

			sw = New StreamWriter(Filename)
			For Each tmpScriptInstruction In Me.ScriptInstructions
				tmpScriptInstruction.Write(sw)
				If tmpScriptInstruction.Type = EagleScriptInstructionType.Edit Then
					' The instruction was checked as an Edit just above, so this cast to
					' EagleScriptEdit cannot fail.
					tmpEditInstruction = tmpScriptInstruction
					If tmpEditInstruction.EditType = EagleEditType.Package Then tmpProgress += 1
					Call UpdateProgress_TS(Me.NumParts, tmpProgress)
				End If
			Next
			sw.Close()
			sw.Dispose()
		End If
	End Sub
#End Region

#Region "   Constructors"
	''' <summary>
	''' Sets the base format to Eagle with inches for all three unit settings, then adds the header
	''' before any import. The header is built before Config is assigned.
	''' </summary>
	Public Sub New(ByVal ConfigFormat As ConfigDLL.EagleOutputConfig)
		MyBase.New(PrilaRo.PCBFormat.Eagle, PrilaRo.Units.Inches, PrilaRo.Units.Inches, PrilaRo.Units.Inches)

		Call ImportHeader()
		Me.Config = ConfigFormat
	End Sub
#End Region
End Class
