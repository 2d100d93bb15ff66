' Draws dimension callouts and free-text comments for the printed land-pattern view onto the print
' Graphics held in eGr, and declares the small structures the Calc form uses for display flags,
' input text, display layers and printer points. PrintDimens and PrintComment each reset the
' Graphics transform so model coordinates map onto the page at PrintScale around the land-pattern
' origin, then measure their text to place it. PrintDimens handles horizontal, vertical and
' angular dimensions, calling PrintOrthoArrow for straight arrowheads and PrintRadialArrow and
' PrintRadialTail for arcs. Colors come from the user-preference layer table, and two event
' handlers push a checkbox value into the document and keep the layer combo in step with the
' selected tab.
Imports LPCore.Calculations.DFNCalc
Imports System.ComponentModel
Imports LPCore.Data.Structures
Imports LPWControlLibrary.ViewPane

Imports LPCore
Imports LPCore.Renderers.DRC
Imports LPCore.Calculations
Imports LPCore.PropertySystem
Imports LPWControlLibrary.Buttons
Imports LPWControlLibrary.Common

Partial Public Class Calc
    Inherits System.Windows.Forms.Form


#Region " Structure Definitions "

    ''' <summary>
    ''' Groups an on/off flag for each of sixteen dimension names; as a structure it is copied by
    ''' value on assignment.
    ''' </summary>
    Private Structure sDisp

        Dim C As Boolean
        Dim C1 As Boolean
        Dim C2 As Boolean
        Dim Y As Boolean
        Dim Y1 As Boolean
        Dim Y2 As Boolean
        Dim X As Boolean
        Dim X1 As Boolean
        Dim X2 As Boolean
        Dim R1 As Boolean
        Dim R2 As Boolean
        Dim V1 As Boolean
        Dim V2 As Boolean
        Dim d As Boolean
        Dim dxy As Boolean
        Dim h2 As Boolean

    End Structure

    ''' <summary>
    ''' Keeps a dimension's entered limits as text (min, max, nominal, plus and minus tolerance), so
    ''' blank or unparsed entries can be held exactly as typed.
    ''' </summary>
    Public Structure sInp
        Dim min As String
        Dim max As String
        Dim nom As String
        Dim tolp As String
        Dim tolm As String
    End Structure

    ''' <summary>
    ''' One display layer: its name, the Index used to select it in the layer combo (see
    ''' ComponentDataTabControl_SelectedIndexChanged), its visibility and its IsTop flag.
    ''' </summary>
    Public Structure sDispLyr
        Dim Name As String
        Dim Index As Integer
        Dim IsOn As Boolean
        Dim IsTop As Boolean
    End Structure

    ''' <summary>
    ''' Holds a sDispLyr for each drawable layer plus plain Boolean switches (SilkText, AssyText,
    ''' Dimensions, PinNumbers, Grid) that carry only an on/off state.
    ''' </summary>
    Public Structure sDispLyrs
        Dim LandTop As sDispLyr
        Dim LandInner As sDispLyr
        Dim InnerPlaneAntipad As sDispLyr
        Dim InnerPlaneThermal As sDispLyr
        Dim LandBottom As sDispLyr
        Dim SolderMaskTop As sDispLyr
        Dim SolderMaskBottom As sDispLyr
        Dim PasteMaskTop As sDispLyr
        Dim PasteMaskBottom As sDispLyr
        Dim SilkscreenTop As sDispLyr
        Dim SilkscreenBottom As sDispLyr
        Dim SilkText As Boolean
        Dim AssemblyTop As sDispLyr
        Dim AssemblyBottom As sDispLyr
        Dim AssyText As Boolean
        Dim CourtYard As sDispLyr
        Dim BodyOutline3D As sDispLyr
        Dim KeepoutTop As sDispLyr
        Dim KeepOutInner As sDispLyr
        Dim KeepOutBottom As sDispLyr
        Dim Component As sDispLyr
        Dim Goals As sDispLyr
        Dim Dimensions As Boolean
        Dim PinNumbers As Boolean
        Dim Grid As Boolean
    End Structure

    ''' <summary>
    ''' Single-precision point used below for print-space coordinates, arrow centres and text
    ''' positions.
    ''' </summary>
    Public Structure sGrPt
        Dim X As Single
        Dim Y As Single
    End Structure

    ''' <summary>
    ''' Printer layout values: an array of origins plus a step and a size, all as integer Point
    ''' values.
    ''' </summary>
    Public Structure sPtrPt
        Dim Origin() As Point
        Dim Stp As Point
        Dim Size As Point
    End Structure

    ''' <summary>
    ''' Integer column positions for six standard grid columns.
    ''' </summary>
    Private Structure sStdCols
        Dim comp As Integer
        Dim bld As Integer
        Dim lp As Integer
        Dim desc As Integer
        Dim link As Integer
        Dim lclarch As Integer
    End Structure

    Private Structure sThisGoal
        Dim CYX As Double
        Dim Gl1 As Double
        Dim Gl2 As Double
        Dim Gl3 As Double
    End Structure

    ''' <summary>
    ''' Page indices of ComponentDataTabControl; 2 is CalculatorSettingsTab.
    ''' </summary>
    Private Enum TabName
        Processing = 2
    End Enum

#End Region

#Region " Variable Definitions "

    ''' <summary>
    ''' Parameterless delegate types; any handler matching them takes no arguments and returns
    ''' nothing.
    ''' </summary>
    Public Delegate Sub OpenArchEventHandler()
    Public Delegate Sub OpenLinkEventHandler()
    Public Delegate Sub OpenWizardEventHandler()
    Public Delegate Sub RegisterEventHandler()

#End Region

#Region " Printing Rtns "

    ''' <summary>
    ''' Draws one dimension described by DimPt: extension lines, a baseline with arrowheads and the
    ''' label, placed inside between the extension lines or outside on a leader when the label does
    ''' not fit or ForceOut is set. Orient chooses horizontal or vertical drawing; any other value
    ''' is drawn as an angle around DimPt.Origin.
    ''' </summary>
    Private Sub PrintDimens(ByVal DimPt As sDimPt)

        Dim h, HrzShft, VerShft As Single
        Dim ExtPtA, ExtPtB, TextPt As sGrPt
        Dim DimPtrDir As String
        Dim A1 As Double
        Dim TextStr, OffStr As String
        Dim AngStrtPtX, AngEndPt As PointF
        Dim LineLen(), Scale As Single
        Dim ExtLen As Single
        Dim AddDimExt As Boolean

        ' Pull-back dimensions are printed only while the pull-back checkbox is ticked.
        If Not ChkBxPullBk.Checked AndAlso DimPt.Value = "PB" Then Exit Sub

        Dim DimLyr As Integer = 23
        ' Pen and brush both take the printer color stored for layer entry DimLyr in the user
        ' preferences.
        Dim ThisPenColor As Color = Color.FromArgb(Globals.UsrPref.Lyr(DimLyr).PtrCol.A, _
                   Globals.UsrPref.Lyr(DimLyr).PtrCol.R, Globals.UsrPref.Lyr(DimLyr).PtrCol.G, _
                   Globals.UsrPref.Lyr(DimLyr).PtrCol.B)
        Dim ThisPen As New Pen(ThisPenColor)
        ' A GDI+ pen of width 0 always draws one device pixel wide, however far the transform
        ' scales the drawing.
        ThisPen.Width = 0
        Dim ThisBrush As New SolidBrush(ThisPenColor)

        ThisPen.StartCap = Drawing2D.LineCap.Round
        ThisPen.EndCap = Drawing2D.LineCap.Round
        ' The Finally disposes the pen and brush on every exit, including the early Exit Sub calls
        ' that skip labels for certain component types.
        Try

        With eGr.Graphics
            Dim OrTrans As sGrPt
            Dim ShiftTrans As sGrPt

            ' Translate then scale maps a model point p to ShiftTrans + PrintScale*p; with
            ' PrintScale 10, OriginOffset (1, 2) and print origin (100, 200), ShiftTrans is (90,
            ' 220) and model point (1, -2) lands on the print origin.
            OrTrans.X = Globals.LandPatrn.OriginOffset.X * PrintScale
            OrTrans.Y = Globals.LandPatrn.OriginOffset.Y * PrintScale
            ShiftTrans.X = ThisPrint.Origin.X - OrTrans.X
            ShiftTrans.Y = ThisPrint.Origin.Y + OrTrans.Y
            .ResetTransform()
            .TranslateTransform(ShiftTrans.X, ShiftTrans.Y)
            .ScaleTransform(PrintScale, PrintScale)
        End With

        ' Gaps and lengths are written in printed units divided by PrintScale, so the scale
        ' transform brings them back to 3 and 20 units on the page; LineLen holds the two
        ' extension-line lengths.
        HrzShft = 3.0F / PrintScale : VerShft = HrzShft : ReDim LineLen(1)
        ExtLen = 20.0F / PrintScale  'Length of extension line

        ' Only the first character of Offset picks the side; its full Length later sets how many
        ' text heights the baseline is pushed out. An empty Offset makes Substring throw.
        OffStr = DimPt.Offset.Substring(0, 1)

        ' AddDimExt ends up equal to ForceOut in both branches.
        If Not DimPt.ForceOut Then
            AddDimExt = False
        Else
            AddDimExt = DimPt.ForceOut
        End If

        'Since Windows occasionally chops off the last bit of a text string,
        'this code tacks on a "1" to the end of the X or Y dimension on the
        'Callout tab, keeping the "1" a different color. 
        If ChkBxTab.Checked Then
            If DimPt.Value = "X" Or DimPt.Value = "Y" Then TextStr += "1"
        Else
            'In the Callout view on the Component tab, the min_typ and max crossings 
            'are marked but have no text. Thus, ignore the T2 on the SOT223, 
            'the TC on the DFN JEDEC_MO, the S on the DFN based on EIAJ_TYPE1 and
            'the Tt and Wt points on the QFN and SON (the mins are always 0).
            If Globals.CalcType = Globals.CompType.DFN Then
                If DimPt.Value = "TC" And Not Globals.Check.TC Then
                    Exit Sub
                ElseIf DimPt.Value = "S" And Not Globals.Check.Snom Then
                    Exit Sub
                End If
            ElseIf Globals.CalcType = Globals.CompType.SOT223 Then
                If DimPt.Value = "T2" Then
                    Exit Sub
                End If
            ElseIf Globals.CalcType = Globals.CompType.QFN Then
                If DimPt.Value = "Tt" Or DimPt.Value = "Wt" Then
                    Exit Sub
                End If
            ElseIf Globals.CalcType = Globals.CompType.SON Then
                If DimPt.Value = "Tt" Or DimPt.Value = "Wt" Then
                    Exit Sub
                ElseIf DimPt.Value = "T" Then
                    ' For SON the plain T label is replaced by a longer description before it
                    ' becomes TextStr.
                    DimPt.Value = "T1 (typ) T2 is pin 1"
                End If
            ElseIf Globals.CalcType = Globals.CompType.CQFP Or Globals.CalcType = Globals.CompType.QFP Or _
            Globals.CalcType = Globals.CompType.CFP Or Globals.CalcType = Globals.CompType.SO Or _
            Globals.CalcType = Globals.CompType.SOJ Then
                If DimPt.Value = "Tt" Or DimPt.Value = "Wt" Then
                    Exit Sub
                End If
            End If
        End If

        ' The label is the dimension's Value, read only after the per-type filtering and renaming
        ' above.
        TextStr = DimPt.Value

        ' Font size 6/PrintScale becomes a fixed printed size after scaling; ThisExt, the measured
        ' label box, drives every gap and offset that follows.
        Scale = 6.0F / (PrintScale)
        Dim NewFont As New Font("System", Scale, FontStyle.Regular)
        Dim ThisExt As SizeF = eGr.Graphics.MeasureString(TextStr, NewFont)

        If DimPt.Orient = Globals.DimMod.H Then

            ExtPtA.X = DimPt.PtA.X    'This is dimension extension line starting point
            ExtPtB.X = DimPt.PtB.X

            AngStrtPtX.X = DimPt.PtA.X       'This is arrow position on base line
            AngEndPt.X = DimPt.PtB.X

            If OffStr = Globals.DimMod.Up Then  'extensiton lines are going to be up or down?
                ' Baseline h moves away from Align by one text height per Offset character, e.g.
                ' Align 10, Offset length 2, height 1.5 gives h = 7 here and 13 in the other
                ' branch; each extension line starts VerShft off its point and runs to h.
                h = DimPt.Align - (DimPt.Offset.Length * ThisExt.Height)
                LineLen(0) = Math.Abs(DimPt.PtA.Y - h)
                LineLen(1) = Math.Abs(DimPt.PtB.Y - h)
                ExtPtA.Y = DimPt.PtA.Y - VerShft
                ExtPtB.Y = DimPt.PtB.Y - VerShft
                AngStrtPtX.Y = ExtPtA.Y - LineLen(0)
                AngEndPt.Y = ExtPtB.Y - LineLen(1)
            Else
                h = DimPt.Align + (DimPt.Offset.Length * ThisExt.Height)
                LineLen(0) = Math.Abs(DimPt.PtA.Y - h)
                LineLen(1) = Math.Abs(DimPt.PtB.Y - h)
                ExtPtA.Y = DimPt.PtA.Y + VerShft
                ExtPtB.Y = DimPt.PtB.Y + VerShft
                AngStrtPtX.Y = ExtPtA.Y + LineLen(0)
                AngEndPt.Y = ExtPtB.Y + LineLen(1)
            End If

            eGr.Graphics.DrawLine(ThisPen, ExtPtA.X, ExtPtA.Y, AngStrtPtX.X, AngStrtPtX.Y)
            eGr.Graphics.DrawLine(ThisPen, ExtPtB.X, ExtPtB.Y, AngEndPt.X, AngEndPt.Y)

            Dim TextWidth, BaseBarLen As Single

            ' Inside placement needs the label width plus one text height of clearance on each
            ' side; e.g. width 4, height 2 needs 8, so a 6-wide gap sends the label outside.
            TextWidth = ThisExt.Width + 2 * ThisExt.Height
            BaseBarLen = Math.Abs(ExtPtA.X - ExtPtB.X)

            ' Outside case: the baseline spans the two points, arrowheads sit on the extension
            ' lines with their tails running away from each other, and a leader of length ExtLen
            ' leads from one end to the label.
            If TextWidth > BaseBarLen Or AddDimExt Then

                'Draw AngleBase
                eGr.Graphics.DrawLine(ThisPen, AngStrtPtX.X, h, AngEndPt.X, h)

                Dim ThisArrowCenter As sGrPt
                ThisArrowCenter.X = AngStrtPtX.X : ThisArrowCenter.Y = h
                ' PrintOrthoArrow puts the tip at the centre and the head and tail on the side Rot
                ' names, so 180 here and 0 below send them in opposite directions.
                PrintOrthoArrow(ThisPen, ThisBrush, ThisArrowCenter, 180)
                ThisArrowCenter.X = AngEndPt.X : ThisArrowCenter.Y = h
                PrintOrthoArrow(ThisPen, ThisBrush, ThisArrowCenter, 0)

                ' Extend Lt reuses AngEndPt as the leader's far end, left of the start point, with
                ' the label left of it and 0.25 height clear; any other value runs the leader
                ' right of the end point.
                If DimPt.Extend = Globals.DimMod.Lt Then
                    AngEndPt.X = AngStrtPtX.X - ExtLen
                    TextPt.X = AngEndPt.X - ThisExt.Width - 0.25 * ThisExt.Height
                Else
                    AngStrtPtX.X = AngEndPt.X + ExtLen
                    TextPt.X = AngStrtPtX.X + 0.25 * ThisExt.Height
                End If

                eGr.Graphics.DrawLine(ThisPen, AngStrtPtX.X, h, AngEndPt.X, h)

                TextPt.Y = h - ThisExt.Height / 2
                eGr.Graphics.DrawString(TextStr, NewFont, ThisBrush, TextPt.X, TextPt.Y)
            Else
                ' Centres the label and shortens each baseline half to leave room for it; e.g. gap
                ' 10, width 4, height 2 puts the text at +3 and gives halves of 2.75, a 4.5 gap
                ' around 4-wide text.
                TextPt.X = AngStrtPtX.X + (BaseBarLen - ThisExt.Width) / 2.0F
                BaseBarLen = (BaseBarLen - ThisExt.Width - 0.25 * ThisExt.Height) / 2.0F
                AngStrtPtX.X = AngStrtPtX.X + BaseBarLen
                AngEndPt.X = AngEndPt.X - BaseBarLen
                eGr.Graphics.DrawLine(ThisPen, ExtPtA.X, h, AngStrtPtX.X, h)
                eGr.Graphics.DrawLine(ThisPen, ExtPtB.X, h, AngEndPt.X, h)
                TextPt.Y = h - ThisExt.Height / 2
                eGr.Graphics.DrawString(TextStr, NewFont, ThisBrush, TextPt.X, TextPt.Y)

                'Draw arrows
                Dim ThisCenter As sGrPt
                ThisCenter.X = ExtPtA.X : ThisCenter.Y = h
                ' Rotations are swapped from the outside case, so each head points away from the
                ' label toward its extension line.
                PrintOrthoArrow(ThisPen, ThisBrush, ThisCenter, 0)
                ThisCenter.X = ExtPtB.X : ThisCenter.Y = h
                PrintOrthoArrow(ThisPen, ThisBrush, ThisCenter, 180)
            End If

        ElseIf DimPt.Orient = Globals.DimMod.V Then

            ExtPtA.Y = DimPt.PtA.Y    'This is dimension extension line starting point
            ExtPtB.Y = DimPt.PtB.Y

            AngStrtPtX.Y = DimPt.PtA.Y       'This is arrow position on base line
            AngEndPt.Y = DimPt.PtB.Y

            Dim TextLen, BaseBarLen As Single
            ' Horizontal text on a vertical dimension needs only vertical room, so the fit test
            ' compares 2.75 text heights with the distance between the points.
            TextLen = 2.75F * ThisExt.Height
            BaseBarLen = Math.Abs(AngStrtPtX.Y - AngEndPt.Y)
            If OffStr = Globals.DimMod.Lt Then
                If TextLen > BaseBarLen Or AddDimExt Then
                    h = DimPt.Align - (DimPt.Offset.Length * ThisExt.Height)
                Else
                    ' When the label sits inside, centred on h, h moves out by half the text width
                    ' plus half a height per Offset character so the text clears the extension
                    ' lines; e.g. Align 10, width 4, height 2, one character gives h = 7.
                    h = DimPt.Align - (DimPt.Offset.Length * (ThisExt.Width + ThisExt.Height) / 2.0F)
                End If
                LineLen(0) = Math.Abs(DimPt.PtA.X - h)
                LineLen(1) = Math.Abs(DimPt.PtB.X - h)
                ExtPtA.X = DimPt.PtA.X - VerShft
                ExtPtB.X = DimPt.PtB.X - VerShft
                AngStrtPtX.X = ExtPtA.X - LineLen(0)
                AngEndPt.X = ExtPtB.X - LineLen(1)
            Else
                If TextLen > BaseBarLen Or AddDimExt Then
                    h = DimPt.Align + (DimPt.Offset.Length * ThisExt.Height)
                Else
                    h = DimPt.Align + (DimPt.Offset.Length * (ThisExt.Width + ThisExt.Height) / 2.0F)
                End If
                LineLen(0) = Math.Abs(DimPt.PtA.X - h)
                LineLen(1) = Math.Abs(DimPt.PtB.X - h)
                ExtPtA.X = DimPt.PtA.X + VerShft
                ExtPtB.X = DimPt.PtB.X + VerShft
                AngStrtPtX.X = ExtPtA.X + LineLen(0)
                AngEndPt.X = ExtPtB.X + LineLen(1)
            End If

            'Draw Extension Lines
            eGr.Graphics.DrawLine(ThisPen, ExtPtA.X, ExtPtA.Y, AngStrtPtX.X, AngStrtPtX.Y)
            eGr.Graphics.DrawLine(ThisPen, ExtPtB.X, ExtPtB.Y, AngEndPt.X, AngEndPt.Y)

            If TextLen > BaseBarLen Or AddDimExt Then

                'Draw AngleBase
                eGr.Graphics.DrawLine(ThisPen, h, AngEndPt.Y, h, AngStrtPtX.Y)
                Dim ThisArrowCenter As sGrPt

                'Draw Arrowheads and Text
                ThisArrowCenter.X = h : ThisArrowCenter.Y = AngStrtPtX.Y
                PrintOrthoArrow(ThisPen, ThisBrush, ThisArrowCenter, 90)
                ThisArrowCenter.X = h : ThisArrowCenter.Y = AngEndPt.Y
                ' A1 keeps the tail length returned by PrintOrthoArrow; the leader runs that far
                ' along the baseline before turning sideways by ExtLen to the label.
                A1 = PrintOrthoArrow(ThisPen, ThisBrush, ThisArrowCenter, 270)

                ' UpLt and UpRt lead off from the start point; any other Extend leads off from the
                ' end point, with DnLt putting the label on the left and any other value on the
                ' right.
                If DimPt.Extend = Globals.DimMod.UpLt Or DimPt.Extend = Globals.DimMod.UpRt Then
                    AngEndPt.Y = AngStrtPtX.Y - A1
                    eGr.Graphics.DrawLine(ThisPen, h, AngStrtPtX.Y, h, AngEndPt.Y)
                    If DimPt.Extend = Globals.DimMod.UpLt Then
                        AngEndPt.X = h - ExtLen
                        TextPt.X = AngEndPt.X - ThisExt.Width - 0.25 * ThisExt.Height
                    Else
                        AngEndPt.X = h + ExtLen
                        TextPt.X = AngEndPt.X + 0.25 * ThisExt.Height
                    End If
                    eGr.Graphics.DrawLine(ThisPen, h, AngEndPt.Y, AngEndPt.X, AngEndPt.Y)
                    TextPt.Y = AngEndPt.Y - ThisExt.Height / 2.0F
                Else
                    AngStrtPtX.Y = AngEndPt.Y + A1
                    eGr.Graphics.DrawLine(ThisPen, h, AngEndPt.Y, h, AngStrtPtX.Y)
                    If DimPt.Extend = Globals.DimMod.DnLt Then
                        AngStrtPtX.X = h - ExtLen
                        TextPt.X = AngStrtPtX.X - ThisExt.Width - 0.25 * ThisExt.Height
                    Else
                        AngStrtPtX.X = h + ExtLen
                        TextPt.X = AngStrtPtX.X + 0.25 * ThisExt.Height
                    End If
                    TextPt.Y = AngStrtPtX.Y - ThisExt.Height / 2.0F
                    eGr.Graphics.DrawLine(ThisPen, h, AngStrtPtX.Y, AngStrtPtX.X, AngStrtPtX.Y)
                End If
                eGr.Graphics.DrawString(TextStr, NewFont, ThisBrush, TextPt.X, TextPt.Y)
            Else
                ' Centres the label vertically and clears 2.75 heights around it; e.g. gap 12,
                ' height 2 puts the text at +5 and leaves two 3.25 segments.
                TextPt.Y = AngStrtPtX.Y + (BaseBarLen - ThisExt.Height) / 2.0F
                BaseBarLen = (BaseBarLen - 2.75 * ThisExt.Height) / 2.0F
                AngStrtPtX.Y = AngStrtPtX.Y + BaseBarLen
                AngEndPt.Y = AngEndPt.Y - BaseBarLen
                eGr.Graphics.DrawLine(ThisPen, h, ExtPtA.Y, h, AngStrtPtX.Y)
                eGr.Graphics.DrawLine(ThisPen, h, ExtPtB.Y, h, AngEndPt.Y)
                TextPt.X = h - ThisExt.Width / 2.0F
                eGr.Graphics.DrawString(TextStr, NewFont, ThisBrush, TextPt.X, TextPt.Y)

                'Draw arrows
                Dim ThisCenter As sGrPt
                ThisCenter.X = h : ThisCenter.Y = ExtPtA.Y
                PrintOrthoArrow(ThisPen, ThisBrush, ThisCenter, 270)
                ThisCenter.X = h : ThisCenter.Y = ExtPtB.Y
                PrintOrthoArrow(ThisPen, ThisBrush, ThisCenter, 90)
            End If

        Else    'Assume dimension is angular

            ' Angular labels switch to the Symbol font sized from the viewer's DrawScale, measured
            ' on Gr rather than eGr.
            NewFont.Dispose()
            NewFont = New Font("Symbol", 20.0F / Me.PctrBxViewer.ThisPicture.DrawScale, FontStyle.Regular)
            ThisExt = Gr.MeasureString(TextStr, NewFont)
            ' VerShft is reused as the arc radius: Align plus half a text height plus the 3-unit
            ' gap, plus one height for every Offset character past the first; CircA is the
            ' diameter and DimVal the circumference.
            VerShft = DimPt.Align + ThisExt.Height / 2.0F + VerShft
            If DimPt.Offset.Length > 1 Then VerShft = VerShft + (DimPt.Offset.Length - 1) * ThisExt.Height

            Dim CircA As Single = 2.0F * VerShft

            'Compute Dimension Circles
            Dim TempC, DimVal As Single
            DimVal = Math.Abs(CircA * Math.PI)

            Dim ThisArrowCenter As sGrPt
            ' Each extension line runs from PtA.X (then PtB.X) plus the gap out to the radius plus
            ' the gap, with RotatePoint placing it along the start or end angle about
            ' DimPt.Origin.
            Dim StpAngEnd As Single = (DimPt.StartAngle + DimPt.Sweep)
            AngStrtPtX.X = DimPt.PtA.X + HrzShft : AngStrtPtX.Y = 0.0!
            Dim NewPt1 As PointF = RotatePoint(DimPt.Origin, AngStrtPtX, DimPt.StartAngle, False)
            AngStrtPtX.X = VerShft + HrzShft : Dim ExtCstmFlT1 As PointF = RotatePoint(DimPt.Origin, AngStrtPtX, DimPt.StartAngle, False)
            eGr.Graphics.DrawLine(ThisPen, NewPt1.X, NewPt1.Y, ExtCstmFlT1.X, ExtCstmFlT1.Y)
            ThisArrowCenter.X = ExtCstmFlT1.X : ThisArrowCenter.Y = ExtCstmFlT1.Y

            AngStrtPtX.X = DimPt.PtB.X + HrzShft : NewPt1 = RotatePoint(DimPt.Origin, AngStrtPtX, StpAngEnd, False)
            AngStrtPtX.X = VerShft + HrzShft : ExtCstmFlT1 = RotatePoint(DimPt.Origin, AngStrtPtX, StpAngEnd, False)
            eGr.Graphics.DrawLine(ThisPen, NewPt1.X, NewPt1.Y, ExtCstmFlT1.X, ExtCstmFlT1.Y)

            'Compute text position in case of radial arrows
            AngStrtPtX.X = VerShft : AngStrtPtX.Y = 0.0F
            ' NewPt1 and ExtCstmFlT1 now hold the arc's two ends, where the arrowheads go.
            NewPt1 = RotatePoint(DimPt.Origin, AngStrtPtX, DimPt.StartAngle, False)
            ExtCstmFlT1 = RotatePoint(DimPt.Origin, AngStrtPtX, DimPt.StartAngle + DimPt.Sweep, False)
            ' TempC is the arc length of the sweep; e.g. radius 10 gives a circumference of about
            ' 62.83 and a 90 degree sweep about 15.71.
            TempC = Math.Abs(DimPt.Sweep / 360.0F) * DimVal

            ' AngEndPt now holds the top-left corner of the circle's bounding square, which
            ' DrawArc expects.
            AngEndPt.X = DimPt.Origin.X - VerShft : AngEndPt.Y = DimPt.Origin.Y - VerShft

            Dim AngSw, C2 As Single
            Dim ArTxPt As PointF
            A1 = 2.75F * ThisExt.Height

            'Draw Mesaurement Arrow if true
            If TempC > A1 And Not DimPt.ForceOut Then
                ' Two arcs run inward from the ends, leaving a gap for the label at mid-sweep:
                ' with height 2, A1 = 5.5, TempC becomes (15.71 - 2.75)/2 = 6.48 and AngSw about
                ' 37.1 degrees, leaving about 15.8 of the 90 degrees for text.
                TempC = (TempC - A1 / 2) / 2
                AngSw = (TempC / DimVal) * 360
                eGr.Graphics.DrawArc(ThisPen, AngEndPt.X, AngEndPt.Y, CircA, CircA, DimPt.StartAngle, AngSw)
                eGr.Graphics.DrawArc(ThisPen, AngEndPt.X, AngEndPt.Y, CircA, CircA, StpAngEnd, -AngSw)
                PrintRadialArrow(ThisBrush, NewPt1, DimPt.StartAngle, CircA, -1)
                PrintRadialArrow(ThisBrush, ExtCstmFlT1, StpAngEnd, CircA, 1)
                AngStrtPtX.X = VerShft : AngStrtPtX.Y = 0.0F
                ArTxPt = RotatePoint(DimPt.Origin, AngStrtPtX, DimPt.StartAngle + DimPt.Sweep / 2, False)
            Else
                ' Otherwise the whole sweep is drawn, tails extend past both ends, the arrowheads
                ' flip to point in from outside, and the label sits two tail angles past the end
                ' for Extend Rt or before the start for any other value.
                eGr.Graphics.DrawArc(ThisPen, AngEndPt.X, AngEndPt.Y, CircA, CircA, DimPt.StartAngle, DimPt.Sweep)
                PrintRadialTail(ThisPen, AngEndPt, CircA, DimPt.StartAngle, -1)
                C2 = Math.Abs(PrintRadialTail(ThisPen, AngEndPt, CircA, StpAngEnd, 1))
                PrintRadialArrow(ThisBrush, NewPt1, DimPt.StartAngle, CircA, 1)
                PrintRadialArrow(ThisBrush, ExtCstmFlT1, StpAngEnd, CircA, -1)
                AngStrtPtX.X = VerShft : AngStrtPtX.Y = 0.0F
                If DimPt.Extend = Globals.DimMod.Rt Then
                    ArTxPt = RotatePoint(DimPt.Origin, AngStrtPtX, DimPt.StartAngle + DimPt.Sweep + 2 * C2, False)
                Else
                    ArTxPt = RotatePoint(DimPt.Origin, AngStrtPtX, DimPt.StartAngle - 2 * C2, False)
                End If
            End If
            ' Shifts by half the measured box so the text is centred on the computed point.
            ArTxPt.X = ArTxPt.X - ThisExt.Width / 2 : ArTxPt.Y = ArTxPt.Y - ThisExt.Height / 2
            eGr.Graphics.DrawString(TextStr, NewFont, ThisBrush, ArTxPt.X, ArTxPt.Y)
        End If
        NewFont.Dispose()
        Finally
            ThisPen.Dispose()
            ThisBrush.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Draws a free-text note at Cmnt.Origin with the same page transform and font size as
    ''' PrintDimens, offset by the measured text box according to Justify and Align.
    ''' </summary>
    Private Sub PrintComment(ByVal Cmnt As sCmnt)

        Dim DimLyr As Integer = 23
        Dim ThisColor As Color = Color.FromArgb(Globals.UsrPref.Lyr(DimLyr).PtrCol.A, _
                   Globals.UsrPref.Lyr(DimLyr).PtrCol.R, Globals.UsrPref.Lyr(DimLyr).PtrCol.G, _
                   Globals.UsrPref.Lyr(DimLyr).PtrCol.B)
        Dim ThisPen As New Pen(ThisColor)
        Dim ThisBrush As New SolidBrush(ThisColor)

        ' Need to change the origin to the LandPattern origin 
        ' to Print the correct location for these items

        With eGr.Graphics
            Dim OrTrans As sGrPt
            Dim ShiftTrans As sGrPt

            OrTrans.X = Globals.LandPatrn.OriginOffset.X * PrintScale
            OrTrans.Y = Globals.LandPatrn.OriginOffset.Y * PrintScale
            ShiftTrans.X = ThisPrint.Origin.X - OrTrans.X
            ShiftTrans.Y = ThisPrint.Origin.Y + OrTrans.Y
            .ResetTransform()
            .TranslateTransform(ShiftTrans.X, ShiftTrans.Y)
            .ScaleTransform(PrintScale, PrintScale)
        End With

        Dim TextStr As String
        Dim Origin As sGrPt
        TextStr = Cmnt.Value

        Dim Scale As Single
        Scale = 6.0F / (PrintScale)
        Dim NewFont As New Font("System", Scale, FontStyle.Regular)
        Dim ThisExt As SizeF = eGr.Graphics.MeasureString(TextStr, NewFont)
        With Cmnt
            ' Justify picks which part of the text box meets Origin.X: left edge for Lt, right
            ' edge for Rt, centre for any other value.
            Select Case .Justify
                Case Globals.DimMod.Lt ' Left
                    Origin.X = Cmnt.Origin.X
                Case Globals.DimMod.Rt ' Right
                    Origin.X = Cmnt.Origin.X - ThisExt.Width
                Case Else 'Center
                    Origin.X = Cmnt.Origin.X - ThisExt.Width / 2.0F
            End Select
            ' Up puts the text's bottom half a height above Origin.Y, Dn puts its top half a
            ' height below, and any other value centres it.
            Select Case .Align
                Case Globals.DimMod.Up ' Up
                    Origin.Y = Cmnt.Origin.Y - 1.5 * ThisExt.Height
                Case Globals.DimMod.Dn ' Down
                    Origin.Y = Cmnt.Origin.Y + 0.5 * ThisExt.Height
                Case Else 'Center
                    Origin.Y = Cmnt.Origin.Y - ThisExt.Height / 2.0F
            End Select
        End With

        eGr.Graphics.DrawString(TextStr, NewFont, ThisBrush, Origin.X, Origin.Y)
        NewFont.Dispose()
        ThisBrush.Dispose()
        ThisPen.Dispose()

    End Sub

    ''' <summary>
    ''' Fills a triangular head with its tip at origin and its base Ht back toward negative Y for
    ''' 90, negative X for 180, positive Y for 270 and positive X otherwise, half-width HW, then
    ''' draws a tail of length HL from the tip; returns HL so callers can size leaders.
    ''' </summary>
    Private Function PrintOrthoArrow(ByVal pn As Pen, ByVal Br As SolidBrush, ByVal origin As sGrPt, ByVal Rot As Integer) As Double
        'This is dimension and measurement arrow 
        Dim HL, Ht, HW As Single
        Dim sTxtPt As PointF
        Dim PlObArrow(2) As PointF

        ' Sizes are printed units divided by PrintScale, e.g. PrintScale 2 gives HL 5.5, Ht 4.5
        ' and HW 1.
        HL = 11.0F / (PrintScale)
        Ht = 9.0F / (PrintScale)
        HW = 2.0F / (PrintScale)

        PlObArrow(0).X = origin.X
        PlObArrow(0).Y = origin.Y
        Select Case Rot
            Case 90 'Draw Down Arrow
                PlObArrow(1).X = origin.X - HW
                PlObArrow(1).Y = origin.Y - Ht
                PlObArrow(2).X = origin.X + HW
                PlObArrow(2).Y = origin.Y - Ht
                sTxtPt.X = origin.X
                sTxtPt.Y = origin.Y - HL
            Case 180 'Draw Left
                PlObArrow(1).X = origin.X - Ht
                PlObArrow(1).Y = origin.Y + HW
                PlObArrow(2).X = origin.X - Ht
                PlObArrow(2).Y = origin.Y - HW
                sTxtPt.X = origin.X - HL
                sTxtPt.Y = origin.Y
            Case 270 'Draw UP 
                PlObArrow(1).X = origin.X - HW
                PlObArrow(1).Y = origin.Y + Ht
                PlObArrow(2).X = origin.X + HW
                PlObArrow(2).Y = origin.Y + Ht
                sTxtPt.X = origin.X
                sTxtPt.Y = origin.Y + HL
            Case Else ' RT
                PlObArrow(1).X = origin.X + Ht
                PlObArrow(1).Y = origin.Y + HW
                PlObArrow(2).X = origin.X + Ht
                PlObArrow(2).Y = origin.Y - HW
                sTxtPt.X = origin.X + HL
                sTxtPt.Y = origin.Y
        End Select
        eGr.Graphics.FillPolygon(Br, PlObArrow)
        eGr.Graphics.DrawLine(pn, PlObArrow(0).X, PlObArrow(0).Y, sTxtPt.X, sTxtPt.Y)
        PrintOrthoArrow = HL
    End Function

    ''' <summary>
    ''' Returns the printer color for layer ilyr, except that a filled component-layer shape on a
    ''' TH_TO220 part takes the BG layer's color; every other type falls through the single-case
    ''' Select unchanged.
    ''' </summary>
    Private Function PrintInBGColor(ByVal Filled As Boolean, ByVal ilyr As Integer) As Color

        Dim ThisClr As Integer
        PrintInBGColor = Color.FromArgb(Globals.UsrPref.Lyr(ilyr).PtrCol.A, Globals.UsrPref.Lyr(ilyr).PtrCol.R, Globals.UsrPref.Lyr(ilyr).PtrCol.G, Globals.UsrPref.Lyr(ilyr).PtrCol.B)
        If Filled And ilyr = LayerNumber.Comp Then
            Select Case Globals.CalcType
                Case Globals.CompType.TH_TO220
                    ThisClr = LayerNumber.BG
                    PrintInBGColor = Color.FromArgb(Globals.UsrPref.Lyr(ThisClr).PtrCol.A, Globals.UsrPref.Lyr(ThisClr).PtrCol.R, Globals.UsrPref.Lyr(ThisClr).PtrCol.G, Globals.UsrPref.Lyr(ThisClr).PtrCol.B)
            End Select

        End If

    End Function

    ''' <summary>
    ''' Draws an arc extension of fixed length ax from StartAngle and returns its sweep in degrees,
    ''' signed by Dir; e.g. DIA 20 and DrawScale 10 give ax 2.6 and about 14.9 degrees.
    ''' </summary>
    Private Function PrintRadialTail(ByVal pn As Pen, ByVal Origin As PointF, ByVal DIA As Single, ByVal StartAngle As Single, ByVal Dir As Integer) As Single
        Dim SwAng, ax As Single
        Dim C1, VarTail As Double
        ax = 26.0F / PctrBxViewer.ThisPicture.DrawScale
        C1 = Math.PI * DIA
        VarTail = (360.0F * (ax / C1))
        SwAng = Dir * VarTail
        eGr.Graphics.DrawArc(pn, Origin.X, Origin.Y, DIA, DIA, StartAngle, SwAng)
        PrintRadialTail = SwAng
    End Function
    ''' <summary>
    ''' Fills a triangular head with its tip at Origin, length HL and half-width HT, rotated to lie
    ''' along the circle at that point; the sign of Dir picks which way round it faces.
    ''' </summary>
    Private Sub PrintRadialArrow(ByVal Br As SolidBrush, ByVal Origin As PointF, ByVal StartAngle As Single, ByVal DIA As Single, ByVal Dir As Integer)
        Dim HL, HT As Double
        Dim C1, C2, C3, Center, Ang1 As Double
        Dim ArwAng As Integer
        Dim AngTail As Double
        Dim PlPts(2) As PointF
        HL = 20.0F / PctrBxViewer.ThisPicture.DrawScale
        HT = 5.0F / PctrBxViewer.ThisPicture.DrawScale
        C2 = 24.0F / PctrBxViewer.ThisPicture.DrawScale
        C1 = Math.PI * DIA
        Center = DIA / 2.0
        ' AngTail is half the angle, in degrees, subtended by an arc as long as the head; Ang1
        ' derived from it tilts the head away from StartAngle plus or minus 90.
        AngTail = (360.0F * (HL / C1)) / 2.0F
        C3 = (2.0F * (Center * Sin(AngTail)))
        C2 = (2.0F * (Center * Cosin(AngTail)))
        Ang1 = ATan2(C2, C3)
        ' ArwAng is an Integer, so the computed angle is rounded to whole degrees before rotating.
        If Dir < 0 Then ArwAng = StartAngle + 90.0F + Ang1 Else ArwAng = StartAngle - 90.0F - Ang1
        PlPts(0).X = Origin.X : PlPts(0).Y = Origin.Y
        ' Base corners start HL along X and HT either side of the tip, then RotatePoint turns them
        ' by ArwAng about the tip.
        PlPts(1).X = Origin.X + HL : PlPts(1).Y = Origin.Y + HT
        PlPts(1) = RotatePoint(Origin, PlPts(1), ArwAng, True)
        PlPts(2).X = Origin.X + HL : PlPts(2).Y = Origin.Y - HT
        PlPts(2) = RotatePoint(Origin, PlPts(2), ArwAng, True)
        eGr.Graphics.FillPolygon(Br, PlPts)
    End Sub
#End Region

#Region " Diaplay Rtns "

    Private Sub ChkBxAppendThermalName_CheckedChanged(ByVal sender As Object, _
              ByVal e As System.EventArgs) _
                                Handles ChkBxAppendThermalName.CheckedChanged
        ' Ignored while InhibitInp or InhibitRst is set, so changes made while either flag is up
        ' reach neither the document nor SettingChanged.
        If Me.InhibitInp Or Me.InhibitRst Then Exit Sub
        Globals.ThisDoc.Comp.Misc.addThermalToLandPatternName = ChkBxAppendThermalName.Checked
        SettingChanged()
    End Sub

    Private Sub ComponentDataTabControl_SelectedIndexChanged(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) _
                   Handles ComponentDataTabControl.SelectedIndexChanged

        ' Only the Component and Land Pattern tabs move the layer combo, to the Index stored for
        ' the matching layer; any other tab leaves it as it is.
        Select Case ComponentDataTabControl.SelectedTab.Name
            Case ComponentTab.Name
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.Component.Index

            Case LandPatternTab.Name
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.LandTop.Index

        End Select
    End Sub


#End Region

 
End Class
