''' <summary>
''' Reads exetel wireless usage from the members' XML usage meter, as exetel does for ADSL, and
''' fills ISPReturnData. Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class exetelwireless
    Inherits exetel

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        MyBase.New(ConfigurationData, "https://www.exetel.com.au/members/wireless_usagemeter_xml.php")
    End Sub
End Class
