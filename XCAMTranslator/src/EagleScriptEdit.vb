''' <summary>
''' Script instruction that opens a named item. It writes "Edit &lt;Name&gt;" and appends ".pac"
''' only when EditType is Package, so a package named "SO8" becomes "Edit SO8.pac".
''' </summary>
Public Class EagleScriptEdit : Inherits EagleScriptInstruction

#Region " Properties "

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _EditType As EagleEditType
    Public Property EditType() As EagleEditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As EagleEditType)
            _EditType = value
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.Write("Edit " & Name)
        ' Any other EditType writes the name with no suffix.
        If EditType = EagleEditType.Package Then ScriptStream.Write(".pac")
        TerminateScriptLine(ScriptStream)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tName As String, ByVal tEditType As EagleEditType)
        Name = tName
        EditType = tEditType

        Type = EagleScriptInstructionType.Edit
    End Sub

    ''' <summary>
    ''' This constructor leaves EditType at the enum's default value, while the parameterless
    ''' constructor sets Package explicitly.
    ''' </summary>
    Public Sub New(ByVal tName As String)
        Name = tName

        Type = EagleScriptInstructionType.Edit
    End Sub

    Public Sub New()
        EditType = EagleEditType.Package

        Type = EagleScriptInstructionType.Edit
    End Sub

#End Region

End Class
