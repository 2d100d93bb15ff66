''' <summary>
''' Declares a native help-library call taking a handle, topic and type.
''' </summary>
Friend Module OLHHelp

    Declare Function OlhHelpCall Lib "..\common\win32\lib\mgc_olh.dll" (ByVal handel As String, ByVal topic As String, ByVal [Type] As Integer) As Integer

End Module
