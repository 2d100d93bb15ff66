Option Compare Text

''' <summary>
''' CADSTAR export options: no attributes beyond the shared ones. The CADSTAR writer takes its layer
''' names and maps from the base settings.
''' </summary>
Public Class CADSTAROutputConfig
    Inherits OutputFormatConfig

    Public Property LibraryGenerate() As Boolean

    Public Sub New()
        MyBase.New()
        ElementName = "CADSTAR"
        Me.Format = PrilaRo.PCBFormat.CADSTAR
    End Sub
End Class
