' Lets the user pick a marker's shape, color, size and fill/outline mode, each exposed as a
' property that casts a list box's selected index to an enum. Whenever the color changes, and once
' when the dialog is shown, ChangeListColor rebuilds the shape list so its icons use that color.
' The caller sets the properties, shows the dialog, and reads them back when DialogResult is OK.
Imports XYGraphLib

Public Class dlgDeltaMarkerSelectShapeColor
    Private currColor As Color

    ''' <summary>
    ''' Enum value and list index are the same number, so the list's item order must match the
    ''' DELTA_MARKER_STYLE order.
    ''' </summary>
    Friend Property MarkerStyle() As DELTA_MARKER_STYLE
        Get
            Return ListBox1.SelectedIndex
        End Get
        Set(ByVal value As DELTA_MARKER_STYLE)
            ListBox1.SelectedIndex = value
        End Set
    End Property

    Friend Property Color() As Color
        Get
            Return ColorPickerButton1.SelectedColor
        End Get
        Set(ByVal value As Color)
            ColorPickerButton1.SelectedColor = value
            ' Keeping currColor in step means the next rebuild of the shape icons uses the new
            ' color.
            currColor = value
        End Set
    End Property


    Friend Property MarkerSize() As MARKER_SIZE
        Get
            Return ListBox2.SelectedIndex
        End Get
        Set(ByVal value As MARKER_SIZE)
            ListBox2.SelectedIndex = value
        End Set
    End Property

    Friend Property FillAndOutline() As FILL_OUTLINE_OPTIONS
        Get
            Return ListBox3.SelectedIndex
        End Get
        Set(ByVal value As FILL_OUTLINE_OPTIONS)
            ListBox3.SelectedIndex = value
        End Set
    End Property

    Private Sub ChangeListColor()
        ' save current selection
        Dim i As Integer = ListBox1.SelectedIndex

        ListBox1.Items.Clear()
        ImageList1.Images.Clear()

        ' Images are added in the same order as the items below, so item i is drawn with image i.
        ImageList1.Images.Add(Image_DELTA(currColor))
        ImageList1.Images.Add(Image_DIAMOND(currColor))

        ListBox1.Items.Add("DELTA")
        ListBox1.Items.Add("DIAMOND")

        If i >= 0 Then ListBox1.SelectedIndex = i
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub ListBox1_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem
        DrawMarkerListBoxItem(e, ImageList1)
    End Sub

    Private Sub ListBox1_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles ListBox1.MeasureItem
        e.ItemHeight = 24
        e.ItemWidth = 24
    End Sub


    Private Sub ColorPickerButton1_SelectedColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorPickerButton1.SelectedColorChanged
        currColor = ColorPickerButton1.SelectedColor
        ChangeListColor()
    End Sub
    Private Sub Dialog1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ChangeListColor()
    End Sub
End Class
