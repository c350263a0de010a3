''' <summary>
''' Holds three strings named for a resource's type, rel and href, set once through the constructor
''' and readable or replaceable through the properties.
''' </summary>
Public Class ResourceURL

    Public Property ResourceHref() As String
        Get
            Return _ResourceHref
        End Get
        Set(value As String)
            _ResourceHref = value
        End Set
    End Property
    Private _ResourceHref As String

    Public Property ResourceRel() As String
        Get
            Return _ResourceRel
        End Get
        Set(value As String)
            _ResourceRel = value
        End Set
    End Property
    Private _ResourceRel As String

    Public Property ResourceType() As String
        Get
            Return _ResourceType
        End Get
        Set(value As String)
            _ResourceType = value
        End Set
    End Property
    Private _ResourceType As String

    ''' <summary>
    ''' Parameters come in type, rel, href order, which is not the order in which the properties are
    ''' declared.
    ''' </summary>
    Public Sub New(_ResourceType As String, _ResourceRel As String, _ResourceHref As String)
        Me.ResourceHref = _ResourceHref
        Me.ResourceRel = _ResourceRel
        Me.ResourceType = _ResourceType
    End Sub
End Class
