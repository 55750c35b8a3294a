''' <summary>
''' One command sent when an input changes. Proto is "TCP" or "UDP".
''' </summary>
Public Class clsCommand
    Public Property Desc As String
    Public Property Command As String
    Public Property Proto As String
    Public Property IP As String
    Public Property IPPort As Integer
End Class
