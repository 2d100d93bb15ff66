' Reads one land shape out of a regular-expression match whose groups are addressed by number, and
' writes it back out as text. Import picks one of two branches. The four-sided branch covers
' rectangle or square, with an optional corner pattern and per-corner overrides. The normal branch
' covers circle, oblong, contour, D shape and via, and each branch fills the dimension properties
' and, where it applies, the Corners list. Numeric groups hold hundredths, so captures are divided
' by 100 on import, then multiplied back and rounded in ToString; IPC7x51PadstackLandShapeCorner
' holds one corner and prints only what differs from the pattern.
Option Strict On
Option Explicit On
Option Infer Off
Imports PrilaRo.PCBFunctions
Imports PCBMatrix.XCAMFunctionsCOM
Imports IPC7x51PadstackName.IPC7x51PadstackNameFunctions
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports PCBMatrix
''' <summary>
''' Every start index passed to the Import methods is an absolute group number in the match, and
''' each method reads a fixed run of groups after it.
''' </summary>
Public Class IPC7x51PadstackLandShape
    ''' <summary>
    ''' Groups used by the four-sided branch from its start S: letter at S, dimensions at S+2 to
    ''' S+4, corner pattern from S+5, and four six-group corners whose last radius group falls at
    ''' S+33.
    ''' </summary>
    Public Shared LandShapeFourSidedLength As Integer = 34
    ''' <summary>
    ''' Groups reserved for the normal branch; the code reads its letter at the start and dimensions
    ''' at start+2 to start+4.
    ''' </summary>
    Public Shared LandShapeNormalSidedLength As Integer = 6
    ''' <summary>
    ''' Sum of both branches (34 + 6); the pad classes add this to their own prefix groups when
    ''' chaining group offsets.
    ''' </summary>
    Public Shared LandShapeLength As Integer = 40
    Public Property ShapeType() As IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType
    Public Property Length() As Double
    Public Property Width() As Double
    Public Property Diameter() As Double
    Public Property CornerShapeType() As IPC7x51PadstackNameFunctions.IPC7x51CornersShapeType
    Public Property CornerBoolean() As Boolean
    ''' <summary>
    ''' -1 marks a radius that was not given: ToString then omits the radius, and SetCorner leaves a
    ''' corner's radius alone when it receives -1.
    ''' </summary>
    Public Property CornerRadius() As Double = -1
    ''' <summary>
    ''' Stays Nothing until a corner pattern's flag group is read; ToString writes the corner
    ''' section only when this list exists.
    ''' </summary>
    Public Property Corners() As List(Of IPC7x51PadstackLandShapeCorner)
    ''' <summary>
    ''' Creates the list on first use and appends without checking for an existing corner at the
    ''' same position; GetCorner would then find only the earlier one.
    ''' </summary>
    Public Sub Add(ByVal Corner As IPC7x51PadstackLandShapeCorner)
        If Corners Is Nothing Then Corners = New List(Of IPC7x51PadstackLandShapeCorner)
        Corners.Add(Corner)
    End Sub
    ''' <summary>
    ''' Appends four corners of ShapeType in the order ul, ur, bl, br to any existing list; ToString
    ''' writes corner entries in this order. The caller passes the Corners property ByRef, so
    ''' Visual Basic writes the new list back to the property after the call.
    ''' </summary>
    Private Sub SetCorners(ByRef Corners As List(Of IPC7x51PadstackLandShapeCorner), ByVal ShapeType As IPC7x51CornersShapeType)
        Dim NewCorner As New IPC7x51PadstackLandShapeCorner
        With NewCorner
            .CornerShapeType = ShapeType
            .CornerType = PrilaRo.PCBFunctions.CornerSwitchType.UpperLeft
        End With
        If Corners Is Nothing Then Corners = New List(Of IPC7x51PadstackLandShapeCorner)
        Corners.Add(NewCorner)
        NewCorner = New IPC7x51PadstackLandShapeCorner
        With NewCorner
            .CornerShapeType = ShapeType
            .CornerType = PrilaRo.PCBFunctions.CornerSwitchType.UpperRight
        End With
        If Corners Is Nothing Then Corners = New List(Of IPC7x51PadstackLandShapeCorner)
        Corners.Add(NewCorner)
        NewCorner = New IPC7x51PadstackLandShapeCorner
        With NewCorner
            .CornerShapeType = ShapeType
            .CornerType = PrilaRo.PCBFunctions.CornerSwitchType.LowerLeft
        End With
        If Corners Is Nothing Then Corners = New List(Of IPC7x51PadstackLandShapeCorner)
        Corners.Add(NewCorner)
        NewCorner = New IPC7x51PadstackLandShapeCorner
        With NewCorner
            .CornerShapeType = ShapeType
            .CornerType = PrilaRo.PCBFunctions.CornerSwitchType.LowerRight
        End With
        If Corners Is Nothing Then Corners = New List(Of IPC7x51PadstackLandShapeCorner)
        Corners.Add(NewCorner)
    End Sub
    ''' <summary>
    ''' Gives every existing corner the pattern radius; with no list it does nothing, and the radius
    ''' is then kept only in the CornerRadius property.
    ''' </summary>
    Private Sub SetCornerRadius(ByRef Corners As List(Of IPC7x51PadstackLandShapeCorner), ByVal CornerRadius As Double)
        If Corners Is Nothing Then Exit Sub
        Dim Corner As IPC7x51PadstackLandShapeCorner
        For Each Corner In Corners
            Corner.CornerRadius = CornerRadius
        Next Corner
    End Sub
    ''' <summary>
    ''' Linear search for the first corner at the given position; returns Nothing when the list is
    ''' absent or has no such corner, and stops at the first hit.
    ''' </summary>
    Private Function GetCorner(ByVal SwitchType As PrilaRo.PCBFunctions.CornerSwitchType) As IPC7x51PadstackLandShapeCorner
        GetCorner = Nothing
        If Corners Is Nothing Then Exit Function
        Dim Corner As IPC7x51PadstackLandShapeCorner
        Dim GotCorner As Boolean = False
        Dim i As Integer = 0
        While i < Corners.Count And Not GotCorner
            Corner = Corners(i)
            If Corner.CornerType = SwitchType Then
                GetCorner = Corner
                GotCorner = True
            End If
            i += 1
        End While
    End Function
    ''' <summary>
    ''' Applies an override to a corner already created by SetCorners. Shape and flag are always
    ''' overwritten, but the radius is only overwritten when it is not -1, so an override without a
    ''' radius keeps the pattern radius. Throws when no corner at that position exists, for example
    ''' when the pattern had no flag group.
    ''' </summary>
    Private Sub SetCorner(ByVal ShapeType As IPC7x51CornersShapeType, ByVal SwitchType As PrilaRo.PCBFunctions.CornerSwitchType, ByVal CornerBoolean As Boolean, ByVal Radius As Double)
        Dim Corner As IPC7x51PadstackLandShapeCorner = GetCorner(SwitchType)
        If Corner Is Nothing Then Throw New System.Exception
        Corner.CornerBoolean = CornerBoolean
        Corner.CornerShapeType = ShapeType
        If Radius <> -1 Then Corner.CornerRadius = Radius
    End Sub
    ''' <summary>
    ''' Reads length, width and diameter from three consecutive groups starting at DimensionalStart,
    ''' each in hundredths, e.g. "250" becomes 2.5. An absent group leaves its ByRef target
    ''' unchanged; callers pass properties, which Visual Basic writes back after the call.
    ''' </summary>
    Private Sub ImportDimensions(ByVal m As Match, ByRef aLength As Double, ByRef aWidth As Double, ByRef aDiameter As Double, ByVal DimensionalStart As Integer)
        If m.Groups(DimensionalStart).Success Then
            With m.Groups(DimensionalStart)
                With .Captures(0)
                    aLength = CDbl(.ToString) / 100.0
                End With
            End With
        End If
        If m.Groups(DimensionalStart + 1).Success Then
            With m.Groups(DimensionalStart + 1)
                With .Captures(0)
                    aWidth = CDbl(.ToString) / 100.0
                End With
            End With
        End If
        If m.Groups(DimensionalStart + 2).Success Then
            With m.Groups(DimensionalStart + 2)
                With .Captures(0)
                    aDiameter = CDbl(.ToString) / 100.0
                End With
            End With
        End If
    End Sub 'ImportDimensions
    ''' <summary>
    ''' Parses one corner override: group +1 is the shape letter (r or c), +2 is the position (ul,
    ''' ur, bl or br), +3 is the flag (0 or 1) and +5 is the radius in hundredths; group +4 is not
    ''' read. Any present group marks the override as found, and only then is it applied through
    ''' SetCorner. An unknown letter, position or flag throws.
    ''' </summary>
    Private Sub ImportCorner(ByVal m As Match, ByVal CornerStart As Integer)
        Dim CornerShapeType As IPC7x51CornersShapeType
        Dim SwitchType As PrilaRo.PCBFunctions.CornerSwitchType
        Dim CornerBoolean As Boolean
        ' Stays -1 when group +5 is absent, telling SetCorner to keep the corner's current radius.
        Dim CornerRadius As Double = -1

        Dim CornerDataFound As Boolean = False
        If m.Groups(CornerStart + 1).Success Then
            With m.Groups(CornerStart + 1)
                With .Captures(0)
                    Select Case .ToString
                        Case "r"
                            CornerShapeType = IPC7x51CornersShapeType.Rounded
                        Case "c"
                            CornerShapeType = IPC7x51CornersShapeType.Chamfered
                        Case Else : Throw New Exception
                    End Select
                    CornerDataFound = True
                End With
            End With
        Else
            ' With no shape letter, the override sets the corner's shape to None rather than
            ' keeping the pattern's shape.
            CornerShapeType = IPC7x51CornersShapeType.None
        End If
        If m.Groups(CornerStart + 2).Success Then
            With m.Groups(CornerStart + 2)
                With .Captures(0)
                    Select Case .ToString
                        Case "ul"
                            SwitchType = PrilaRo.PCBFunctions.CornerSwitchType.UpperLeft
                        Case "ur"
                            SwitchType = PrilaRo.PCBFunctions.CornerSwitchType.UpperRight
                        Case "bl"
                            SwitchType = PrilaRo.PCBFunctions.CornerSwitchType.LowerLeft
                        Case "br"
                            SwitchType = PrilaRo.PCBFunctions.CornerSwitchType.LowerRight
                        Case Else : Throw New System.Exception
                    End Select
                    CornerDataFound = True
                End With
            End With
        End If
        If m.Groups(CornerStart + 3).Success Then
            With m.Groups(CornerStart + 3)
                With .Captures(0)
                    ' CInt throws on non-numeric text; any number other than 0 or 1 throws in the
                    ' Case Else.
                    Select Case CInt(.ToString)
                        Case 1 : CornerBoolean = True
                        Case 0 : CornerBoolean = False
                        Case Else : Throw New System.Exception
                    End Select
                    CornerDataFound = True
                End With
            End With
        End If
        If m.Groups(CornerStart + 5).Success Then
            With m.Groups(CornerStart + 5)
                With .Captures(0)
                    CornerRadius = CDbl(.ToString) / 100.0
                    CornerDataFound = True
                End With
            End With
        End If
        If CornerDataFound Then
            SetCorner(CornerShapeType, SwitchType, CornerBoolean, CornerRadius)
        End If
    End Sub
    ''' <summary>
    ''' Reads four corner overrides only when the group at CornerStart+1 matched; each corner spans
    ''' six groups, so ImportCorner receives CornerStart+1, +7, +13 and +19.
    ''' </summary>
    Private Sub ImportCorners(ByVal m As Match, ByVal CornerStart As Integer)
        Dim CornerNumber As Integer
        Dim CornerOffset As Integer = 6
        If m.Groups(CornerStart + 1).Success Then
            For CornerNumber = 1 To 4
                ImportCorner(m, CornerStart + 1 + CornerOffset * (CornerNumber - 1))
            Next CornerNumber
        End If
    End Sub

    ''' <summary>
    ''' Group +1 sets the pattern shape, +2 sets the flag and appends the four default corners, +3
    ''' sets the pattern radius and copies it to those corners, and +4 starts the per-corner
    ''' overrides. The order matters because the radius copy and the overrides act on the corners
    ''' created by the flag group. A missing shape group throws.
    ''' </summary>
    Private Sub ImportCornerPattern(ByVal m As Match, ByVal CornerPatternStart As Integer)
        If m.Groups(CornerPatternStart + 1).Success Then
            With m.Groups(CornerPatternStart + 1)
                With .Captures(0)
                    Select Case .ToString
                        Case "r"
                            ' No local is declared in this method, so this assigns the object's
                            ' own CornerShapeType, which ToString writes as the pattern letter.
                            CornerShapeType = IPC7x51CornersShapeType.Rounded
                        Case "c"
                            CornerShapeType = IPC7x51CornersShapeType.Chamfered
                        Case Else : Throw New System.Exception
                    End Select
                End With
            End With

            If m.Groups(CornerPatternStart + 2).Success Then
                With m.Groups(CornerPatternStart + 2)
                    With .Captures(0)
                        Select Case CInt(.ToString)
                            Case 0
                                Me.CornerBoolean = False
                                SetCorners(Corners, CornerShapeType)
                            Case 1
                                Me.CornerBoolean = True
                                SetCorners(Corners, CornerShapeType)
                            Case Else : Throw New System.Exception
                        End Select
                    End With
                End With
            End If
            If m.Groups(CornerPatternStart + 3).Success Then
                With m.Groups(CornerPatternStart + 3)
                    With .Captures(0)
                        CornerRadius = CDbl(.ToString) / 100.0
                        SetCornerRadius(Corners, CornerRadius)
                    End With
                End With
            End If
            'Import four corners
            If m.Groups(CornerPatternStart + 4).Success Then
                ImportCorners(m, CornerPatternStart + 4)
            End If
        Else
            Throw New System.Exception
        End If
    End Sub
    ''' <summary>
    ''' The letter at FourSidedLandShapeStart picks rectangle or square, dimensions follow at +2,
    ''' and a corner pattern at +5 is optional. Throws when the letter group did not match or holds
    ''' another letter.
    ''' </summary>
    Public Sub ImportFourSidedLandShape(ByVal m As Match, ByVal FourSidedLandShapeStart As Integer)
        If m.Groups(FourSidedLandShapeStart).Success Then
            With m.Groups(FourSidedLandShapeStart)
                With .Captures(0)
                    Select Case .ToString
                        Case "r"
                            ShapeType = IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Rectangle
                        Case "s"
                            ShapeType = IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Square
                        Case Else : Throw New System.Exception
                    End Select
                End With
            End With
            ImportDimensions(m, Length, Width, Diameter, FourSidedLandShapeStart + 2)
            'Import corners
            If m.Groups(FourSidedLandShapeStart + 5).Success Then
                ImportCornerPattern(m, FourSidedLandShapeStart + 5)
            End If
        Else
            Throw New System.Exception
        End If
    End Sub
    ''' <summary>
    ''' The letter selects circle, oblong, contour, D shape or via, then dimensions are read at +2;
    ''' this branch never reads corners.
    ''' </summary>
    Public Sub ImportNormalLandShape(ByVal m As Match, ByVal NormalLandShapeStart As Integer)
        If m.Groups(NormalLandShapeStart).Success Then
            With m.Groups(NormalLandShapeStart)
                With .Captures(0)
                    Select Case .ToString
                        Case "c"
                            ShapeType = IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Circular
                        Case "b"
                            ShapeType = IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Oblong
                        Case "u"
                            ShapeType = IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Contour
                        Case "d"
                            ShapeType = IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.DShape
                        Case "v"
                            ShapeType = IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Via
                        Case Else : Throw New System.Exception
                    End Select
                End With
            End With
            ImportDimensions(m, Length, Width, Diameter, NormalLandShapeStart + 2)
        Else
            Throw New System.Exception
        End If
    End Sub
    ''' <summary>
    ''' Tries the four-sided letter group at LandShapeStart+1, otherwise the normal letter group 34
    ''' groups further on (the four-sided group count); throws when neither matched.
    ''' </summary>
    Public Overridable Sub Import(ByVal m As Match, ByVal LandShapeStart As Integer)
        Dim FourSidedLandShapeStartOffset As Integer = 34

        If m.Groups(LandShapeStart + 1).Success Then
            ImportFourSidedLandShape(m, LandShapeStart + 1)
        ElseIf m.Groups(LandShapeStart + 1 + FourSidedLandShapeStartOffset).Success Then
            ImportNormalLandShape(m, LandShapeStart + 1 + FourSidedLandShapeStartOffset)
        Else
            Throw New System.Exception
        End If
    End Sub
    ''' <summary>
    ''' Builds the text as shape letter, dimensions in rounded hundredths, then the corner section.
    ''' Example: a rectangle of 2.5 by 1.2 with rounded corners, flag 1 and radius 0.05 gives
    ''' r250_120r1_5, followed by any corner overrides.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Nothing
        Select Case ShapeType
            Case IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Circular : ToString = "c"
            Case IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Square : ToString = "s"
            Case IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Rectangle : ToString = "r"
            Case IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Oblong : ToString = "b"
            Case IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Contour : ToString = "u"
            Case IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.DShape : ToString = "d"
            Case IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Via : ToString = "v"
        End Select
        ' Length and width are written only as a pair joined by "_"; Math.Round rounds exact
        ' halves to the even neighbour.
        If Length <> 0 And Width <> 0 Then ToString &= CStr(System.Math.Round((Length * 100), 0)) & "_" & CStr(System.Math.Round((Width * 100), 0))
        ' Diameter follows with no separator and is omitted when zero.
        If Diameter <> 0 Then ToString &= CStr(System.Math.Round((Diameter * 100), 0))
        If Not Corners Is Nothing Then
            ' A pattern shape of None adds no letter, but the flag digit below is still written.
            Select Case CornerShapeType
                Case IPC7x51PadstackNameFunctions.IPC7x51CornersShapeType.Chamfered : ToString &= "c"
                Case IPC7x51PadstackNameFunctions.IPC7x51CornersShapeType.Rounded : ToString &= "r"
            End Select
            If CornerBoolean Then
                ToString = ToString + "1"
            Else
                ToString = ToString + "0"
            End If
            If CornerRadius <> -1 Then
                ToString = ToString + "_" + CStr(System.Math.Round((CornerRadius * 100), 0))
            End If
            ' Corners print in list order, which is ul, ur, bl, br for lists built by SetCorners;
            ' each corner is handed the pattern values to compare against.
            For Each Corner As IPC7x51PadstackLandShapeCorner In Corners
                ToString = ToString & Corner.ToString(CornerShapeType, CornerBoolean, CornerRadius)
            Next Corner
        End If
    End Function
End Class
''' <summary>
''' One corner of a four-sided land; CornerType is its position, and the other properties may differ
''' from the owning shape's pattern.
''' </summary>
Public Class IPC7x51PadstackLandShapeCorner
    Public Property CornerType() As PrilaRo.PCBFunctions.CornerSwitchType
    Public Property CornerShapeType() As IPC7x51PadstackNameFunctions.IPC7x51CornersShapeType
    Public Property CornerBoolean() As Boolean
    Public Property CornerRadius() As Double = -1
    ''' <summary>
    ''' Writes shape letter, position code, flag digit and, when the radius differs from the
    ''' pattern's, "_" plus the radius in hundredths. Nothing is written unless the corner's shape
    ''' differs from the pattern shape, so a corner that differs only in flag or radius prints as
    ''' empty. Example: a chamfered lower-right corner with flag 0 and radius 0.10, under a rounded
    ''' pattern of radius 0.05, gives cbr0_10.
    ''' </summary>
    Public Overloads Function ToString(ByVal defShapeType As IPC7x51PadstackNameFunctions.IPC7x51CornersShapeType, ByVal defCornerBoolean As Boolean, ByVal defCornerRadius As Double) As String
        ToString = Nothing
        If CornerShapeType <> defShapeType Then
            Select Case CornerShapeType
                Case IPC7x51PadstackNameFunctions.IPC7x51CornersShapeType.Chamfered : ToString = "c"
                Case IPC7x51PadstackNameFunctions.IPC7x51CornersShapeType.Rounded : ToString = "r"
            End Select
            Select Case CornerType
                Case PrilaRo.PCBFunctions.CornerSwitchType.UpperLeft : ToString &= "ul"
                Case PrilaRo.PCBFunctions.CornerSwitchType.UpperRight : ToString &= "ur"
                Case PrilaRo.PCBFunctions.CornerSwitchType.LowerLeft : ToString &= "bl"
                Case PrilaRo.PCBFunctions.CornerSwitchType.LowerRight : ToString &= "br"
            End Select
            If CornerBoolean Then
                ToString = ToString + "1"
            Else
                ToString = ToString + "0"
            End If
            If CornerRadius <> defCornerRadius Then
                ToString = ToString + "_" + CStr(System.Math.Round((CornerRadius * 100), 0))
            End If
        End If
    End Function
End Class
