Imports VB = Microsoft.VisualBasic
Imports ConfigDLL


Partial Public Class UltiboardLibrary_Old
    Inherits LineArrayLibrary

    Private ULTI_container1 As String
    Private ULTI_container2 As String
    Private padstack_rot_array() As String
    Private ULTI_VERSION As String
    Private ULTI_padstack_join_write As String 'for padstack rounding
    Private ULTI_Line_Join As String

    'Handles pads that have a name but no data
    Private Link_Ulti_Pad_name() As String
    Private Link_Ulti_Pad_data() As String
    Private Link_count As Single

    ''' <summary>
    ''' Returns the target layer name for an internal layer number. The first matching branch wins,
    ''' and unmatched numbers give "X".
    ''' </summary>
    Protected Overrides Function map_layers(ByVal layer_number As Integer) As String

        ' Every branch assigns layer3, so the initial Nothing is never returned.
        Dim layer3 As String = Nothing
        ' The fixed numbers -2, -1 and 0 are tested before any configured number, so a configured
        ' layer equal to one of them never gets its own name. Both -1 and 0 give the same "X" as
        ' an unmatched number.
        If layer_number = -2 Then
            layer3 = "TOP"
        ElseIf layer_number = -1 Then
            layer3 = "X"
        ElseIf layer_number = 0 Then
            layer3 = "X"
        ElseIf layer_number = 0 Then
            layer3 = "X"
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerSilk Then
            layer3 = Config.usrLayerNameSilk
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerAssy Then
            layer3 = Config.usrLayerNameAssy
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerAssyb Then
            layer3 = Config.usrLayerNameAssyb
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerCY Then
            layer3 = Config.usrLayerNameCY
        ElseIf layer_number = 1 Then
            layer3 = "0"
        ElseIf layer_number = 2 Then
            layer3 = "1"
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerSmask Then
            layer3 = Config.usrLayerNameSmask
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerPmask Then
            layer3 = Config.usrLayerNamePmask
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerSmaskb Then
            layer3 = Config.usrLayerNameSmaskb
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerPmaskb Then
            layer3 = Config.usrLayerNamePmaskb
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayer3D Then
            layer3 = Config.usrLayerName3D
        Else
            layer3 = "X"
        End If
        Return layer3
    End Function

End Class
