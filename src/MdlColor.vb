' Applies a light or dark color scheme to Windows Forms controls from a set of module-level color
' fields. The global ColorModus picks the scheme for SetMyFormColors and the focus helpers, while
' SetControlColors takes the mode as an argument instead. SetMyFormColors colors a form and its
' direct child controls by exact type. The focus helpers then swap a TextBox or RichTextBox
' between highlight and normal text colors as it gains and loses focus. The color fields are
' public and mutable, so changes to them show only on controls colored afterwards.
Imports System.Windows.Forms
Public Module MdlColor

    ''' <summary>
    ''' Shared scheme selector; it starts at 0, so the light colors apply until something assigns
    ''' another value. Every method here except SetControlColors reads it at call time, so changing
    ''' it repaints nothing until those methods run again.
    ''' </summary>
    Public ColorModus As Integer

    ''' <summary>
    ''' Dark scheme palette. These fields are read on each call, so a control keeps whatever value
    ''' was current when it was last colored.
    ''' </summary>
    Public DarkFormColor As Drawing.Color = Color.DimGray
    Public DarkIconColor As Drawing.Color = Color.DarkSalmon
    Public DarkListView1BackColor As Drawing.Color = Color.Gray
    Public DarkListView1ForeColor As Drawing.Color = Color.White
    Public DarkControlsBackColor As Drawing.Color = Color.DimGray
    Public DarkControlsForeColor As Drawing.Color = Color.White
    Public DarkTextBackColor As Drawing.Color = Color.Gray
    Public DarkTextForeColor As Drawing.Color = Color.White
    Public DarkHighLightTextBackColor As Drawing.Color = Color.AntiqueWhite
    Public DarkHighLightTextForeColor As Drawing.Color = Color.Black
    Public DarkButtonBackcolor As Drawing.Color = Color.SteelBlue
    Public DarkButtonBorderColor As Drawing.Color = Color.White
    Public DarkButtonForeColor As Drawing.Color = Color.White

    ''' <summary>
    ''' Light scheme palette. The list and text backgrounds use SystemColors.Window, so they follow
    ''' the Windows system color rather than a fixed value.
    ''' </summary>
    Public LightFormColor As Drawing.Color = Color.Silver
    Public LightIconColor As Drawing.Color = Color.DimGray
    Public LightListView1BackColor As Drawing.Color = SystemColors.Window
    Public LightListView1ForeColor As Drawing.Color = Color.DimGray
    Public LightControlsBackColor As Drawing.Color = Color.Silver
    Public LightControlsForeColor As Drawing.Color = Color.Black
    Public LightTextBackColor As Drawing.Color = SystemColors.Window
    Public LightTextForeColor As Drawing.Color = SystemColors.WindowText
    Public LightHighLightTextBackColor As Drawing.Color = Color.AntiqueWhite
    Public LightHighLightTextForeColor As Drawing.Color = Color.Black
    Public LightButtonBackcolor As Drawing.Color = Color.SteelBlue
    Public LightButtonBorderColor As Drawing.Color = Color.White
    Public LightButtonForeColor As Drawing.Color = Color.White

    Public Sub SetMyFormColors(Frm As Form, Optional MyExcludeControls As String = "")

        ' ColorModus 0 means light, and every other value means dark here. SetControlColors
        ' instead acts only on 0 and 1.
        If ColorModus = 0 Then
            Frm.BackColor = LightFormColor
        Else
            Frm.BackColor = DarkFormColor
        End If

        ' Only the form's direct Controls collection is walked; children inside a Panel, GroupBox
        ' or other container are not visited by this loop.
        For Each MyCtrl As Control In Frm.Controls
            ' [Continue] is assigned on every path below, so no value carries over from the
            ' previous control.
            Dim [Continue] As Boolean
            If Len(MyExcludeControls) > 0 Then
                ' Exclusion is a substring test, not an exact name match. With MyExcludeControls =
                ' "txtNameList", a control named "txtName" is skipped too, because InStr finds it
                ' at position 1. A control whose Name is empty is also skipped whenever the list
                ' is non-empty, since InStr returns 1 for an empty search string.
                If InStr(MyExcludeControls, MyCtrl.Name) > 0 Then
                    [Continue] = True
                Else
                    [Continue] = False
                End If
            Else
                [Continue] = False
            End If

            If [Continue] = False Then

                ' Types are compared on the exact runtime type, so a subclass such as
                ' MaskedTextBox, or a custom control derived from Button, matches none of these
                ' branches and keeps its colors.
                If MyCtrl.GetType Is GetType(RichTextBox) Then
                    If ColorModus = 0 Then
                        CType(MyCtrl, RichTextBox).ForeColor = LightTextForeColor
                        CType(MyCtrl, RichTextBox).BackColor = LightTextBackColor
                    Else
                        CType(MyCtrl, RichTextBox).ForeColor = DarkTextForeColor
                        CType(MyCtrl, RichTextBox).BackColor = DarkTextBackColor
                    End If
                End If

                ' The RichTextBox test above is a separate If, but an exact type can equal only
                ' one of these, so at most one branch colors any control.
                If MyCtrl.GetType Is GetType(TextBox) Then
                    If ColorModus = 0 Then
                        CType(MyCtrl, TextBox).ForeColor = LightTextForeColor
                        CType(MyCtrl, TextBox).BackColor = LightTextBackColor
                    Else
                        CType(MyCtrl, TextBox).ForeColor = DarkTextForeColor
                        CType(MyCtrl, TextBox).BackColor = DarkTextBackColor
                    End If
                ElseIf MyCtrl.GetType Is GetType(ComboBox) Then
                    If ColorModus = 0 Then
                        CType(MyCtrl, ComboBox).ForeColor = LightTextForeColor
                        CType(MyCtrl, ComboBox).BackColor = LightTextBackColor
                    Else
                        CType(MyCtrl, ComboBox).ForeColor = DarkTextForeColor
                        CType(MyCtrl, ComboBox).BackColor = DarkTextBackColor
                    End If
                ElseIf MyCtrl.GetType Is GetType(FontAwesome.Sharp.IconButton) Then
                    ' IconButton gets only its icon color; its back and fore colors are left as
                    ' designed.
                    If ColorModus = 0 Then
                        CType(MyCtrl, FontAwesome.Sharp.IconButton).IconColor = LightIconColor
                    Else
                        CType(MyCtrl, FontAwesome.Sharp.IconButton).IconColor = DarkIconColor
                    End If
                ElseIf MyCtrl.GetType Is GetType(FontAwesome.Sharp.IconPictureBox) Then
                    If ColorModus = 0 Then
                        CType(MyCtrl, FontAwesome.Sharp.IconPictureBox).IconColor = LightIconColor
                        ' The picture box background is set to the form color so the icon sits on
                        ' the same background the form was just given.
                        CType(MyCtrl, FontAwesome.Sharp.IconPictureBox).BackColor = LightFormColor
                    Else
                        CType(MyCtrl, FontAwesome.Sharp.IconPictureBox).IconColor = DarkIconColor
                        CType(MyCtrl, FontAwesome.Sharp.IconPictureBox).BackColor = DarkFormColor
                    End If
                ElseIf MyCtrl.GetType Is GetType(ListView) Then
                    If ColorModus = 0 Then
                        CType(MyCtrl, ListView).ForeColor = LightListView1ForeColor
                        CType(MyCtrl, ListView).BackColor = LightListView1BackColor
                        ' Light lists get a visible single border; dark lists drop the border.
                        CType(MyCtrl, ListView).BorderStyle = BorderStyle.FixedSingle
                    Else
                        CType(MyCtrl, ListView).ForeColor = DarkListView1ForeColor
                        CType(MyCtrl, ListView).BackColor = DarkListView1BackColor
                        CType(MyCtrl, ListView).BorderStyle = BorderStyle.None
                    End If
                ElseIf MyCtrl.GetType Is GetType(ListBox) Then
                    ' ListBox reuses the ListView1 palette fields, with a 3D border instead of a
                    ' single one in light mode.
                    If ColorModus = 0 Then
                        CType(MyCtrl, ListBox).ForeColor = LightListView1ForeColor
                        CType(MyCtrl, ListBox).BackColor = LightListView1BackColor
                        CType(MyCtrl, ListBox).BorderStyle = BorderStyle.Fixed3D
                    Else
                        CType(MyCtrl, ListBox).ForeColor = DarkListView1ForeColor
                        CType(MyCtrl, ListBox).BackColor = DarkListView1BackColor
                        CType(MyCtrl, ListBox).BorderStyle = BorderStyle.None
                    End If
                ElseIf MyCtrl.GetType Is GetType(Label) Then
                    If ColorModus = 0 Then
                        CType(MyCtrl, Label).ForeColor = LightControlsForeColor
                        CType(MyCtrl, Label).BackColor = LightControlsBackColor
                    Else
                        CType(MyCtrl, Label).ForeColor = DarkControlsForeColor
                        CType(MyCtrl, Label).BackColor = DarkControlsBackColor
                    End If
                ElseIf MyCtrl.GetType Is GetType(CheckBox) Then
                    If CType(MyCtrl, CheckBox).Enabled = True Then
                        If ColorModus = 0 Then
                            CType(MyCtrl, CheckBox).ForeColor = LightControlsForeColor
                            CType(MyCtrl, CheckBox).BackColor = LightControlsBackColor
                        Else
                            CType(MyCtrl, CheckBox).ForeColor = DarkControlsForeColor
                            CType(MyCtrl, CheckBox).BackColor = DarkControlsBackColor
                        End If
                    Else
                        If ColorModus = 0 Then
                            CType(MyCtrl, CheckBox).ForeColor = LightControlsForeColor
                            CType(MyCtrl, CheckBox).BackColor = LightControlsBackColor
                        Else
                            CType(MyCtrl, CheckBox).ForeColor = DarkControlsForeColor
                            CType(MyCtrl, CheckBox).BackColor = DarkControlsBackColor
                        End If
                    End If

                ElseIf MyCtrl.GetType Is GetType(Button) Then
                    ' FlatAppearance.BorderColor and BorderSize show only when the button's
                    ' FlatStyle is Flat; the border is 1 pixel in both schemes.
                    If ColorModus = 0 Then
                        CType(MyCtrl, Button).ForeColor = LightButtonForeColor
                        CType(MyCtrl, Button).BackColor = LightButtonBackcolor
                        CType(MyCtrl, Button).FlatAppearance.BorderColor = LightButtonBorderColor
                        CType(MyCtrl, Button).FlatAppearance.BorderSize = 1
                    Else
                        CType(MyCtrl, Button).ForeColor = DarkButtonForeColor
                        CType(MyCtrl, Button).BackColor = DarkButtonBackcolor
                        CType(MyCtrl, Button).FlatAppearance.BorderColor = DarkButtonBorderColor
                        CType(MyCtrl, Button).FlatAppearance.BorderSize = 1
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Colors a single control with an explicit mode instead of ColorModus, and also covers
    ''' GroupBox, which SetMyFormColors does not. Any mode other than 0 or 1 falls through the
    ''' Select Case and leaves the control unchanged. TextBox, Button and list controls are not
    ''' handled here.
    ''' </summary>
    Public Sub SetControlColors(cControl As Control, myColorMode As Integer)
        'myColorMode 0 = Light
        'myColorMode 1 = Dark

        Select Case myColorMode
            ' Same exact-type matching as in SetMyFormColors: a class derived from Label or
            ' CheckBox is ignored.
            Case 0
                ' Light Mode
                If cControl.GetType Is GetType(Label) Then
                    Dim mycast = CType(cControl, Label)
                    mycast.ForeColor = LightControlsForeColor
                    mycast.BackColor = LightControlsBackColor
                ElseIf cControl.GetType Is GetType(GroupBox) Then
                    Dim mycast = CType(cControl, GroupBox)
                    mycast.ForeColor = LightControlsForeColor
                    mycast.BackColor = LightControlsBackColor
                ElseIf cControl.GetType Is GetType(CheckBox) Then
                    Dim mycast = CType(cControl, CheckBox)
                    mycast.ForeColor = LightControlsForeColor
                    mycast.BackColor = LightControlsBackColor
                ElseIf cControl.GetType Is GetType(FontAwesome.Sharp.IconButton) Then
                    Dim mycast = CType(cControl, FontAwesome.Sharp.IconButton)
                    mycast.IconColor = LightIconColor
                End If

            Case 1
                'Dark Mode
                If cControl.GetType Is GetType(Label) Then
                    Dim mycast = CType(cControl, Label)
                    mycast.ForeColor = DarkControlsForeColor
                    mycast.BackColor = DarkControlsBackColor
                ElseIf cControl.GetType Is GetType(GroupBox) Then
                    Dim mycast = CType(cControl, GroupBox)
                    mycast.ForeColor = DarkControlsForeColor
                    mycast.BackColor = DarkControlsBackColor
                ElseIf cControl.GetType Is GetType(CheckBox) Then
                    Dim mycast = CType(cControl, CheckBox)
                    mycast.ForeColor = DarkControlsForeColor
                    mycast.BackColor = DarkControlsBackColor
                ElseIf cControl.GetType Is GetType(FontAwesome.Sharp.IconButton) Then
                    Dim mycast = CType(cControl, FontAwesome.Sharp.IconButton)
                    mycast.IconColor = DarkIconColor
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Restores the normal text colors after focus leaves. These are the same fields
    ''' SetMyFormColors gives a RichTextBox, so the box looks as it did before ControlSetFocusRTF
    ''' ran, provided ColorModus is unchanged.
    ''' </summary>
    Public Sub ControlLostFocusRTF(ctl As RichTextBox)
        If ColorModus = 0 Then
            ctl.ForeColor = LightTextForeColor
            ctl.BackColor = LightTextBackColor
        Else
            ctl.ForeColor = DarkTextForeColor
            ctl.BackColor = DarkTextBackColor
        End If
    End Sub

    ''' <summary>
    ''' Highlights a focused RichTextBox and, unlike ControlSetFocus, leaves the selection as it is.
    ''' Both schemes hold AntiqueWhite on Black here, but they read separate fields so they can
    ''' differ.
    ''' </summary>
    Public Sub ControlSetFocusRTF(ctl As RichTextBox)
        If ColorModus = 0 Then
            ctl.ForeColor = LightHighLightTextForeColor
            ctl.BackColor = LightHighLightTextBackColor
        Else
            ctl.ForeColor = DarkHighLightTextForeColor
            ctl.BackColor = DarkHighLightTextBackColor
        End If
    End Sub

    ''' <summary>
    ''' TextBox counterpart of ControlLostFocusRTF. Paired with ControlSetFocus on the same box, it
    ''' returns the box to the colors SetMyFormColors assigned, as long as ColorModus has not
    ''' changed in between.
    ''' </summary>
    Public Sub ControlLostFocus(ctl As System.Windows.Forms.TextBox)
        If ColorModus = 0 Then
            ctl.ForeColor = LightTextForeColor
            ctl.BackColor = LightTextBackColor
        Else
            ctl.ForeColor = DarkTextForeColor
            ctl.BackColor = DarkTextBackColor
        End If
    End Sub

    ''' <summary>
    ''' Highlights a focused TextBox, then selects its whole text so that typing replaces it.
    ''' </summary>
    Public Sub ControlSetFocus(ctl As System.Windows.Forms.TextBox)
        If ColorModus = 0 Then
            ctl.ForeColor = LightHighLightTextForeColor
            ctl.BackColor = LightHighLightTextBackColor
        Else
            ctl.ForeColor = DarkHighLightTextForeColor
            ctl.BackColor = DarkHighLightTextBackColor
        End If
        ' Starting at 0 with length Text.Length covers everything: for Text "abc" the selection
        ' spans characters 0 to 2, length 3. For empty text the length is 0 and nothing is
        ' selected.
        ctl.SelectionStart = 0
        ctl.SelectionLength = ctl.Text.Length
    End Sub

End Module
