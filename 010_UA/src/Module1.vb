Imports System.IO
Imports System.Net

''' <summary>
''' Shared members of every Usage Agent part: platform, settings, log and export, form helpers.
''' </summary>
Public Module Module1

    ''' <summary>
    ''' Kinds of wallpaper panel held in WallpaperFormData.FormType.
    ''' </summary>
    Public Enum WallpaperFormType
        ImageForm = 0
        WebForm = 1
    End Enum

    Public DebugISP As Boolean = False

    Public Function GetAppDataPath() As String
        Throw New NotImplementedException()
    End Function

    Public Function UnixDetected() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function VistaDetected() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub NewShell(ByVal strWorkingDirectory As String, ByVal strFileName As String, ByVal strArguments As String, ByVal bolWaitForExit As Boolean, ByVal bolMaximized As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub RegEnablePerfCounter()
        Throw New NotImplementedException()
    End Sub

    Public Sub RemoveShutdownScript(ByVal strScript As String, ByVal strKeyPath As String, ByVal strParameters As String)
        Throw New NotImplementedException()
    End Sub

    Public Function LoadConfiguration(ByRef NewConfigurationData As ConfigurationData) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function SaveConfiguration(ByVal NewConfigurationData As ConfigurationData, ByVal bolSaveGadget As Boolean, ByVal intX As Integer, ByVal intY As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub WriteLog(ByVal NewISPReturnData As ISPReturnData, ByVal bolNIC As Boolean, ByVal dblNICDown As Double, ByVal dblNICUp As Double)
        Throw New NotImplementedException()
    End Sub

    Public Sub ExportTextLog(ByVal NewISPReturnData As ISPReturnData, ByVal NewConfigurationData As ConfigurationData)
        Throw New NotImplementedException()
    End Sub

    Public Sub EnableControlChildren(ByVal NewControl As Control)
        Throw New NotImplementedException()
    End Sub

    Public Sub DisableControlChildren(ByVal NewControl As Control)
        Throw New NotImplementedException()
    End Sub

    Public Function TestIsNumeric(ByVal strValue As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function IsValidEmail(ByVal strEmail As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub AlertSort(ByVal NewListBox As ListBox)
        Throw New NotImplementedException()
    End Sub

    Public Sub SetDefaultAlertValue(ByVal NewListBox As ListBox)
        Throw New NotImplementedException()
    End Sub

    Public Sub SetDefaultUsageColourValue(ByVal NewListBox As ListBox)
        Throw New NotImplementedException()
    End Sub

End Module
