' Plain stand-in for combit List & Label 24 (a Windows report renderer that cannot be had here).
' Objects of a list project. Each New X(collection) adds the new object to the collection given.

Namespace combit.ListLabel24.Dom

    Public Class ObjectReportContainer
        Public Sub New(objects As List(Of ObjectReportContainer))
            objects.Add(Me)
        End Sub

        Public ReadOnly Property Position As New RectValue
        Public ReadOnly Property SubItems As New List(Of SubItemTable)
    End Class

    Public Class RectValue
        Public Property Left As Double
        Public Property Top As Double
        Public Property Width As Double
        Public Property Height As Double

        Public Sub [Set](left As Double, top As Double, width As Double, height As Double)
            Me.Left = left
            Me.Top = top
            Me.Width = width
            Me.Height = height
        End Sub
    End Class

    Public Class SubItemTable
        Public Sub New(subItems As List(Of SubItemTable))
            subItems.Add(Me)
        End Sub

        Public Property TableId As String = ""
        Public ReadOnly Property Lines As New TableLines

        ' Fields of the first header line (empty if there is none).
        Friend Function HeaderFields() As List(Of TableFieldText)
            If Lines.Header.Count = 0 Then Return New List(Of TableFieldText)
            Return Lines.Header(0).Fields
        End Function

        ' Fields of the first data line (empty if there is none).
        Friend Function DataFields() As List(Of TableFieldText)
            If Lines.Data.Count = 0 Then Return New List(Of TableFieldText)
            Return Lines.Data(0).Fields
        End Function
    End Class

    Public Class TableLines
        Public ReadOnly Property Header As New List(Of TableLineHeader)
        Public ReadOnly Property Data As New List(Of TableLineData)
    End Class

    Public Class TableLineHeader
        Public Sub New(lines As List(Of TableLineHeader))
            lines.Add(Me)
        End Sub

        Public ReadOnly Property Fields As New List(Of TableFieldText)
    End Class

    Public Class TableLineData
        Public Sub New(lines As List(Of TableLineData))
            lines.Add(Me)
        End Sub

        Public ReadOnly Property Fields As New List(Of TableFieldText)
    End Class

    Public Class TableFieldText
        Public Sub New(fields As List(Of TableFieldText))
            fields.Add(Me)
        End Sub

        Public Property Contents As String = ""
        Public Property Width As String = ""
        Public ReadOnly Property Filling As New FillingSettings
        Public ReadOnly Property Font As New FontSettings
    End Class

    Public Class FillingSettings
        Public Property Style As String = ""
        Public Property Color As String = ""
        Public Property Pattern As String = ""
    End Class

End Namespace
