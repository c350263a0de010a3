Namespace Global.EntityFramework
    ''' <summary>
    ''' Every property is Object, so values keep whatever type the assigning code gives them and
    ''' need casts when read.
    ''' </summary>
    Public Class APIEnquiryEntity
        Public Property Name As Object
        Public Property Email As Object
        Public Property Mobile As Object
        Public Property Site As Object
        Public Property Source As Object
        Public Property Subsource As Object
        Public Property TypeOfUnit As Object
        Public Property Keyword As Object
        Public Property MatchType As Object
        Public Property Creative As Object
        Public Property Placement As Object
        Public Property Model As Object
        Public Property CampaignType As Object
        ''' <summary>
        ''' UTM_Source and UTM_Medium sit beside Source and Subsource as separate properties;
        ''' nothing here copies one into the other.
        ''' </summary>
        Public Property UTM_Source As Object
        Public Property UTM_Medium As Object
        Public Property GCLID As Object
        Public Property Remark As Object
        ''' <summary>
        ''' Text1 to Text5 are numbered slots with no meaning or type fixed in this class.
        ''' </summary>
        Public Property Text1 As Object
        Public Property Text2 As Object
        Public Property Text3 As Object
        Public Property Text4 As Object
        Public Property Text5 As Object
        Public Property Portal_ID As Object
        Public Property Enquiry_Id As Object
    End Class
End Namespace
