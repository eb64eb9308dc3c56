' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: the cell of DataGridViewCheckBoxXColumn, which draws the column's image
' for its check state and starts new rows with the column's state.
Namespace DevComponents.DotNetBar.Controls
    ''' <summary>
    ''' The cell of DataGridViewCheckBoxXColumn: draws the column's image for its state.
    ''' </summary>
    Public Class DataGridViewCheckBoxXCell
        Inherits DataGridViewCheckBoxCell

        Public Overrides ReadOnly Property DefaultNewRowValue As Object
            Get
                Dim col As DataGridViewCheckBoxXColumn = TryCast(OwningColumn, DataGridViewCheckBoxXColumn)
                If col Is Nothing Then Return MyBase.DefaultNewRowValue
                If ThreeState Then Return col.CheckState
                Return col.Checked
            End Get
        End Property

        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
                                      ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates,
                                      ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String,
                                      ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                      ByVal paintParts As DataGridViewPaintParts)
            Dim col As DataGridViewCheckBoxXColumn = TryCast(OwningColumn, DataGridViewCheckBoxXColumn)
            Dim img As Image = Nothing
            If col IsNot Nothing Then
                Dim state As CheckState
                If TypeOf formattedValue Is CheckState Then
                    state = CType(formattedValue, CheckState)
                ElseIf TypeOf formattedValue Is Boolean Then
                    state = If(CBool(formattedValue), CheckState.Checked, CheckState.Unchecked)
                Else
                    state = CheckState.Indeterminate
                End If
                Select Case state
                    Case CheckState.Checked : img = col.CheckBoxImageChecked
                    Case CheckState.Unchecked : img = col.CheckBoxImageUnChecked
                    Case Else : img = col.CheckBoxImageIndeterminate
                End Select
            End If
            ' With no image for the state, this stub paints the standard Windows Forms check box,
            ' while DotNetBar draws its own styled check box.
            If img Is Nothing Then
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText,
                             cellStyle, advancedBorderStyle, paintParts)
                Return
            End If
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText,
                         cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ContentForeground)
            Dim side As Integer = Math.Min(Math.Min(img.Width, cellBounds.Width - 4), cellBounds.Height - 4)
            If side > 0 Then
                graphics.DrawImage(img, cellBounds.X + (cellBounds.Width - side) \ 2, cellBounds.Y + (cellBounds.Height - side) \ 2, side, side)
            End If
        End Sub
    End Class
End Namespace
