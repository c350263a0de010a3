Namespace Global.EntityFramework
    ''' <summary>
    ''' UnitID is a String and UnitCategoryID is an Integer, while most other fields are Object.
    ''' Building and Wing1 both hold Lists of Unit.
    ''' </summary>
    Public Class Unit
        Public Property UnitID As String
        Public Property UnitNoOrName As Object
        Public Property ProjectNumber As Object
        Public Property UnitTypeNo As Object
        Public Property BuildingID As Object
        Public Property Floor As Object
        ''' <summary>
        ''' Area1 to Area7 are matched by only Rate1 to Rate4, and Rate4 is declared after Area7.
        ''' </summary>
        Public Property Area1 As Object
        Public Property Area2 As Object
        Public Property Area3 As Object
        Public Property Rate1 As Object
        Public Property Rate2 As Object
        Public Property Rate3 As Object
        Public Property Area4 As Object
        Public Property Area5 As Object
        Public Property Area6 As Object
        Public Property Area7 As Object
        Public Property Rate4 As Object
        Public Property Amenities As Object
        Public Property Tag As Object
        Public Property RoomsID As Object
        Public Property CarpetArea As Object
        Public Property WingNo As Object
        Public Property DisplaysEqNo As Object
        ''' <summary>
        ''' Integer, so an unset UnitCategoryID reads 0 and never Nothing.
        ''' </summary>
        Public Property UnitCategoryID As Integer
        Public Property UnitStatus As Object
        Public Property SanctionStatus As Object
        ''' <summary>
        ''' UnitSaleStatus and CustomerName are String, unlike the Object-typed UnitStatus and
        ''' SanctionStatus above.
        ''' </summary>
        Public Property UnitSaleStatus As String
        Public Property CustomerName As String
        ''' <summary>
        ''' SaleId, CustomerId and CustTypeId are Object, so a unit without a sale can leave them as
        ''' Nothing.
        ''' </summary>
        Public Property SaleId As Object
        Public Property CustomerId As Object
        Public Property CustTypeId As Object
    End Class
End Namespace
