''' <summary>
''' Holds one Boolean that can be read or set through either Checked or Value, which share the same
''' field. Every set through either property raises ValueChanged, even when the new value equals the
''' old one. The constructor stores the initial value without raising the event.
''' </summary>
Public Class CBooleanCtl
    Private _val As Boolean = False

    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)


    Public Property Checked() As Boolean
        Get
            Return _val
        End Get
        Set(ByVal value As Boolean)
            _val = value
            RaiseEvent ValueChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property Value() As Boolean
        Get
            Return _val
        End Get
        Set(ByVal value As Boolean)
            _val = value
            RaiseEvent ValueChanged(Me, New EventArgs)
        End Set
    End Property

    Public Sub New(ByVal newVal As Boolean)
        _val = newVal
    End Sub
End Class
