''' <summary>
''' The MDI main window: the device tree, the property grid that follows the active window, and
''' the tool strip. Holds, for now, only the members the other windows call; the start-up, the
''' device handling and the sensor selection come with the frmMain issue.
''' </summary>
Public Class frmMain

    Private _dummyId As Integer = 0

    ''' <summary>
    ''' The object the property grid shows (a sensor state, a strip chart control, a UOP control).
    ''' </summary>
    Friend Property PropertyPageObject() As Object
        Get
            Return pg.SelectedObject
        End Get
        Set(ByVal value As Object)
            pg.SelectedObject = value
        End Set
    End Property

    ''' <summary>
    ''' Names the window whose properties the grid shows.
    ''' </summary>
    Friend Sub PropertyPageObjectName(ByVal name As String)
        lblPropertyPageObjectName.Text = name
    End Sub

    ''' <summary>
    ''' A number for the title of each new sink window ("Logger [3]: ..."), counting from 1.
    ''' </summary>
    Friend Function NextDummyId() As Integer
        _dummyId += 1
        Return _dummyId
    End Function

    ''' <summary>
    ''' Rebuilds the device tree: one node per sensor with the children index, serial, address
    ''' and path (Globals.NODES).
    ''' </summary>
    Friend Sub RefreshDeviceList(ByVal startingUp As Boolean)
    End Sub

    Friend Sub SelectMeasurementIncidentSensor(ByVal frm As frmMeasurement)
    End Sub

    Friend Sub SelectMeasurementReflectedSensor(ByVal frm As frmMeasurement)
    End Sub

    ''' <summary>
    ''' Lets the user pick again the sensors that feed a logger; sns holds the current serial
    ''' numbers, each followed by a tab.
    ''' </summary>
    Friend Sub ReDoSensors(ByVal frm As frmLogger, ByVal sns As String)
    End Sub

End Class
