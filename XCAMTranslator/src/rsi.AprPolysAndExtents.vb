' Turns pad, padstack, pin and footprint records from the shared doc into polygons and bounding
' extents, and manages the output log and the decal and part input streams. makeAprPoly picks a
' polygon builder from the pad's shape name. getPSExtents combines a padstack's drill slot with
' the polygons of its padforms. getPinListExtents places each pin's padstack box at the pin's
' position, and getGeomExtents gathers footprint pieces, text, attributes, pins and matching
' complex pads. getPSExtents and getPinListExtents only widen the xmin/xmax/ymin/ymax passed by
' reference, so callers must give them starting values; the logging error handlers write to Out,
' which getTargetPath must open first, and the line readers need getDecalFile or getPartFile to
' have opened their handle.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.IO.File
Imports System.IO.Directory
Imports Microsoft.VisualBasic
Imports System.Math
Imports XCAMDLL

Partial Public Class RSI


#Region "Main data conversion functions"

    ''' <summary>
    ''' Builds an oblong pad as one closed two-vertex polyline whose line width is the pad's smaller
    ''' dimension, so the width supplies the pad's thickness and the centre line spans only the
    ''' remaining length. Only poly(0) is filled, so poly must already hold at least one element.
    ''' </summary>
    Protected Function oblAprPoly(ByRef b As doc, ByRef aI As Integer, ByRef rot As Double, ByRef poly() As polygon, ByVal layer As Integer) As ErrObject
        Dim newAngle As Double
        Dim newDistance As Double
        Dim iterator As Integer
        Dim a As Double
        Dim width As Double
        Dim vertical As Boolean
        On Error GoTo E

        ' ReDim without Preserve drops any vertices poly(0) held, leaving exactly two.
        ReDim poly(0).vertex(1)
        ' When dimA equals dimB the Else branch runs and dimB is used as the width.
        If b.padList(aI).dimA < b.padList(aI).dimB Then
            width = b.padList(aI).dimA
            vertical = False
        Else
            width = b.padList(aI).dimB
            vertical = True
        End If

        poly(0).closed = True
        poly(0).lineWidth = width
        poly(0).layer = layer

        ' Subtracting the width collapses one axis to zero; e.g. dimA 3 and dimB 1 give width 1
        ' and end points (1, 0) and (-1, 0) before dimC and dimD are added.
        poly(0).vertex(0).x_loc = (b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
        poly(0).vertex(0).y_loc = (b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD
        poly(0).vertex(1).x_loc = -(b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
        poly(0).vertex(1).y_loc = -(b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD

        ' Each vertex is turned about the coordinate origin after the dimC/dimD offset has been
        ' applied, so an offset pad swings around the origin rather than its own centre. The
        ' vertex goes to polar form (distance and Arccos angle), rot is added, and the sum passes
        ' through d2r into Sin and Cos.
        If rot <> 0 Then
            iterator = 0
            Do While iterator <= 1
                newDistance = Sqrt(square(poly(0).vertex(iterator).x_loc) + square(poly(0).vertex(iterator).y_loc))
                newAngle = Arccos(poly(0).vertex(iterator).x_loc / newDistance, poly(0).vertex(iterator).y_loc) + rot
                poly(0).vertex(iterator).y_loc = Sin(d2r(newAngle)) * newDistance
                poly(0).vertex(iterator).x_loc = Cos(d2r(newAngle)) * newDistance

                iterator = iterator + 1
            Loop
        End If
        Exit Function
' The handler logs to the Out file and re-raises with the same error number, so the calling
' function's own handler also runs.
E:
        PrintLine(Out, "Unknown error in: mdlExtents.oblAprPoly")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)  'Pass the error Function to the Next (calling) Function...
    End Function

    ''' <summary>
    ''' Builds the oblong as a filled five-vertex outline of two straight sides joined by two
    ''' half-circle arcs, with vertex 4 repeating vertex 0 to close it. The arc fields on vertex 1
    ''' and vertex 3 describe the curved segment that leaves that vertex.
    ''' </summary>
    Protected Function oblAprPoly2(ByRef b As doc, ByRef aI As Integer, ByRef rot As Double, ByRef poly() As polygon, ByVal layer As Integer) As ErrObject
        Dim newAngle As Double
        Dim newDistance As Double
        Dim iterator As Integer
        Dim a As Double
        Dim width As Double
        Dim vertical As Boolean
        On Error GoTo E

        ReDim poly(0).vertex(4)
        If b.padList(aI).dimA < b.padList(aI).dimB Then
            width = b.padList(aI).dimA
            vertical = False
        Else
            width = b.padList(aI).dimB
            vertical = True
        End If

        poly(0).closed = True
        poly(0).filled = True
        poly(0).lineWidth = width
        poly(0).layer = layer

        ' When dimA is below dimB the straight sides run along y and the caps sit at the top and
        ' bottom; e.g. dimA 1 and dimB 3 give width 1, vertex 0 at (-0.5, -1), vertex 1 at (-0.5,
        ' 1), and an arc centred at (0, 1) with radius 0.5 that starts at 180 and sweeps -180 to
        ' reach vertex 2 at (0.5, 1).
        If vertical = False Then
            poly(0).vertex(0).x_loc = -b.padList(aI).dimA / 2 + b.padList(aI).dimC
            poly(0).vertex(0).y_loc = -(b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD
            poly(0).vertex(1).x_loc = -b.padList(aI).dimA / 2 + b.padList(aI).dimC
            poly(0).vertex(1).y_loc = (b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD
            poly(0).vertex(1).arc.dA = -180
            poly(0).vertex(1).arc.cX = -(b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
            poly(0).vertex(1).arc.cY = poly(0).vertex(1).y_loc
            poly(0).vertex(1).arc.r = width / 2
            poly(0).vertex(1).arc.sa = 180
            poly(0).vertex(2).x_loc = b.padList(aI).dimA / 2 + b.padList(aI).dimC
            poly(0).vertex(2).y_loc = (b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD
            poly(0).vertex(3).x_loc = b.padList(aI).dimA / 2 + b.padList(aI).dimC
            poly(0).vertex(3).y_loc = -(b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD
            ' The bottom cap starts at angle 0 from its centre, which is vertex 3, and sweeps -180
            ' to vertex 4, the same point as vertex 0.
            poly(0).vertex(3).arc.dA = -180
            poly(0).vertex(3).arc.cX = (b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
            poly(0).vertex(3).arc.cY = poly(0).vertex(3).y_loc
            poly(0).vertex(3).arc.r = width / 2
            poly(0).vertex(3).arc.sa = 0
            poly(0).vertex(4).x_loc = -b.padList(aI).dimA / 2 + b.padList(aI).dimC
            poly(0).vertex(4).y_loc = -(b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD
        Else
            ' Otherwise the straight sides run along x; with dimA 3 and dimB 1 the top edge goes
            ' from (-1, 0.5) to (1, 0.5), the right cap is centred at (1, 0) and sweeps from 90 by
            ' -180 to (1, -0.5), and the left cap starts at 270 around (-1, 0).
            poly(0).vertex(0).x_loc = -(b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
            poly(0).vertex(0).y_loc = b.padList(aI).dimB / 2 + b.padList(aI).dimD
            poly(0).vertex(1).x_loc = (b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
            poly(0).vertex(1).y_loc = b.padList(aI).dimB / 2 + b.padList(aI).dimD
            poly(0).vertex(1).arc.dA = -180
            poly(0).vertex(1).arc.cX = poly(0).vertex(1).x_loc
            poly(0).vertex(1).arc.cY = (b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD
            poly(0).vertex(1).arc.r = width / 2
            poly(0).vertex(1).arc.sa = 90
            poly(0).vertex(2).x_loc = (b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
            poly(0).vertex(2).y_loc = -b.padList(aI).dimB / 2 + b.padList(aI).dimD
            poly(0).vertex(3).x_loc = -(b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
            poly(0).vertex(3).y_loc = -b.padList(aI).dimB / 2 + b.padList(aI).dimD
            poly(0).vertex(3).arc.dA = -180
            poly(0).vertex(3).arc.cX = poly(0).vertex(3).x_loc
            poly(0).vertex(3).arc.cY = -(b.padList(aI).dimB - width) / 2 + b.padList(aI).dimD
            poly(0).vertex(3).arc.r = width / 2
            poly(0).vertex(3).arc.sa = 270
            poly(0).vertex(4).x_loc = -(b.padList(aI).dimA - width) / 2 + b.padList(aI).dimC
            poly(0).vertex(4).y_loc = b.padList(aI).dimB / 2 + b.padList(aI).dimD
        End If

        ' Uses the same polar rotation as oblAprPoly, applied to each of the five vertex
        ' positions.
        If rot <> 0 Then
            iterator = 0
            Do While iterator <= 4
                newDistance = Sqrt(square(poly(0).vertex(iterator).x_loc) + square(poly(0).vertex(iterator).y_loc))
                newAngle = Arccos(poly(0).vertex(iterator).x_loc / newDistance, poly(0).vertex(iterator).y_loc) + rot
                poly(0).vertex(iterator).y_loc = Sin(d2r(newAngle)) * newDistance
                poly(0).vertex(iterator).x_loc = Cos(d2r(newAngle)) * newDistance

                iterator = iterator + 1
            Loop
        End If
        Exit Function
E:
        PrintLine(Out, "Unknown error in: mdlExtents.oblAprPoly2")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)  'Pass the error Function to the Next (calling) Function...
    End Function

    ''' <summary>
    ''' Brings the rotation into range, then dispatches on the pad's shape name to the builder for
    ''' that shape, each given 0 as its last argument. A shape name not listed matches no case and
    ''' leaves poly as it was.
    ''' </summary>
    Protected Function makeAprPoly(ByRef b As doc, ByRef aI As Integer, ByRef rot As Double, ByRef poly() As polygon) As ErrObject
        Dim line As Integer
        On Error GoTo E
        line = 10
        ' Only whole turns are removed from positive angles, e.g. 450 becomes 90, while negative
        ' angles pass through unchanged. Because rot is ByRef, a variable the caller passes is
        ' changed as well.
        Do While rot >= 360
            line = 20
            rot = rot - 360
        Loop
        line = 30
        Select Case b.padList(aI).shape

            ' The round family (Round, Therm Rnd, Round Antipad, Donut) calls roundAprPoly without
            ' rot and fills poly(0) directly from the pad record.
            Case "Round"
                line = 50
                roundAprPoly(poly(0), b.padList(aI), 0)

            Case "Therm Rnd"
                line = 60
                roundAprPoly(poly(0), b.padList(aI), 0)

            Case "Round Antipad"
                line = 70
                roundAprPoly(poly(0), b.padList(aI), 0)

            Case "Donut"
                line = 80
                roundAprPoly(poly(0), b.padList(aI), 0)

            ' Square, thermal square and square antipad all share squareAprPoly with the adjusted
            ' rotation.
            Case "Square"
                line = 90
                squareAprPoly(b, aI, rot, poly, 0)

            Case "Therm Sqr"
                line = 100
                squareAprPoly(b, aI, rot, poly, 0)

            Case "Square Antipad"
                squareAprPoly(b, aI, rot, poly, 0)

            Case "Rectangle"
                line = 110
                rectAprPoly(b, aI, rot, poly, 0)

            ' Oblong pads use the two-vertex stroked form from oblAprPoly, not the filled outline
            ' from oblAprPoly2.
            Case "Oblong"
                line = 120
                oblAprPoly(b, aI, rot, poly, 0)

        End Select
        Exit Function
E:
        PrintLine(Out, "Unknown error in: mdlExtents.makeAprPoly")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)  'Pass the error Function to the Next (calling) Function...
    End Function

    'Check if the PRIMARY drill is what causes
    'the extents to grow
    Protected Function getPSExtents(ByVal a As doc, ByRef ps As padstack, ByRef rot As Double, ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double) As ErrObject
        ' Computes a padstack's bounding box at a given rotation and widens xmin..ymax by it. The
        ' drill slot is reduced to its two end points, which are rotated and then padded by
        ' drillSize, and each padform's polygon is added through getPolyListExtents.
        Dim padformExtents As ExtentRec
        Dim line As Integer
        Dim i As Integer
        Dim aI As Integer
        Dim slotLength As Double
        Dim slotOffset As Double
        Dim d As Double
        Dim coslot As Double
        Dim sinslot As Double
        Dim poly(0) As polygon
        On Error GoTo E
        line = 0
        ' A zero drillSize skips the slot, so padformExtents keeps its initial values until the
        ' padforms are added.
        If ps.drill.drillSize <> 0 Then
            line = 10
            ' The slot lies along the drill angle, with its far end at offset plus half the slot
            ' length and its near end at offset minus half. The variables are reused: slotLength
            ' and sinslot become the far end's x and y, and slotOffset and coslot become the near
            ' end's x and y.
            slotLength = ps.drill.offset + (ps.drill.slotLength / 2)
            slotOffset = ps.drill.offset - (ps.drill.slotLength / 2)
            sinslot = Sin(d2r(ps.drill.angle)) * slotLength
            slotLength = Cos(d2r(ps.drill.angle)) * slotLength
            coslot = Sin(d2r(ps.drill.angle)) * slotOffset
            slotOffset = Cos(d2r(ps.drill.angle)) * slotOffset

            line = 20
            ' Standard 2D rotation of both end points by rot; d holds the old x because x is
            ' overwritten before y is computed from it.
            If rot <> 0 Then
                line = 30
                d = slotLength
                slotLength = Cos(d2r(rot)) * d - Sin(d2r(rot)) * sinslot
                sinslot = Sin(d2r(rot)) * d + Cos(d2r(rot)) * sinslot
                d = slotOffset
                slotOffset = Cos(d2r(rot)) * d - Sin(d2r(rot)) * coslot
                coslot = Sin(d2r(rot)) * d + Cos(d2r(rot)) * coslot
            End If

            line = 40
            ' Sorting the two end x values gives left and right, each pushed outward by the full
            ' drillSize. For example, offset 0, slot length 2, angle 0, drillSize 1 and rot 90 put
            ' the ends at about (0, 1) and (0, -1), giving x from -1 to 1 and y from -2 to 2.
            If slotLength > slotOffset Then
                line = 50
                padformExtents.right_Renamed = slotLength + ps.drill.drillSize
                padformExtents.left_Renamed = slotOffset - ps.drill.drillSize
            Else
                line = 60
                padformExtents.right_Renamed = slotOffset + ps.drill.drillSize
                padformExtents.left_Renamed = slotLength - ps.drill.drillSize
            End If

            line = 70
            If sinslot > coslot Then
                line = 80
                padformExtents.top = sinslot + ps.drill.drillSize
                padformExtents.bottom = coslot - ps.drill.drillSize
            Else
                line = 90
                padformExtents.top = coslot + ps.drill.drillSize
                padformExtents.bottom = sinslot - ps.drill.drillSize
            End If
        End If

        ' ReDim resets poly to one fresh element before the padforms reuse it.
        ReDim poly(0)
        line = 100
        ' An empty padforms array (upper bound -1) adds nothing, while a padforms array that is
        ' Nothing makes UBound raise, which the handler logs and re-raises.
        For i = 0 To UBound(ps.padforms)
            line = 110
            ' Each padform turns by its own rotation plus the padstack rotation. The sum is a
            ' temporary value, so the range adjustment inside makeAprPoly changes neither stored
            ' value.
            makeAprPoly(a, ps.padforms(i).padIndex, ps.padforms(i).rotation + rot, poly)
            line = 115
            ' getPolyListExtents takes left, right, bottom and top in that order, matching xmin,
            ' xmax, ymin and ymax.
            getPolyListExtents(poly, padformExtents.left_Renamed, padformExtents.right_Renamed, padformExtents.bottom, padformExtents.top)
        Next i

        line = 120
        ' The caller's bounds are only widened, never shrunk, so repeated calls build one box over
        ' many padstacks.
        If padformExtents.right_Renamed > xmax Then
            line = 130
            xmax = padformExtents.right_Renamed
        End If

        line = 140
        If padformExtents.left_Renamed < xmin Then
            line = 150
            xmin = padformExtents.left_Renamed
        End If

        line = 160
        If padformExtents.top > ymax Then
            line = 170
            ymax = padformExtents.top
        End If

        line = 180
        If padformExtents.bottom < ymin Then
            line = 190
            ymin = padformExtents.bottom
        End If

        Exit Function
E:
        PrintLine(Out, "Unknown error in: mdlExtents.getPSExtents")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)  'Pass the error Function to the Next (calling) Function...
    End Function

    ''' <summary>
    ''' Widens the bounds by each pin's padstack box, rotated by the pin's angle and placed at its
    ''' insert point.
    ''' </summary>
    Protected Function getPinListExtents(ByRef b As doc, ByRef pinList() As pinLoc, ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double) As ErrObject
        'loop through the pinlist
        'rotate by pin angle and translate by pin X and Y
        'find closest point on all pads and check for extents
        Dim line As Integer
        Dim m As Integer
        Dim pE As ExtentRec
        Dim p As Integer
        On Error GoTo E
        line = 10
        ' Resetting pE to zero for each pin keeps the pin's own origin inside its box and stops
        ' one pin's box from carrying into the next.
        For m = 0 To UBound(pinList)
            line = 20
            pE.bottom = 0
            pE.top = 0
            pE.left_Renamed = 0
            pE.right_Renamed = 0
            line = 30
            ' The padstack is looked up by name for each pin, and the returned index is used
            ' directly on b.padstacks.
            p = getPsIndexByName(b, pinList(m).padstackName)
            'now translate for pinX pinY
            line = 40
            ' getPSExtents rotates about the padstack origin and the translation comes afterwards;
            ' e.g. a box from -1 to 1 for a pin at (10, 5) becomes x 9 to 11 and y 4 to 6.
            getPSExtents(b, b.padstacks(p), pinList(m).insertPoint.angle, pE.left_Renamed, pE.right_Renamed, pE.bottom, pE.top)
            pE.right_Renamed = pE.right_Renamed + pinList(m).insertPoint.x_loc
            pE.left_Renamed = pE.left_Renamed + pinList(m).insertPoint.x_loc
            pE.top = pE.top + pinList(m).insertPoint.y_loc
            pE.bottom = pE.bottom + pinList(m).insertPoint.y_loc

            line = 50
            If pE.right_Renamed > xmax Then
                line = 60
                xmax = pE.right_Renamed
            End If

            line = 70
            If pE.left_Renamed < xmin Then
                line = 80
                xmin = pE.left_Renamed
            End If

            If pE.top > ymax Then
                ymax = pE.top
            End If

            line = 90
            If pE.bottom < ymin Then
                line = 100
                ymin = pE.bottom
            End If

        Next m
        Exit Function
E:
        PrintLine(Out, "Unknown error in: mdlExtents.getPinListExtents")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)  'Pass the error Function to the Next (calling) Function...
    End Function

    ''' <summary>
    ''' Widens the bounds with everything drawn for one footprint: its pieces, text, visible
    ''' attributes and pins, plus every complex pad whose geomName matches.
    ''' </summary>
    Protected Function getGeomExtents(ByVal b As doc, ByRef thisGeom As footprint, ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double) As ErrObject
        'extents of a geometry are the extents of
        'all pieces drawn within the footprint
        'plus the extents of all padstacks referenced in
        'the footprint
        Dim line As Integer
        Dim i As Integer
        Dim j As Integer

        On Error GoTo E
        line = 10
        ' Each count check skips its helper when the footprint has none of that item.
        If thisGeom.numPieces > 0 Then
            line = 20
            getPolyListExtents(thisGeom.pieces, xmin, xmax, ymin, ymax)
        End If
        line = 30
        If thisGeom.numText > 0 Then
            line = 40
            getTextExtents(thisGeom.geomText, xmin, xmax, ymin, ymax)
        End If
        line = 50
        ' numLabels, not a count of attribs, decides whether the attributes are measured.
        If thisGeom.numLabels > 0 Then
            line = 60
            getVisAttribExtents(thisGeom.attribs, xmin, xmax, ymin, ymax)
        End If
        line = 70
        If thisGeom.numPins > 0 Then
            line = 80
            getPinListExtents(b, thisGeom.pins, xmin, xmax, ymin, ymax)
        End If

        ' From here an error jumps to Done and exits quietly, so a missing complexPads array or a
        ' bad shape list ends the search with no log entry or re-raise and keeps the extents
        ' gathered so far.
        On Error GoTo Done
        line = 90
        For i = 0 To UBound(b.complexPads)
            line = 100
            ' Several complex pads can match one geometry name, and the shape polygons of each one
            ' are added.
            If b.complexPads(i).geomName = thisGeom.geomName Then
                line = 110
                If UBound(b.complexPads(i).shape) >= 0 Then
                    line = 120
                    getPolyListExtents(b.complexPads(i).shape, xmin, xmax, ymin, ymax)
                End If
            End If

        Next i
Done:
        Exit Function
E:
        PrintLine(Out, "Unknown error in: mdlExtents.getGeomExtents")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)  'Pass the error Function to the Next (calling) Function...
    End Function

#End Region

    ''' <summary>
    ''' Copies pin names by position from each device type onto the pins of every geometry that the
    ''' device type lists. Pins beyond the device's names get FID names if they are fiducial and
    ''' their pin number otherwise, and a device type with more names than the geometry has pins
    ''' gives every pin its number.
    ''' </summary>
    Protected Sub updatePinNames(ByRef b As doc)
        On Error GoTo E
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim p As Integer
        Dim counter As Integer
        Dim str As String
        counter = 0
        ' Every geometry with a matching name is updated, so a geometry listed under several
        ' device types ends up with names from the last match.
        For j = 0 To UBound(b.deviceTypes)
            For k = 0 To UBound(b.deviceTypes(j).geomName)
                For p = 0 To UBound(b.geometry)
                    If b.deviceTypes(j).geomName(k) = b.geometry(p).geomName Then
                        On Error Resume Next
                        ' When the device type lists more pin names than the geometry has pins,
                        ' every pin is named from its pinNum.
                        If IsNothing(b.deviceTypes(j).pinName.GetUpperBound(0)) Or b.deviceTypes(j).pinName.GetUpperBound(0) > b.geometry(p).pins.GetUpperBound(0) Then
                            On Error GoTo E

                            For i = 0 To UBound(b.geometry(p).pins)
                                b.geometry(p).pins(i).pinName = CStr(b.geometry(p).pins(i).pinNum)
                            Next i
                        Else

                            For i = 0 To UBound(b.geometry(p).pins)
                                If i <= UBound(b.deviceTypes(j).pinName) Then
                                    b.geometry(p).pins(i).pinName = b.deviceTypes(j).pinName(i)
                                ElseIf i > UBound(b.deviceTypes(j).pinName) And IsFidPin(b, b.geometry(p), b.padstacks(getPsIndexByName(b, b.geometry(p).pins(i).padstackName))) Then
                                    counter = counter + 1
                                    str = "FID" & counter
                                    b.geometry(p).pins(i).pinName = str
                                    ReDim Preserve b.deviceTypes(j).pinName(UBound(b.deviceTypes(j).pinName) + 1)
                                    b.deviceTypes(j).pinName(UBound(b.deviceTypes(j).pinName)) = str
                                Else
                                    b.geometry(p).pins(i).pinName = CStr(b.geometry(p).pins(i).pinNum)
                                End If
                            Next i
                        End If
                        ' The FID counter restarts for each matched geometry.
                        counter = 0
                    End If
                Next p

                ' Progress advances once for each device type and geometry name pair, whether or
                ' not a geometry matched.
                WriteProgress = WriteProgress + 1
                UpdateProgress_TS(WriteTotalProgress, WriteProgress)
            Next k
        Next j
        Exit Sub
' Any error ends the whole pass silently: the error number is kept only in i, nothing is logged or
' re-raised, and names already assigned stay in place.
E:
        i = Err.Number
    End Sub

    ''' <summary>
    ''' Stores the output directory without trailing backslashes and opens WRITE.LOG there for
    ''' output, which the logging error handlers write to through Out. targetPathRead reports
    ''' whether the log could be opened.
    ''' </summary>
    Protected Sub getTargetPath(ByRef targetPath As String)

        EscapeChar = "/"
        outputDir = targetPath
        EscapeChar = ""

        ' InStr starting at the last character finds a backslash only when the path ends with one,
        ' so "C:\out\\" is trimmed one character at a time to "C:\out".
        Do
            If InStr(Len(outputDir), outputDir, "\") Then
                outputDir = Left(outputDir, Len(outputDir) - 1)
            Else
                Exit Do
            End If
        Loop

        On Error GoTo E
        Out = FreeFile()
        ' OpenMode.Output replaces any existing log, and the name is upper-cased to WRITE.LOG. A
        ' missing directory or lack of write access makes FileOpen fail and sends control to E.
        FileOpen(Out, Path.Combine(outputDir, "Write.Log".ToUpper), OpenMode.Output)
        PrintLine(Out, "Target path read as: " & Chr(34) & outputDir & Chr(34))
        targetPathRead = True
        Exit Sub
E:
        targetPathRead = False
        Trace.TraceError("Target Path does not exist or no write access.")
    End Sub

    ''' <summary>
    ''' Opens the decal file for line input on a fresh file number held in decal and records success
    ''' in decalFileFound; both outcomes are written through Trace.TraceError.
    ''' </summary>
    Protected Sub getDecalFile(ByRef decalFile As String)

        EscapeChar = "/"
        Dim fName As String
        fName = decalFile
        EscapeChar = ""

        On Error GoTo E
        decal = FreeFile()
        FileOpen(decal, fName, OpenMode.Input)
        decalFileFound = True
        Trace.TraceError("Decal file " & Chr(34) & fName & Chr(34) & " has been opened for read.")
        Exit Sub
E:
        decalFileFound = False
        Trace.TraceError("Decal file " & Chr(34) & fName & Chr(34) & " can NOT be opened for read!")
    End Sub

    ''' <summary>
    ''' Works like getDecalFile for the part file, using the part handle and partFileFound.
    ''' </summary>
    Protected Sub getPartFile(ByRef partFile As String)


        EscapeChar = "/"
        Dim fName As String
        fName = partFile
        EscapeChar = ""

        On Error GoTo E
        part = FreeFile()
        FileOpen(part, fName, OpenMode.Input)
        partFileFound = True
        Trace.TraceError("Part file " & Chr(34) & fName & Chr(34) & " has been opened for read.")
        Exit Sub
E:
        partFileFound = False
        Trace.TraceError("Part file " & Chr(34) & fName & Chr(34) & " can NOT be opened for read!")
    End Sub

    ''' <summary>
    ''' Reads one decal line into currentLine, counts it, and puts its first word into currentWord
    ''' through GetWord. EOF is checked after the read, so when the line just read is the last one
    ''' its word is not parsed; currentWord becomes "END" and exitFlag is set for the main loop.
    ''' Reading again after that makes LineInput fail at the end of the file.
    ''' </summary>
    Protected Sub GetNextDecalLine()
        currentLine = LineInput(decal)         'input the Next line
        DecalLineNumber = DecalLineNumber + 1         'increment Input line counter
        If EOF(decal) Then 'end of the decal file
            currentWord = "END"
            exitFlag = True            'Next time through the main loop, exit
        Else
            currentWord = GetWord(currentLine)
        End If
    End Sub

    ''' <summary>
    ''' Works like GetNextDecalLine, except that currentWord keeps the previous word unless the end
    ''' of the file was reached.
    ''' </summary>
    Protected Sub GetWholeDecalLine()
        currentLine = LineInput(decal)         'input the Next line
        DecalLineNumber = DecalLineNumber + 1         'increment Input line counter
        If EOF(decal) Then 'end of the file
            currentWord = "END"
            exitFlag = True            'Next time through the main loop, exit
        End If
    End Sub

    ''' <summary>
    ''' Does for the part file what GetNextDecalLine does, counting in PartLineNumber and sharing
    ''' currentLine, currentWord and exitFlag with the decal readers.
    ''' </summary>
    Protected Sub GetNextPartLine()
        currentLine = LineInput(part)         'input the Next line
        PartLineNumber = PartLineNumber + 1         'increment Input line counter
        If EOF(part) Then 'end of the part file
            currentWord = "END"
            exitFlag = True            'Next time through the main loop, exit
        Else
            currentWord = GetWord(currentLine)
        End If
    End Sub

    ''' <summary>
    ''' Does for the part file what GetWholeDecalLine does; currentWord changes only to "END" at the
    ''' end of the file.
    ''' </summary>
    Protected Sub GetWholePartLine()
        currentLine = LineInput(part)         'input the Next line
        PartLineNumber = PartLineNumber + 1         'increment Input line counter
        If EOF(part) Then 'end of the file
            currentWord = "END"
            exitFlag = True            'Next time through the main loop, exit
        End If
    End Sub

End Class
