' Stand-in for FontAwesome.Sharp (icon-font buttons and picture boxes), which no registry reached
' here serves. It has only the members FenneVex uses and draws a simple glyph for each icon in
' IconColor at IconSize instead of the font's symbols.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace FontAwesome.Sharp

    Public Enum IconChar
        Database = 0
        Server
        Link
    End Enum

    Public Enum IconFont
        Auto = 0
    End Enum

    Friend Module IconPainter
        ''' <summary>
        ''' Draws the glyph centred in the bounds: stacked discs for Database, stacked bars for
        ''' Server, two linked rings for Link.
        ''' </summary>
        Public Sub Paint(g As Graphics, bounds As Rectangle, glyph As IconChar, farbe As Color, size As Integer)
            Dim s As Integer = Math.Max(4, Math.Min(size, Math.Min(bounds.Width, bounds.Height)))
            Dim r As New Rectangle(bounds.X + (bounds.Width - s) \ 2, bounds.Y + (bounds.Height - s) \ 2, s, s)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using pen As New Pen(farbe, Math.Max(1, s \ 10)), brush As New SolidBrush(farbe)
                Select Case glyph
                    Case IconChar.Database
                        For i = 0 To 2
                            g.FillEllipse(brush, r.X, r.Y + i * s \ 3, s, s \ 3 - 1)
                        Next
                    Case IconChar.Server
                        For i = 0 To 1
                            g.FillRectangle(brush, r.X, r.Y + i * s \ 2 + 1, s, s \ 2 - 2)
                        Next
                    Case IconChar.Link
                        g.DrawEllipse(pen, r.X, r.Y + s \ 4, s * 2 \ 3, s \ 2)
                        g.DrawEllipse(pen, r.X + s \ 3, r.Y + s \ 4, s * 2 \ 3 - 1, s \ 2)
                End Select
            End Using
        End Sub
    End Module

    Public Class IconButton
        Inherits Button

        Private _iconChar As IconChar
        Private _iconColor As Color = Color.Black
        Private _iconSize As Integer = 16

        ''' <summary>
        ''' IconFont is only stored here and plays no part in drawing; in FontAwesome.Sharp it
        ''' selects the font style the symbol is taken from.
        ''' </summary>
        Public Property IconFont As IconFont

        Public Property IconChar As IconChar
            Get
                Return _iconChar
            End Get
            Set(value As IconChar)
                _iconChar = value
                Invalidate()
            End Set
        End Property

        Public Property IconColor As Color
            Get
                Return _iconColor
            End Get
            Set(value As Color)
                _iconColor = value
                Invalidate()
            End Set
        End Property

        Public Property IconSize As Integer
            Get
                Return _iconSize
            End Get
            Set(value As Integer)
                _iconSize = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' The glyph is painted straight over the client area after the base paint, so it lies
            ' on top of any button text; FontAwesome.Sharp instead renders the icon into the
            ' button's Image and lets ImageAlign place it.
            IconPainter.Paint(e.Graphics, ClientRectangle, _iconChar, _iconColor, _iconSize)
        End Sub
    End Class

    Public Class IconPictureBox
        Inherits PictureBox

        Private _iconChar As IconChar
        Private _iconColor As Color = Color.Black
        Private _iconSize As Integer = 16

        Public Property IconFont As IconFont

        Public Property IconChar As IconChar
            Get
                Return _iconChar
            End Get
            Set(value As IconChar)
                _iconChar = value
                Invalidate()
            End Set
        End Property

        Public Property IconColor As Color
            Get
                Return _iconColor
            End Get
            Set(value As Color)
                _iconColor = value
                Invalidate()
            End Set
        End Property

        Public Property IconSize As Integer
            Get
                Return _iconSize
            End Get
            Set(value As Integer)
                _iconSize = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            IconPainter.Paint(e.Graphics, ClientRectangle, _iconChar, _iconColor, _iconSize)
        End Sub
    End Class

End Namespace
