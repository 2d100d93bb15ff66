Imports Microsoft.VisualBasic.Strings
Imports LPCoreNET
Imports Microsoft.Office.Interop
Imports System.Deployment.Application
Imports PCBMatrix 
Imports Config
Imports LPCoreNET.CoreEnum
Imports LPWControlLibrary
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

End Class
