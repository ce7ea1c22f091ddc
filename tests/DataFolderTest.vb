Imports System.IO
Imports UA
Imports Xunit

''' <summary>
''' Points the data folder (XDG_CONFIG_HOME) at a scratch folder of its own for each test.
''' </summary>
<Collection("Data folder")>
Public MustInherit Class DataFolderTest
    Implements IDisposable

    Private ReadOnly Scratch As String = Path.Combine(Path.GetTempPath(), "ua-test-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly OldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Protected Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Scratch)
        Directory.CreateDirectory(GetAppDataPath())
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", OldConfigHome)
        Directory.Delete(Scratch, True)
    End Sub

End Class
