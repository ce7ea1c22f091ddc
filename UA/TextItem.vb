''' <summary>
''' Holds one label and its display text, both set by the constructor.
''' </summary>
Public Class TextItem

    Public Label As String

    Public Data As String

    Public Sub New(ByVal strLabel As String, ByVal strData As String)

        Label = strLabel
        Data = strData

    End Sub

End Class
