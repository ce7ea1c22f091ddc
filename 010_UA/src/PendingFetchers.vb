' Placeholders for the fetchers that ISPData creates; each is replaced by its own file.
Public Class aaNet
    Public ISPReturnData As New ISPReturnData
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
    End Sub
End Class
Public Class AAPT
    Public ISPReturnData As New ISPReturnData
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
    End Sub
End Class
Public Class AAPTNew
    Public ISPReturnData As New ISPReturnData
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
    End Sub
End Class
Public Class EFTel
    Public ISPReturnData As New ISPReturnData
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
    End Sub
End Class
Public Class exetel
    Public ISPReturnData As New ISPReturnData
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
    End Sub
End Class
Public Class exetelwireless
    Public ISPReturnData As New ISPReturnData
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
    End Sub
End Class
Public Class Netspace
    Public ISPReturnData As New ISPReturnData
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
    End Sub
End Class
Public Class OntheNet
    Public ISPReturnData As New ISPReturnData
    Public Sub New(ByVal ConfigurationData As ConfigurationData)
    End Sub
End Class
