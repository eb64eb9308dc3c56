''' <summary>
''' Stands in for a measurement source. Every property returns a fixed empty value (Nothing for
''' Identity and Path, 0 for Idx), except SN, which returns the Friend _sn field that other code in
''' the assembly can set. The three events exist only to satisfy the interface, and nothing here
''' raises them.
''' </summary>
Class FakeIMeasurementSource
    Implements IMeasurementSource
    Friend _sn As String = Nothing

    Public Event Disconnect As IMeasurementSource.DisconnectEventHandler Implements IMeasurementSource.Disconnect

    Public ReadOnly Property Identity As TreeNode Implements IMeasurementSource.Identity
        Get
            Identity = Nothing
        End Get
    End Property

    Public ReadOnly Property Idx As Integer Implements IMeasurementSource.Idx
        Get
            Idx = 0
        End Get
    End Property

    Public Event NewData As IMeasurementSource.NewDataEventHandler Implements IMeasurementSource.NewData

    Public Event NewOffset As IMeasurementSource.NewOffsetEventHandler Implements IMeasurementSource.NewOffset

    Public ReadOnly Property Path As String Implements IMeasurementSource.Path
        Get
            Path = Nothing
        End Get
    End Property

    Public ReadOnly Property SN As String Implements IMeasurementSource.SN
        Get
            SN = _sn
        End Get
    End Property
End Class
