' Gathers the pin names of an XCAM land pattern and writes them as an Allegro device text file.
' The constructor fixes the output path, and Import fills DeviceName, PinCount and Pins from the
' land pattern. Write then emits the PACKAGE, CLASS, PINCOUNT, PINORDER and FUNCTION lines from
' that state, so Import must run before Write.
Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports System.IO

Imports XCAMDLL

Imports XCAMTranslator
Imports PrilaRo

Imports ConfigDLL

Public Class AllegroDeviceFile

    Public Property Filename As String
    Public Property Name As String
    Public Property DeviceName As String
    Public Property PinCount As Integer
    Public Property Pins As List(Of String)

    ''' <summary>
    ''' Creates the list on first use, so Pins stays Nothing until a pin is added.
    ''' </summary>
    Public Sub Add(ByVal Pin As String)
        If Me.Pins Is Nothing Then Me.Pins = New List(Of String)
        Me.Pins.Add(Pin)
    End Sub

    Public Sub Import(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim xPins As List(Of XCAMDLL.XCAMPin)
        Dim xPin As XCAMDLL.XCAMPin

        Me.DeviceName = xLandPattern.Name
        ' Either level of the pin container may be Nothing; then only DeviceName is set, and
        ' PinCount and Pins keep their earlier values.
        If Not xLandPattern.Pins Is Nothing Then
            If Not xLandPattern.Pins.Pins Is Nothing Then
                xPins = xLandPattern.Pins.Pins
                Me.PinCount = xPins.Count
                For Each xPin In xPins
                    Me.Add(xPin.Name)
                Next
            End If
        End If
    End Sub

    Public Sub Write()
        Const MaxColumn As Integer = 70
        Dim HorizontalTextCounter As Integer
        Dim sPin As String
        Dim i As Integer
        Dim j As Integer
        Dim sString2 As String
        Dim sw As StreamWriter

        ' The StreamWriter constructor used here overwrites any existing file at Filename.
        sw = New System.IO.StreamWriter(Me.Filename)

        sw.WriteLine("(Device File: " + Me.DeviceName + ")")
        sw.WriteLine()
        sw.WriteLine("PACKAGE " + Me.DeviceName)
        sw.WriteLine("CLASS IC")
        sw.WriteLine("PINCOUNT " + CStr(Me.PinCount))
        sw.Write("PINORDER " + Me.DeviceName + " ")
        HorizontalTextCounter = ("PINORDER " + Me.DeviceName + " ").Length
        If Not Me.Pins Is Nothing Then
            i = 0
            For Each sPin In Me.Pins
                sw.Write("'" + sPin + "' ")
                HorizontalTextCounter = HorizontalTextCounter + ("'" + sPin + "' ").Length
                ' After a pin pushes the line past MaxColumn, a comma ends the line and counting
                ' restarts at zero, except after the last pin. With a five-character device name
                ' the prefix is 15 characters and each pin like '1' adds 4, so the first break
                ' comes after the 14th pin (15 + 56 = 71).
                If HorizontalTextCounter > MaxColumn And Not i + 1 = Me.Pins.Count Then
                    sw.WriteLine(",")
                    HorizontalTextCounter = 0
                End If
                i = i + 1
            Next
        End If
        sw.WriteLine()
        sw.Write("FUNCTION g1 " + Me.DeviceName + " ")
        HorizontalTextCounter = ("FUNCTION g1 " + Me.DeviceName + " ").Length
        If Not Me.Pins Is Nothing Then
            j = 0
            For Each sString2 In Me.Pins
                sw.Write("'" + sString2 + "' ")
                HorizontalTextCounter = HorizontalTextCounter + ("'" + sString2 + "' ").Length
                ' Same wrapping as the PINORDER list, but counting starts from the longer FUNCTION
                ' g1 prefix.
                If HorizontalTextCounter > MaxColumn And Not j + 1 = Me.Pins.Count Then
                    sw.WriteLine(",")
                    HorizontalTextCounter = 0
                End If
                j = j + 1
            Next
        End If
        sw.WriteLine()
        sw.WriteLine()
        sw.WriteLine("END")
        sw.Close()
    End Sub

    Public Sub New(ByVal LibraryDirectory As String, ByVal tName As String, ByVal aConfig As ConfigDLL.AllegroOutputConfig)
        Dim sFilename As String
        Me.Name = tName
        sFilename = Me.Name + ".txt"
        ' The case rule covers the extension too: a name Sop8 becomes SOP8.TXT or sop8.txt.
        If aConfig.UpperCase Then sFilename = sFilename.ToUpper() Else sFilename = sFilename.ToLower()
        Me.Filename = System.IO.Path.Combine(LibraryDirectory, sFilename)
    End Sub
End Class
