' Stand-in for the string table that the build hid this code's own strings behind. It decodes
' nothing and holds no text: every id gives "".
Public Class LocalizedText
    Public Shared ReadOnly [Default] As New LocalizedText

    Public Function GetText(ByVal id As Integer) As String
        Return ""
    End Function
End Class
