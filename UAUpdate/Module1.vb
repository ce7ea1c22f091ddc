Imports System.Net

Module Module1
    Public bolSilent As Boolean = False
    Dim NewConfigurationData As New UA.ConfigurationData
    Public Sub Main()
        Dim Client As WebClient = New WebClient
        Try
            Dim prcs As System.Diagnostics.Process()
            prcs = Process.GetProcessesByName("UAUpdate")
            ' GetProcessesByName also returns this process, so a count above one means another
            ' copy is already running, and End stops this one before any download.
            If prcs.Length > 1 Then
                End
            End If

            Dim args() As String = System.Environment.GetCommandLineArgs()
            ' args(0) is the program path, so silent mode is set only when "-silent" is the single
            ' argument; any other arguments are ignored.
            If args.Length = 2 Then
                If args(1) = "-silent" Then
                    bolSilent = True
                End If
            End If

            ' A failed load shows its message even in silent mode and ends the program.
            If Not UA.LoadConfiguration(NewConfigurationData) Then
                MessageBox.Show("Update Failed! Couldn't load Configuration file.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If

            ' The downloaded bytes are decoded as ASCII; text that Version cannot parse throws,
            ' and the Catch below shows that error.
            Dim VersionString As String = System.Text.Encoding.ASCII.GetString( _
                Client.DownloadData("http://usageagent.sourceforge.net/version.txt"))
            ' The versions are compared part by part, e.g. "1.10.0" is newer than "1.9.0".
            If FullVersion(VersionString) > FullVersion(Application.ProductVersion) Then
                Dim whatsnew As String = System.Text.Encoding.ASCII.GetString( _
                    Client.DownloadData("http://usageagent.sourceforge.net/new.txt"))
                Dim result As DialogResult = MessageBox.Show("A new version of Usage Agent is available." & vbCrLf & vbCrLf & whatsnew & vbCrLf & vbCrLf & "Open the Usage Agent website?", "Usage Agent", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If result = DialogResult.Yes Then
                    If UA.UnixDetected() Then UA.NewShell(Application.StartupPath, "xdg-open", "http://usageagent.sourceforge.net/download.htm", False, False) Else System.Diagnostics.Process.Start("http://usageagent.sourceforge.net/download.htm") 'Mono does not open web addresses itself
                End If
            Else
                ' Silent mode hides only this "no updates" message; the new-version prompt and
                ' error messages still appear.
                If Not bolSilent Then
                    MessageBox.Show("No updates are available.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            Client.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Dispose at the end of the Try is skipped when an exception is thrown, so the client
            ' is released here as well.
            If Not Client Is Nothing Then Client.Dispose()
        End Try

    End Sub

    ' A version with its missing parts as 0, so "1.4" and "1.4.0.0" compare equal.
    Private Function FullVersion(ByVal strVersion As String) As Version
        ' Trim removes surrounding whitespace, such as a trailing line break in the downloaded
        ' file, which would otherwise make parsing fail.
        Dim v As New Version(strVersion.Trim)
        ' Version reports absent parts as -1, and Math.Max raises them to 0: "1.4" parses to
        ' 1.4.-1.-1 and becomes 1.4.0.0.
        Return New Version(v.Major, v.Minor, Math.Max(v.Build, 0), Math.Max(v.Revision, 0))
    End Function
End Module
