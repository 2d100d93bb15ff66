Option Compare Text
Option Explicit On

#Region "Imports"
Imports System
Imports System.Diagnostics
Imports PrilaRo
Imports System.Windows.Forms

' ****************************************************
' Class Name: XCAMThermals
' Version: 1.0.0
' Date Last Modified: 2/17/2005
' Description: This class maintains a collections of thermals in XCAM

' Revision History:
' 1.0.0 - Class created 2/17/2005
' ****************************************************
#End Region

#Region "XCAMThermals"

''' <summary>
''' Keeps the thermals of one owner and reads and writes them as a single "Thermals" element
''' whose "Thermal" children each hold one thermal.
''' </summary>
Public Class XCAMThermals
    Inherits PCBAtom

#Region "Variable Declarations"
    '********************** Variable Declarations *********************
    Protected ElementName As String

    ''' <summary>
    ''' The list stays Nothing until the first Add or an explicit set, so every member below
    ''' checks for Nothing. An unset list and an empty one both report zero thermals and both
    ''' write an empty element.
    ''' </summary>
    Private _Thermals As List(Of XCAMThermal)
    Property Thermals() As List(Of XCAMThermal)
        Get
            Return _Thermals
        End Get
        Set(ByVal Value As List(Of XCAMThermal))
            _Thermals = Value
        End Set

    End Property

    ''' <summary>
    ''' Holds the ID that FindID is looking for. List.Find takes a predicate with a single
    ''' argument, so ThermalIDMatch reads the key from here.
    ''' </summary>
    Private ThermalFindID As String = ""
#End Region

#Region "Thermals Subroutine Add() Args: xThermal As Thermal Ret: None"
    '********************** Thermals Subroutine Add() ************************
    ' Purpose: This subroutine adds a thermal.

    ' Accepts: A single argument.
    '	xThermal - Contains the data for a thermal.

    ' Returns: Nothing.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 1/28/2005 - Subroutine created.

    '*************************************************************************/
    Public Sub Add(ByVal xThermal As XCAMThermal)
        ' Creates the list on first use, so callers never need to set Thermals before adding.
        If Thermals Is Nothing Then Thermals = New List(Of XCAMThermal)
        Thermals.Add(xThermal)
    End Sub
#End Region

#Region "Pads Subroutine Remove() Args: xThermal As Thermal Ret: None"
    '********************** Pads Subroutine Remove() ************************
    ' Purpose: This subroutine removes a pad.

    ' Accepts: A single argument.
    '	xThermal - Contains the thermal to remove.

    ' Returns: Nothing.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 1/27/2005 - Subroutine created.

    '*************************************************************************/
    Public Sub Remove(ByVal xThermal As XCAMThermal)
        ' List.Remove removes only the first element that Equals xThermal. It does nothing
        ' when the list is unset or the thermal is absent.
        If Not Thermals Is Nothing Then Thermals.Remove(xThermal)
    End Sub
#End Region

#Region "Pads Subroutine Remove() Args: index As Integer Ret: None"
    '********************** Pads Subroutine Remove() ************************
    ' Purpose: This subroutine removes a pad.

    ' Accepts: A single argument.
    '	index - Contains the index to remove.

    ' Returns: Nothing.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 1/27/2005 - Subroutine created.

    '*************************************************************************/
    Public Sub RemoveAt(ByVal index As Integer)
        ' Nothing happens while the list is unset. An index outside 0 to Count - 1 makes
        ' List.RemoveAt throw ArgumentOutOfRangeException.
        If Not Thermals Is Nothing Then Thermals.RemoveAt(index)
    End Sub
#End Region

#Region "Private Function ThermalIDMatch() Args: xThermal As Thermal Ret: Boolean"
    '****************** Private Function ThermalIDMatch() *******************
    ' Purpose: This function returns true if a thermal ID matches the
    '          the thermal ID passed to it.

    ' Accepts: A single argument.
    '	xThermal - This thermal object contains the ID that will be checked.

    ' Returns: This function returns true if the ID matches.

    ' Dependencies: None.
    ' Revision History:
    ' 1.0.0 - 2/17/2005 - Function created.

    '*************************************************************************/
    Private Function ThermalIDMatch(ByVal xThermal As XCAMThermal) As Boolean
        ThermalIDMatch = False

        ' Option Compare Text makes this comparison case-insensitive, so "t1" matches an ID of
        ' "T1".
        If xThermal.ID = ThermalFindID Then
            ThermalIDMatch = True
        End If
    End Function
#End Region

#Region " Function FindID() Args:  tID As String Ret:  XCAMThermal"
    '*************************
    ' Purpose: This function attempts to find a thermal that matches a specific ID.

    ' Accepts: A single argument.
    '	tID - ID to be found.

    ' Returns: This function returns a thermal object if a match is found, null otherwise.

    ' Dependencies: 
    '   Thermals.
    '   ThermalFindID.
    '   ThermalIDMatch.

    ' Revision History:
    ' 1.0.0 - 2/17/2005 - Function created.

    '*************************************************************************/
    Function FindID(ByVal ID As String) As XCAMThermal
        FindID = Nothing
        ' The key must be stored before Find runs, because the predicate reads it during the
        ' search.
        ThermalFindID = ID

        ' Returns the first thermal with a matching ID. When the list is unset or ID is
        ' Nothing it returns Nothing without searching.
        If Not Thermals Is Nothing And Not ThermalFindID Is Nothing Then
            FindID = Thermals.Find(AddressOf ThermalIDMatch)
        End If
    End Function
#End Region

#Region "Thermals Function FindThermal() Args: xThermal As Thermal Ret: Thermal"
    '********************** Thermals Function FindThermal() *******************
    ' Purpose: This function attempts to find a thermal based on the passed thermal object.

    ' Accepts: A single argument.
    '	xThermal - This thermal is attempted to be found in the thermals collection.

    ' Returns: This function returns a thermal if it is found.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 2/17/2005 - Function created.

    '*************************************************************************/
    Function FindThermal(ByVal xThermal As XCAMThermal) As XCAMThermal
        Dim count As Integer = 0
        Dim Found As Boolean = False
        Dim tThermal As XCAMThermal = Nothing

        FindThermal = Nothing

        If Not Thermals Is Nothing Then
            While count < NumThermals() And Not Found
                tThermal = Thermals(count)

                ' Compares references with Is, not values. An equal but separate copy is not
                ' found; only the same object in the list is returned.
                If tThermal Is xThermal Then
                    FindThermal = tThermal
                    Found = True
                End If

                count += 1
            End While
        End If
    End Function
#End Region

#Region "Thermals Function FindThermal() Args: index As Integer Ret: Thermal"
    '********************** Thermals Function FindThermal() *******************
    ' Purpose: This function attempts to find a thermal based on an index.

    ' Accepts: A single argument.
    '	index - This value is used to attempt to find a thermal.

    ' Returns: This function returns a thermal if it is found.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 2/17/2005 - Function created.

    '*************************************************************************/
    Function FindThermal(ByVal index As Integer) As XCAMThermal
        FindThermal = Nothing

        ' An index below 0 or at or past Count returns Nothing instead of throwing.
        If Not Thermals Is Nothing AndAlso index >= 0 AndAlso index < Thermals.Count Then
            FindThermal = Thermals(index)
        End If
    End Function
#End Region

#Region "String Function NumThermals() Args: None Ret: String"
    '********************** Thermals Function NumThermals() *******************
    ' Purpose: This function returns the number of thermals.

    ' Accepts: No arguments.

    ' Returns: This function returns the number of thermals.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 2/17/2005 - Function created.

    '*************************************************************************/
    Function NumThermals() As Integer
        NumThermals = 0
        If Not Thermals Is Nothing Then NumThermals = Thermals.Count
    End Function
#End Region

#Region " Function Read() Args: XMLFilename as String Ret: Boolean"
    '*************************
    ' Purpose: This function unmarshalls data from an XML document.

    ' Accepts: A single argument.
    '	XMLFilename - Path and filename of an XML file where to unmarshall from.

    ' Returns: This function returns a boolean value that indicates success or failure.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 2/17/2005 - Subroutine created.

    '*************************************************************************/
    Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmlDoc As New Xml.XmlDocument

        ' Any exception from loading or parsing the file is shown to the user, written to the
        ' trace output and reported as False.
        Read = True

        Try
            xmlDoc.Load(XMLFilename)
            Read = Read(xmlDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)

            Read = False
        End Try

    End Function
#End Region

#Region " Function Read() Args: Node as Xml.XmlNode Ret: Boolean"
    '*************************
    ' Purpose: This function unmarshalls data from an XML document.

    ' Accepts: A single argument.
    '	Node - XML node to load.

    ' Returns: This function returns a boolean value that indicates success or failure.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 2/14/2005 - Subroutine created.

    '*************************************************************************/
    Function Read(ByVal Node As Xml.XmlNode) As Boolean
        Dim Child As Xml.XmlNode
        Dim attr As Xml.XmlAttribute
        Dim tThermal As XCAMThermal
        Dim ChildType As String
        Read = True

        ' The node name is compared case-insensitively. Thermals that are read are appended,
        ' so reading into a filled collection keeps the thermals already there.
        If Node.Name = ElementName Then
            For Each attr In Node.Attributes
                Dim AttrType As String = attr.Name
            Next

            For Each Child In Node.ChildNodes
                ChildType = Child.Name
                ' Children with any other name are skipped without an error.
                Select Case ChildType
                    Case "Thermal"
                        ' Each new thermal takes this collection's format and read, store and
                        ' extract units. Set the units before reading.
                        tThermal = New XCAMThermal(Format, ReadUnits, StoreUnits, ExtractUnits)
                        tThermal.Read(Child)
                        Add(tThermal)
                End Select
            Next

        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function
#End Region

#Region " Function GenerateNode() Args: XMLDoc as Xml.XmlDocument Ret: Boolean"
    '*************************
    ' Purpose: This function marshalls data to an XML document.

    ' Accepts: A single argument.
    '	XMLDoc - XML document where to marshall to.

    ' Returns: This function returns the generated XML node.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 2/17/2005 - Subroutine created.

    '*************************************************************************/
    Function GenerateNode(ByVal XMLDoc As Xml.XmlDocument) As Xml.XmlNode
        ' The element is created even when there are no thermals, so Write always produces a
        ' file with a root element.
        Dim tNode As Xml.XmlElement = XMLDoc.CreateElement(ElementName)
        Dim node As Xml.XmlNode
        Dim xThermal As XCAMThermal

        If Not Thermals Is Nothing Then
            For Each xThermal In Thermals
                node = xThermal.GenerateNode(XMLDoc)
                tNode.AppendChild(node)
            Next
        End If

        GenerateNode = tNode
    End Function
#End Region

#Region " Function Write() Args: XMLFilename as String Ret: Boolean"
    '*************************
    ' Purpose: This function marshalls data to an XML document.

    ' Accepts: A single argument.
    '	XMLFilename - Path and filename of an XML file where to marshall to.

    ' Returns: Nothing.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 2/14/2005 - Subroutine created.

    '*************************************************************************/
    Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New Xml.XmlDocument
        Dim node As Xml.XmlNode

        node = GenerateNode(XMLDoc)
        ' The new node becomes the document's single root. Save replaces any existing file at
        ' XMLFilename.
        XMLDoc.AppendChild(node)
        XMLDoc.Save(XMLFilename)
    End Sub
#End Region

#Region "Constructor"
    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Read only accepts a node with this name, and GenerateNode uses it for the element it
        ' creates.
        ElementName = "Thermals"
    End Sub
#End Region

End Class

#End Region
