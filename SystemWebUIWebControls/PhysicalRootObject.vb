' Data classes shaped like a paged listing response. RootObject holds a Meta with paging fields,
' all kept as strings, and a list of person records with contact, role and status fields, plus an
' access token.
Imports Microsoft.VisualBasic

Public Class PhysicalRootObject
    Public Class Meta
        Public Property limit As String
        Public Property [next] As String
        Public Property offset As String
        Public Property previous As String
        Public Property total_count As String
    End Class

    Public Class [Object]
        Public Property phone As String
        Public Property country_code As String
        Public Property status As String
        Public Property email As String
        ''' <summary>
        ''' Unbracketed Object is the VB keyword for System.Object, not the nested [Object] class,
        ''' so these list items are untyped.
        ''' </summary>
        Public Property call_groups As List(Of Object)
        Public Property role As String
        Public Property wrap_up_times As List(Of Object)
        Public Property first_name As String
        Public Property id As String
        Public Property last_name As String
    End Class

    Public Class RootObject
        Public Property meta As Meta
        Public Property objects As List(Of [Object])

        Private access_token As [String]

        ''' <summary>
        ''' Exposes the private access_token field under the name _access_token.
        ''' </summary>
        Public Property _access_token As [String]
            Get
                Return access_token
            End Get
            Set(value As [String])
                access_token = value
            End Set
        End Property
    End Class

End Class
