''' <summary>
''' Event data holding an integer value and a timed-out flag; both are set only by the constructor
''' and exposed read-only, so handlers cannot alter them.
''' </summary>
Public Class CustomProgressBarEventArgs
    Inherits EventArgs

    Private _value As Integer = 0
    Private _timedOut As Boolean = False

    Public ReadOnly Property Value() As Integer
        Get
            Return _value
        End Get
    End Property

    Public ReadOnly Property TimedOut() As Boolean
        Get
            Return _timedOut
        End Get
    End Property

    Public Sub New(ByVal val As Integer, ByVal tmo As Boolean)
        _value = val
        _timedOut = tmo
    End Sub
End Class
