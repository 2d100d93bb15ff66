Imports PrilaRo.PCBFunctions

''' <summary>
''' This is a generic PCB file Structure Class to contain the content of a PCB file
''' and extract information in the different standard PCB format. The class is create
''' to provide a common approach to constructing the calling procedures from a specific
''' format to build the content in this class, irrespective of the actual CAM system file 
''' being read in. e.g. BuildCam200, BuildGerber, BuildDPP etc. Then a procedure to 
''' ExtractCam200, ExtractGerber, ExtractDPP etc.
''' </summary>
''' <remarks>Coordinates and Dimensions can be provided 
''' in units such as .Inch, .Mils, .Millimeters, .Microns and .Metric</remarks>
Public Class PCBFormatStructure
    Inherits PCBAtom

#Region "Declarations"
    ''' <summary>
    ''' This declares the _ProgressBar as a typeof System.Windows.Forms.ProgressBar().
    ''' </summary>
    Public Property ProgressBar() As Windows.Forms.ProgressBar
        Get
            Return _ProgressBar
        End Get
        Set(ByVal Value As Windows.Forms.ProgressBar)
            _ProgressBar = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing disables progress reporting, and UpdateProgress_TS then does nothing.
    ''' </summary>
    Private _ProgressBar As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' This Delegate is needed as the work may be done in a different thread and the Framework
    ''' cannot accept cross threaded calls (InvokeRequired), so the call is synchronized.
    ''' </summary>
    ''' <param name="Total"></param>
    ''' <param name="Count"></param>
    Public Delegate Sub UpdateProgressDelegate(ByVal Total As Integer, ByVal Count As Integer)
    ''' <summary>
    ''' Sets the ProgressBar value to the percentage that Count is of Total.
    ''' </summary>
    ''' <param name="Total"></param>
    ''' <param name="Count"></param>
    Private Sub UpdateProgress(ByVal Total As Integer, ByVal Count As Integer)
        ' The / operator divides as Double, so 800 of 1000 gives CInt(100 * 0.8) = 80, and CInt
        ' rounds half to even. With 0 <= Count < Total the result is 0 to 99, inside the bar's
        ' default 0 to 100 range.
        ProgressBar.Value = CInt(100 * (Count / Total))
    End Sub
    ''' <summary>
    ''' The ProgressBar Delegate is called, is Parsed the Paramaters Total and Count are the percentage score.
    ''' e.g. 800 out of 1000 is 80% and is used to update the ProgressBar() value.
    ''' </summary>
    ''' <param name="Total"></param>
    ''' <param name="Count"></param>
    Protected Sub UpdateProgress_TS(ByVal Total As Integer, ByVal Count As Integer)
        ' And evaluates both sides, which does no harm here. Count equal to Total is skipped, so
        ' this method never sets 100, and Total = 0 is skipped whenever Count is not negative.
        If Not ProgressBar Is Nothing And Count < Total Then
            Dim x As New UpdateProgressDelegate(AddressOf UpdateProgress)
            ' The order must match the delegate's parameters: Total, then Count.
            Dim args() As Object = New Object() {Total, Count}
            ' Control.Invoke runs the delegate on the bar's UI thread and blocks the caller until
            ' it finishes.
            ProgressBar.Invoke(x, args)
        End If
    End Sub
#End Region ' Declarations

#Region "New/Dispose Atom"
    ''' <summary>
    ''' Default Constructor. Initializes all values and builds the structure class. This 
    ''' class is the main definition and collection of all the PCB Layer and Data Values.
    ''' </summary>
    ''' <param name="Format">Standard Version (Default is XCAM Format)</param>
    ''' <param name="rUnits">Read Units (Default is Millimeters) - Units to be used to Read Data</param>
    ''' <param name="sUnits">Store Units (Default is Millimeters) - Units to be used to Store data Base Units</param>
    ''' <param name="eUnits">Extract Units (Default is Millimeters) - Units to be used to Extract Data</param>
    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.XCAM, _
                    Optional ByVal rUnits As Units = Units.Millimeters, _
                    Optional ByVal sUnits As Units = Units.Millimeters, _
                    Optional ByVal eUnits As Units = Units.Millimeters)
        ' The XCAM and Millimeters defaults replace PCBAtom's Metric defaults.
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region ' New/Dispose Atom

End Class
