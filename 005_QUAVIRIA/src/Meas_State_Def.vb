Public Structure Meas_State_Def
    ' **** Should contain everything needed to specify and readback measurment state ***
    Private _snsrState As CSensorState  'pointer to Sensor state of which these are the states
    '–	State (Unknown, Single, Continuous)
    Private _swMeasState As STATE_ENUM      'unknown, single, continuous

    Public Property SWMeasState As STATE_ENUM
        Get
            Return _swMeasState
        End Get
        Set(value As STATE_ENUM)
            _swMeasState = value
        End Set
    End Property

    Public Property Changing As Boolean 'true if still setting up state, i.e still changing..
    Public Property measure As Boolean     'true if in continuous state, presently measuring

    ''' <summary>
    ''' Leaves measure untouched, so a new instance keeps False there. As a Structure, calling Init
    ''' on a copy, such as a property result, changes only that copy.
    ''' </summary>
    Public Sub Init(value As CSensorState)
        Me.Changing = False
        Me._snsrState = value
        Me.SWMeasState = STATE_ENUM.CONTINUOUS_INTERMEDIATE_UPDATES
    End Sub

End Structure
