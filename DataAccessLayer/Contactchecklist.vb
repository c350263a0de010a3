' Holds integer flags, identifiers, a date range and several free-text lists as plain get/set
' properties over private fields, with no checks between them. New leaves every field at its type
' default: 0, Nothing, and DateTime.MinValue for the dates. Calling ContactCheckList afterwards
' puts both dates on today and resets a subset of the flags and strings. Anything it does not
' reset keeps whatever a caller last set.
Imports Microsoft.VisualBasic
Public Class Contactchecklist



    ''' <summary>
    ''' Each field is read and written only through its matching property, so changing a field's
    ''' type means changing that property too.
    ''' </summary>
    Private _ProjNo As Integer
    ''' <summary>
    ''' Both date fields stay DateTime.MinValue after New. Only ContactCheckList or an explicit set
    ''' gives them a real date.
    ''' </summary>
    Private _FromDate As DateTime
    Private _ToDate As DateTime
    Private _EventId As Integer
    Private _ISCustomer As Integer
    Private _ISEnquires As Integer
    ''' <summary>
    ''' The field and property both use the spelling Enquieries, separate from the ISEnquires
    ''' integer.
    ''' </summary>
    Private _Enquieries As String
    Private _ISSupplier As Integer
    Private _ISContractor As Integer
    Private _ISEmployees As Integer
    Private _ISBroker As Integer
    Private _ISDemandLetter As Integer
    Private _ISDatabase As Integer
    Private _ISStampDutyLetter As Integer
    Private _Broker As Integer
    Private _Category As Integer
    Private _AlertResponseStatus As Integer
    Private _AlertResponseRemark As String
    Private _Sourceinfolist As String
    Private _LocationList As String
    Private _CategoryList1 As String
    Private _CategoryList2 As String
    Private _CategoryList3 As String
    Private _CategoryList4 As String
    Private _CategoryList5 As String
    Private _GUID As Integer
    Private _Template_Id As Integer

    ''' <summary>
    ''' The constructor assigns nothing, so callers who want today's dates must call
    ''' ContactCheckList or set FromDate and ToDate themselves.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Property ProjNo() As Integer
        Get
            Return _ProjNo
        End Get
        Set(ByVal value As Integer)
            _ProjNo = value
        End Set
    End Property

    Public Property FromDate() As DateTime
        Get
            Return _FromDate
        End Get
        Set(ByVal value As DateTime)
            _FromDate = value
        End Set
    End Property

    Public Property ToDate() As DateTime
        Get
            Return _ToDate
        End Get
        Set(ByVal value As DateTime)
            _ToDate = value
        End Set
    End Property

    Public Property EventId() As Integer
        Get
            Return _EventId
        End Get
        Set(ByVal value As Integer)
            _EventId = value
        End Set
    End Property

    ''' <summary>
    ''' The IS* properties accept any integer. ContactCheckList sets every one of them back to 0.
    ''' </summary>
    Public Property ISCustomer() As Integer
        Get
            Return _ISCustomer
        End Get
        Set(ByVal value As Integer)
            _ISCustomer = value
        End Set
    End Property

    Public Property ISEnquires() As Integer
        Get
            Return _ISEnquires
        End Get
        Set(ByVal value As Integer)
            _ISEnquires = value
        End Set
    End Property

    Public Property Enquieries() As String
        Get
            Return _Enquieries
        End Get
        Set(ByVal value As String)
            _Enquieries = value
        End Set
    End Property

    Public Property ISSupplier() As Integer
        Get
            Return _ISSupplier
        End Get
        Set(ByVal value As Integer)
            _ISSupplier = value
        End Set
    End Property

    Public Property ISContractor() As Integer
        Get
            Return _ISContractor
        End Get
        Set(ByVal value As Integer)
            _ISContractor = value
        End Set
    End Property

    Public Property ISEmployees() As Integer
        Get
            Return _ISEmployees
        End Get
        Set(ByVal value As Integer)
            _ISEmployees = value
        End Set
    End Property

    Public Property ISBroker() As Integer
        Get
            Return _ISBroker
        End Get
        Set(ByVal value As Integer)
            _ISBroker = value
        End Set
    End Property

    Public Property ISDemandLetter() As Integer
        Get
            Return _ISDemandLetter
        End Get
        Set(ByVal value As Integer)
            _ISDemandLetter = value
        End Set
    End Property

    Public Property ISDatabase() As Integer
        Get
            Return _ISDatabase
        End Get
        Set(ByVal value As Integer)
            _ISDatabase = value
        End Set
    End Property

    Public Property ISStampDutyLetter() As Integer
        Get
            Return _ISStampDutyLetter
        End Get
        Set(ByVal value As Integer)
            _ISStampDutyLetter = value
        End Set
    End Property

    ''' <summary>
    ''' Broker is an integer kept apart from the ISBroker flag. Both are reset to 0 by
    ''' ContactCheckList.
    ''' </summary>
    Public Property Broker() As Integer
        Get
            Return _Broker
        End Get
        Set(ByVal value As Integer)
            _Broker = value
        End Set
    End Property

    Public Property Category() As Integer
        Get
            Return _Category
        End Get
        Set(ByVal value As Integer)
            _Category = value
        End Set
    End Property

    Public Property AlertResponseStatus() As Integer
        Get
            Return _AlertResponseStatus
        End Get
        Set(ByVal value As Integer)
            _AlertResponseStatus = value
        End Set
    End Property

    Public Property AlertResponseRemark() As String
        Get
            Return _AlertResponseRemark
        End Get
        Set(ByVal value As String)
            _AlertResponseRemark = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as one string. Any splitting into items is left to the code that reads it.
    ''' </summary>
    Public Property Sourceinfolist() As String
        Get
            Return _Sourceinfolist
        End Get
        Set(ByVal value As String)
            _Sourceinfolist = value
        End Set
    End Property
    Public Property LocationList() As String
        Get
            Return _LocationList
        End Get
        Set(ByVal value As String)
            _LocationList = value
        End Set
    End Property
    ''' <summary>
    ''' CategoryList1 to CategoryList5 are five independent strings with no link to the Category
    ''' integer. ContactCheckList does not reset them.
    ''' </summary>
    Public Property CategoryList1() As String
        Get
            Return _CategoryList1
        End Get
        Set(ByVal value As String)
            _CategoryList1 = value
        End Set
    End Property
    Public Property CategoryList2() As String
        Get
            Return _CategoryList2
        End Get
        Set(ByVal value As String)
            _CategoryList2 = value
        End Set
    End Property
    Public Property CategoryList3() As String
        Get
            Return _CategoryList3
        End Get
        Set(ByVal value As String)
            _CategoryList3 = value
        End Set
    End Property
    Public Property CategoryList4() As String
        Get
            Return _CategoryList4
        End Get
        Set(ByVal value As String)
            _CategoryList4 = value
        End Set
    End Property
    Public Property CategoryList5() As String
        Get
            Return _CategoryList5
        End Get
        Set(ByVal value As String)
            _CategoryList5 = value
        End Set
    End Property
    ''' <summary>
    ''' The accessors use Me to reach the field, which behaves the same as the unqualified access in
    ''' the other properties.
    ''' </summary>
    Public Property GUID() As Integer
        Get
            Return Me._GUID
        End Get
        Set(ByVal value As Integer)
            Me._GUID = value
        End Set
    End Property

    ''' <summary>
    ''' Not touched by ContactCheckList, so it keeps any value set before a reset.
    ''' </summary>
    Public Property Template_Id() As Integer
        Get
            Return _Template_Id
        End Get
        Set(ByVal value As Integer)
            _Template_Id = value
        End Set
    End Property

    ''' <summary>
    ''' This is an ordinary method, not a constructor, because VB constructors are named New. It
    ''' runs only when a caller invokes it, and it assigns through the property setters. EventId,
    ''' Category, AlertResponseStatus, AlertResponseRemark, the CategoryList properties, GUID and
    ''' Template_Id are left as they were.
    ''' </summary>
    Public Sub ContactCheckList()

        ProjNo = 0
        ' Now.Date is today's local date at midnight. Giving both bounds that value means they
        ' start out equal, for example both at 00:00 of the current day.
        FromDate = Now.Date
        ToDate = Now.Date
        ISCustomer = 0
        ISEnquires = 0
        ' Strings go back to Nothing, the same state New leaves them in.
        Enquieries = Nothing
        ISSupplier = 0
        ISContractor = 0
        ISEmployees = 0
        ISBroker = 0
        ISDemandLetter = 0
        ISDatabase = 0
        ISStampDutyLetter = 0
        Broker = 0
        ' LocationList and Sourceinfolist are cleared here, but the five CategoryList strings are
        ' not.
        LocationList = Nothing
        Sourceinfolist = Nothing

    End Sub

End Class
