' Plain stand-in for combit List & Label 24 (a Windows report renderer that cannot be had here).
' ListLabel component: Design writes a new list project over the data source, Print writes a text preview.

Imports System.ComponentModel
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports combit.ListLabel24.DataProviders
Imports combit.ListLabel24.Dom

Namespace combit.ListLabel24

    Public Enum LlPrintMode
        Normal = 0
        Preview = 4096
    End Enum

    Public Enum DataBindingMode
        [Default] = 0
        DelayLoad = 3
    End Enum

    Public Enum LlUnits
        SysDefault = 0
    End Enum

    Public Enum LlProject
        List = 1
    End Enum

    Public Class ListLabelException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ListLabel
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        ' Designer-Eigenschaften, nur gespeichert
        Public Property AutoDestination As LlPrintMode
        Public Property AutoPrinterSettingsStream As Stream
        Public Property AutoProjectStream As Stream
        Public Property AutoShowPrintOptions As Boolean
        Public Property AutoShowSelectFile As Boolean
        Public Property DataBindingMode As DataBindingMode
        Public Property DrilldownAvailable As Boolean
        Public Property EMFResolution As Integer
        Public Property GenericMaximumRecordCount As Integer
        Public Property LockNextChar As Integer
        Public Property MaxRTFVersion As Integer
        Public Property PhantomSpace As Integer
        Public Property PreviewControl As Object
        Public Property Unit As LlUnits
        Public Property UseHardwareCopiesForLabels As Boolean
        Public Property UseTableSchemaForDesignMode As Boolean

        Public Property DataSource As Object

        ' Designer stand-in: a missing project file gets a new list over all columns of the data table,
        ' an existing one is left as it is.
        Public Sub Design(project As LlProject, file As String)
            ' The LlProject argument is ignored and a list is always built; in List & Label it
            ' chooses the project type the designer works on.
            Dim table As DataTable = SourceTable()
            If System.IO.File.Exists(file) Then
                Return
            End If

            Using proj As New ProjectList(Me)
                proj.Open(file, LlDomFileMode.Create, LlDomAccessMode.ReadWrite)
                Dim container As New ObjectReportContainer(proj.Objects)
                Dim subTable As New SubItemTable(container.SubItems)
                subTable.TableId = table.TableName
                Dim header As New TableLineHeader(subTable.Lines.Header)
                Dim data As New TableLineData(subTable.Lines.Data)
                Dim contentWidth As Double = proj.Regions(0).Paper.Extent.Get().Width - 15000
                Dim width As String = ""
                If table.Columns.Count > 0 Then
                    width = (contentWidth / table.Columns.Count).ToString(CultureInfo.InvariantCulture)
                End If
                For Each column As DataColumn In table.Columns
                    Dim headerField As New TableFieldText(header.Fields)
                    headerField.Contents = """" & column.ColumnName & """"
                    headerField.Width = width
                    Dim dataField As New TableFieldText(data.Fields)
                    dataField.Contents = table.TableName & "." & column.ColumnName
                    dataField.Width = width
                Next
                proj.Save()
            End Using
        End Sub

        ' Print stand-in: writes <project>.txt beside the project file, headers and then one line per
        ' row of the data table, tab-separated.
        Public Sub Print(project As LlProject, file As String)
            Dim table As DataTable = SourceTable()
            Using proj As New ProjectList(Me)
                proj.Open(file, LlDomFileMode.Open, LlDomAccessMode.ReadOnly)
                Dim subTable As SubItemTable = Nothing
                ' Only the first table and its first header and data line are output; List & Label
                ' prints every object of the project.
                For Each container As ObjectReportContainer In proj.Objects
                    If container.SubItems.Count > 0 Then
                        subTable = container.SubItems(0)
                        Exit For
                    End If
                Next
                If subTable Is Nothing Then
                    Throw New ListLabelException("The project file " & file & " holds no table.")
                End If

                Dim headerFields As List(Of TableFieldText) = subTable.HeaderFields()
                Dim dataFields As List(Of TableFieldText) = subTable.DataFields()
                Dim count As Integer = Math.Max(headerFields.Count, dataFields.Count)
                Dim headers As New List(Of String)
                Dim columns As New List(Of String)
                For i As Integer = 0 To count - 1
                    Dim headerText As String = ""
                    If i < headerFields.Count Then
                        headerText = headerFields(i).Contents.Replace("""", "")
                    End If
                    headers.Add(headerText)

                    Dim columnName As String = ""
                    If i < dataFields.Count Then
                        columnName = dataFields(i).Contents
                    End If
                    ' A data field is taken as a plain column name once its table id prefix is cut
                    ' off; any other formula ends in the exception below, where List & Label would
                    ' evaluate it.
                    If columnName.StartsWith(subTable.TableId & ".", StringComparison.Ordinal) Then
                        columnName = columnName.Substring(subTable.TableId.Length + 1)
                    End If
                    If Not table.Columns.Contains(columnName) Then
                        Throw New ListLabelException("The column '" & columnName & "' of the project file " & file & " is not in the table '" & table.TableName & "'.")
                    End If
                    columns.Add(columnName)
                Next

                Dim lines As New List(Of String)
                lines.Add(String.Join(vbTab, headers))
                For Each row As DataRow In table.Rows
                    Dim values As New List(Of String)
                    For Each columnName As String In columns
                        values.Add(Convert.ToString(row(columnName), CultureInfo.InvariantCulture))
                    Next
                    lines.Add(String.Join(vbTab, values))
                Next
                System.IO.File.WriteAllLines(Path.ChangeExtension(file, ".txt"), lines)
            End Using
        End Sub

        Private Function SourceTable() As DataTable
            ' Only an AdoDataProvider is accepted here; List & Label also takes a DataTable or
            ' DataSet set directly on DataSource.
            Dim provider As AdoDataProvider = TryCast(DataSource, AdoDataProvider)
            If provider Is Nothing OrElse provider.Table Is Nothing Then
                Throw New ListLabelException("No data source is set.")
            End If
            Return provider.Table
        End Function

    End Class

End Namespace
