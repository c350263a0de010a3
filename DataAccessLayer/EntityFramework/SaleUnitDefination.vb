Namespace Global.EntityFramework
    ''' <summary>
    ''' Every property is Object. Areas run from Area_1 to Area_7 but rates only from Rate_1 to
    ''' Rate_4, so Area_5 to Area_7 have no rate field of the same number.
    ''' </summary>
    Public Class SaleUnitDefination
        Public Property Iunitno As Object
        Public Property ProjectNo As Object
        Public Property UnitTypeNo As Object
        Public Property UnitNo As Object
        Public Property BuildNo As Object
        Public Property Floor As Object
        Public Property Amenities As Object
        Public Property Tag As Object
        Public Property RoomsId As Object
        Public Property Carpet As Object
        Public Property wingNO As Object
        Public Property UnitCatId As Object
        Public Property UnitStatus As Object
        Public Property SanctionStatus As Object
        Public Property Area_1 As Object
        Public Property Rate_1 As Object
        Public Property Area_2 As Object
        Public Property Rate_2 As Object
        Public Property Area_3 As Object
        Public Property Rate_3 As Object
        Public Property Area_4 As Object
        Public Property Area_5 As Object
        Public Property Area_6 As Object
        Public Property Area_7 As Object
        ''' <summary>
        ''' Rate_4 is declared after Area_7 and not next to Area_3 and Rate_3, so it breaks the
        ''' pairing order of the fields above.
        ''' </summary>
        Public Property Rate_4 As Object
        Public Property UnitCategoryName As Object
        Public Property Remark As Object
        ''' <summary>
        ''' status is separate from UnitStatus and SanctionStatus. Visual Basic names are
        ''' case-insensitive, so no other member of this class can be named Status.
        ''' </summary>
        Public Property status As Object
        Public Property useName As Object
        ''' <summary>
        ''' RemarkId, RefrenceID and RemarkType stand next to Remark as separate Object fields, and
        ''' nothing here links their values.
        ''' </summary>
        Public Property RemarkId As Object
        Public Property RefrenceID As Object
        Public Property RemarkType As Object
    End Class
End Namespace
