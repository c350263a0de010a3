Namespace Global.BusinessLogicLayer
    Public Interface IEvents
        ''' <summary>
        ''' Takes no arguments and returns a generic List of Events, not an array.
        ''' </summary>
        Function GetEventsList() As List(Of Events)
    End Interface
End Namespace
