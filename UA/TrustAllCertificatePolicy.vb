' Supplies the older certificate-policy hook for web requests, accepting a server certificate only
' when the reported problem code is zero.
Imports System.Net
Imports System.Security.Cryptography.X509Certificates

Public Class TrustAllCertificatePolicy

    Implements System.Net.ICertificatePolicy

    Public Function CheckValidationResult(ByVal srvPoint As ServicePoint, ByVal certificate As X509Certificate, ByVal request As WebRequest, ByVal certificateProblem As Integer) As Boolean Implements _
 ICertificatePolicy.CheckValidationResult

        Return certificateProblem = 0

    End Function

End Class
