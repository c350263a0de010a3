Namespace Global.EntityFramework
    ''' <summary>
    ''' Units are reachable two ways, through each wing's own Units list and through this Units
    ''' list, and nothing here keeps the two in step.
    ''' </summary>
    Public Class Building
        Public Property BldgId As Integer
        Public Property Bldg As String
        Public Property Projno As Object
        Public Property LandArea As Object
        Public Property BuiltUpArea As Object
        Public Property GovtRate As Object
        Public Property BuildingType As Object
        Public Property Wings As List(Of Wing1)
        Public Property Units As List(Of Unit)
    End Class
End Namespace
