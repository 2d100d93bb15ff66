Option Explicit On
Option Strict On
Option Compare Text

Imports System.Xml

Imports PrilaRo

''' <summary>
''' Base class for drawing primitives. Type decides which subclass the equality operator casts to.
''' </summary>
Public MustInherit Class XCAMPrimitive
    Inherits PCBAtom

    ''' <summary>
    ''' Nothing in this class assigns it, so it holds the enum's default until set. The equality
    ''' operator here and XCAMPolyArtwork.Extents both choose a cast from it, so a value that
    ''' disagrees with the object's class makes their casts throw.
    ''' </summary>
    Private _Type As XCAMPrimitiveType
    ''' <summary>
    ''' The base equality operator never reads ID. XCAMPolys.FindID looks polys up by it, without
    ''' regard to case.
    ''' </summary>
    Private _ID As String


    '****************************************************************************
    Public Property Type() As XCAMPrimitiveType
        Get
            Return _Type
        End Get
        Set(ByVal Value As XCAMPrimitiveType)
            _Type = Value
        End Set
    End Property

    '****************************************************************************
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property

    '****************************************************************************
    Public Overloads Shared Operator =(ByVal FirstPrimitive As XCAMPrimitive, ByVal SecondPrimitive As XCAMPrimitive) As Boolean
        ' Two Nothing values are equal. Exactly one Nothing is unequal.
        If FirstPrimitive Is Nothing And SecondPrimitive Is Nothing Then
            Return True
        ElseIf (FirstPrimitive Is Nothing And SecondPrimitive IsNot Nothing) Or (FirstPrimitive IsNot Nothing And SecondPrimitive Is Nothing) Then
            Return False
        Else
            ' Starts False, so a mismatch at any of the nested checks below, or an unlisted Type,
            ' reaches the final Return as False.
            Dim Equal As Boolean = False

            ' Equal only when Type and all three unit settings match. The same shape held in
            ' different units compares unequal.
            If FirstPrimitive.Type = SecondPrimitive.Type Then
                If FirstPrimitive.ReadUnits = SecondPrimitive.ReadUnits Then
                    If FirstPrimitive.StoreUnits = SecondPrimitive.StoreUnits Then
                        If FirstPrimitive.ExtractUnits = SecondPrimitive.ExtractUnits Then
                            ' Each cast assumes Type matches the object's real class, or it throws
                            ' InvalidCastException. Casting both sides selects the subclass's own
                            ' operator, since operators are resolved from the static types.
                            Select Case SecondPrimitive.Type
                                Case XCAMPrimitiveType.Antipad
                                    ' The second side is cast first. Because Type already matched,
                                    ' both casts succeed only when each object really is the class
                                    ' its Type names.
                                    Dim xAntipad As XCAMAntipad = CType(SecondPrimitive, XCAMAntipad)

                                    If xAntipad = CType(FirstPrimitive, XCAMAntipad) Then
                                        Equal = True
                                    End If
                                Case XCAMPrimitiveType.Circle
                                    Dim xCircle As XCAMCircle = CType(SecondPrimitive, XCAMCircle)

                                    If xCircle = CType(FirstPrimitive, XCAMCircle) Then
                                        Equal = True
                                    End If
                                Case XCAMPrimitiveType.Line
                                    Dim xLine As XCAMLine = CType(SecondPrimitive, XCAMLine)

                                    If xLine = CType(FirstPrimitive, XCAMLine) Then
                                        Equal = True
                                    End If
                                ' XCAMPolyArtwork's = reaches this case through its Primitive
                                ' comparison, so two artworks holding polys are equal only when
                                ' their polys also match here.
                                Case XCAMPrimitiveType.Poly
                                    Dim xPoly As XCAMPoly = CType(SecondPrimitive, XCAMPoly)

                                    If xPoly = CType(FirstPrimitive, XCAMPoly) Then
                                        Equal = True
                                    End If
                                Case XCAMPrimitiveType.Rectangle
                                    Dim xRect As XCAMRectangle = CType(SecondPrimitive, XCAMRectangle)

                                    If xRect = CType(FirstPrimitive, XCAMRectangle) Then
                                        Equal = True
                                    End If
                                Case XCAMPrimitiveType.Square
                                    Dim xSquare As XCAMSquare = CType(SecondPrimitive, XCAMSquare)

                                    If xSquare = CType(FirstPrimitive, XCAMSquare) Then
                                        Equal = True
                                    End If
                                Case XCAMPrimitiveType.Text
                                    Dim xText As XCAMText = CType(SecondPrimitive, XCAMText)

                                    If xText = CType(FirstPrimitive, XCAMText) Then
                                        Equal = True
                                    End If
                                Case XCAMPrimitiveType.Thermal
                                    Dim xThermal As XCAMThermal = CType(SecondPrimitive, XCAMThermal)

                                    If xThermal = CType(FirstPrimitive, XCAMThermal) Then
                                        Equal = True
                                    End If
                                ' Any other Type value compares unequal, even an object with
                                ' itself.
                                Case Else
                                    ' Do Nothing
                            End Select
                        End If
                    End If
                End If
            End If

            ' Reached only when neither argument is Nothing.
            Return Equal
        End If
    End Operator

    '****************************************************************************
    Public Overloads Shared Operator <>(ByVal FirstPrimitive As XCAMPrimitive, ByVal SecondPrimitive As XCAMPrimitive) As Boolean
        ' Always the exact negation of =.
        If FirstPrimitive = SecondPrimitive Then
            Return False
        Else
            Return True
        End If
    End Operator

    '****************************************************************************
    Public MustOverride Sub RoundValues()
    ''' <summary>
    ''' XCAMPolyArtwork.Clone calls this so that its copy holds its own poly rather than the
    ''' original's.
    ''' </summary>
    Public MustOverride Function Clone() As XCAMPrimitive
    ''' <summary>
    ''' XCAMPolyArtwork.ChangeUnits passes its own arguments here when Recurse is set, so a poly's
    ''' units follow its artwork's.
    ''' </summary>
    Public MustOverride Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

    ''' <summary>
    ''' Each subclass reads from a file or an element, builds its element, and writes a file.
    ''' </summary>
    Public MustOverride Function Read(ByVal XMLFilename As String) As Boolean
    ''' <summary>
    ''' XCAMPolys.Read calls this once for each "Poly" child, on a new poly built with the list's
    ''' format and units, and appends the poly whatever this returns.
    ''' </summary>
    Public MustOverride Function Read(ByVal Node As XmlNode) As Boolean
    ''' <summary>
    ''' XCAMPolys.GenerateNode appends each returned node to its own element, so the node must be
    ''' created from the XMLDoc passed in. AppendChild rejects a node created by another document.
    ''' </summary>
    Public MustOverride Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
    Public MustOverride Sub Write(ByVal XMLFilename As String)

    '****************************************************************************
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        ' XCAMPolyArtwork's poly constructor reads Format and the three unit settings back from a
        ' primitive, so the values passed here decide the units that artwork starts with.
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
