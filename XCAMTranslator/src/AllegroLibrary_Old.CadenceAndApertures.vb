' Generates the Allegro or Orcad script set for a board. writeCadenceAllegro opens a shared
' AllegroLoad.bat batch file, then writes the unnamed board, complex aperture shapes, padstacks,
' device types and symbols in a fixed order. Each of these steps can append command lines to the
' batch through the class-level aBat handle. writeAllegroComplexApertures writes one .psx script
' per qualifying complex pad and adds a line to the batch that runs it. A negative return from any
' step stops the chain, closes the batch and is passed back; Option Compare Text makes string
' comparisons in this file case-insensitive.
Option Compare Text
Imports System
Imports System.IO
Imports System.Math
Imports System.Array


Partial Public Class AllegroLibrary_Old
    Inherits RSI


    ''' <summary>
    ''' Returns the symbol step's result when every step succeeds, -100 if the batch cannot be
    ''' created, -99 on an unexpected runtime error, or the negative code of the first failing step.
    ''' UpperCase sets the case of every generated file name.
    ''' </summary>
    Private Function writeCadenceAllegro(ByVal b As doc, ByVal LibraryGenerate As Boolean, ByVal UpperCase As Boolean) As Integer
        Dim aFile As String
        Dim ret As Integer

        numProperties = -1

        ' This handler covers only creating the batch file; nothing is open yet, so its exit path
        ' closes nothing.
        On Error GoTo FileCreationErr

        If UpperCase Then
            aFile = IO.Path.Combine(outputDir, "AllegroLoad.bat".ToUpper)
        Else
            aFile = IO.Path.Combine(outputDir, "AllegroLoad.bat".ToLower)
        End If
        ' aBat is shared with writeAllegroComplexApertures and addBrdScr, so it must stay open
        ' until the symbol step has finished writing.
        aBat = FreeFile()
        FileOpen(aBat, aFile, OpenMode.Output, OpenAccess.Default, OpenShare.Shared)


        ' From here on, errors go to a handler that also closes the batch.
        On Error GoTo UnknownError

        'write out the unnamed brd and src files to convert from gerber to allegro brd
        ret = writeUnnamedBrd(UpperCase)
        If ret < 0 Then
            PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeUnnamedBrd")
            FileClose(aBat)
            Return ret
        End If

        'write aperture definitions
        ret = writeAllegroComplexApertures(b, 0, UpperCase)
        If ret < 0 Then
            PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeCadenceAllegro->writeAllegroComplexApertures")
            FileClose(aBat)
            Return ret
        End If

        'flush the first three scripts in ascii batch file.
        addBrdScr("reloadbrd.scr", aBat, UpperCase, allegroAsOrcad)


        'write padstack definitions
        ret = writeAllegroPadstacks(b, UpperCase)   ' generates the padstack file for both Cadence Allegro and Cadence Orcad
        If ret < 0 Then
            PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeCadenceAllegro->writeAllegroPadstacks")
            FileClose(aBat)
            Return ret
        End If
        addBrdScr("reloadbrd.scr", aBat, UpperCase, allegroAsOrcad)

        'write device second script in ascii batch file
        ret = writeAllegroDeviceTypes(b, UpperCase)
        If ret < 0 Then
            PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeCadenceAllegro->writeAllegroDeviceTypes")
            FileClose(aBat)
            Return ret
        End If

        'write symbols (parts)
        dummyLayer = False

        Dim a As String = Nothing
        ' For the 16.x versions, library generation is turned off whatever the caller passed.
        ' Because LibraryGenerate is ByVal, this change affects only this call.
        If aVersion = AllegroVersion.Allegro16_0 Or aVersion = AllegroVersion.Allegro16_01 Or _
                aVersion = AllegroVersion.Allegro16_2 Or aVersion = AllegroVersion.Allegro16_3 Or aVersion = AllegroVersion.Allegro16_5 Then
            LibraryGenerate = False
        End If

        ret = writeAllegroSymbols(b, a, LibraryGenerate, UpperCase)
        If ret < 0 Then
            PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeCadenceAllegro->writeAllegroSymbols")
            FileClose(aBat)
            Return ret
        End If

        FileClose(aBat)
        Return ret

FileCreationErr:
        PrintLine(Out, "File create error in target dir.")
        Return -100
UnknownError:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeCadenceAllegro")
        FileClose(aBat)
        Return -99

    End Function


    ''' <summary>
    ''' Returns 1 after every pad has been processed, or -101 on an error once the loop has begun. b
    ''' is ByRef because each qualifying pad's shapeName is rewritten in place.
    ''' </summary>
    Private Function writeAllegroComplexApertures(ByRef b As doc, ByVal NumPartsInFile As Integer, ByVal UpperCase As Boolean) As Integer

        Dim A As Integer
        Dim fnum As Integer
        Dim isRect As Boolean = True
        Dim fName As String
        Dim ret As Integer
        Dim extMinX, extMaxX, extMinY, extMaxY As Double
        extMinX = 0
        extMinY = 0
        extMaxX = 0
        extMaxY = 0

        On Error GoTo UnknownError

        For A = 0 To UBound(b.complexPads)
            'we need to create a seperate .dra file for each aperture
            On Error GoTo fileCreationError
            ' The rectangle test runs only for a single shape whose vertex array has UBound 4,
            ' that is five vertices, such as four corners plus a closing point. Every other pad
            ' counts as non-rectangular.
            If UBound(b.complexPads(A).shape) = 0 And UBound(b.complexPads(A).shape(0).vertex) = 4 Then
                isRect = isPolyRect(b.complexPads(A).shape(0))
            Else
                isRect = False
            End If

            'we only handle complexPads (PADs) with only single polygon shapes with no donuts
            If UBound(b.complexPads(A).shape) = 0 And _
            b.complexPads(A).shape(0).closed And b.complexPads(A).shape(0).filled And _
            UBound(b.complexPads(A).shape(0).vertex) <> 1 And _
            b.complexPads(A).shape(0).vertex(0).arc.dA <> 360 And _
            Not isRect And Not IsNothing(b.complexPads(A).shapeName) Then

                ' Only a single closed, filled polygon reaches here. It must not have a vertex
                ' UBound of 1, must not start with a full 360-degree arc, must not be a rectangle
                ' and must be named. The name is normalised in place so the file names and script
                ' text below all use the same string.
                b.complexPads(A).shapeName = fixAllegroStr(b.complexPads(A).shapeName, 1, True, aVersion)


                If UpperCase Then
                    fName = outputDir & "\" & b.complexPads(A).shapeName.ToUpper & ".psx".ToUpper
                Else
                    fName = outputDir & "\" & b.complexPads(A).shapeName.ToLower & ".psx".ToLower
                End If
                fnum = FreeFile()
                FileOpen(fnum, fName, OpenMode.Output, OpenAccess.Default, OpenShare.Shared)


                ' Write the standard header for all the Allegro files
                writeAllegroHeader(fnum, fName, False, 0)

                PrintLine(fnum, "new")
                ' Version 13.6 names the drawing without .dra and uses the type SHAPE. The 16.x
                ' versions open the prmed/prmedit form, while the other versions use drawing
                ' param.
                If Not aVersion = AllegroVersion.Allegro13_6 Then
                    PrintLine(fnum, "newdrawfillin " & Chr(34) & b.complexPads(A).shapeName & ".dra" & Chr(34) & " " & Chr(34) & "Shape Symbol" & Chr(34))
                    PrintLine(fnum, "setwindow pcb")
                    If Not aVersion = AllegroVersion.Allegro16_0 And Not aVersion = AllegroVersion.Allegro16_01 And Not aVersion = AllegroVersion.Allegro16_2 And Not aVersion = AllegroVersion.Allegro16_3 And Not aVersion = AllegroVersion.Allegro16_5 Then
                        PrintLine(fnum, "drawing param")
                    Else
                        PrintLine(fnum, "prmed")
                    End If
                Else
                    PrintLine(fnum, "newdrawfillin " & Chr(34) & b.complexPads(A).shapeName & Chr(34) & " " & Chr(34) & "SHAPE" & Chr(34))
                    PrintLine(fnum, "drawing param")
                End If

                If Not aVersion = AllegroVersion.Allegro16_0 And Not aVersion = AllegroVersion.Allegro16_01 And Not aVersion = AllegroVersion.Allegro16_2 And Not aVersion = AllegroVersion.Allegro16_3 And Not aVersion = AllegroVersion.Allegro16_5 Then
                    PrintLine(fnum, "setwindow form.drawing")
                    PrintLine(fnum, "FORM drawing type Shape")
                Else
                    PrintLine(fnum, "setwindow form.prmedit")
                    PrintLine(fnum, "FORM prmedit design")
                End If


                ' The pad's polygon extents feed the drawing size header, so the drawing area is
                ' set before the outline is drawn.
                getPolyListExtents(b.complexPads(A).shape, extMinX, extMaxX, extMinY, extMaxY)
                drawing_unit_size_header(b, fnum, extMinX, extMaxX, extMinY, extMaxY, NumPartsInFile)


                ' Only shape(0) is drawn; the condition above ensures it is the pad's only shape.
                allegroWriteComplex(fnum, b.complexPads(A).shape(0))

                ' The script saves the drawing as .dra and then creates a .ssm symbol with the
                ' same base name before exiting.
                PrintLine(fnum, "save_as")
                If UpperCase Then
                    PrintLine(fnum, "fillin " & Chr(34) & b.complexPads(A).shapeName.ToUpper & ".dra".ToUpper & Chr(34))
                Else
                    PrintLine(fnum, "fillin " & Chr(34) & b.complexPads(A).shapeName.ToLower & ".dra".ToLower & Chr(34))
                End If

                PrintLine(fnum, "create symbol")

                If UpperCase Then
                    PrintLine(fnum, "fillin " & Chr(34) & b.complexPads(A).shapeName.ToUpper & ".ssm".ToUpper & Chr(34))
                Else
                    PrintLine(fnum, "fillin " & Chr(34) & b.complexPads(A).shapeName.ToLower & ".ssm".ToLower & Chr(34))
                End If

                PrintLine(fnum, "fillin yes")
                PrintLine(fnum, "exit")
                PrintLine(fnum, "fillin yes")

                PrintLine(fnum, "")


                PrintLine(fnum, "# end of padshape script")
                'close the complex aperture script file
                writeAllegroFooter(fnum, False, 0, 1)


                ' Example: a lower-case, non-Orcad run for shape pad1 builds "allegro " & " -s " &
                ' "pad1.psx". The batch line is therefore "allegro  -s pad1.psx", with two spaces
                ' after allegro.
                Dim buf As String = "allegro "
                If allegroAsOrcad Then
                    buf = buf & " -orcad -s "
                Else
                    buf = buf & " -s "
                End If

                'write to the batch file
                If UpperCase Then
                    buf = buf & b.complexPads(A).shapeName.ToUpper & ".psx".ToUpper
                Else
                    buf = buf & b.complexPads(A).shapeName.ToLower & ".psx".ToLower
                End If
                PrintLine(aBat, buf)

                ' The script is closed only after its batch line has been written.
                FileClose(fnum)

            ElseIf UBound(b.complexPads(A).shape) = 0 And UBound(b.complexPads(A).shape(0).vertex) = 1 And b.complexPads(A).shape(0).vertex(0).arc.dA = 360 Then

            ElseIf UBound(b.complexPads(A).shape) = 0 And UBound(b.complexPads(A).shape(0).vertex) = 1 Then

            End If
            ' Progress advances for every pad, including pads that produce no script.
            WriteProgress = WriteProgress + 1
            UpdateProgress_TS(WriteTotalProgress, WriteProgress)

        Next A

        Return 1


fileCreationError:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeAllegroComplexApertures")
        ' fnum is still 0 if the error happens before the first script opens, and in that case
        ' nothing is closed.
        If fnum > 0 Then FileClose(fnum)
        Return -101
UnknownError:
        Return ret

    End Function

End Class
