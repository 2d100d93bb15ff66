Option Compare Text
Option Explicit On

#Region " Imports Statements "
Imports System.Diagnostics
Imports PrilaRo
#End Region

#Region " Class XCAMUserData "
''' <summary>
''' Holds one named value and writes it as a "UserData" element with Name and Value attributes.
''' </summary>
Public Class XCAMUserData
    Inherits PCBAtom

#Region " Variable Declarations "
    ' Element Name - Must be set by variable
    Protected ElementName As String
#End Region

#Region " Properties "
    Private _Name As String
    Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Private _Value As String
    Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal Value As String)
            _Value = Value
        End Set
    End Property

#End Region

#Region " Sub ChangeUnits() Args: uType As UnitType, xUnits As Units, Recurse As RecursionType Ret: None "
    '*******************
    ' Purpose: This subroutine copies a units value into a specified units object.

    ' Accepts: 3 arguments.
    '	uType - Object "Units" that is to be set.
    '	xUnits - Object "Units" that contains a units value to be set.
    '	Recurse - Recursion type.

    ' Returns: Nothing.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 3/3/2005 - Subroutine created.

    '*************************************************************************/
    Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        ' Recurse has no effect here, because a single user data entry holds no child objects.
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select
    End Sub
#End Region

#Region "Function Read() Args: Node as Xml.XmlNode Ret: Boolean"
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
        Dim ChildType As String

        Read = True

        ' Only the Name and Value attributes are read. A missing attribute leaves the current
        ' value in place.
        If Node.Name = ElementName Then
            For Each attr In Node.Attributes
                Dim AttrType As String = attr.Name
                ' Select Case follows Option Compare Text, so attributes named "name" or
                ' "VALUE" are accepted too.
                Select Case AttrType
                    Case "Name"
                        Name = attr.Value

                    Case "Value"
                        Value = attr.Value

                End Select
            Next

            For Each Child In Node.ChildNodes
                ChildType = Child.Name
            Next

        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function
#End Region

#Region "Function GenerateNode() Args: XMLDoc as Xml.XmlDocument Ret: XmlNode"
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
        Dim tUserData As Xml.XmlElement = XMLDoc.CreateElement(ElementName)
        Dim attr As Xml.XmlAttribute

        ' Both attributes are always written, so Read finds the same two attributes again.
        attr = XMLDoc.CreateAttribute("Name")
        attr.Value = Name
        tUserData.SetAttributeNode(attr)
        attr = XMLDoc.CreateAttribute("Value")
        attr.Value = Value
        tUserData.SetAttributeNode(attr)

        Return tUserData
    End Function
#End Region

#Region "Function Write() Args: XMLFilename as String Ret: None"
    '*************************
    ' Purpose: This subroutine marshalls data to an XML document.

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
        XMLDoc.AppendChild(node)
        XMLDoc.Save(XMLFilename)
    End Sub
#End Region

    ''' <summary>
    ''' Two Nothing references are equal, and Nothing never equals an object. Otherwise Name and
    ''' Value are compared under Option Compare Text, so "Pin" equals "PIN". A Nothing string
    ''' compares equal to "".
    ''' </summary>
    Public Shared Operator =(ByVal FirstUserData As XCAMUserData, ByVal SecondUserData As XCAMUserData) As Boolean
        If FirstUserData Is Nothing And SecondUserData Is Nothing Then
            Return True
        ElseIf (FirstUserData Is Nothing And Not SecondUserData Is Nothing) Or _
                (Not FirstUserData Is Nothing And SecondUserData Is Nothing) Then
            Return False
        Else
            If Not FirstUserData.Name = SecondUserData.Name Then
                Return False
            ElseIf Not FirstUserData.Value = SecondUserData.Value Then
                Return False
            Else
                Return True
            End If
        End If
    End Operator

    ''' <summary>
    ''' Defined through = so that the two operators always give opposite results.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstUserData As XCAMUserData, ByVal SecondUserData As XCAMUserData) As Boolean
        If FirstUserData = SecondUserData Then
            Return False
        Else
            Return True
        End If
    End Operator

#Region "Constructor"
    ''' <summary>
    ''' With no arguments the format is PCBFormat.None and all three units are Inch.
    ''' </summary>
    Sub New(Optional ByVal Format As PCBFormat = PCBFormat.None, Optional ByVal rUnits As Units = Units.Inches, Optional ByVal sUnits As Units = Units.Inches, Optional ByVal eUnits As Units = Units.Inches)

        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Read only accepts a node with this name, and GenerateNode uses it for the element it
        ' creates.
        ElementName = "UserData"
    End Sub
#End Region
End Class
#End Region

#Region " Class XCAMUserDefinedData "
' ****************************************************
' Class Name: XCAMUserDefinedData
' Version: 1.0.0
' Date Last Modified: 2/21/2005
' Description: This class provides a PCB UI for working with the XCAM UserDefinedData and translating data.

' Revision History:
' 1.0.0 - 2/21/2005 - Class created.

'*************************************************************************/
' The XCAMUserDefinedData Class name is a data class that has a mixture between
' a PCB feature class and an XCAM file.  The intention of this class is to provide
' UI that is used for working with the XCAM file.
Public Class XCAMUserDefinedData
    Inherits PCBAtom

#Region " Variable Declarations "
    ''' <summary>
    ''' Holds a list of XCAMUserData entries and reads and writes them as a "UserDefinedData"
    ''' element with one "UserData" child per entry.
    ''' </summary>
    Protected ElementName As String

    ''' <summary>
    ''' The list stays Nothing until the first Add or an explicit set. The equality operator
    ''' treats an unset list and an empty list as different.
    ''' </summary>
    Private _UserDatas As List(Of XCAMUserData)
    Property UserDatas() As List(Of XCAMUserData)
        Get
            Return _UserDatas
        End Get
        Set(ByVal Value As List(Of XCAMUserData))
            _UserDatas = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the key for FindUserData, because List.Find takes a predicate with a single
    ''' argument.
    ''' </summary>
    Private FindName As String = ""
#End Region

#Region " Sub Add() Args: uData As XCAMUserData Ret: None "
    '*********************** 
    ' Purpose: This subroutine adds a UserData.

    ' Accepts: A single argument.
    '	uData - Contains the data for a UserData.

    ' Returns: Nothing.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 3/3/2005 - Subroutine created.

    '*************************************************************************/
    Sub Add(ByVal uData As XCAMUserData)
        ' Creates the list on first use. Duplicate entries are kept as they are.
        If UserDatas Is Nothing Then UserDatas = New List(Of XCAMUserData)
        UserDatas.Add(uData)
    End Sub
#End Region

#Region " Function NameMatch() Args: tUserData As XCAMUserData Ret: Boolean "
    '*********************** 
    ' Purpose: This function contains logic to determine if a Name matches a User Data Name.

    ' Accepts: A single argument.
    '	tUserData - Contains the data for a UserData.

    ' Returns: This function returns true if the name matches.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 3/14/2005 - Subroutine created.

    '*************************************************************************/
    Private Function NameMatch(ByVal tUserData As XCAMUserData) As Boolean
        NameMatch = False

        If tUserData.Name = FindName Then
            NameMatch = True
        End If
    End Function
#End Region

#Region " Function FindUserData() Args: tName As String Ret: XCAMUserData"
    '*************************
    ' Purpose: This function attempts to find a UserData based on the passed name.

    ' Accepts: A single argument.
    '	tName - This name is attempted to be found in the UserDatas collection.

    ' Returns: This function returns a object if it is found.

    ' Dependencies:
    '   NameMatch.

    ' Revision History:
    ' 1.0.0 - 3/14/2005 - Function created.

    '*************************************************************************/
    Function FindUserData(ByVal tName As String) As XCAMUserData
        FindUserData = Nothing

        ' The key must be stored before Find runs, because NameMatch reads it during the
        ' search.
        FindName = tName

        If Not UserDatas Is Nothing Then
            ' Returns the first matching entry, or Nothing when the list is unset or nothing
            ' matches.
            FindUserData = UserDatas.Find(AddressOf NameMatch)
        End If
    End Function
#End Region

#Region " Sub ChangeUnits() Args: uType As UnitType, xUnits As Units, Recurse As RecursionType Ret: None "
    '*******************
    ' Purpose: This subroutine copies a units value into a specified units object.

    ' Accepts: 3 arguments.
    '	uType - Object "Units" that is to be set.
    '	xUnits - Object "Units" that contains a units value to be set.
    '	Recurse - Recursion type.

    ' Returns: Nothing.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 3/3/2005 - Subroutine created.

    '*************************************************************************/
    Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select
        ' Only RecursionType.Recurse passes the change on to every entry. Any other recursion type
        ' changes this object alone.
        If Recurse = RecursionType.Recurse Then
            If Not UserDatas Is Nothing Then
                Dim xxUserData As XCAMUserData
                For Each xxUserData In UserDatas
                    xxUserData.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If

        End If
    End Sub
#End Region

#Region " Function Read() Args: XMLFilename as String Ret: Boolean"
    '*************************
    ' Purpose: This function unmarshalls data from an XML document.

    ' Accepts: A single argument.
    '	XMLFilename - Path and filename of an XML file where to unmarshall from.

    ' Returns: This function returns a boolean value that indicates success or failure.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 3/3/2005 - Subroutine created.

    '*************************************************************************/
    Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmlDoc As New Xml.XmlDocument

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
    ' 1.0.0 - 3/3/2005 - Subroutine created.

    '*************************************************************************/
    Function Read(ByVal Node As Xml.XmlNode) As Boolean
        Dim Child As Xml.XmlNode
        Dim attr As Xml.XmlAttribute
        Dim xUserData As XCAMUserData
        Dim ChildType As String

        Read = True

        ' The name is compared case-insensitively. Entries that are read are appended after
        ' any already held.
        If Node.Name = ElementName Then
            For Each attr In Node.Attributes
                Dim AttrType As String = attr.Name
            Next

            For Each Child In Node.ChildNodes
                ChildType = Child.Name
                Select Case ChildType
                    Case "UserData"
                        ' Each entry takes this object's format and units, so set them before
                        ' reading.
                        xUserData = New XCAMUserData(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xUserData.Read(Child)
                        Add(xUserData)
                End Select
            Next

        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function
#End Region

#Region "Function GenerateNode() Args: XMLDoc as Xml.XmlDocument Ret: XmlNode"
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
        Dim tNode As Xml.XmlElement = XMLDoc.CreateElement(ElementName)
        Dim node As Xml.XmlNode
        Dim xUserData As XCAMUserData

        ' An unset list writes an empty element. After reading it back the list is still
        ' unset, because Add only runs for children.
        If Not UserDatas Is Nothing Then
            For Each xUserData In UserDatas
                node = xUserData.GenerateNode(XMLDoc)
                tNode.AppendChild(node)
            Next
        End If

        Return tNode
    End Function
#End Region

#Region "Function Write() Args: XMLFilename as String Ret: None"
    '*************************
    ' Purpose: This subroutine marshalls data to an XML document.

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
        XMLDoc.AppendChild(node)
        XMLDoc.Save(XMLFilename)
    End Sub
#End Region

#Region "Overrides"
    ''' <summary>
    ''' Equality is by position: {A, B} and {B, A} are not equal. Two unset lists are equal, but
    ''' an unset list and an empty one are not.
    ''' </summary>
    Public Shared Operator =(ByVal FirstUserDefinedData As XCAMUserDefinedData, ByVal SecondUserDefinedData As XCAMUserDefinedData) As Boolean
        If FirstUserDefinedData Is Nothing And SecondUserDefinedData Is Nothing Then
            Return True
        ElseIf (FirstUserDefinedData Is Nothing And Not SecondUserDefinedData Is Nothing) Or _
                (Not FirstUserDefinedData Is Nothing And SecondUserDefinedData Is Nothing) Then
            Return False
        Else
            If FirstUserDefinedData.UserDatas Is Nothing And SecondUserDefinedData.UserDatas Is Nothing Then
                Return True
            ElseIf (FirstUserDefinedData.UserDatas Is Nothing And Not SecondUserDefinedData.UserDatas Is Nothing) Or _
                    (Not FirstUserDefinedData.UserDatas Is Nothing And SecondUserDefinedData.UserDatas Is Nothing) Then
                Return False
            Else
                ' Lists of different length are unequal without looking at any entry.
                If FirstUserDefinedData.UserDatas.Count <> SecondUserDefinedData.UserDatas.Count Then
                    Return False
                Else
                    Dim count As Integer = 0
                    While count < FirstUserDefinedData.UserDatas.Count
                        Dim FirstUserData As XCAMUserData = FirstUserDefinedData.UserDatas.Item(count)
                        Dim SecondUserData As XCAMUserData = SecondUserDefinedData.UserDatas.Item(count)

                        ' Uses XCAMUserData's operator, so entries match by Name and Value
                        ' without regard to case.
                        If FirstUserData <> SecondUserData Then
                            Return False
                        End If

                        count += 1
                    End While

                    Return True
                End If
            End If
        End If
    End Operator

    Public Shared Operator <>(ByVal FirstUserDefinedData As XCAMUserDefinedData, ByVal SecondUserDefinedData As XCAMUserDefinedData) As Boolean
        If FirstUserDefinedData = SecondUserDefinedData Then
            Return False
        Else
            Return True
        End If
    End Operator
#End Region

#Region "Constructor"
    Sub New(Optional ByVal Format As PCBFormat = PCBFormat.None, Optional ByVal rUnits As Units = Units.Inches, Optional ByVal sUnits As Units = Units.Inches, Optional ByVal eUnits As Units = Units.Inches)

        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Read only accepts a node with this name, and GenerateNode uses it for the element it
        ' creates.
        ElementName = "UserDefinedData"
    End Sub
#End Region
End Class
#End Region
