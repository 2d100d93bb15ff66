Imports PrilaRo
Imports ConfigDLL
Imports XCAMDLL

''' ;
''' Holds the toeprint information for a specific pin.
''' <summary>
''' Holds the toeprint information for a specific pin.
''' </summary>
''' <remarks></remarks>
Public Class CR5000Toeprint
    Inherits PCBAtom

    ''' ;
    ''' Pins for the toeprint.
    ''' <summary>
    ''' Pins for the toeprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Pins() As CR5000ToeprintPins

    ''' ;
    ''' Add a toeprint pin to the toeprint.
    ''' <param name="Pin">Toeprint Pin to add to the toeprint.</param>
    ''' <summary>
    ''' Add a toeprint pin to the toeprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Add(ByVal Pin As CR5000ToeprintPin)
        If Pins Is Nothing Then
            ' The collection takes its format and units from the first pin added.
            Pins = New CR5000ToeprintPins(Pin.Format, Pin.ReadUnits, Pin.StoreUnits, Pin.ExtractUnits)
        End If

        Pins.Add(Pin)
    End Sub

    ''' ;
    ''' Return the toeprint pin with the specified name.
    ''' <param name="Name">Name of the toeprint pin to find.</param>
    ''' <summary>
    ''' Return the toeprint pin with the specified name.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindPin(ByVal Name As String) As CR5000ToeprintPin
        Dim iter As CR5000ToeprintPin = Nothing

        ' Returns Nothing when no pin has been added yet.
        If Not Pins Is Nothing Then
            iter = Pins.FindPin(Name)
        End If

        Return iter
    End Function

    ''' ;
    ''' Return the toeprint pin that matches the specified toeprint pin.
    ''' <param name="cPin">Toeprint Pin to find.</param>
    ''' <summary>
    ''' Return the toeprint pin that matches the specified toeprint pin.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindPin(ByVal cPin As CR5000ToeprintPin) As CR5000ToeprintPin
        Dim iter As CR5000ToeprintPin = Nothing

        If Not Pins Is Nothing Then
            iter = Pins.FindPin(cPin)
        End If

        Return iter
    End Function

    ''' ;
    ''' Import the toeprint information for the specified land pattern.
    ''' <param name="Padstacks"></param>
    ''' <param name="xLandPattern">Land pattern to import toeprint information from.</param>
    ''' <param name="Layers">Layers in the footprint section of the CR5000 CAD library.</param>
    ''' <param name="Config">Configuration file for the particular CR5000 format.</param>
    ''' <summary>
    ''' Import the toeprint information for the specified land pattern.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Import(ByVal Padstacks As CR5000FootprintPadstacks, ByVal xLandPattern As XCAMLandPattern, ByVal Layers As CR5000FootprintLayer, ByVal Config As CR5000OutputConfig)
        ' If the land pattern, its pin list or its pins are missing, the toeprint stays empty.
        ' Write then emits only the opening and closing lines.
        If Not xLandPattern Is Nothing Then
            If Not xLandPattern.Pins Is Nothing Then
                If Not xLandPattern.Pins.Pins Is Nothing Then
                    Dim NewPin As CR5000ToeprintPin
                    Dim cPin As XCAMPin
                    For Each cPin In xLandPattern.Pins.Pins
                        NewPin = New CR5000ToeprintPin(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                        NewPin.Name = cPin.Name
                        NewPin.Point = New CR5000FootprintPoint(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                        NewPin.Point.X = cPin.X
                        NewPin.Point.Y = cPin.Y

                        ' Every pin gets a layout with exactly one layer, FPADSTACK. The padstack
                        ' shape is attached only when the pin has a padstack, so a pin without one
                        ' holds a layer with no shape.
                        Dim NewLayout As CR5000HeelprintLayout = New CR5000HeelprintLayout(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                        Dim NewLayoutLayer As CR5000HeelprintLayoutLayer = New CR5000HeelprintLayoutLayer(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)

                        Dim NewLayer As CR5000Layer = New CR5000Layer(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                        NewLayer.Type = CR5000LayerType.FPadstack
                        NewLayer.Name = "FPADSTACK"
                        NewLayer.XCAMName = Nothing
                        NewLayoutLayer.Layer = NewLayer

                        If Not cPin.Padstack Is Nothing Then
                            Dim NewLayoutShape As CR5000ToeprintPinLayoutFPadstack = New CR5000ToeprintPinLayoutFPadstack(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                            ' The shape keeps its own point object, set to the same pin
                            ' coordinates as NewPin.Point.
                            NewLayoutShape.Point = New CR5000FootprintPoint(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                            NewLayoutShape.Point.X = cPin.X
                            NewLayoutShape.Point.Y = cPin.Y
                            ' When the import runs through CR5000Library, ReducePadstackRotations
                            ' has already been applied to the land pattern before this angle is
                            ' read.
                            NewLayoutShape.Angle = cPin.Rotation

                            ' Padstacks must not be Nothing whenever a pin has a padstack. If the
                            ' username matches no stored padstack, the shape's padstack stays
                            ' Nothing.
                            Dim NewPadstack As CR5000FootprintPadstack = Padstacks.FindPadstack(cPin.Padstack.Username)
                            NewLayoutShape.Padstack = NewPadstack

                            NewLayoutLayer.LayoutLayerShape = NewLayoutShape
                        End If

                        NewLayout.Add(NewLayoutLayer)
                        NewPin.Layout = NewLayout

                        Add(NewPin)
                    Next cPin
                End If
            End If
        End If
    End Sub

    ''' ;
    ''' Write the toeprint section into the library.
    ''' <param name="CR5000File">CR5000 Library file to write to.</param>
    ''' <param name="Indent">Number of spaces to indent the current string.</param>
    ''' <summary>
    ''' Write the toeprint section into the library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(toeprint")
        ' Indent is passed ByRef and shared by all nested writers. Every increase is undone before
        ' the closing parenthesis, so the caller gets its value back.
        Indent += 2

        If Not Pins Is Nothing Then
            Pins.Write(CR5000File, Indent)
        End If

        Indent -= 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    ''' ;
    ''' Creates a new CR5000Toeprint section.
    ''' <param name="Format">Default File Format Type</param>
    ''' <param name="rUnits">Default Read Units</param>
    ''' <param name="sUnits">Default Store Units</param>
    ''' <param name="eUnits">Default Extract Units</param>
    ''' <summary>
    ''' Creates a new CR5000Toeprint section.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' ;
''' A footprint which holds all of the layout information for a footprint.
''' <summary>
''' A footprint which holds all of the layout information for a footprint.
''' </summary>
''' <remarks></remarks>
Public Class CR5000Footprint
    Inherits PCBAtom

    ''' ;
    ''' Name of the footprint.
    ''' <summary>
    ''' Name of the footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Name() As String

    ''' ;
    ''' The creator of the footprint.
    ''' <summary>
    ''' The creator of the footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property cUser() As String

    ''' ;
    ''' The user who last updated the footprint.
    ''' <summary>
    ''' The user who last updated the footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property uUser() As String

    ''' ;
    ''' The date that the footprint was created.
    ''' <summary>
    ''' The date that the footprint was created.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property cTime() As String

    ''' ;
    ''' The date that the footprint was last updated.
    ''' <summary>
    ''' The date that the footprint was last updated.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property uTime() As String

    ''' ;
    ''' Polarity of the footprint.
    ''' <summary>
    ''' Polarity of the footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Polarity() As Boolean

    ''' ;
    ''' Can the footprint be placed as part of a panel use?
    ''' <summary>
    ''' Can the footprint be placed as part of a panel use?
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PanelUse() As Boolean

    ''' ;
    ''' Holds the heelprint layout for the footprint.
    ''' <summary>
    ''' Holds the heelprint layout for the footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Heelprint() As CR5000Heelprint

    ''' ;
    ''' Holds the toeprint locations for all of the pin.
    ''' <summary>
    ''' Holds the toeprint locations for all of the pin.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Toeprint() As CR5000Toeprint

    ''' ;
    ''' Generates the default information for the footprint based.
    ''' <summary>
    ''' Generates the default information for the footprint based.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GenerateDefaultInfo()
        ' The constructor sets these values on every footprint. Users, polarity and panel use also
        ' take part in footprint equality.
        cUser = "zuken"
        uUser = "PCB Matrix CR5000 LP Wizard"
        cTime = CR5000Functions.GenerateTimestamp()
        uTime = CR5000Functions.GenerateTimestamp()
        Polarity = True
        PanelUse = False
    End Sub

    ''' ;
    ''' Imports the footprint information for the land pattern.
    ''' <param name="Padstacks">Infromation for the padstacks in the footprint library.</param>
    ''' <param name="xLandpattern">Landpattern to import.</param>
    ''' <param name="Layers">Layers in the footprint section of the CR5000 CAD library.</param>
    ''' <param name="Config">Configuration file for the CR5000 format.</param>
    ''' <summary>
    ''' Imports the footprint information for the land pattern.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Import(ByVal Padstacks As CR5000FootprintPadstacks, ByVal xLandPattern As XCAMLandPattern, ByVal Layers As CR5000FootprintLayer, ByVal Config As CR5000OutputConfig)
        Name = xLandPattern.Name

        Heelprint = New CR5000Heelprint(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        Heelprint.Import(xLandPattern, Layers, Config)

        Toeprint = New CR5000Toeprint(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        Toeprint.Import(Padstacks, xLandPattern, Layers, Config)
    End Sub

    ''' ;
    ''' Writes the footprint information for the specified landpattern.
    ''' <param name="CR5000File">CR5000 Library file to write to.</param>
    ''' <param name="Indent">Number of spaces to indent the current string.</param>
    ''' <summary>
    ''' Writes the footprint information for the specified landpattern.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(footprint " & Name)
        ' The cuser, uuser, ctime and uTime lines are indented only one space deeper than the
        ' opening line.
        Indent += 1

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(";(cuser " & cUser & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(";(uuser " & uUser & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(";(ctime " & cTime & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(";(uTime " & uTime & ")")
        ' Together with the step above, the body sits two spaces deeper than the opening line.
        ' This matches the 2 removed before the closing parenthesis.
        Indent += 1

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.Write("(polarity ")
        If Polarity = True Then
            CR5000File.WriteLine("YES)")
        Else
            CR5000File.WriteLine("NO)")
        End If

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.Write("(panelUse ")
        If PanelUse = True Then
            CR5000File.WriteLine("YES)")
        Else
            CR5000File.WriteLine("NO)")
        End If

        If Not Heelprint Is Nothing Then Heelprint.Write(CR5000File, Indent)
        If Not Toeprint Is Nothing Then Toeprint.Write(CR5000File, Indent)

        Indent -= 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    ''' ;
    ''' Are the two footprints the same?
    ''' <param name="FirstFootprint">First footprint to compare.</param>
    ''' <param name="SecondFootprint">Second footprint to compare.</param>
    ''' <summary>
    ''' Are the two footprints the same?
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Overloads Operator =(ByVal FirstFootprint As CR5000Footprint, ByVal SecondFootprint As CR5000Footprint) As Boolean
        ' Two Nothing footprints are equal, and exactly one Nothing makes them unequal. The checks
        ' after this point rely on both footprints being set.
        If FirstFootprint Is Nothing And SecondFootprint Is Nothing Then Return True
        If FirstFootprint Is Nothing And Not SecondFootprint Is Nothing Then Return False
        If Not FirstFootprint Is Nothing And SecondFootprint Is Nothing Then Return False

        ' A footprint with a heelprint never equals one without, and the same holds for the
        ' toeprint.
        If FirstFootprint.Heelprint Is Nothing And Not SecondFootprint.Heelprint Is Nothing Then Return False
        If Not FirstFootprint.Heelprint Is Nothing And SecondFootprint.Heelprint Is Nothing Then Return False

        If FirstFootprint.Toeprint Is Nothing And Not SecondFootprint.Toeprint Is Nothing Then Return False
        If Not FirstFootprint.Toeprint Is Nothing And SecondFootprint.Toeprint Is Nothing Then Return False

        ' Name takes part in the comparison, so FindFootprint(cFootprint) only returns a
        ' footprint stored under the same name.
        If FirstFootprint.Name <> SecondFootprint.Name Then Return False
        If FirstFootprint.cUser <> SecondFootprint.cUser Then Return False
        If FirstFootprint.uUser <> SecondFootprint.uUser Then Return False

        If FirstFootprint.Polarity <> SecondFootprint.Polarity Then Return False

        If FirstFootprint.PanelUse <> SecondFootprint.PanelUse Then Return False

        Return True
    End Operator

    ''' ;
    ''' Are the two footprints not the same?
    ''' <param name="FirstFootprint">First footprint to compare.</param>
    ''' <param name="SecondFootprint">Second footprint to compare.</param>
    ''' <summary>
    ''' Are the two footprints not the same?
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Overloads Operator <>(ByVal FirstFootprint As CR5000Footprint, ByVal SecondFootprint As CR5000Footprint) As Boolean
        ' Defined as the negation of =, since Visual Basic requires these two operators to be
        ' declared as a pair.
        If FirstFootprint = SecondFootprint Then Return False

        Return True
    End Operator

    ''' ;
    ''' Creates a new CR5000Footprint section.
    ''' <param name="Format">Default File Format Type</param>
    ''' <param name="rUnits">Default Read Units</param>
    ''' <param name="sUnits">Default Store Units</param>
    ''' <param name="eUnits">Default Extract Units</param>
    ''' <summary>
    ''' Creates a new CR5000Footprint section.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        GenerateDefaultInfo()
    End Sub
End Class

''' ;
''' Holds a list of footprints.
''' <summary>
''' Holds a list of footprints.
''' </summary>
''' <remarks></remarks>
Public Class CR5000Footprints
    Inherits PCBAtom

    ''' ;
    ''' List of footprints.
    ''' <summary>
    ''' List of footprints.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Footprints() As List(Of CR5000Footprint)

    ''' ;
    ''' Add a footprint to the footprints listing.
    ''' <param name="Footprint">Footprint to add.</param>
    ''' <summary>
    ''' Add a footprint to the footprints listing.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Add(ByVal Footprint As CR5000Footprint)
        ' The list is created on the first Add, so it is Nothing until then.
        If Footprints Is Nothing Then Footprints = New List(Of CR5000Footprint)

        Footprints.Add(Footprint)
    End Sub

    ''' ;
    ''' Finds a footprint with the specified name.
    ''' <param name="Name">NAme of the footprint to find.</param>
    ''' <summary>
    ''' Finds a footprint with the specified name.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindFootprint(ByVal Name As String) As CR5000Footprint
        Dim Footprint As CR5000Footprint = Nothing
        Dim i As Integer = 0

        ' Footprints must not be Nothing here; the container checks this before calling. The scan
        ' stops at the first match, so with duplicate names the earliest one added wins.
        While i < Footprints.Count And Footprint Is Nothing
            Dim cFootprint As CR5000Footprint = Footprints(i)
            If cFootprint.Name = Name Then
                Footprint = cFootprint
            End If
            i += 1
        End While

        Return Footprint
    End Function

    ''' ;
    ''' Finds the specified footprint.
    ''' <param name="cFootprint">Footprint to find.</param>
    ''' <summary>
    ''' Finds the specified footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindFootprint(ByVal cFootprint As CR5000Footprint) As CR5000Footprint
        Dim Footprint As CR5000Footprint = Nothing
        Dim i As Integer = 0

        While i < Footprints.Count And Footprint Is Nothing
            Dim iter As CR5000Footprint = Footprints(i)
            ' This uses the footprint = operator, so the match is by content rather than by
            ' reference.
            If iter = cFootprint Then
                Footprint = iter
            End If
            i += 1
        End While

        Return Footprint
    End Function

    ''' ;
    ''' Write the footprints information to the specified CR5000File.
    ''' <param name="CR5000File">CR5000 Library file to write to.</param>
    ''' <param name="Indent">Number of spaces to indent the current string.</param>
    ''' <summary>
    ''' Write the footprints information to the specified CR5000File.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(footprints")
        Indent += 2

        If Not Footprints Is Nothing Then
            Dim Footprint As CR5000Footprint
            For Each Footprint In Footprints
                Footprint.Write(CR5000File, Indent)
            Next
        End If

        Indent -= 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    ''' ;
    ''' Creates a new CR5000Footprints section.
    ''' <param name="Format">Default File Format Type</param>
    ''' <param name="rUnits">Default Read Units</param>
    ''' <param name="sUnits">Default Store Units</param>
    ''' <param name="eUnits">Default Extract Units</param>
    ''' <summary>
    ''' Creates a new CR5000Footprints section.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' ;
''' Holds the Footprint Container information for a CR5000 library.  This includes the
''' padstacks and footprint library elements.
''' <summary>
''' Holds the Footprint Container information for a CR5000 library.  This includes the padstacks and footprint library elements.
''' </summary>
''' <remarks></remarks>
Public Class CR5000FootprintContainer
    Inherits PCBAtom

    ''' ;
    ''' Grouping of pad layers in each padstack.
    ''' <summary>
    ''' Grouping of pad layers in each padstack.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PadstackGroups() As CR5000FootprintPadstackGroup

    ''' ;
    ''' List of pads which can be used in a padstack.
    ''' <summary>
    ''' List of pads which can be used in a padstack.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Pads() As CR5000FootprintPads

    ''' ;
    ''' List of padstacks which can be used in a footprint.
    ''' <summary>
    ''' List of padstacks which can be used in a footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Padstacks() As CR5000FootprintPadstacks

    ''' ;
    ''' List of footprints which can be placed onto the board.
    ''' <summary>
    ''' List of footprints which can be placed onto the board.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Footprints() As CR5000Footprints

    ''' ;
    ''' Add a new pad type to the library.
    ''' <param name="cFootprintPad">Footrpint pad to add.</param>
    ''' <summary>
    ''' Add a new pad type to the library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Add(ByVal cFootprintPad As CR5000FootprintPad)
        ' The pad list takes its format and units from the first pad added.
        If Pads Is Nothing Then
            Pads = New CR5000FootprintPads(cFootprintPad.Format, cFootprintPad.ReadUnits, cFootprintPad.StoreUnits, cFootprintPad.ExtractUnits)
        End If

        Pads.Add(cFootprintPad)
    End Sub

    ''' ;
    ''' Add a new padstack to the library.  Each padstack is made up of pads and a hole.
    ''' <param name="Padstack">Padstack to add.</param>
    ''' <summary>
    ''' Add a new padstack to the library.  Each padstack is made up of pads and a hole.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Add(ByVal Padstack As CR5000FootprintPadstack)
        If Padstacks Is Nothing Then
            Padstacks = New CR5000FootprintPadstacks(Padstack.Format, Padstack.ReadUnits, Padstack.StoreUnits, Padstack.ExtractUnits)
        End If

        Padstacks.Add(Padstack)
    End Sub

    ''' ;
    ''' Add a new footprint to the CR5000 library.  This footprint is added to the footprints that can be placed.
    ''' <param name="Footprint">Footprint to add.</param>
    ''' <summary>
    ''' Add a new footprint to the CR5000 library.  This footprint is added to the footprints that can be placed.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Add(ByVal Footprint As CR5000Footprint)
        If Footprints Is Nothing Then
            Footprints = New CR5000Footprints(Footprint.Format, Footprint.ReadUnits, Footprint.StoreUnits, Footprint.ExtractUnits)
        End If

        Footprints.Add(Footprint)
    End Sub

    ''' ;
    ''' Finds the specified pad in the CR5000 library.
    ''' <param name="Name">Name of the pad to find.</param>
    ''' <summary>
    ''' Finds the specified pad in the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindPad(ByVal Name As String) As CR5000FootprintPad
        Dim FoundPad As CR5000FootprintPad = Nothing
        ' Returns Nothing when no pad has been added yet.
        If Not Pads Is Nothing Then FoundPad = Pads.FindPad(Name)

        Return FoundPad
    End Function

    ''' ;
    ''' Finds the specified pad that matches the pad provided using the FootprintPad == operator.
    ''' <param name="cPad">The pad to find a match in the CR5000 library.</param>
    ''' <summary>
    ''' Finds the specified pad that matches the pad provided using the FootprintPad == operator.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindPad(ByVal cPad As CR5000FootprintPad) As CR5000FootprintPad
        Dim FoundPad As CR5000FootprintPad = Nothing
        If Not Pads Is Nothing Then FoundPad = Pads.FindPad(cPad)

        Return FoundPad
    End Function

    ''' ;
    ''' Finds the specified padstack.
    ''' <param name="Name">Padstack name to find.</param>
    ''' <summary>
    ''' Finds the specified padstack.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindPadstack(ByVal Name As String) As CR5000FootprintPadstack
        Dim Padstack As CR5000FootprintPadstack = Nothing
        If Not Padstacks Is Nothing Then Padstack = Padstacks.FindPadstack(Name)

        Return Padstack
    End Function

    ''' ;
    ''' Finds the specified padstack that matches the provided padstack.
    ''' <param name="cPadstack">The pad to find a match in the CR5000 library.</param>
    ''' <summary>
    ''' Finds the specified padstack that matches the provided padstack.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindPadstack(ByVal cPadstack As CR5000FootprintPadstack) As CR5000FootprintPadstack
        Dim Padstack As CR5000FootprintPadstack = Nothing
        If Not Padstacks Is Nothing Then Padstack = Padstacks.FindPadstack(cPadstack)

        Return Padstack
    End Function

    ''' ;
    ''' Finds the specified footprint.
    ''' <param name="Name">Footprint name to find.</param>
    ''' <summary>
    ''' Finds the specified footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindFootprint(ByVal Name As String) As CR5000Footprint
        Dim Footprint As CR5000Footprint = Nothing
        If Not Footprints Is Nothing Then Footprint = Footprints.FindFootprint(Name)

        Return Footprint
    End Function

    ''' ;
    ''' Finds the specified footprint that matches the provided footprint.
    ''' <param name="cFootprint">The footprint to find a match in the CR5000 library.</param>
    ''' <summary>
    ''' Finds the specified footprint that matches the provided footprint.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindFootprint(ByVal cFootprint As CR5000Footprint) As CR5000Footprint
        Dim Footprint As CR5000Footprint = Nothing
        If Not Footprints Is Nothing Then Footprint = Footprints.FindFootprint(cFootprint)

        Return Footprint
    End Function

    ''' ;
    ''' Generates the default information for the footprint container.
    ''' <param name="Config">Configuration file for the CR5000 format.</param>
    ''' <summary>
    ''' Generates the default information for the footprint container.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GenerateDefaultInfo(ByVal Config As CR5000OutputConfig)

    End Sub

    ''' ;
    ''' Determine a unique pad name based on the original name and the rest of the Pads in the CR5000 library.
    ''' <param name="Pads">Footprint pads in the CR5000 library.</param>
    ''' <param name="Name">Padname to try and keep.</param>
    ''' <summary>
    ''' Determine a unique pad name based on the original name and the rest of the Pads in the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DetermineUniquePadName(ByVal Pads As CR5000FootprintPads, ByVal Name As String) As String
        ' When Pads is Nothing the original name is returned unchanged, without any check.
        Dim testName As String = Name
        Dim Index As Integer = 1
        Dim Pad As CR5000FootprintPad
        DetermineUniquePadName = Nothing

        If Not Pads Is Nothing Then
            Pad = Pads.FindPad(testName)
            While Not Pad Is Nothing
                ' The suffix is always added to the original name, never to the last candidate. If
                ' "PAD" and "PAD_1" exist the result is "PAD_2", not "PAD_1_1".
                testName = Name & "_" & Index
                Index += 1
                Pad = Pads.FindPad(testName)
            End While
        End If

        DetermineUniquePadName = testName
    End Function

    ''' ;
    ''' Determine a unique padstack name based on the original name and the rest of the Padstacks in the CR5000 library.
    ''' <param name="Pads">Footprint Padstacks in the CR5000 library.</param>
    ''' <param name="Name">Padstackname to try and keep.</param>
    ''' <summary>
    ''' Determine a unique padstack name based on the original name and the rest of the Padstacks in the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DetermineUniquePadstackName(ByVal Pads As CR5000FootprintPads, ByVal Name As String) As String
        Dim testName As String = Name
        Dim Index As Integer = 1
        Dim Padstack As CR5000FootprintPadstack
        DetermineUniquePadstackName = Nothing

        If Not Padstacks Is Nothing Then
            ' Candidates are checked against this container's own padstacks. When no padstack is
            ' stored the name is returned as given.
            Padstack = FindPadstack(testName)
            While Not Padstack Is Nothing
                ' Same suffix rule as for pads: with "SOIC8" taken the result is "SOIC8_1", and
                ' with that taken as well it is "SOIC8_2".
                testName = Name & "_" & Index
                Index += 1
                Padstack = FindPadstack(testName)
            End While
        End If

        DetermineUniquePadstackName = testName
    End Function

    ''' ;
    ''' Determine a unique footprint name based on the original name and the rest of the footprints in the CR5000 library.
    ''' <param name="Footprints">Footprints in the CR5000 library.</param>
    ''' <param name="Name">Footprintname to try and keep.</param>
    ''' <summary>
    ''' Determine a unique footprint name based on the original name and the rest of the footprints in the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DetermineUniqueFootprintName(ByVal Footprints As CR5000Footprints, ByVal Name As String) As String
        Dim testName As String = Name
        Dim Index As Integer = 1
        Dim Footprint As CR5000Footprint
        DetermineUniqueFootprintName = Nothing

        If Not Footprints Is Nothing Then
            ' Candidates are checked against this container's footprints through FindFootprint,
            ' with the same suffix rule as for pads.
            Footprint = FindFootprint(testName)
            While Not Footprint Is Nothing
                testName = Name & "_" & Index
                Index += 1
                Footprint = FindFootprint(testName)
            End While
        End If

        DetermineUniqueFootprintName = testName
    End Function

    ''' ;
    ''' Determine if the landpatterns layer is a valid padstack layer.  A padstack is a special case since it does
    ''' not have a top, bottom and inner layers.
    ''' <param name="Layer">Layer to test.</param>
    ''' <summary>
    ''' Determine if the landpatterns layer is a valid padstack layer.  A padstack is a special case since it does
    ''' not have a top, bottom and inner layers.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ValidPadstackLayer(ByVal Layer As String) As Boolean
        Dim Valid As Boolean = False

        ' Every name except these three exact strings counts as a padstack layer.
        If Layer <> "INNER LAYERS" And Layer <> "ASSEMBLY BOTTOM" And Layer <> "DOCUMENTATION" Then
            Valid = True
        End If

        Return Valid
    End Function

    ''' ;
    ''' Imports the padstacks from the XCAM landpattern and adds them to the footprint container.
    ''' <param name="xLandPattern">XCAM land pattern to import padstack information from.</param>
    ''' <param name="Layers">Layers in the footprint section of the CR5000 CAD library.</param>
    ''' <param name="Config">Configuration file for the CR5000 format.</param>
    ''' <summary>
    ''' Imports the padstacks from the XCAM landpattern and adds them to the footprint container.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportPadstacks(ByVal xLandPattern As XCAMLandPattern, ByVal Layers As CR5000FootprintLayer, ByVal Config As CR5000OutputConfig)
        PadstackGroups = New CR5000FootprintPadstackGroup(Format, ReadUnits, StoreUnits, ExtractUnits)

        If Not xLandPattern Is Nothing Then
            If Not xLandPattern.Padstacks Is Nothing Then
                If Not xLandPattern.Padstacks.Padstacks Is Nothing Then
                    Dim xPadstack As XCAMPadstack
                    For Each xPadstack In xLandPattern.Padstacks.Padstacks
                        ' Every padstack in the land pattern must be used by at least one pin. The
                        ' pin found here is used without a Nothing check, and so is the one found
                        ' again below.
                        Dim xPin As XCAMPin = xLandPattern.Pins.FindPinWithPadstack(xPadstack)
                        If Not xPin.Artworks Is Nothing Then
                            ' The pin's TOP and BOTTOM artwork replaces the primitive and offset
                            ' of the padstack pad on the same layer. This changes the land
                            ' pattern's own padstack, and it happens before the pads are converted
                            ' below, so the converted pads carry the artwork shape.
                            Dim MyArt As XCAMArtwork = xPin.FindArtwork("TOP")
                            If Not MyArt Is Nothing Then
                                If Not MyArt.Primitive Is Nothing Then
                                    Dim xPad As XCAMPad = xPadstack.FindPad("TOP")
                                    If Not xPad Is Nothing Then
                                        xPad.Primitive = MyArt.Primitive
                                        xPad.X = MyArt.X
                                        xPad.Y = MyArt.Y
                                    End If
                                End If
                            End If
                            MyArt = xPin.FindArtwork("BOTTOM")
                            If Not MyArt Is Nothing Then
                                If Not MyArt.Primitive Is Nothing Then
                                    Dim xPad As XCAMPad = xPadstack.FindPad("BOTTOM")
                                    If Not xPad Is Nothing Then
                                        xPad.Primitive = MyArt.Primitive
                                        xPad.X = MyArt.X
                                        xPad.Y = MyArt.Y
                                    End If
                                End If
                            End If
                        End If

                        Dim NewPadstack As New CR5000FootprintPadstack(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                        Dim PadstackName As New IPC7x51PadstackName.IPC7x51PSName
                        Dim Pin As XCAMPin
                        Dim Hole As XCAMHole

                        Pin = xLandPattern.Pins.FindPinWithPadstack(xPadstack)
                        Hole = Pin.FindFirstHole()

                        NewPadstack.Type = CR5000PadstackType.None
                        NewPadstack.ThroughMode = CR5000PadstackThroughModeType.None
                        ' A hole makes the padstack plated and through. Without one it is
                        ' non-plated and non-through. Only the pin's first hole is used.
                        If Not Hole Is Nothing Then
                            NewPadstack.Type = CR5000PadstackType.Plated
                            NewPadstack.ThroughMode = CR5000PadstackThroughModeType.Through

                            Dim PadstackHole As New CR5000PadstackHole(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                            ' The hole's layer is taken from the layer map under the name HOLE.
                            PadstackHole.Layer = Layers.MapXCAMLayer("HOLE")
                            PadstackHole.Import(Hole)

                            NewPadstack.Hole = PadstackHole
                        Else
                            NewPadstack.Type = CR5000PadstackType.NonPlated
                            NewPadstack.ThroughMode = CR5000PadstackThroughModeType.NonThrough
                        End If

                        'Need to add in all of the layers, group and generate a Padstack Name
                        'then create the proper footprint padstack.
                        If Not xPadstack.Pads Is Nothing Then
                            Dim xPad As XCAMPad
                            For Each xPad In xPadstack.Pads
                                ' Pads on inner layers, the bottom assembly layer and the
                                ' documentation layer are left out of the padstack.
                                If ValidPadstackLayer(xPad.Layer) Then
                                    Dim NewPad As New CR5000FootprintPad(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                                    NewPad.Import(xPadstack, xPad)
                                    ' Pads are matched with the pad equality, not by name. Only a
                                    ' pad with no match gets a unique name and is stored in the
                                    ' library.
                                    Dim iter As CR5000FootprintPad = FindPad(NewPad)
                                    If iter Is Nothing Then
                                        NewPad.Name = DetermineUniquePadName(Pads, NewPad.Name)
                                        Add(NewPad)
                                    End If

                                    ' The pad's land pattern layer is mapped to a library layer.
                                    ' Placing the pad on that layer also decides its padstack
                                    ' group.
                                    Dim FootprintLayer As CR5000Layer = Layers.MapXCAMLayer(xPad.Layer)
                                    'Having the pad layer in the padstack dictates the padstack group so there is
                                    'no need to add it seperately.
                                    NewPadstack.Add(NewPad, FootprintLayer)
                                End If
                            Next
                        End If

                        'Does the xCAM Padstack have a username.
                        If xPadstack.Username Is Nothing Then
                            ' A padstack without a username takes the IPC name built from the hole
                            ' found above. That hole is Nothing when the pin has none.
                            xPadstack.Generate_IPCName(Hole)
                            xPadstack.Username = xPadstack.IPCName
                        End If

                        'If the xCAM Padstack is not in the CR5000 footprint container, add it.
                        Dim cPadstack As CR5000FootprintPadstack = FindPadstack(NewPadstack)
                        ' A padstack equal to one already stored is not added again, and the land
                        ' pattern username takes the stored padstack's name.
                        If cPadstack Is Nothing Then
                            NewPadstack.Name = DetermineUniquePadstackName(Pads, xPadstack.Username)
                            ' The unique name is written back to the land pattern padstack because
                            ' the toeprint import later finds each pin's padstack by this
                            ' username. This is why padstacks must be imported before the
                            ' footprint.
                            xPadstack.Username = NewPadstack.Name
                            Add(NewPadstack)
                        Else
                            xPadstack.Username = cPadstack.Name
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' ;
    ''' Imports the footprint information from the XCAM landpattern.
    ''' <param name="xLandPattern">XCAM land pattern to import the footprint information from.</param>
    ''' <param name="Layers">Layers in the footprint section of the CR5000 CAD library.</param>
    ''' <param name="Config">Configuration file for the CR5000 format.</param>
    ''' <summary>
    ''' Imports the footprint information from the XCAM landpattern.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportFootprint(ByVal xLandPattern As XCAMLandPattern, ByVal Layers As CR5000FootprintLayer, ByVal Config As CR5000OutputConfig)
        Dim NewFootprint As New CR5000Footprint(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        ' The footprint is fully imported before the duplicate search, because footprint equality
        ' depends on whether it has a heelprint and a toeprint. The import reads the padstacks
        ' registered by ImportPadstacks.
        NewFootprint.Import(Padstacks, xLandPattern, Layers, Config)

        Dim iter As CR5000Footprint = FindFootprint(NewFootprint)
        ' Only a footprint with no equal is given a unique name and added. Otherwise the new
        ' footprint is dropped.
        If iter Is Nothing Then
            NewFootprint.Name = DetermineUniqueFootprintName(Footprints, NewFootprint.Name)
            Add(NewFootprint)
        End If
    End Sub

    ''' ;
    ''' Import the information for the specified land pattern.
    ''' <param name="xLandPattern">XCAM Land pattern to import the landpattern and padstack information from.</param>
    ''' <param name="Layers">Layers in the footprint section of the CR5000 CAD library.</param>
    ''' <param name="Config">Configuration file for the CR5000 format.</param>
    ''' <summary>
    ''' Import the information for the specified land pattern.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByVal Layers As CR5000FootprintLayer, ByVal Config As CR5000OutputConfig)
        ' Padstacks come first. They set the usernames that the footprint's toeprint pins use to
        ' look up their padstack.
        ImportPadstacks(xLandPattern, Layers, Config)
        ImportFootprint(xLandPattern, Layers, Config)
    End Sub

    ''' ;
    ''' Write the footprint container information to the specified CR5000File.
    ''' <param name="CR5000File">CR5000 Library file to write to.</param>
    ''' <param name="Indent">Number of spaces to indent the current string.</param>
    ''' <summary>
    ''' Write the footprint container information to the specified CR5000File.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(footprintContainer")
        Indent += 2

        If Not PadstackGroups Is Nothing Then PadstackGroups.Write(CR5000File, Indent)
        If Not Pads Is Nothing Then Pads.Write(CR5000File, Indent)
        If Not Padstacks Is Nothing Then Padstacks.Write(CR5000File, Indent)
        If Not Footprints Is Nothing Then Footprints.Write(CR5000File, Indent)

        Indent -= 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    ''' ;
    ''' Creates a new CR5000FootprintContainer section.
    ''' <param name="Format">Default File Format Type</param>
    ''' <param name="rUnits">Default Read Units</param>
    ''' <param name="sUnits">Default Store Units</param>
    ''' <param name="eUnits">Default Extract Units</param>
    ''' <summary>
    ''' Creates a new CR5000FootprintContainer section.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal Config As CR5000OutputConfig, ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        GenerateDefaultInfo(Config)
    End Sub
End Class

''' ;
''' Holds all of the information to describe a CR5000 CAD library.
''' <summary>
''' Holds all of the information to describe a CR5000 CAD library.
''' </summary>
''' <remarks></remarks>
Public Class CR5000Library
    Inherits PCBFormatStructure

    ''' ;
    ''' Name of the CR5000 library.
    ''' <summary>
    ''' Name of the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property LibraryName() As String

    ''' ;
    ''' Number of the parts that will be translated
    ''' <summary>
    ''' Number of the parts that will be translated.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property NumParts() As Integer

    ''' ;
    ''' Configuration file for the CR5000 format.
    ''' <summary>
    ''' Configuration file for the CR5000 format.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Config() As CR5000OutputConfig

    ''' ;
    ''' Header information for the CR5000 library.
    ''' <summary>
    ''' Header information for the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Header() As CR5000Header

    ''' ;
    ''' Technology Contianer information for the CR5000 library.
    ''' <summary>
    ''' Technology Contianer information for the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property TechnologyContainer() As CR5000TechnologyContainer

    ''' ;
    ''' Footprint Container information for the CR5000 library.
    ''' <summary>
    ''' Footprint Container information for the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property FootprintContainer() As CR5000FootprintContainer

    ''' ;
    ''' Generate the default information for the CR5000 library.
    ''' <summary>
    ''' Generate the default information for the CR5000 library.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GenerateDefaultInfo()

    End Sub

    ''' ;
    ''' Import the land pattern information into the CR5000 CAD library structure.
    ''' <param name="xLandPattern">XCAM landpattern to import.</param>
    ''' <summary>
    ''' Import the land pattern information into the CR5000 CAD library structure.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern)
        ' Rotations are reduced before any part of the land pattern is converted.
        xLandPattern.ReducePadstackRotations()

        If Header Is Nothing Then Header = New CR5000Header(Format, ReadUnits, StoreUnits, ExtractUnits)

        If TechnologyContainer Is Nothing Then
            TechnologyContainer = New CR5000TechnologyContainer(Format, ReadUnits, StoreUnits, ExtractUnits)
            TechnologyContainer.Import(xLandPattern, Config)
        End If

        If FootprintContainer Is Nothing Then FootprintContainer = New CR5000FootprintContainer(Config, Format, ReadUnits, StoreUnits, ExtractUnits)
        ' The layer map comes from the technology container, so that container must be imported
        ' before the footprint container.
        Dim Layers As CR5000FootprintLayer = TechnologyContainer.FootprintLayer()
        FootprintContainer.Import(xLandPattern, Layers, Config)
    End Sub

    ''' ;
    ''' Import the library information into the CR5000 CAD library structure.
    ''' <param name="xLibrary">XCAM library to import.</param>
    ''' <summary>
    ''' Import the library information into the CR5000 CAD library structure.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Import(ByVal xLibrary As XCAMLibrary)
        Dim i As Integer = 0
        ' NumLandPatterns is read again on each pass. Land patterns are visited by index from 0 to
        ' the count minus one.
        While i < xLibrary.NumLandPatterns()
            Dim LandPattern As XCAMLandPattern = xLibrary.FindLandPattern(i)

            Import(LandPattern)
            i += 1
        End While
    End Sub

    ''' ;
    ''' Write the CR5000 library to a file.
    ''' <summary>
    ''' Write the CR5000 library to a file.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Write()
        Dim Indent As Integer = 0
        ' The file is named LibraryName plus ".ftf" in the configured library directory. An
        ' existing file with that name is overwritten.
        Dim CR5000File As System.IO.StreamWriter = New System.IO.StreamWriter(System.IO.Path.Combine(Config.LibraryDirectory, LibraryName & ".ftf"))

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(ftf")
        Indent += 2

        If Not Header Is Nothing Then Header.Write(CR5000File, Indent)
        If Not TechnologyContainer Is Nothing Then TechnologyContainer.Write(CR5000File, Indent)
        If Not FootprintContainer Is Nothing Then FootprintContainer.Write(CR5000File, Indent)

        Indent -= 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")

        ' Closing flushes buffered output. Without this call the end of the file can be lost.
        CR5000File.Close()
    End Sub

    ''' ;
    ''' Creates a new CR5000Library section.
    ''' <param name="ConfigFormat">Default Configuration File.</param>
    ''' <summary>
    ''' Creates a new CR5000Library section.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal ConfigFormat As CR5000OutputConfig)
        ' Format is fixed to CR5000 and all three unit settings to inches. The header and both
        ' containers are created with these values.
        MyBase.New(PCBFormat.CR5000, Units.Inches, Units.Inches, Units.Inches)

        Config = ConfigFormat

        GenerateDefaultInfo()
    End Sub
End Class
