''' <summary>
''' A combo box entry: the combo shows Text, and ItemData carries the value behind it (an Integer
''' or a String).
''' </summary>
Public Class MyListItem

    Private ReadOnly _Text As String

    Public ItemData As Object

    Public Sub New(Text As String, ItemData As Object)
        _Text = Text
        Me.ItemData = ItemData
    End Sub

    Public Overrides Function ToString() As String
        Return _Text
    End Function

End Class
