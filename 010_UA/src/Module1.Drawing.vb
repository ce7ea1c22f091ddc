''' <summary>
''' Drawing of the usage panel that frmStats, uaimage.png and the wallpaper show.
''' </summary>
Partial Public Module Module1

    Public Function GetDPI() As Single
        Throw New NotImplementedException()
    End Function

    Public Sub DrawRoundedRectangle(ByVal NewGraphics As Graphics, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal NewColour As Color, ByVal bolFill As Boolean, ByVal bolOutline As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub DrawOutlinedText(ByVal bolBackground As Boolean, ByVal NewColour As Color, ByVal NewGraphics As Graphics, ByVal strText As String, ByVal NewFont As Font, ByVal intX As Integer, ByVal intY As Integer, ByVal bolRightAlign As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Function CalculateFormSize(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData) As Point
        Throw New NotImplementedException()
    End Function

    Public Sub DrawISPForm(ByVal NewBitmap As Bitmap, ByVal NewISPReturnData As ISPReturnData, ByVal NewConfigurationData As ConfigurationData, ByVal bolNICGraph As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub CreateImageFile(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        Throw New NotImplementedException()
    End Sub

End Module
