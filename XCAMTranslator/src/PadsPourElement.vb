' Base class for pour points that hold an X and a Y coordinate. The fields are kept in storage
' units: converted from read units when set and to extract units when read back. Read and Write
' handle only the two numbers and leave line handling to subclasses such as PadsPourCorner.
Option Compare Text

Public Class PadsPourElement
    Inherits PrilaRo.PCBAtom

#Region " Private Variables "

    Private ppe_X As Double
    Private ppe_Y As Double

#End Region

#Region " Properties "

    Public Property X() As Double
        Get
            X = MyBase.ConvertUnits(ppe_X, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal NewVal As Double)
            ppe_X = MyBase.ConvertUnits(NewVal, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    Public Property Y() As Double
        Get
            Y = MyBase.ConvertUnits(ppe_Y, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal NewVal As Double)
            ppe_Y = MyBase.ConvertUnits(NewVal, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property

#End Region

    Public Overridable Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        ' Parsed values reach the fields through the X and Y setters, so they are stored converted
        ' from ReadUnits to StoreUnits.
        Parser.Parse_Double(MyLine, Me.X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.Y, OptionalType.NotOptionalProp)
        Read = True
    End Function
    Public Overridable Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write(Convert.ToString(Me.X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Y))
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
