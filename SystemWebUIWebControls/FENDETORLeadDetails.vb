''' <summary>
''' Plain container for one lead or enquiry record: contact names, phone, email, project, budget,
''' area range, BHK, location, reference levels, keyword and ad text. Every property is an
''' auto-implemented String with no checks, so any of them may be Nothing.
''' </summary>
Public Class FENDETORLeadDetails
    Public Property action As String
    Public Property access_key As String
    Public Property contenqname As String
    Public Property contenqlname As String
    Public Property mobile_phone As String
    Public Property primary_email As String
    Public Property Project_Name As String
    Public Property Budget As String
    Public Property Area_From As String
    Public Property Area_To As String
    Public Property BHK As String
    Public Property description As String
    Public Property Bank_Loan As String
    Public Property Car_Park As String
    Public Property location As String
    Public Property enq_no As String
    Public Property reference As String
    Public Property subreference As String
    Public Property subsubreference As String
    Public Property keyword As String
    Public Property txt_ad As String
    Public Property city_name As String
End Class
