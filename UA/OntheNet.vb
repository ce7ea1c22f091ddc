''' <summary>
''' Reads the OntheNet members' usage page, behind Basic authentication, into ISPReturnData.
''' Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class OntheNet
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' The credential is registered for this address and the Basic scheme only, and it is
            ' passed to ISPGet in place of the default credentials.
            Dim Creds As New Net.CredentialCache
            Creds.Add(New Uri("https://members.onthenet.com.au/usage/"), "Basic", New Net.NetworkCredential(ConfigurationData.Username, ConfigurationData.Password))
            Dim Response As String = ISPGet("https://members.onthenet.com.au/usage/", CookieContainer, Creds, "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            ' An empty reply counts as a failed login as well as the access-denied page.
            If Response = "" Or Response.Contains("Access Denied") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If

            ' Each figure sits in its own cell, in MB.
            ISPReturnData.PeakDownload = Val(ExtractText(Response, "class=""peak-down""", 0, ">", "<", 1))
            ' Val gives 0 for a cell whose text does not start with a number, so a changed page
            ' layout reads as zero usage rather than as an error.
            ISPReturnData.PeakUpload = Val(ExtractText(Response, "class=""peak-up""", 0, ">", "<", 1))
            ISPReturnData.OffpeakDownload = Val(ExtractText(Response, "class=""offpeak-down""", 0, ">", "<", 1))
            ISPReturnData.OffpeakUpload = Val(ExtractText(Response, "class=""offpeak-up""", 0, ">", "<", 1))
            ' Called only after all four figures are set, since it works from the filled
            ' ISPReturnData.
            AddUsageItems(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ' Network, credential and parsing errors all end here as the message text; the
            ' constructor never throws.
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
