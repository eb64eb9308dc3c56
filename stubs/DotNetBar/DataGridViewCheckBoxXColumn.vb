' Stand-in for the DevComponents DotNetBar control library (not to be had here), written from
' 005_QUAVIRIA's use of it: a DataGridView check box column that shows an image per check state
' (CheckBoxImageChecked / UnChecked / Indeterminate) where one is given, and the plain check box
' otherwise; new rows start with CheckState (ThreeState) or Checked. Only the members 005 sets.
Namespace DevComponents.DotNetBar.Controls
    Public Class DataGridViewCheckBoxXColumn
        Inherits DataGridViewCheckBoxColumn

        Public Property CheckBoxImageChecked As Image
        Public Property CheckBoxImageIndeterminate As Image
        Public Property CheckBoxImageUnChecked As Image
        Public Property Checked As Boolean
        Public Property CheckState As CheckState = CheckState.Unchecked
        ''' <summary>
        ''' Kept for the designer files with the value they give.
        ''' </summary>
        Public Property CheckValue As Object

        Public Sub New()
            MyBase.New()
            CellTemplate = New DataGridViewCheckBoxXCell()
        End Sub

        Public Overrides Function Clone() As Object
            Dim c As DataGridViewCheckBoxXColumn = CType(MyBase.Clone(), DataGridViewCheckBoxXColumn)
            c.CheckBoxImageChecked = CheckBoxImageChecked
            c.CheckBoxImageIndeterminate = CheckBoxImageIndeterminate
            c.CheckBoxImageUnChecked = CheckBoxImageUnChecked
            c.Checked = Checked
            c.CheckState = CheckState
            c.CheckValue = CheckValue
            Return c
        End Function
    End Class
End Namespace
