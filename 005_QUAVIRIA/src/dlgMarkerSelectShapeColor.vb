' A dialog for choosing a marker's shape, size, fill-and-outline option and color, returning OK or
' Cancel through DialogResult. Each property reads or writes a list box's SelectedIndex directly,
' so enum values correspond to item positions. The shape list is owner-drawn: ChangeListColor
' rebuilds ImageList1 with every shape tinted in currColor and refills ListBox1 in the same order,
' and DrawItem paints each item from that image list. The rebuild runs when the form is shown and
' again whenever the color picker changes.
Imports XYGraphLib
Imports DevComponents.DotNetBar

''' <summary>
''' Dialog for reviewing and editing the marker attributes (shape, fill color, size, fill and outline)
''' </summary>
''' <remarks></remarks>
Public Class dlgMarkerSelectShapeColor

    Friend Property MarkerStyle() As modMarkerShapes.MARKER_STYLE
        Get
            ' The index is converted to the enum, so it is -1 when nothing is selected.
            Return ListBox1.SelectedIndex
        End Get
        Set(ByVal Marker As modMarkerShapes.MARKER_STYLE)
            ListBox1.SelectedIndex = Marker
        End Set
    End Property
    Friend Property Color() As Color
        Get
            Return ColorPickerButton1.SelectedColor
        End Get
        Set(ByVal value As Color)
            ColorPickerButton1.SelectedColor = value
            ' Also stored in currColor, which ChangeListColor reads when tinting the shape images.
            currColor = value
        End Set
    End Property
    Private currColor As Color
    Friend Property MarkerSize() As MARKER_SIZE
        Get
            Return ListBox2.SelectedIndex
        End Get
        Set(ByVal value As MARKER_SIZE)
            ListBox2.SelectedIndex = value
        End Set
    End Property
    Friend Property FillAndOutline() As XYGraphLib.FILL_OUTLINE_OPTIONS
        Get
            Return ListBox3.SelectedIndex
        End Get
        Set(ByVal value As XYGraphLib.FILL_OUTLINE_OPTIONS)
            ListBox3.SelectedIndex = value
        End Set
    End Property
    Private Sub ChangeListColor()
        ' Items.Clear discards the selection, so it is saved here and restored below unless it was
        ' -1.
        Dim markerSelected As Integer = ListBox1.SelectedIndex
        ListBox1.Items.Clear()
        ImageList1.Images.Clear()
        ' The image order must match the item order added below, because drawing pairs an item
        ' with the image at the same index.
        ImageList1.Images.Add(modMarkerShapes.Image_X(currColor))
        ImageList1.Images.Add(modMarkerShapes.Image_PLUS(currColor))
        ImageList1.Images.Add(modMarkerShapes.Image_BOX(currColor))
        ImageList1.Images.Add(modMarkerShapes.Image_CIRCLE(currColor))
        ImageList1.Images.Add(modMarkerShapes.Image_DOWN_ARROW(currColor))
        ImageList1.Images.Add(modMarkerShapes.Image_UP_ARROW(currColor))
        ImageList1.Images.Add(modMarkerShapes.Image_VERTICAL_LINE(currColor))
        ListBox1.Items.Add("X")
        ListBox1.Items.Add("+")
        ListBox1.Items.Add("BOX")
        ListBox1.Items.Add("CIRCLE")
        ListBox1.Items.Add("DOWN_ARROW")
        ListBox1.Items.Add("UP_ARROW")
        ListBox1.Items.Add("VERTICAL_LINE")

        If (markerSelected >= 0) Then ListBox1.SelectedIndex = markerSelected

    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ListBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem
        modMarkerShapes.DrawMarkerListBoxItem(e, ImageList1)
    End Sub
    Private Sub ListBox1_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles ListBox1.MeasureItem
        ' Every row is a fixed 24 by 24 pixels.
        e.ItemHeight = 24
        e.ItemWidth = 24
    End Sub

    Private Sub ColorPickerButton1_SelectedColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorPickerButton1.SelectedColorChanged
        ' Refreshing currColor before the rebuild makes the shape previews redraw in the new
        ' color.
        currColor = ColorPickerButton1.SelectedColor
        ChangeListColor()
    End Sub

    Private Sub Dialog1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Builds the images and items once the form is visible, using the color set before
        ' showing.
        ChangeListColor()

    End Sub
End Class
