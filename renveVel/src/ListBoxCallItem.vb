''' <summary>
''' An entry of the list of ended calls: the list shows its Text, and Anrufen and Suchen use its
''' PhoneNumber.
''' </summary>
Public Class ListBoxCallItem
    Public Property Text As String
    Public Property PhoneNumber As String

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
