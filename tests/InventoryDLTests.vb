Imports DataAccessLayer
Imports EntityFramework

''' <summary>Projects' buildings, their wings and the units in them.</summary>
<Collection("Database")>
Public Class InventoryDLTests
    ''' <summary>
    ''' The shared collection fixture, injected by xUnit.
    ''' </summary>
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    ''' <summary>A unit row as the unit procedures answer it; sold units carry the sale columns.</summary>
    Friend Shared Function UnitRow(ByVal id As Integer, ByVal name As String, ByVal building As Integer, ByVal wing As Integer, ByVal customer As String) As String
        ' The unit row is built as single-quoted JSON text, which Answer accepts. When there is no
        ' customer, every sale column is null; when there is one, the unit is marked Sold with
        ' sale 8 and customer 9.
        Return "{'Iunitno':" & id & ",'Unitno':'" & name & "','projno':1,'Unittypeno':2,'Buildno':" & building & ",'Floor':1,'Area_1':650.5,'Area_2':0,'Area_3':0," &
            "'Rate_1':5500,'Rate_2':0,'Rate_3':0,'Area_4':0,'Area_5':0,'Area_6':0,'Area_7':0,'Rate_4':0,'Amenities':'Gym','Tag':'','Rooms_Id':2,'Carpet_Area':500," &
            "'wingno':" & wing & ",'DISPLAYSEQNO':1,'UnitCat_Id':null,'Unit_Status':1,'Sanction_Status':1," &
            If(customer Is Nothing, "'saleStatus':null,'customerName':null,'saleID':null,'customer_ID':null,'CustType_id':null}",
               "'saleStatus':'Sold','customerName':'" & customer & "','saleID':8,'customer_ID':9,'CustType_id':1}")
    End Function

    <Fact>
    Public Sub SaleUnitDefinationDL_MapsAndKeepsTheUnits()
        Dim dl As New SaleUnitDefinationDL()
        Db.Answer("Sp_Web_GetUnitWingWise", "[[" & UnitRow(11, "A-101", 2, 1, Nothing) & "," & UnitRow(31, "C-101", 4, 2, "Asha") & "]]")
        ' Two units are answered, and Single() requires the filter to leave exactly one. The call
        ' with 2 is expected to pick unit 31, which is in wing 2.
        Dim unit31 = dl.GetWingUnitList(2, 1).Single()
        Assert.Equal("Asha", unit31.CustomerName)
        Assert.Equal("Sold", unit31.UnitSaleStatus)
        ' A null UnitCat_Id is expected to be mapped to 0.
        Assert.Equal(0, unit31.UnitCategoryID)
        ' Unit 11 is unsold, and its null customerName is expected to map to "".
        Assert.Equal("", dl.GetWingUnitList(1, 1).Single().CustomerName)
        Db.Answer("Sp_GetUnitProjectWise", "[[" & UnitRow(11, "A-101", 2, 1, Nothing) & "]]")
        ' Parameters are passed as a dictionary, keyed by name with the "@" included.
        Assert.Equal("A-101", dl.GetUnitProjectWise(New Dictionary(Of String, Object) From {{"@projno", 1}}).Single().UnitNoOrName)

        Dim unit As New SaleUnitDefination With {.Iunitno = 0, .ProjectNo = 1, .UnitNo = "A-103", .BuildNo = 2, .wingNO = 1, .Area_1 = 700, .Rate_1 = 5600, .UnitCatId = 3}
        Assert.Equal(1, dl.InsertUpdateUnit(unit))
        Assert.Equal("A-103", Db.Sent("SP_Unit_Insertupdate", "@Unitno"))
        ' The key is read exactly as written, trailing space included, and wing 1 comes back as
        ' Long.
        Assert.Equal(1L, Db.Sent("SP_Unit_Insertupdate", "@wingNO "))
        Assert.Equal(1, dl.InsertUpdateUnitCategory(New SaleUnitDefination With {.UnitCatId = 0, .UnitCategoryName = "Premium", .BuildNo = 2, .useName = "ravi"}))
        Assert.Equal("Premium", Db.Sent("Sp_UnitCategory_InsertUpdate", "@UnitCat_Name"))
        Assert.Equal(1, dl.SaveRemarkDetail(New SaleUnitDefination With {.RemarkId = 0, .RefrenceID = 11, .Remark = "corner unit"}))
        Db.Answer("Sp_GetRemarkDetails", "[[{'Remark_Type':1,'Ref_Id':11,'REMARK':'corner unit'}]]")
        Assert.Equal({"corner unit"}, Values(dl.GetRemarkDetail(New SaleUnitDefination With {.RemarkType = 1, .RefrenceID = 11}), "REMARK"))
        Db.Answer("SP_GetUnitCategory", "[[{'buildingNo':2,'unitCategory':3,'UnitCat_Name':'Premium'}]]")
        Assert.Equal({"Premium"}, Values(dl.GetUnitCategory(2, 3), "UnitCat_Name"))
        Db.Answer("Sp_GetUnit", "[[{'projNo':1,'BuildNo':2,'iUnitNo':11,'Unitno':'A-101'}]]")
        Assert.Equal({"A-101"}, Values(dl.GetUnit(1, 2, 11), "Unitno"))
        Db.Answer("SP_GetMasterUnit", "[[{'UnitType':'2 BHK'}],[{'Floor':'Ground'}]]")
        Assert.Equal("Ground", dl.GetMasterData(2).Tables(1).Rows(0)("Floor"))
        Db.Answer("Sp_IsUnitUsed", "[[{'iunitNo':11,'Sales':1}]]")
        Assert.Single(dl.IsUnitUsed(11).Rows)
        Db.Answer("SP_UnitCategoryIsUsed", "[[{'unitCategory':3,'Units':4}]]")
        Assert.Single(dl.UnitCategoryIsUsed(3).Rows)
        Db.Answer("Sp_IsUnitCategoryPresent", "[[{'UnitCatName':'Premium','Buildno':2}]]")
        Assert.Single(dl.IsUnitCategoryPresent("Premium", 0, 2).Rows)
        ' Of the four flags, the first "Y" is expected to reach @flagReallocateRec.
        Assert.Equal(1, dl.updateSoldAndUnsoldUnit(3, 8, "Y", "N", "N", "Y"))
        Assert.Equal("Y", Db.Sent("SP_updateSoldAndUnsoldUnit", "@flagReallocateRec"))
        Assert.Equal(1, dl.DeleteUnit(11))
        Assert.Equal(1, dl.DeleteUnitCategory(3))
        Assert.Equal(1, dl.DeleteRemark(New SaleUnitDefination With {.RefrenceID = 11}))
        ' Only RefrenceID is set on the entity, and it is expected to reach @REF_ID as 11.
        Assert.Equal(11L, Db.Sent("SP_Remark_Details_Delete", "@REF_ID"))
    End Sub

    <Fact>
    Public Sub SaleUnitDefinationDL_GivesNothingWhenTheUnitProcedureAnswersNoTable()
        ' "[]" answers with no result set at all. GetUnit is expected to return Nothing rather
        ' than fail reading a first table.
        Db.Answer("Sp_GetUnit", "[]")
        Assert.Null(New SaleUnitDefinationDL().GetUnit(1, 2, 99))
    End Sub

    <Fact>
    Public Sub WingDL_ReadsAndKeepsTheWingsOfABuilding()
        Dim dl As New WingDL()
        Db.Answer("SP_Web_GetWingBuidingwise", "[[{'Wing_no':1,'Wing':'North','Proj_no':1,'Bldg_No':2,'Status':1},{'Wing_no':2,'Wing':'South','Proj_no':1,'Bldg_No':2,'Status':1}]]")
        ' Neither answered wing is expected to be taken for this call, so the wing's name stays
        ' Nothing.
        Assert.Null(dl.CreateWing(2, 9).Wing)
        Db.Answer("SP_GetWingListProjectwise", "[[{'Wing_no':1,'Wing':'North','Proj_no':1,'Bldg_No':2,'Status':1},{'Wing_no':5,'Wing':'East','Proj_no':4,'Bldg_No':6,'Status':1}]]")
        ' Only the wing in project 1 is expected back; East belongs to project 4.
        Assert.Equal({"North"}, dl.GetWingListProjectWise(1).Select(Function(w) w.Wing).ToArray())

        Db.Answer("Sp_Wing_InsertUpdateweb", "[[{'WingId':3}]]")
        ' The insert returns the new WingId from the answered row.
        Assert.Equal(3, dl.InsertUpdateWing(New Wing1 With {.Wingno = 0, .Wing = "West", .Projno = 1, .BldgNo = 2}))
        Assert.Equal("West", Db.Sent("Sp_Wing_InsertUpdateweb", "@Name"))
        Db.Answer("SP_CheckWingExists", "[[{'Wing':'North'}]]")
        Assert.Single(dl.CheckWingExists().Rows)
        Db.Answer("SP_GetWingList", "[[{'BldgNo':2,'Wing':'North'}],[{'RecordCount':1}]]")
        Assert.Equal({"North"}, Values(dl.GetWings(2, 0, 10), "Wing"))
    End Sub

    <Fact>
    Public Sub DeleteProcedures_AnswerTheirFlagOutput()
        ' Both flag values are answered in turn. Reading 1 and then 0 shows the result comes from
        ' the procedure's Flag rather than a fixed value.
        Db.Answer("Sp_Wing_DeleteWeb", "[[{'Flag':1}]]")
        Assert.Equal(1, New WingDL().DeleteWing(3))
        Db.Answer("Sp_Wing_DeleteWeb", "[[{'Flag':0}]]")
        Assert.Equal(0, New WingDL().DeleteWing(3))
    End Sub

    <Fact>
    Public Sub BuildingDL_ReadsAndKeepsTheBuildingsOfAProject()
        Dim dl As New BuildingDL()
        ' The building entity pulls in its wings and units too. All four procedures are answered
        ' before the call, and the building's null Builtup_Area is part of the check.
        Db.Answer("SP_Web_GetBuildingListProjectwise", "[[{'Bldg_Id':2,'Bldg':'Tower A','ProjNo':1,'Land_Area':1200.5,'Builtup_Area':null,'Govt_Rate':3000,'Building_Type':1}]]")
        Db.Answer("SP_Web_GetWingBuidingwise", "[[{'Wing_no':1,'Wing':'North','Proj_no':1,'Bldg_No':2,'Status':1}]]")
        Db.Answer("Sp_Web_GetUnitWingWise", "[[" & UnitRow(11, "A-101", 2, 1, Nothing) & "]]")
        Db.Answer("Sp_Web_GetUnitBuildingWise", "[[" & UnitRow(11, "A-101", 2, 1, Nothing) & "]]")
        Dim building = dl.GetBuildingEntity(1, 2, 5)
        Assert.Equal("Tower A", building.Bldg)
        ' A null Builtup_Area is expected to map to 0.
        Assert.Equal(0, building.BuiltUpArea)
        Assert.Equal("North", building.Wings.Single().Wing)
        Assert.Equal("A-101", building.Units.Single().UnitNoOrName)
        ' Building 9 matches no answered row, so Nothing is expected rather than an empty
        ' building.
        Assert.Null(dl.GetBuildingEntity(1, 9, 5))

        Db.Answer("Sp_Building_InsertUpdateWeb", "[[{'BuildingId':7}]]")
        ' The insert returns the new BuildingId, 7.
        Assert.Equal(7, dl.InsertUpdateBuilding(New Building With {.BldgId = 0, .Bldg = "Tower B", .Projno = 1, .LandArea = 900, .BuiltUpArea = 0, .GovtRate = 0, .BuildingType = 1}))
        Assert.Equal("Tower B", Db.Sent("Sp_Building_InsertUpdateWeb", "@Name"))
        Db.Answer("Sp_IsBuildingUsed", "[[{'BuildNo':7,'Units':3}]]")
        Assert.Single(dl.IsBuildingUsed(7).Rows)
        Db.Answer("Sp_IsBuildingPresent", "[[{'BuildName':'Tower B','ProjectNo':1}]]")
        Assert.Single(dl.IsBuildingPresent("Tower B", 1, 0).Rows)
        Db.Answer("SP_GetBuildingType", "[[{'Type':'Residential'}]]")
        Assert.Equal({"Residential"}, Values(dl.LoadBuildingType(), "Type"))
        ' Both methods are expected to read the same SP_GetBuildingType answer.
        Assert.Equal({"Residential"}, Values(dl.GetBuildingType(), "Type"))
        Db.Answer("SP_Web_GetBuildingList", "[[{'BldgID':7,'ProjectNumber':1,'Bldg':'Tower B'}]]")
        Assert.Equal({"Tower B"}, Values(dl.GetBuilding(7, 1), "Bldg"))
        ' The delete has no answer file and is expected to report 1. The building number reaches
        ' @build_no as 7.
        Assert.Equal(1, dl.DeleteBuilding(7))
        Assert.Equal(7L, Db.Sent("Sp_Building_Delete", "@build_no"))
    End Sub
End Class
