''' <summary>
''' Sink that holds measurement-window sources: add, remove, and list them as a Collection.
''' </summary>
Public Interface IDerivedMeasurementSink
    Sub RemoveSource(ByVal source As IMeasurementWindow)
    Sub AddSource(ByVal source As IMeasurementWindow)
    Function Sources() As Collection
End Interface
