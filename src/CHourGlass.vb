''' <summary>
''' Shows the wait cursor on the form while it lives, in a Using block; Dispose restores the cursor
''' the form had before.
''' </summary>
Public Class CHourGlass
    Implements IDisposable

    Private ReadOnly _Form As Form
    Private ReadOnly _AlterCursor As Cursor

    Public Sub New(Frm As Form)
        _Form = Frm
        _AlterCursor = Frm.Cursor
        Frm.Cursor = Cursors.WaitCursor
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Form.Cursor = _AlterCursor
    End Sub

End Class
