' Abstract base for shapes that hold a collection of primitives and a collection of artworks; both
' collections are created only when the first item is added. Artworks refer to primitives by
' PrimitiveID. The linker methods turn those IDs into object references, either from the shape's
' own primitives or from a supplied collection, and can later swap one primitive for another.
' Extents combines the boxes of all artworks. Read(filename) loads a file and hands its root to
' the subclass's Read(node).
Option Compare Text

Imports System.Xml
Imports PrilaRo
Imports IPC7x51PadstackName
Imports Geometry

Public MustInherit Class XCAMShape
    Inherits PCBAtom

    Protected ElementName As String

    Public Property ID As String
    Public Property Name As String

    Public Property Primitives As XCAMPrimitives
    Public Property Artworks As XCAMArtworks

    Public MustOverride Sub ChangeUnits(uType As UnitType, xUnits As Units, Recurse As RecursionType)
    Public MustOverride Function Read(Node As XmlNode, Optional tPrimitives As XCAMPrimitives = Nothing, Optional tPadstacks As XCAMPadstacks = Nothing) As Boolean
    Public MustOverride Function GenerateNode(XMLDoc As XmlDocument) As XmlNode
    Public MustOverride Sub Write(XMLFilename As String)

#Region " Shape Primitive Management "

    ''' <summary>
    ''' Lazily creates the collection using this shape's current Format and unit settings, so add
    ''' primitives only after those are set.
    ''' </summary>
    Public Sub Add(xPrimitive As XCAMPrimitive)
        If Me.Primitives Is Nothing Then Me.Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
        Me.Primitives.Add(xPrimitive)
    End Sub

    Public Function FindPrimitive(xPrimitive As XCAMPrimitive) As XCAMPrimitive
        Dim FoundPrimitive As XCAMPrimitive
        FoundPrimitive = Nothing
        If Not Me.Primitives Is Nothing Then
            FoundPrimitive = Me.Primitives.FindPrimitive(xPrimitive)
        End If
        Return FoundPrimitive
    End Function

#End Region

#Region " Shape Artwork Management "

    Public Sub Add(xArtwork As XCAMArtwork)
        If Me.Artworks Is Nothing Then Me.Artworks = New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
        Me.Artworks.Add(xArtwork)
    End Sub

#End Region

    ''' <summary>
    ''' With no artworks this returns an all-zero rectangle. Each artwork gets this shape cast to
    ''' XCAMLandPattern, so the call fails with InvalidCastException unless the runtime object is
    ''' one.
    ''' </summary>
    Public Function Extents() As RectangleF
        Dim tExtents As RectangleF
        tExtents = New RectangleF
        Dim Square As XCAMSquare
        Square = Nothing
        If Not Me.Artworks Is Nothing Then
            If Not Me.Artworks.Artworks Is Nothing Then
                For Each Artwork In Me.Artworks.Artworks
                    Dim tRect As RectangleF
                    tRect = Artwork.Extents(CType(Me, XCAMLandPattern))
                    XCAM.ExpandExtents(tExtents, tRect)
                Next
            End If
        End If
        Return tExtents
    End Function

#Region " Linker Functions "

    ''' <summary>
    ''' When the shape has its own primitives, only those are searched and tPrimitives is ignored.
    ''' The supplied collection is used only when the shape's Primitives is Nothing. If an ID is not
    ''' found, the artwork keeps any primitive it already had. The error message appears only when
    ''' the artwork is still left without one.
    ''' </summary>
    Protected Overridable Sub LinkArtworksToPrimitives(Optional tPrimitives As XCAMPrimitives = Nothing)
        If Not Me.Artworks Is Nothing And (Not Me.Primitives Is Nothing Or Not tPrimitives Is Nothing) Then
            If Not Me.Artworks.Artworks Is Nothing Then
                For Each Artwork In Me.Artworks.Artworks
                    Dim tPrimitive As XCAMPrimitive
                    tPrimitive = Nothing
                    'if the artwork is in the shape
                    If Me.Primitives Is Nothing = False Then
                        tPrimitive = Me.Primitives.FindID(Artwork.PrimitiveID)
                        If Not tPrimitive Is Nothing Then
                            Artwork.Primitive = tPrimitive
                        End If
                    Else 'if the artwork is not in the shape
                        If Not tPrimitives Is Nothing Then
                            tPrimitive = tPrimitives.FindID(Artwork.PrimitiveID)
                            If Not tPrimitive Is Nothing Then
                                Artwork.Primitive = tPrimitive
                            End If
                        End If
                    End If
                    If Artwork.Primitive Is Nothing Then
                        MsgBox(My.Resources.LinkerErrorArtworkPrimitiveInPinDoesnTHaveAPrimitiveInTheDatabase)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebinds every artwork whose primitive has the same ID as OldPrimitive. It does nothing
    ''' unless the shape has its own Primitives collection. OldPrimitive must not be Nothing, or
    ''' reading its ID throws.
    ''' </summary>
    Protected Sub LinkArtworksToPrimitives(OldPrimitive As XCAMPrimitive, NewPrimitive As XCAMPrimitive)
        If Not Me.Artworks Is Nothing And Not Me.Primitives Is Nothing Then
            If Not Me.Artworks.Artworks Is Nothing Then
                For Each Artwork In Me.Artworks.Artworks
                    If Not Artwork.Primitive Is Nothing Then
                        If Artwork.Primitive.ID = OldPrimitive.ID Then
                            Artwork.Primitive = NewPrimitive
                        End If
                    End If
                Next
            End If
        End If
    End Sub

#End Region

    Public Function Read(XMLFilename As String) As Boolean
        Dim xmlDoc As XmlDocument
        xmlDoc = New XmlDocument
        Dim Success As Boolean
        Success = True
        Try
            xmlDoc.Load(XMLFilename)
            ' No outside primitive or padstack collections are passed, so linking can only use
            ' what the file itself defines.
            Success = Me.Read(xmlDoc.DocumentElement, Nothing, Nothing)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Success = False
        End Try
        Return Success
    End Function

    Public Sub New(Format As PCBFormat, rUnits As Units, sUnits As Units, eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Subclass constructors can overwrite this default element name after calling this one.
        Me.ElementName = "Shape"
    End Sub

End Class
