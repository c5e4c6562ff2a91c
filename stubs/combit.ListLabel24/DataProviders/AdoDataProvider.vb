' Plain stand-in for combit List & Label 24 (a Windows report renderer that cannot be had here).
' Data provider over one DataTable; its TableName is the table id in the projects.

Imports System.Data

Namespace combit.ListLabel24.DataProviders

    Public Class AdoDataProvider

        Public Sub New(table As DataTable)
            Me.Table = table
        End Sub

        Public ReadOnly Property Table As DataTable

    End Class

End Namespace
