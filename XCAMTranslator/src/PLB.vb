' Loads a tab-delimited part library into memory and finds part descriptions by land pattern.
' PLB.Read takes the first line as a free-form header and the second as column names. It turns
' each later row into a PLBPart by matching every field to its column name. FindDescription then
' scans the collected parts in file order, and PLBPart just holds the text of one row's fields.
Imports System.IO
Public Class PLBPart
    Private _Component As String
    Property Component() As String
        Get
            Return _Component
        End Get
        Set(ByVal Value As String)
            _Component = Value
        End Set
    End Property
    Private _Process As String
    Property Process() As String
        Get
            Return _Process
        End Get
        Set(ByVal Value As String)
            _Process = Value
        End Set
    End Property

    Private _Land As String
    Property Land() As String
        Get
            Return _Land
        End Get
        Set(ByVal Value As String)
            _Land = Value
        End Set
    End Property
    ''' <summary>
    ''' The key that FindDescription compares with a decal name.
    ''' </summary>
    Private _LandPattern As String
    Property LandPattern() As String
        Get
            Return _LandPattern
        End Get
        Set(ByVal Value As String)
            _LandPattern = Value
        End Set
    End Property

    ''' <summary>
    ''' Returned by FindDescription for the first matching land pattern whose text is non-empty.
    ''' </summary>
    Private _Description As String
    Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property

    Private _StandardName As String
    Property StandardName() As String
        Get
            Return _StandardName
        End Get
        Set(ByVal Value As String)
            _StandardName = Value
        End Set
    End Property

    Private _Manufacturer As String
    Property Manufacturer() As String
        Get
            Return _Manufacturer
        End Get
        Set(ByVal Value As String)
            _Manufacturer = Value
        End Set
    End Property

    Private _MfrPackageCode As String
    Property MfrPackageCode() As String
        Get
            Return _MfrPackageCode
        End Get
        Set(ByVal Value As String)
            _MfrPackageCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as the text read from the file; nothing converts it to a number.
    ''' </summary>
    Private _Height As String
    Property Height() As String
        Get
            Return _Height
        End Get
        Set(ByVal Value As String)
            _Height = Value
        End Set
    End Property

    Private _OnLineLink As String
    Property OnLineLink() As String
        Get
            Return _OnLineLink
        End Get
        Set(ByVal Value As String)
            _OnLineLink = Value
        End Set
    End Property

    Public Sub Read(ByVal MyLine As String)

    End Sub
    Public Sub Write()
    End Sub
    Public Sub New()
    End Sub
    Public Sub dispose()
    End Sub
End Class

Public Class PLB
    Private _HeaderLine1 As String
    Property HeaderLine1() As String
        Get
            Return _HeaderLine1
        End Get
        Set(ByVal Value As String)
            _HeaderLine1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Read keeps the column names it parses in a local array and does not store them here.
    ''' </summary>
    Private _ColumnHeaders() As String
    Property ColumnHeaders() As String()
        Get
            Return _ColumnHeaders
        End Get
        Set(ByVal Value As String())
            _ColumnHeaders = Value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until the first Add, and FindDescription needs it set.
    ''' </summary>
    Private _PLBParts As List(Of PLBPart)
    Property PLBParts() As List(Of PLBPart)
        Get
            Return _PLBParts
        End Get
        Set(ByVal Value As List(Of PLBPart))
            _PLBParts = Value
        End Set
    End Property
    ''' <summary>
    ''' Creates the list on first use, so parts can be added before any list is assigned.
    ''' </summary>
    Public Sub Add(ByVal Part As PLBPart)
        If PLBParts Is Nothing Then
            PLBParts = New List(Of PLBPart)
        End If
        PLBParts.Add(Part)
    End Sub
    ''' <summary>
    ''' Searches the parts in file order for a LandPattern equal to DecalName. The loop stops at the
    ''' first match with a non-empty description. A match whose description is empty does not stop
    ''' it, so a later match can supply one. Returns Nothing when no match has text. With no parts
    ''' added the list is Nothing, and reading Count raises a NullReferenceException.
    ''' </summary>
    Public Function FindDescription(ByVal DecalName As String) As String
        Dim MyDescription As String = Nothing
        Dim i As Integer = 0
        Dim MyPart As PLBPart
        While i < PLBParts.Count And MyDescription = Nothing
            MyPart = PLBParts.Item(i)
            If MyPart.LandPattern = DecalName Then
                MyDescription = MyPart.Description
            End If
            i = i + 1
        End While
        Return MyDescription
    End Function

    ''' <summary>
    ''' The file is opened with FileShare.ReadWrite, so it can be read while another program has it
    ''' open for writing. The StreamReader takes the first line before TextFieldParser wraps it, so
    ''' the parser starts at the column-name line.
    ''' </summary>
    Public Sub Read(ByVal Filename As String)
        Dim MyFilestream As New FileStream(Filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim MyStreamReader As New StreamReader(MyFilestream)
        Dim MyLine As String
        Dim MyHeaderLine1 As String = Nothing


        Dim MyComponent As String = Nothing
        Dim MyProcess As String = Nothing
        Dim MyLand As String = Nothing
        Dim MyStandardName As String = Nothing
        Dim MyLandPattern As String = Nothing
        Dim MyDescription As String = Nothing
        Dim MyManufacturer As String = Nothing
        Dim MyMfrPackageCode As String = Nothing
        Dim MyHeight As String = Nothing
        Dim MyOnLineLink As String = Nothing
        Dim PLBColumnHeaders() As String
        Dim MyColumnHeaders As String() = Nothing
        Dim MyField As String
        Dim MyStartingColumn As Integer

        HeaderLine1 = MyStreamReader.ReadLine()
        Dim MyPart As PLBPart
        Using myReader As New FileIO.TextFieldParser(MyStreamReader)
            With myReader
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(ControlChars.Tab)
                ' Column names come from the second line; every later row is matched to them by
                ' field index.
                PLBColumnHeaders = .ReadFields()
                While Not (myReader.EndOfData)
                    MyColumnHeaders = myReader.ReadFields()
                    ' Fields are matched by exact column name. Unknown names are ignored, and a
                    ' column missing from the header leaves that property Nothing for every part.
                    ' A row with fewer fields than column names raises IndexOutOfRangeException;
                    ' extra fields are ignored.
                    For MyStartingColumn = 0 To PLBColumnHeaders.Length - 1

                        MyField = MyColumnHeaders(MyStartingColumn)
                        Select Case PLBColumnHeaders(MyStartingColumn)
                            Case "Component"
                                MyComponent = MyField
                            Case "Process"
                                MyProcess = MyField
                            Case "Land"
                                MyLand = MyField
                            Case "Standard Name"
                                MyStandardName = MyField
                            Case "Land Pattern"
                                MyLandPattern = MyField
                            Case "Description"
                                MyDescription = MyField
                            Case "Manufacturer"
                                MyManufacturer = MyField
                            Case "Mfr Package Code"
                                MyMfrPackageCode = MyField
                            Case "Height"
                                MyHeight = MyField
                            Case "On-Line-Link"
                                MyOnLineLink = MyField
                        End Select
                    Next
                    ' A new part is created for each data row, so duplicate rows give separate
                    ' entries.
                    MyPart = New PLBPart
                    MyPart.Component = MyComponent
                    MyPart.Process = MyProcess
                    MyPart.Land = MyLand
                    MyPart.StandardName = MyStandardName
                    MyPart.LandPattern = MyLandPattern
                    MyPart.Description = MyDescription
                    MyPart.Manufacturer = MyManufacturer
                    MyPart.MfrPackageCode = MyMfrPackageCode
                    MyPart.Height = MyHeight
                    MyPart.OnLineLink = MyOnLineLink
                    Add(MyPart)
                End While
            End With
        End Using

    End Sub
    Public Sub Write(ByVal Filename As String)
    End Sub
    Public Sub New()
    End Sub
    Public Sub Dispose()
    End Sub
End Class
