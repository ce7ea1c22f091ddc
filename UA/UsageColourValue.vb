''' <summary>
''' Pairs a percentage with a value string; ToString pads the percentage to two digits, so 5 gives
''' "05%".
''' </summary>
Public Class UsageColourValue
    Public Percentage As Integer
    Public Value As String

    Public Sub New(ByVal intPercentage As Integer, ByVal txtValue As String)

        Percentage = intPercentage
        Value = txtValue

    End Sub

    Public Overrides Function ToString() As String

        Return Format(Percentage, "00") & "%"

    End Function

End Class
