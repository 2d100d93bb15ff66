''' <summary>
''' This class is used to define a CR5000 footprint pad.
''' </summary>
Public Class CR5000FootprintPad
    Inherits PrilaRo.PCBAtom

    Private _Name As String
    Private _cUser As String
    Private _uUser As String
    Private _cTime As String
    Private _uTime As String
    Private _Photo As CR5000PhotoType
    Private _PanelUse As Boolean
    ''' <summary>
    ''' This stays Nothing when the pad's primitive yields no vertexes, for example a circle.
    ''' </summary>
    Private _Geometry As CR5000FootprintHeelprintGeometry


    ''' <summary>
    ''' The name of the pad.
    ''' </summary>
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal Value As String)
            Me._Name = Value
        End Set
    End Property

    ''' <summary>
    ''' The creating user.
    ''' </summary>
    Public Property cUser() As String
        Get
            Return Me._cUser
        End Get
        Set(ByVal Value As String)
            Me._cUser = Value
        End Set
    End Property

    ''' <summary>
    ''' The updating user.
    ''' </summary>
    Public Property uUser() As String
        Get
            Return Me._uUser
        End Get
        Set(ByVal Value As String)
            Me._uUser = Value
        End Set
    End Property

    ''' <summary>
    ''' When was the creator performed?
    ''' </summary>
    Public Property cTime() As String
        Get
            Return Me._cTime
        End Get
        Set(ByVal Value As String)
            Me._cTime = Value
        End Set
    End Property

    ''' <summary>
    ''' When did the updater change things?
    ''' </summary>
    Public Property uTime() As String
        Get
            Return Me._uTime
        End Get
        Set(ByVal Value As String)
            Me._uTime = Value
        End Set
    End Property

    ''' <summary>
    ''' The photo.
    ''' </summary>
    Public Property Photo() As CR5000PhotoType
        Get
            Return Me._Photo
        End Get
        Set(ByVal Value As CR5000PhotoType)
            Me._Photo = Value
        End Set
    End Property

    ''' <summary>
    ''' The panel use.
    ''' </summary>
    Public Property PanelUse() As Boolean
        Get
            Return Me._PanelUse
        End Get
        Set(ByVal Value As Boolean)
            Me._PanelUse = Value
        End Set
    End Property

    ''' <summary>
    ''' The pad's geometry.
    ''' </summary>
    Public Property Geometry() As CR5000FootprintHeelprintGeometry
        Get
            Return Me._Geometry
        End Get
        Set(ByVal Value As CR5000FootprintHeelprintGeometry)
            Me._Geometry = Value
        End Set
    End Property

    ''' <summary>
    ''' Generates default values.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        ' Generate our default values
        Me.cUser = "zuken"
        Me.uUser = "PCB Matrix CR5000 LP Wizard"
        Me.cTime = GenerateTimestamp()
        Me.uTime = GenerateTimestamp()
        Me.Photo = CR5000PhotoType.Flash
        Me.PanelUse = True
    End Sub

    ''' <summary>
    ''' The pad name comes from the padstack name for this pad's layer, with "DefaultPad" used
    ''' when no padstack name can be built. Only rectangle, square and poly primitives produce
    ''' an outline.
    ''' </summary>
    Public Overloads Sub Import(ByVal xPadstack As XCAMDLL.XCAMPadstack, ByVal xPad As XCAMDLL.XCAMPad)
        Dim PadName As IPC7x51PadstackName.IPC7x51PSName
        Dim Vertexes As List(Of XCAMDLL.XCAMVertex) = Nothing

        ' Retrieve the pad name
        PadName = XCAMDLL.CreateIPC7x51PadstackName(xPadstack)

        ' Bad pad name?
        If PadName IsNot Nothing Then
            ' Set our name
            Me.Name = PadName.ExtractPadName(IPC7x51PadstackName.IPC7x51PadstackNameFunctions.ConvertXCAMLayerToIPC7x51Layer(xPad.Layer), True)
        Else
            ' Set our default name
            Me.Name = "DefaultPad"
        End If

        ' Is there a pad?
        If xPad.Primitive IsNot Nothing Then
            ' Check what sort of primitive we have
            Select Case xPad.Primitive.Type
                Case XCAMDLL.XCAMPrimitiveType.Rectangle
                    Dim xRectangle As XCAMDLL.XCAMRectangle = CType(xPad.Primitive, XCAMDLL.XCAMRectangle)
                    Dim VertexGenerator As New XCAMDLL.XCAMVertexGenerator

                    ' Create our vertexes
                    VertexGenerator.Type = XCAMDLL.XCAMVertexType.StartPoint_Center_Angle_EndPoint
                    ' Length is passed before Width, in the order the generator takes them.
                    Vertexes = VertexGenerator.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(xPad.X, xPad.Y), xPad.Rotation, xRectangle.Length, xRectangle.Width, xRectangle.CornerStyle(), xRectangle.CornerLength(), xRectangle.CornerSwitch)

                Case XCAMDLL.XCAMPrimitiveType.Square
                    Dim xSquare As XCAMDLL.XCAMSquare = CType(xPad.Primitive, XCAMDLL.XCAMSquare)
                    Dim VertexGenerator As New XCAMDLL.XCAMVertexGenerator

                    ' Create our vertexes
                    VertexGenerator.Type = XCAMDLL.XCAMVertexType.StartPoint_Center_Angle_EndPoint
                    ' A square uses Size for both sides.
                    Vertexes = VertexGenerator.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(xPad.X, xPad.Y), xPad.Rotation, xSquare.Size, xSquare.Size, xSquare.CornerStyle(), xSquare.CornerLength(), xSquare.CornerSwitch)
                Case XCAMDLL.XCAMPrimitiveType.Poly
                    Dim xPoly As XCAMDLL.XCAMPoly = CType(xPad.Primitive, XCAMDLL.XCAMPoly)
                    Dim VertexGenerator As New XCAMDLL.XCAMVertexGenerator

                    ' Create our vertexes
                    VertexGenerator.Type = XCAMDLL.XCAMVertexType.StartPoint_Center_Angle_EndPoint
                    Vertexes = VertexGenerator.GenerateVertexes_Poly(New XCAMDLL.XCAMPoint(xPad.X, xPad.Y), xPad.Rotation, xPoly, 0, xPad.Filled)
            End Select
        End If

        ' Do we have any vertexes?
        If Vertexes IsNot Nothing Then
            ' Create our geometry
            Me.Geometry = New CR5000FootprintHeelprintGeometry(xPad.Format, xPad.ReadUnits, xPad.StoreUnits, xPad.ExtractUnits)

            ' Do we have lines?
            If xPad.Filled = False Then
                ' Import our heelprint
                Me.Geometry.Import(0, CR5000FootprintHeelprintGeometryType.Line, Vertexes)
            Else
                ' Import our heelprint
                Me.Geometry.Import(0, CR5000FootprintHeelprintGeometryType.Surface, Vertexes)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Indent rises by 1 for the ;-prefixed user and time lines, then by 1 more for photo,
    ''' panelUse and geometry. The -2 at the end returns Indent to its entry value.
    ''' </summary>
    Public Overloads Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Begin our pad
        CR5000File.WriteLine("(PAD " & Me.Name)

        ' Increase indent
        Indent += 1

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write our cuser
        CR5000File.WriteLine(";(cuser " & Me.cUser & ")")

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write our uuser
        CR5000File.WriteLine(";(uuser " & Me.uUser & ")")

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write our ctime
        CR5000File.WriteLine(";(ctime " & Me.cTime & ")")

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write our utime
        CR5000File.WriteLine(";(uTime " & Me.uTime & ")")

        ' Increase indent
        Indent += 1

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write our photo
        CR5000File.Write("(photo")
        ' Only Flash writes a keyword, so any other photo type is written as an empty
        ' "(photo)".
        Select Case Me.Photo
            Case CR5000PhotoType.Flash
                CR5000File.Write(" FLASH")
        End Select
        CR5000File.WriteLine(")")

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write our panel use
        CR5000File.Write("(panelUse ")
        If Me.PanelUse = True Then
            CR5000File.WriteLine("YES)")
        Else
            CR5000File.WriteLine("NO)")
        End If

        ' Do we have a geometry?
        If Me.Geometry IsNot Nothing Then Me.Geometry.Write(CR5000File, Indent)

        ' Decrease indent
        Indent -= 2

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write the end of the pad
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Name, cTime and uTime are not compared, so pads with different names but the same users,
    ''' flags and geometry are equal. FindPad(pad) relies on this to reuse an existing pad.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPad As CR5000FootprintPad, ByVal SecondPad As CR5000FootprintPad) As Boolean
        If (FirstPad Is Nothing) And (SecondPad Is Nothing) Then
            Return True
        ElseIf ((FirstPad Is Nothing) And (SecondPad IsNot Nothing)) Or ((FirstPad IsNot Nothing) And (SecondPad Is Nothing)) Then
            Return False
        ElseIf ((FirstPad.Geometry Is Nothing) And (SecondPad.Geometry IsNot Nothing)) Or ((FirstPad.Geometry IsNot Nothing) And (SecondPad.Geometry Is Nothing)) Then
            Return False
        Else
            If FirstPad.cUser = SecondPad.cUser Then
                If FirstPad.uUser <> SecondPad.uUser Then
                    Return False
                ElseIf FirstPad.PanelUse <> SecondPad.PanelUse Then
                    Return False
                ElseIf FirstPad.Photo <> SecondPad.Photo Then
                    Return False
                ElseIf FirstPad.Geometry <> SecondPad.Geometry Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End If
    End Operator

    ''' <summary>
    ''' This is always the negation of =.
    ''' </summary>
    Public Shared Operator <>(ByVal cPad As CR5000FootprintPad, ByVal nPad As CR5000FootprintPad) As Boolean
        If cPad = nPad Then Return False Else Return True
    End Operator

    ''' <summary>
    ''' Defaults are applied before any Import, so every pad carries users, timestamps, Flash
    ''' photo and PanelUse True.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ' Generate our default info
        GenerateDefaultInfo()
    End Sub
End Class
