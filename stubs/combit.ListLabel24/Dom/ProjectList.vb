' Plain stand-in for combit List & Label 24 (a Windows report renderer that cannot be had here).
' Project object model of a list project; Save writes it as plain text, Open reads it back.
'
' Project file format, one entry per line:
'   Table=<table id>
'   Column=<header contents>|<data contents>|<width>
' Header field i and data field i of a table form column i.

Imports System.Drawing
Imports System.IO

Namespace combit.ListLabel24.Dom

    Public Enum LlDomFileMode
        Create = 0
        Open = 1
    End Enum

    Public Enum LlDomAccessMode
        ReadWrite = 0
        [ReadOnly] = 1
    End Enum

    Public Class ProjectList
        Implements IDisposable

        Private _path As String = ""
        Private _accessMode As LlDomAccessMode

        Public Sub New(listLabel As ListLabel)
            Me.ListLabel = listLabel
            Regions.Add(New ProjectRegion())
        End Sub

        Public ReadOnly Property ListLabel As ListLabel
        Public ReadOnly Property Settings As New ProjectSettings
        Public ReadOnly Property ProjectParameters As New ProjectParameterCollection
        Public ReadOnly Property Regions As New List(Of ProjectRegion)
        Public ReadOnly Property Objects As New List(Of ObjectReportContainer)

        ' Create starts an empty project, Open reads the tables of the file into one report container.
        Public Sub Open(path As String, fileMode As LlDomFileMode, accessMode As LlDomAccessMode)
            _path = path
            _accessMode = accessMode
            Objects.Clear()
            If fileMode = LlDomFileMode.Create Then
                Return
            End If

            Dim lines As String()
            Try
                lines = File.ReadAllLines(path)
            Catch ex As Exception
                Throw New ListLabelException("The project file " & path & " cannot be read: " & ex.Message)
            End Try

            ' Every table in the file goes into this one container, whatever container it was
            ' saved from; List & Label keeps each container apart.
            Dim container As New ObjectReportContainer(Objects)
            Dim subTable As SubItemTable = Nothing
            For Each line As String In lines
                If line.StartsWith("Table=", StringComparison.Ordinal) Then
                    subTable = New SubItemTable(container.SubItems)
                    subTable.TableId = line.Substring(6)
                    Dim header As New TableLineHeader(subTable.Lines.Header)
                    Dim data As New TableLineData(subTable.Lines.Data)
                ElseIf line.StartsWith("Column=", StringComparison.Ordinal) AndAlso subTable IsNot Nothing Then
                    ' Contents holding a "|" split into more than three parts, so such a column is
                    ' skipped; the real project format keeps any formula text.
                    Dim parts As String() = line.Substring(7).Split("|"c)
                    If parts.Length = 3 Then
                        Dim headerField As New TableFieldText(subTable.Lines.Header(0).Fields)
                        headerField.Contents = parts(0)
                        headerField.Width = parts(2)
                        Dim dataField As New TableFieldText(subTable.Lines.Data(0).Fields)
                        dataField.Contents = parts(1)
                        dataField.Width = parts(2)
                    End If
                End If
            Next
        End Sub

        ' Writes every table of the project to the file that Open named.
        Public Sub Save()
            If _path = "" OrElse _accessMode = LlDomAccessMode.ReadOnly Then
                Throw New ListLabelException("The project is not open for writing.")
            End If

            ' Only table ids and the contents and widths of the first header and data line are
            ' written, so settings, parameters, positions, fonts and fillings do not survive Save
            ' and Open, whereas List & Label keeps the whole project.
            Dim lines As New List(Of String)
            For Each container As ObjectReportContainer In Objects
                For Each subTable As SubItemTable In container.SubItems
                    lines.Add("Table=" & subTable.TableId)
                    Dim headerFields As List(Of TableFieldText) = subTable.HeaderFields()
                    Dim dataFields As List(Of TableFieldText) = subTable.DataFields()
                    For i As Integer = 0 To Math.Max(headerFields.Count, dataFields.Count) - 1
                        Dim headerText As String = ""
                        Dim dataText As String = ""
                        Dim width As String = ""
                        If i < headerFields.Count Then
                            headerText = headerFields(i).Contents
                            width = headerFields(i).Width
                        End If
                        If i < dataFields.Count Then
                            dataText = dataFields(i).Contents
                            If width = "" Then width = dataFields(i).Width
                        End If
                        lines.Add("Column=" & headerText & "|" & dataText & "|" & width)
                    Next
                Next
            Next

            Try
                File.WriteAllLines(_path, lines)
            Catch ex As Exception
                Throw New ListLabelException("The project file " & _path & " cannot be written: " & ex.Message)
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Objects.Clear()
        End Sub

    End Class

    Public Class ProjectSettings
        Public ReadOnly Property DefaultFont As New FontSettings
        Public Property DefaultDestination As String = ""
    End Class

    Public Class FontSettings
        Public Property FaceName As String = ""
        Public Property Size As String = ""
        Public Property Bold As String = ""
        Public Property Color As String = ""
    End Class

    Public Class ProjectParameterCollection
        Private ReadOnly _items As New Dictionary(Of String, ProjectParameter)

        ' Parameter by name, created on first use.
        Default Public ReadOnly Property Item(name As String) As ProjectParameter
            Get
                If Not _items.ContainsKey(name) Then
                    _items(name) = New ProjectParameter()
                End If
                Return _items(name)
            End Get
        End Property
    End Class

    Public Class ProjectParameter
        Public Property Contents As String = ""
    End Class

    Public Class ProjectRegion
        Public ReadOnly Property Paper As New PaperSettings
    End Class

    ' Paper extent in 1/1000 mm, A4 portrait.
    Public Class PaperSettings
        Public ReadOnly Property Extent As New SizeValue(210000, 297000)
    End Class

    Public Class SizeValue
        Public Sub New(width As Integer, height As Integer)
            Me.Width = width
            Me.Height = height
        End Sub

        Public Property Width As Integer
        Public Property Height As Integer

        Public Function [Get]() As Size
            Return New Size(Width, Height)
        End Function
    End Class

End Namespace
