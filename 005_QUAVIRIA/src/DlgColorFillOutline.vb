''' <summary>
''' Dialog for choosing a colour and a fill/outline option; OK and Cancel set DialogResult before
''' closing. FillAndOutline casts straight between the enum and ListBox3's selected index, so the
''' list's item order must match the enum's numeric values. With no item selected, the getter yields
''' -1 cast to the enum.
''' </summary>
Public Class dlgColorFillOutline

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Friend Property Color As System.Drawing.Color
        Get
            Return ColorPickerButton1.SelectedColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ColorPickerButton1.SelectedColor = value
        End Set
    End Property
    Friend Property FillAndOutline As XYGraphLib.FILL_OUTLINE_OPTIONS
        Get
            Return CType(ListBox3.SelectedIndex, XYGraphLib.FILL_OUTLINE_OPTIONS)
        End Get
        Set(ByVal value As XYGraphLib.FILL_OUTLINE_OPTIONS)
            ListBox3.SelectedIndex = CInt(value)
        End Set
    End Property

End Class
