' Stand-in for PADS Layout (PowerPCB), the PCB CAD program whose COM automation server (ProgId
' "powerpcb.Application") the LP Wizard attaches to with GetObject: the via calculator's Import
' (ViaCalc.ButtonImport) and the wizard's PADS auto-import (ClassPadsAutoImport). The program is
' not to be had here. One instance "runs" per process: every Application made shares one open
' document and one library list. It holds only what those callers use: Version, DefaultFilePath,
' ActiveDocument (Saved, Unit), RunMacro, Libraries, CreateLibrary and a library's Name and
' ImportLibraryItems. RunMacro reads the macro file and carries out the ASCII import it asks for
' (a script "Application.ImportDocument(""file"")" line or a recorded macro's input-file
' parameter 1205), keeping each imported file's text in ActiveDocument.Imported. A library is a
' real .pt9 file, and importing items appends the item file's text to it.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Global.PowerPCB

    <ComVisible(True), ProgId("powerpcb.Application")>
    Public Class Application

        Private Shared _Version As String = "9.5"
        Private Shared ReadOnly _Document As New Document()
        Private Shared ReadOnly _Libraries As New List(Of Library)

        ''' <summary>The running program's version, as PADS reports it.</summary>
        Public Property Version As String
            Get
                Return _Version
            End Get
            Set(ByVal value As String)
                _Version = value
            End Set
        End Property

        ''' <summary>The program's folder for files, made on first use.</summary>
        Public ReadOnly Property DefaultFilePath As String
            Get
                Dim Dir As String = Path.Combine(Path.GetTempPath(), "PADS Projects")
                Directory.CreateDirectory(Dir)
                Return Dir
            End Get
        End Property

        Public ReadOnly Property ActiveDocument As Document
            Get
                Return _Document
            End Get
        End Property

        ''' <summary>The library list.</summary>
        Public ReadOnly Property Libraries As List(Of Library)
            Get
                Return _Libraries
            End Get
        End Property

        ''' <summary>Makes a new library file (LibPath plus ".pt9") and, if asked, adds it to the list.</summary>
        Public Function CreateLibrary(ByVal LibPath As String, ByVal AddToList As Boolean) As Library
            Dim NewLib As New Library(LibPath & ".pt9")
            File.WriteAllText(NewLib.FilePath, "")
            If AddToList Then _Libraries.Add(NewLib)
            Return NewLib
        End Function

        ''' <summary>Runs a macro file: each ASCII import it names is read into the open document.</summary>
        Public Sub RunMacro(ByVal FileName As String, ByVal MacroName As String)
            For Each Line As String In File.ReadAllLines(FileName)
                Dim m As Match = Regex.Match(Line, "(?:ImportDocument\(|PARAMETER STRING 1205 )""([^""]+)""")
                If m.Success Then _Document.Imported.Add(File.ReadAllText(m.Groups(1).Value))
            Next
        End Sub

    End Class

    ''' <summary>The open design.</summary>
    Public Class Document
        Public Property Saved As Boolean
        ''' <summary>The design's unit code.</summary>
        Public Property Unit As Single
        ''' <summary>The text of each ASCII file imported, in order.</summary>
        Public ReadOnly Imported As New List(Of String)
    End Class

    Public Class Library
        Public ReadOnly FilePath As String

        Public Sub New(ByVal FilePath As String)
            Me.FilePath = FilePath
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileNameWithoutExtension(FilePath.Replace("\", "/"))
            End Get
        End Property

        ''' <summary>Adds the items of a part-type or decal file to the library file.</summary>
        Public Sub ImportLibraryItems(ByVal FileName As String)
            File.AppendAllText(FilePath, File.ReadAllText(FileName))
        End Sub
    End Class

End Namespace
