' Maps unit, unit-category and remark operations onto stored procedures through one shared
' SqlHelper. Writes and deletes build a name-to-value parameter dictionary and return the integer
' from ExecuteStoredProcedure unchanged. Reads call GetMultipleResultSets and either return the
' raw first table (or the whole DataSet) or turn each row into an EntityFramework.Unit. Two row
' mappers differ in how they treat NULL columns: the building-wise and project-wise lists use
' CreateUnit, and the wing-wise list uses CreateUnitWingwise. GetBuildingUnitList and
' GetWingUnitList only delegate to those list methods, so they inherit the same mapping.
Imports EntityFramework
Public Class SaleUnitDefinationDL
    ''' <summary>
    ''' Created with each instance of this class and used by every public method, so all database
    ''' traffic from one instance goes through this single helper.
    ''' </summary>
    Private objDataAccessLayer As New SqlHelper
    Private SaleUnitDefinationEntity As New SaleUnitDefination

    ''' <summary>
    ''' Builds a Unit from one result row of the building-wise or project-wise procedures. Every
    ''' column named here must exist in the row, because DataRow.Item with an unknown column name
    ''' throws ArgumentException. Only UnitCat_Id and the five sale/customer columns are checked for
    ''' DBNull. Every other column is assigned exactly as it comes back.
    ''' </summary>
    Private Function CreateUnit(ByVal eachRow As DataRow) As EntityFramework.Unit

        Dim objUnit As New EntityFramework.Unit
        objUnit.UnitID = eachRow.Item("Iunitno")
        objUnit.UnitNoOrName = eachRow.Item("Unitno")
        objUnit.ProjectNumber = eachRow.Item("projno")
        objUnit.UnitTypeNo = eachRow.Item("Unittypeno")
        objUnit.BuildingID = eachRow.Item("Buildno")
        objUnit.Floor = eachRow.Item("Floor")
        objUnit.Area1 = eachRow.Item("Area_1")
        objUnit.Area2 = eachRow.Item("Area_2")
        objUnit.Area3 = eachRow.Item("Area_3")
        objUnit.Rate1 = eachRow.Item("Rate_1")
        objUnit.Rate2 = eachRow.Item("Rate_2")
        objUnit.Rate3 = eachRow.Item("Rate_3")
        objUnit.Area4 = eachRow.Item("Area_4")
        objUnit.Area5 = eachRow.Item("Area_5")
        objUnit.Area6 = eachRow.Item("Area_6")
        objUnit.Area7 = eachRow.Item("Area_7")
        objUnit.Rate4 = eachRow.Item("Rate_4")
        objUnit.Amenities = eachRow.Item("Amenities")
        objUnit.Tag = eachRow.Item("Tag")
        objUnit.RoomsID = eachRow.Item("Rooms_Id")
        objUnit.CarpetArea = eachRow.Item("Carpet_Area")
        objUnit.WingNo = eachRow.Item("wingno")
        objUnit.DisplaysEqNo = eachRow.Item("DISPLAYSEQNO")
        ' A NULL category becomes 0. This gives the same result as the IIf form CreateUnitWingwise
        ' uses for this column.
        If Not IsDBNull(eachRow.Item("UnitCat_Id")) Then
            objUnit.UnitCategoryID = eachRow.Item("UnitCat_Id")
        Else
            objUnit.UnitCategoryID = 0
        End If
        objUnit.UnitStatus = eachRow.Item("Unit_Status")
        objUnit.SanctionStatus = eachRow.Item("Sanction_Status")
        ' IIf evaluates both branches before choosing, which is harmless here because reading the
        ' column twice has no side effect. Examples: a NULL saleStatus yields 0, and a NULL
        ' customerName yields an empty string, so an unsold unit still maps without error.
        objUnit.UnitSaleStatus = IIf(IsDBNull(eachRow.Item("saleStatus")), 0, eachRow.Item("saleStatus"))
        objUnit.CustomerName = IIf(IsDBNull(eachRow.Item("customerName")), "", eachRow.Item("customerName"))
        objUnit.SaleId = IIf(IsDBNull(eachRow.Item("saleID")), 0, eachRow.Item("saleID"))
        objUnit.CustomerId = IIf(IsDBNull(eachRow.Item("customer_ID")), 0, eachRow.Item("customer_ID"))
        objUnit.CustTypeId = IIf(IsDBNull(eachRow.Item("CustType_id")), 0, eachRow.Item("CustType_id"))
        Return objUnit
    End Function

    ''' <summary>
    ''' Builds a Unit for the wing-wise list, replacing DBNull with a default in every column. The
    ''' default is numeric 0 even for UnitNoOrName, Amenities and Tag. CustomerName is the only
    ''' column that falls back to an empty string.
    ''' </summary>
    Private Function CreateUnitWingwise(ByVal eachRow As DataRow) As EntityFramework.Unit

        Dim objUnit As New EntityFramework.Unit
        objUnit.UnitID = IIf(IsDBNull(eachRow.Item("Iunitno")), 0, eachRow.Item("Iunitno"))
        objUnit.UnitNoOrName = IIf(IsDBNull(eachRow.Item("Unitno")), 0, eachRow.Item("Unitno"))
        objUnit.ProjectNumber = IIf(IsDBNull(eachRow.Item("projno")), 0, eachRow.Item("projno"))
        objUnit.UnitTypeNo = IIf(IsDBNull(eachRow.Item("Unittypeno")), 0, eachRow.Item("Unittypeno"))
        objUnit.BuildingID = IIf(IsDBNull(eachRow.Item("Buildno")), 0, eachRow.Item("Buildno"))
        objUnit.Floor = IIf(IsDBNull(eachRow.Item("Floor")), 0, eachRow.Item("Floor"))
        objUnit.Area1 = IIf(IsDBNull(eachRow.Item("Area_1")), 0, eachRow.Item("Area_1"))
        objUnit.Area2 = IIf(IsDBNull(eachRow.Item("Area_2")), 0, eachRow.Item("Area_2"))
        objUnit.Area3 = IIf(IsDBNull(eachRow.Item("Area_3")), 0, eachRow.Item("Area_3"))
        objUnit.Rate1 = IIf(IsDBNull(eachRow.Item("Rate_1")), 0, eachRow.Item("Rate_1"))
        objUnit.Rate2 = IIf(IsDBNull(eachRow.Item("Rate_2")), 0, eachRow.Item("Rate_2"))
        objUnit.Rate3 = IIf(IsDBNull(eachRow.Item("Rate_3")), 0, eachRow.Item("Rate_3"))
        objUnit.Area4 = IIf(IsDBNull(eachRow.Item("Area_4")), 0, eachRow.Item("Area_4"))
        objUnit.Area5 = IIf(IsDBNull(eachRow.Item("Area_5")), 0, eachRow.Item("Area_5"))
        objUnit.Area6 = IIf(IsDBNull(eachRow.Item("Area_6")), 0, eachRow.Item("Area_6"))
        objUnit.Area7 = IIf(IsDBNull(eachRow.Item("Area_7")), 0, eachRow.Item("Area_7"))
        objUnit.Rate4 = IIf(IsDBNull(eachRow.Item("Rate_4")), 0, eachRow.Item("Rate_4"))
        objUnit.Amenities = IIf(IsDBNull(eachRow.Item("Amenities")), 0, eachRow.Item("Amenities"))
        objUnit.Tag = IIf(IsDBNull(eachRow.Item("Tag")), 0, eachRow.Item("Tag"))
        objUnit.RoomsID = IIf(IsDBNull(eachRow.Item("Rooms_Id")), 0, eachRow.Item("Rooms_Id"))
        objUnit.CarpetArea = IIf(IsDBNull(eachRow.Item("Carpet_Area")), 0, eachRow.Item("Carpet_Area"))
        objUnit.WingNo = IIf(IsDBNull(eachRow.Item("wingno")), 0, eachRow.Item("wingno"))
        objUnit.DisplaysEqNo = IIf(IsDBNull(eachRow.Item("DISPLAYSEQNO")), 0, eachRow.Item("DISPLAYSEQNO"))
        objUnit.UnitCategoryID = IIf(IsDBNull(eachRow.Item("UnitCat_Id")), 0, eachRow.Item("UnitCat_Id"))
        objUnit.UnitStatus = IIf(IsDBNull(eachRow.Item("Unit_Status")), 0, eachRow.Item("Unit_Status"))
        objUnit.SanctionStatus = IIf(IsDBNull(eachRow.Item("Sanction_Status")), 0, eachRow.Item("Sanction_Status"))
        objUnit.UnitSaleStatus = IIf(IsDBNull(eachRow.Item("saleStatus")), 0, eachRow.Item("saleStatus"))
        objUnit.CustomerName = IIf(IsDBNull(eachRow.Item("customerName")), "", eachRow.Item("customerName"))
        objUnit.SaleId = IIf(IsDBNull(eachRow.Item("saleID")), 0, eachRow.Item("saleID"))
        objUnit.CustomerId = IIf(IsDBNull(eachRow.Item("customer_ID")), 0, eachRow.Item("customer_ID"))
        objUnit.CustTypeId = IIf(IsDBNull(eachRow.Item("CustType_id")), 0, eachRow.Item("CustType_id"))
        Return objUnit
    End Function

    Public Function InsertUpdateUnit(ByVal objSalesUnitEntity As SaleUnitDefination) As Integer

        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@Iunitno", objSalesUnitEntity.Iunitno)
        parameters.Add("@Projno", objSalesUnitEntity.ProjectNo)
        parameters.Add("@Unittypeno ", objSalesUnitEntity.UnitTypeNo)
        parameters.Add("@Unitno", objSalesUnitEntity.UnitNo)
        parameters.Add("@Buildno", objSalesUnitEntity.BuildNo)
        parameters.Add("@Floor", objSalesUnitEntity.Floor)
        parameters.Add("@Amenities", objSalesUnitEntity.Amenities)
        parameters.Add("@Tag ", objSalesUnitEntity.Tag)
        parameters.Add("@Rooms_Id ", objSalesUnitEntity.RoomsId)
        parameters.Add("@Carpet", objSalesUnitEntity.Carpet)
        parameters.Add("@wingNO ", objSalesUnitEntity.wingNO)
        parameters.Add("@UnitCat_Id", objSalesUnitEntity.UnitCatId)
        parameters.Add("@Unit_Status", objSalesUnitEntity.UnitStatus)
        parameters.Add("@Sanction_Status", objSalesUnitEntity.SanctionStatus)

        ' The area and rate pairs are added in the order 1 to 3, then areas 4 to 7, then Rate_4,
        ' mirroring the columns that CreateUnit reads back.
        parameters.Add("@Area_1", objSalesUnitEntity.Area_1)
        parameters.Add("@Rate_1", objSalesUnitEntity.Rate_1)
        parameters.Add("@Area_2", objSalesUnitEntity.Area_2)
        parameters.Add("@Rate_2", objSalesUnitEntity.Rate_2)
        parameters.Add("@Area_3", objSalesUnitEntity.Area_3)
        parameters.Add("@Rate_3", objSalesUnitEntity.Rate_3)
        parameters.Add("@Area_4", objSalesUnitEntity.Area_4)
        parameters.Add("@Area_5", objSalesUnitEntity.Area_5)
        parameters.Add("@Area_6", objSalesUnitEntity.Area_6)
        parameters.Add("@Area_7", objSalesUnitEntity.Area_7)
        parameters.Add("@Rate_4", objSalesUnitEntity.Rate_4)

        Dim strCommand As String = "SP_Unit_Insertupdate"
        ' Whatever integer the helper returns is handed straight to the caller. No transaction or
        ' third argument is supplied.
        Return objDataAccessLayer.ExecuteStoredProcedure(strCommand, parameters, Nothing)

    End Function

    Public Function InsertUpdateUnitCategory(ByVal objSalesUnit As SaleUnitDefination) As Integer
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@UnitCat_No", objSalesUnit.UnitCatId)
        parameters.Add("@UnitCat_Name", objSalesUnit.UnitCategoryName)
        parameters.Add("@Buildno", objSalesUnit.BuildNo)
        parameters.Add("@Area_1", objSalesUnit.Area_1)
        parameters.Add("@Area_2", objSalesUnit.Area_2)
        parameters.Add("@Area_3", objSalesUnit.Area_3)
        parameters.Add("@Area_4", objSalesUnit.Area_4)
        parameters.Add("@Area_5", objSalesUnit.Area_5)
        parameters.Add("@Area_6", objSalesUnit.Area_6)
        parameters.Add("@Area_7", objSalesUnit.Area_7)
        parameters.Add("@Amenities", objSalesUnit.Amenities)
        parameters.Add("@Remark", objSalesUnit.Remark)
        parameters.Add("@Status", objSalesUnit.status)
        ' Now is the local clock of the machine running this code at call time, not a value taken
        ' from the entity.
        parameters.Add("@Entry_Date", Now)
        parameters.Add("@User_Name", objSalesUnit.useName)
        ' The company name is always sent as an empty string, whatever the entity holds.
        parameters.Add("@Comp_Name", "")

        Dim strCommand As String = "Sp_UnitCategory_InsertUpdate"
        Return objDataAccessLayer.ExecuteStoredProcedure(strCommand, parameters, Nothing)

    End Function

    ''' <summary>
    ''' Writes one remark against a reference id. RemarkId, RefrenceID and Remark are the only
    ''' fields sent.
    ''' </summary>
    Public Function SaveRemarkDetail(ByVal objSalesUnit As SaleUnitDefination) As Integer
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@REMARK_ID", objSalesUnit.RemarkId)
        parameters.Add("@REF_ID", objSalesUnit.RefrenceID)
        parameters.Add("@REMARK", objSalesUnit.Remark)

        Dim strCommand As String = "SP_RemarkDetails_InsertUpdate"
        Return objDataAccessLayer.ExecuteStoredProcedure(strCommand, parameters, Nothing)
    End Function

    ''' <summary>
    ''' Returns only the first result set. There is no guard as in GetUnit, so a DataSet with no
    ''' tables makes Tables(0) raise IndexOutOfRangeException.
    ''' </summary>
    Public Function GetRemarkDetail(ByVal objSalesUnit As SaleUnitDefination) As DataTable
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@Remark_Type", objSalesUnit.RemarkType)
        parameters.Add("@Ref_Id", objSalesUnit.RefrenceID)
        Dim strCommand As String = "Sp_GetRemarkDetails"

        Dim dtTable As DataSet
        dtTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters)
        Return dtTable.Tables(0)
    End Function

    ''' <summary>
    ''' Filters by both building and unit id and returns the first result set raw, leaving column
    ''' interpretation to the caller.
    ''' </summary>
    Public Function GetUnitBuilding(ByVal BuildNo As Integer, ByVal Iunitno As Integer) As DataTable
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@BuildNo", BuildNo)
        parameters.Add("@Iunitno", Iunitno)
        Dim strCommand As String = "SP_Web_GetUnitBuilding"

        Dim dtTable As DataSet
        dtTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters)
        Return dtTable.Tables(0)
    End Function

    ''' <summary>
    ''' Looks up categories by building number and category number. The raw first table is returned.
    ''' </summary>
    Public Function GetUnitCategory(ByVal intBuildingNo As Integer, ByVal intUnitCategory As Integer) As DataTable
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@buildingNo", intBuildingNo)
        parameters.Add("@unitCategory", intUnitCategory)

        Dim strCommand As String = "SP_GetUnitCategory"

        Dim dtTable As DataSet
        dtTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters)
        Return dtTable.Tables(0)
    End Function

    ''' <summary>
    ''' Deletes by RefrenceID alone. RemarkId and Remark on the entity are ignored.
    ''' </summary>
    Public Function DeleteRemark(ByVal objSalesUnit As SaleUnitDefination) As Integer
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@REF_ID", objSalesUnit.RefrenceID)

        Dim strCommand As String = "SP_Remark_Details_Delete"
        Return objDataAccessLayer.ExecuteStoredProcedure(strCommand, parameters, Nothing)
    End Function


    ''' <summary>
    ''' Deletes a unit by its Iunitno. The procedure's integer result is returned unchanged.
    ''' </summary>
    Public Function DeleteUnit(ByVal intUnitId As Integer) As Integer
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@Iunitno", intUnitId)

        Dim strCommand As String
        strCommand = "SP_Unit_Delete"

        Return objDataAccessLayer.ExecuteStoredProcedure(strCommand, parameters, Nothing)
    End Function

    ''' <summary>
    ''' Returns a table rather than a Boolean, so the caller decides "used" from the rows or values
    ''' the procedure sends back.
    ''' </summary>
    Public Function IsUnitUsed(ByVal intUnitId As Integer) As DataTable

        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@iunitNo", intUnitId)
        Dim strCommand As String = "Sp_IsUnitUsed"

        Dim dtTable As DataSet
        dtTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters)
        Return dtTable.Tables(0)
    End Function

    ''' <summary>
    ''' Maps every row with CreateUnit. If the procedure returns no rows, the result is an empty
    ''' list.
    ''' </summary>
    Public Function GetUnitBuildingWise(ByVal intBldgID As Integer) As List(Of EntityFramework.Unit)
        Dim objUnitList As New List(Of EntityFramework.Unit)
        Dim parameters As New Dictionary(Of String, Object)
        Dim strCommand As String = "Sp_Web_GetUnitBuildingWise"
        parameters.Add("@BuildNo", intBldgID)
        ' Tables(0) is taken directly, so a DataSet without tables throws here. Nothing is checked
        ' before the loop.
        Dim dtTable As DataTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters).Tables(0)
        For Each eachRow As DataRow In dtTable.Rows
            objUnitList.Add(CreateUnit(eachRow))
        Next
        Return objUnitList
    End Function

    ''' <summary>
    ''' Takes both a wing number and a project number, since the procedure filters on both. Rows go
    ''' through CreateUnitWingwise, so NULL columns become defaults instead of raw DBNull.
    ''' </summary>
    Public Function GetUnitWingWise(ByVal intWingNumber As Integer, ByVal intprojectno As Integer) As List(Of EntityFramework.Unit)
        Dim objUnitList As New List(Of EntityFramework.Unit)
        Dim parameters As New Dictionary(Of String, Object)
        Dim strCommand As String = "Sp_Web_GetUnitWingWise"
        parameters.Add("@WingNo", intWingNumber)
        parameters.Add("@ProjectNo", intprojectno)
        Dim dtTable As DataTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters).Tables(0)
        ' When the first table has no rows the loop does nothing, and the method returns an empty
        ' list, never Nothing.
        If Not dtTable Is Nothing Then
            For Each eachRow As DataRow In dtTable.Rows
                objUnitList.Add(CreateUnitWingwise(eachRow))
            Next
        End If
        Return objUnitList
    End Function


    ''' <summary>
    ''' The caller builds the parameter dictionary, so its keys must match the procedure's parameter
    ''' names exactly. This method adds no parameters of its own. Rows go through CreateUnit, so
    ''' NULLs are replaced only in the category and sale/customer columns.
    ''' </summary>
    Public Function GetUnitProjectWise(ByVal params As Dictionary(Of String, Object)) As List(Of EntityFramework.Unit)
        Dim strCommand As String = "Sp_GetUnitProjectWise"
        Dim dtTable As DataTable = objDataAccessLayer.GetMultipleResultSets(strCommand, params).Tables(0)
        Dim objUnit As List(Of EntityFramework.Unit) = New List(Of EntityFramework.Unit)
        If Not dtTable Is Nothing Then
            For Each eachRow As DataRow In dtTable.Rows
                objUnit.Add(CreateUnit(eachRow))
            Next
        End If
        Return objUnit
    End Function

    ''' <summary>
    ''' Returns exactly the list produced by GetUnitBuildingWise. The list allocated on the next
    ''' line is replaced by that result.
    ''' </summary>
    Public Function GetBuildingUnitList(ByVal intBuildingID As Integer) As List(Of EntityFramework.Unit)
        Dim objUnitLst As New List(Of EntityFramework.Unit)
        objUnitLst = GetUnitBuildingWise(intBuildingID)

        Return objUnitLst
    End Function


    ''' <summary>
    ''' Returns the whole DataSet, so every result set the procedure produces reaches the caller,
    ''' not just the first.
    ''' </summary>
    Public Function GetMasterData(ByVal buildingNo As Integer) As DataSet
        Dim strCommand As String = "SP_GetMasterUnit"
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@buildingNo", buildingNo)
        Return objDataAccessLayer.GetMultipleResultSets(strCommand, parameters)
    End Function

    ''' <summary>
    ''' This is the only read here that guards against a missing result. It returns Nothing when the
    ''' helper gives no DataSet or a DataSet with no tables, so callers must check for Nothing
    ''' before use.
    ''' </summary>
    Public Function GetUnit(ByVal intProjectId As Integer, ByVal intBuildingNo As Integer, ByVal intUnitId As Integer) As DataTable
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@projNo", intProjectId)
        parameters.Add("@BuildNo", intBuildingNo)
        parameters.Add("@iUnitNo", intUnitId)
        Dim strCommand As String = "Sp_GetUnit"
        ' The empty DataSet created here is replaced by the helper's result on the next line.
        Dim dsTable As New DataSet
        dsTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters)
        If Not dsTable Is Nothing Then
            If dsTable.Tables.Count > 0 Then
                Return dsTable.Tables(0)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Delegates to GetUnitWingWise, so the same NULL defaults from CreateUnitWingwise apply to
    ''' these units.
    ''' </summary>
    Public Function GetWingUnitList(ByVal intWingNumber As Integer, ByVal intprojectno As Integer) As List(Of EntityFramework.Unit)
        Dim objUnitLst As New List(Of EntityFramework.Unit)
        objUnitLst = GetUnitWingWise(intWingNumber, intprojectno)
        'call the present sp written for this
        Return objUnitLst
    End Function

    ''' <summary>
    ''' Passes the category, the sale id and four string flags straight through. The meaning of each
    ''' flag value is decided inside the procedure, not here.
    ''' </summary>
    Public Function updateSoldAndUnsoldUnit(ByVal intUnitCategory As Integer, ByVal intSaleId As Integer, ByVal flagArea As String, ByVal flagAgreement As String, ByVal flagReallocatePS As String, ByVal flagReallocateRec As String) As Integer
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add("@unitCategory", intUnitCategory)
        parameters.Add("@saleId", intSaleId)
        parameters.Add("@flagArea", flagArea)
        parameters.Add("@flagAgreement", flagAgreement)
        parameters.Add("@flagReallocatePS", flagReallocatePS)
        parameters.Add("@flagReallocateRec", flagReallocateRec)
        Dim strCommand As String = "SP_updateSoldAndUnsoldUnit"
        Return objDataAccessLayer.ExecuteStoredProcedure(strCommand, parameters, Nothing)
    End Function

    Public Function DeleteUnitCategory(ByVal intUnitCatId As Integer) As Integer
        Dim parameters As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        parameters.Add("@UnitCat_No", intUnitCatId)

        Dim strCommand As String
        strCommand = "Sp_UnitCategory_Delete"

        Return objDataAccessLayer.ExecuteStoredProcedure(strCommand, parameters, Nothing)
    End Function

    ''' <summary>
    ''' Returns the procedure's first table for the caller to inspect, like IsUnitUsed does for
    ''' units.
    ''' </summary>
    Public Function UnitCategoryIsUsed(ByVal intUnitCatId As Integer) As DataTable
        Dim parameters As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        parameters.Add("@unitCategory", intUnitCatId)

        Dim strCommand As String = "SP_UnitCategoryIsUsed"

        Dim dtTable As DataSet
        dtTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters)
        Return dtTable.Tables(0)
    End Function

    ''' <summary>
    ''' Sends the category name together with its number and building. The procedure can therefore
    ''' match the name within one building, and the raw first table is returned for the caller to
    ''' test.
    ''' </summary>
    Public Function IsUnitCategoryPresent(ByVal strUnitCatName As String, ByVal intUnitcatNo As Integer, ByVal intBuildingNo As Integer) As DataTable
        Dim parameters As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        parameters.Add("@UnitCatName", strUnitCatName)
        parameters.Add("@UnitcatNo", intUnitcatNo)
        parameters.Add("@Buildno", intBuildingNo)

        Dim strCommand As String = "Sp_IsUnitCategoryPresent"

        Dim dtTable As DataSet
        dtTable = objDataAccessLayer.GetMultipleResultSets(strCommand, parameters)
        Return dtTable.Tables(0)
    End Function

End Class
