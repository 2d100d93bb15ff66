Option Compare Text
Option Explicit On
Imports System.IO
Imports ConfigDLL

''' <summary>
''' Writes the doc that RSI.ReadDecal and RSI.ReadPart fill as one Board Station geometry text file
''' in the configured library directory: the padstacks, then each geometry with its pins, outline
''' pieces and labels on the output layer names set through the output*Layer fields. Coordinates are
''' in the doc's units, as read.
''' </summary>
Public Class BoardStationLibrary : Inherits RSI

    Private Config As OutputFormatConfig

    ''' <summary>
    ''' The output layer name for a PADS layer number; other layers keep their number as the name.
    ''' </summary>
    Private Function OutputLayer(ByVal Layer As Integer) As String
        Select Case Layer
            Case padsSilkscreenLayer : Return outputSilkscreenLayer
            Case padsCourtyardLayer : Return outputCourtyardLayer
            Case padsAssemblyLayer : Return outputAssemblyLayer
            Case pads3DOutlineLayer : Return output3DOutlineLayer
            Case padsSoldermaskTopLayer : Return outputSoldermaskTopLayer
            Case padsSoldermaskBottomLayer : Return outputSoldermaskBottomLayer
            Case padsPastemaskLayer : Return outputPastemaskLayer
            Case Else : Return CStr(Layer)
        End Select
    End Function

    ''' <summary>
    ''' Returns 1 when the file is written, -99 on any error (logged to WRITE.LOG in the library
    ''' directory). The file is named after the library, or after the first geometry when the doc
    ''' holds a single part.
    ''' </summary>
    Public Function Write(ByRef b As doc) As Integer
        Dim i, j, k As Integer
        getTargetPath(Config.LibraryDirectory)
        On Error GoTo ErrorHandler
        Dim Name As String = b.LibraryName
        If String.IsNullOrEmpty(Name) Then Name = b.geometry(0).geomName
        Dim geo As New StreamWriter(Path.Combine(outputDir, Name & ".geoms_ascii"))
        geo.WriteLine("# Board Station geometry library " & quoteString(Name))
        geo.WriteLine("UNITS " & PrilaRo.PCBFunctions.ConvertUnitsToString(b.docUnits).ToUpper)
        If b.padstacks IsNot Nothing Then
            For i = 0 To UBound(b.padstacks)
                With b.padstacks(i)
                    geo.Write("PADSTACK " & quoteString(.padstackName) & " " & .stackType)
                    If .drill.drillSize > 0 Then geo.Write(" DRILL " & CStr(.drill.drillSize) & IIf(.drill.Plated, " PLATED", " NON_PLATED"))
                    geo.WriteLine()
                    If .padforms IsNot Nothing Then
                        For Each Form As padform In .padforms
                            Dim aPad As pad = b.padList(Form.padIndex)
                            ' PADS top (-2) and bottom (0) copper take the configured copper layer names.
                            Dim Layer As String = OutputLayer(Form.layer)
                            If Form.layer = "-2" AndAlso Config.usrLayerNameElecT IsNot Nothing Then Layer = Config.usrLayerNameElecT
                            If Form.layer = "0" AndAlso Config.usrLayerNameElecB IsNot Nothing Then Layer = Config.usrLayerNameElecB
                            geo.WriteLine("  PAD " & quoteString(Layer) & " " & quoteString(aPad.shape) & " " & CStr(aPad.dimA) & " " & CStr(aPad.dimB) & " " & CStr(Form.rotation))
                        Next
                    End If
                    geo.WriteLine("END_PADSTACK")
                End With
            Next
        End If
        For i = 0 To UBound(b.geometry)
            If Not String.IsNullOrEmpty(b.geometry(i).geomName) Then
                With b.geometry(i)
                    geo.WriteLine("GEOMETRY " & quoteString(.geomName))
                    If .pins IsNot Nothing Then
                        For Each aPin As pinLoc In .pins
                            geo.WriteLine("  PIN " & quoteString(aPin.pinName) & " " & quoteString(aPin.padstackName) & " " & CStr(aPin.insertPoint.x_loc) & " " & CStr(aPin.insertPoint.y_loc) & " " & CStr(aPin.insertPoint.angle))
                        Next
                    End If
                    If .pieces IsNot Nothing Then
                        For j = 0 To UBound(.pieces)
                            If .pieces(j).vertex IsNot Nothing Then
                                geo.Write(IIf(.pieces(j).closed, "  POLYGON ", "  LINE ") & quoteString(OutputLayer(.pieces(j).layer)) & " " & CStr(.pieces(j).lineWidth) & IIf(.pieces(j).filled, " FILLED", ""))
                                For k = 0 To UBound(.pieces(j).vertex)
                                    geo.Write(" " & CStr(.pieces(j).vertex(k).x_loc) & " " & CStr(.pieces(j).vertex(k).y_loc))
                                    If .pieces(j).vertex(k).arc.dA <> 0 Then geo.Write(" ARC " & CStr(.pieces(j).vertex(k).arc.cX) & " " & CStr(.pieces(j).vertex(k).arc.cY) & " " & CStr(.pieces(j).vertex(k).arc.dA))
                                Next
                                geo.WriteLine()
                            End If
                        Next
                    End If
                    If .attribs IsNot Nothing Then
                        For Each aLabel As attrib In .attribs
                            If aLabel.visible Then geo.WriteLine("  TEXT " & quoteString(OutputLayer(aLabel.layer)) & " " & quoteString(aLabel.keyword) & " " & CStr(aLabel.attribLoc.x_loc) & " " & CStr(aLabel.attribLoc.y_loc) & " " & CStr(aLabel.attribLoc.angle) & " " & CStr(aLabel.textHeight))
                        Next
                    End If
                    geo.WriteLine("END_GEOMETRY")
                End With
            End If
        Next
        geo.Close()
        FileClose(Out)
        Return 1

ErrorHandler:
        PrintLine(Out, "Unknown error in: BoardStationLibrary.Write")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        FileClose(Out)
        Return -99
    End Function

    ''' <summary>
    ''' Keeps the format config; Write takes the library directory from it.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As OutputFormatConfig)
        MyBase.New()
        Config = ConfigFormat
    End Sub
End Class
