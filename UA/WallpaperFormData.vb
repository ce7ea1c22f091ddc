''' <summary>
''' Holds the settings of one wallpaper item: position and size kept as strings, an optional label,
''' a URL with stretch, aspect and zoom options for web-image items, and background, colours and
''' opacity for usage items. The constructor sets only FormType. ToString gives "ISPUsage" for
''' WallpaperFormType.ImageForm, "WebImage", two spaces and the label for WebForm, and Nothing for
''' any other type.
''' </summary>
Public Class WallpaperFormData

    Public FormType As Integer

    ' *********************
    ' General Info - Form Types : 0 = ISPUsage
    '                             1 = WebImage

    Public Width As String

    Public Height As String

    Public X As String

    Public Y As String

    Public ShowLabel As Boolean

    Public Label As String

    ' *********************
    ' Just Web Image Data

    Public URL As String

    ' *********************
    ' Image options - set for Web Image Data

    Public StretchImage As Boolean

    Public MaintainAspectRatio As Boolean

    Public Zoom As Boolean

    Public ZoomX As String

    Public ZoomY As String

    Public ZoomWidth As String

    Public ZoomHeight As String

    ' *********************
    ' Just ISPUsage data

    Public ShowBackground As Boolean

    Public BackColour As String

    Public ForeColour As String

    Public Opacity As String

    ' *********************


    Public Sub New(ByVal intFormType As Integer)

        FormType = intFormType

    End Sub


    Public Overrides Function ToString() As String

        If FormType = WallpaperFormType.ImageForm Then
            Return "ISPUsage"
        ElseIf FormType = WallpaperFormType.WebForm Then
            Return "WebImage" & "  " & Label
        Else
            Return Nothing
        End If

    End Function

End Class
