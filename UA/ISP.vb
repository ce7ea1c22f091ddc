''' <summary>
''' Pairs an ISP name with a home page, and its ToString returns only the name.
''' </summary>
Public Class ISP
    Public Name As String
    Public HomePage As String
    Public Sub New(ByVal strISPName As String, ByVal strHomePage As String)
        Me.Name = strISPName
        Me.HomePage = strHomePage
    End Sub
    Public Overrides Function ToString() As String
        Return Me.Name
    End Function
End Class
