''' <summary>
''' Holds one Boolean that can be read or set under two names, Checked and Value. Either setter
''' stores the value and raises ValueChanged, even when the new value equals the old one.
''' </summary>
Public Class CBooleanCtl
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim _val As Boolean = False

    Sub New(ByVal newVal As Boolean)
        _val = newVal
    End Sub

    Public Property Checked() As Boolean
        Get
            Return _val
        End Get
        Set(ByVal value As Boolean)
            _val = value
            RaiseEvent ValueChanged(Me, New System.EventArgs)
        End Set
    End Property

    Public Property Value() As Boolean
        Get
            Return _val
        End Get
        Set(ByVal value As Boolean)
            _val = value
            RaiseEvent ValueChanged(Me, New System.EventArgs)
        End Set
    End Property
End Class
