Namespace Global.EntityFramework.Leads
    ''' <summary>
    ''' lstExcelData is Nothing until it is assigned, so it must be set before anything iterates
    ''' over it.
    ''' </summary>
    Public Class ExcelInfo
        Public Property lstExcelData As List(Of ExcelRow)
        Public Property GUID As Object

        ''' <summary>
        ''' One row of the imported sheet, one property a column.
        ''' </summary>
        Public Class ExcelRow
            ''' <summary>
            ''' Every column is Object, so cell values come through unconverted. A date column such
            ''' as Birth_Date or Anniversary_Date may hold a Date, a String or Nothing, and any
            ''' conversion is left to the code that reads the row.
            ''' </summary>
            Public Property Name As Object
            Public Property Email As Object
            Public Property Mobile As Object
            Public Property Address As Object
            Public Property Birth_Date As Object
            Public Property Spouse_Name As Object
            Public Property Anniversary_Date As Object
            Public Property Location As Object
            Public Property City As Object
            Public Property Country As Object
            Public Property Budget As Object
            Public Property Income As Object
            Public Property Qualification As Object
            Public Property Occupation As Object
            Public Property Organization As Object
            Public Property Community As Object
            Public Property Remark As Object
        End Class
    End Class
End Namespace
