Imports UA
Imports Xunit

Public Class MemberSiteFetcherTests

    <Theory>
    <InlineData("isage", "Login Failed")>
    <InlineData("optus", "Login Failed")>
    <InlineData("primus", "Login Failed")>
    <InlineData("soul", "Login Failed")>
    <InlineData("spin", "Login Failed")>
    <InlineData("supernerd", "Login Failed")>
    <InlineData("tpg", "Login Failed")>
    <InlineData("webshield", "Login Failed")>
    <InlineData("westnet", "Login Failed")>
    <InlineData("telstra", "username or password is incorrect")>
    Public Sub WrongPasswordFailsWithTheFetchersMessage(ByVal ispName As String, ByVal message As String)
        Dim cfg As ConfigurationData = ISPTests.StubConfiguration(ispName)
        cfg.Password &= "wrong"

        Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

        Assert.Equal(3, ret.Status)
        Assert.Contains(message, ret.ErrorMessage)
    End Sub

End Class
