' Builds the configuration form and holds its change flag, app data path and new configuration
' data object.
Partial Public Class frmConfiguration
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend ChangeMade As Boolean = False
    ''' <summary>
    ''' Field initializers run before InitializeComponent, so this path is already set when the
    ''' form's controls are built.
    ''' </summary>
    Dim AppDataPath As String = UA.Module1.GetAppDataPath()
    Dim ISPFormAdded As Boolean = False
    Dim NewConfigurationData As New UA.ConfigurationData()

End Class
