''' <summary>
''' ReportExceptionCatched writes the exception's full text, including the stack trace, to trace
''' listeners as a warning instead of showing a message box.
''' </summary>
Module Utilities

    '##################################################################################################
    '#                                   GENERAL PURPOSE UTILITIES
    '#                                   -------------------------
    '##################################################################################################

    Sub ReportExceptionCatched(ByRef ex As Exception)

        '##################################################################################################
        '# Purpose: Just a way of having a common way of displaying minor exceptions trapped by Try ... Catch blocks.
        '##################################################################################################
        LP_Misc.Utility.ReportExceptionCatched(ex)

    End Sub
End Module
