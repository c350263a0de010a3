''' <summary>
''' Wraps stored-procedure calls for the wings of a building or project, all sent through one shared
''' SqlHelper instance. Read methods return either raw DataSet/DataTable results or Wing1 entities
''' built from result rows, and each entity gets its unit list from SaleUnitDefinationDL. Write
''' methods pass a parameter dictionary plus a list of output parameter names, then return the
''' output value read back from that dictionary. The entity overload of InsertUpdateWing builds the
''' dictionary and delegates to the dictionary overload, and GetWingList builds every entity by
''' calling CreateWing.
''' </summary>
Public Class WingDL
    Private mobjSqlHelper As SqlHelper = New SqlHelper

    Public Function InsertUpdateWing(ByVal params As Dictionary(Of String, Object), ByVal outparams As List(Of String)) As Integer
        Dim strStoredProcedureName As String = "Sp_Wing_InsertUpdateweb"
        mobjSqlHelper.ExecuteStoredProcedure(strStoredProcedureName, params, outparams)
        ' The result is read from the same dictionary after the call. It is the procedure's output
        ' only if ExecuteStoredProcedure writes output values back into params; otherwise it is
        ' the value the caller seeded.
        Return params("@WingId")

    End Function

    Public Function CheckWingExists() As DataTable

        Dim strStoredProcedureName As String
        Dim dsData As DataSet
        strStoredProcedureName = "SP_CheckWingExists"
        dsData = mobjSqlHelper.GetMultipleResultSets(strStoredProcedureName)
        ' Only the first result table is returned, so any further tables from the procedure are
        ' dropped.
        Return dsData.Tables(0)
    End Function

    Public Function GetWingListProjectWise(ByVal intProjectID As Integer) As List(Of EntityFramework.Wing1)
        Dim blgdt As New DataTable
        Dim UnitDl As New SaleUnitDefinationDL
        Dim params As New Dictionary(Of String, Object)
        Dim strStoredProcedureName As String = "SP_GetWingListProjectwise"
        ' The procedure receives an empty parameter set, so wings of every project come back and
        ' intProjectID is applied only in the loop below.
        blgdt = mobjSqlHelper.GetMultipleResultSets(strStoredProcedureName, params).Tables(0)
        Dim lstWings = New List(Of EntityFramework.Wing1)
        For Each dtrw As DataRow In blgdt.Rows
            If intProjectID = dtrw("Proj_no") Then
                Dim objWing = New EntityFramework.Wing1
                objWing.Wingno = dtrw("Wing_no")
                objWing.Wing = dtrw("Wing")
                objWing.Projno = dtrw("Proj_no")
                objWing.BldgNo = dtrw("Bldg_No")
                objWing.Status = dtrw("Status")
                ' Each kept row triggers its own unit-list lookup.
                objWing.Units = UnitDl.GetWingUnitList(dtrw("Wing_no"), dtrw("Proj_no"))
                lstWings.Add(objWing)
            End If
        Next
        Return lstWings
    End Function

    Public Function CreateWing(ByVal intBuildingID As Integer, ByVal intWingNumber As Integer) As EntityFramework.Wing1
        Dim blgdt As DataTable
        Dim params As New Dictionary(Of String, Object)
        Dim UnitDl As New SaleUnitDefinationDL
        params.Add("@BldgNo", intBuildingID)
        Dim strStoredProcedureName As String = "SP_Web_GetWingBuidingwise"
        blgdt = mobjSqlHelper.GetMultipleResultSets(strStoredProcedureName, params).Tables(0)
        Dim objWing = New EntityFramework.Wing1
        For Each dtrw As DataRow In blgdt.Rows
            ' The loop stops at the first row whose Wing_no matches. If no row matches, the method
            ' returns a fresh empty Wing1 rather than Nothing, so a null check cannot detect a
            ' miss.
            If intWingNumber = dtrw("Wing_no") Then
                objWing.Wingno = dtrw("Wing_no")
                objWing.Wing = dtrw("Wing")
                objWing.Projno = dtrw("Proj_no")
                objWing.BldgNo = dtrw("Bldg_No")
                objWing.Status = dtrw("Status")
                objWing.Units = UnitDl.GetWingUnitList(dtrw("Wing_no"), dtrw("Proj_no"))
                Exit For
            End If
        Next

        Return objWing
    End Function
    Public Function InsertUpdateWing(ByVal objWingEntity As EntityFramework.Wing1) As Integer
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Id", objWingEntity.Wingno)
        params.Add("@Name", objWingEntity.Wing)
        params.Add("@Projno", objWingEntity.Projno)
        params.Add("@BldgNo", objWingEntity.BldgNo)
        ' @WingId is seeded with 0 and listed as an output. If the procedure writes nothing back,
        ' the method returns 0.
        params.Add("@WingId", 0)
        Dim outparams As New List(Of String)
        outparams.Add("@WingId")
        Return InsertUpdateWing(params, outparams)
    End Function
    Public Function DeleteWing(ByVal intWingID As Integer) As Integer
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Id", intWingID)
        ' @Flag starts at 0 and is read back the same way, so the returned value is 0 unless the
        ' procedure sets it.
        params.Add("@Flag", 0)
        Dim outparams As New List(Of String)
        outparams.Add("@Flag")
        Dim strStoredProcedureName As String = "Sp_Wing_DeleteWeb"
        mobjSqlHelper.ExecuteStoredProcedure(strStoredProcedureName, params, outparams)
        Return params("@Flag")
    End Function

    Public Function GetWings(ByVal intBldgId As Integer, ByVal intPageIndex As Integer, ByVal intPageSize As Integer) As DataSet
        Dim params As New Dictionary(Of String, Object)
        params.Add("@BldgNo", intBldgId)
        params.Add("@PageIndex", intPageIndex)
        params.Add("@PageSize", intPageSize)
        Dim strStoredProcedureName As String = "SP_GetWingList"
        ' Paging is left to the procedure, which receives PageIndex and PageSize unchanged, and
        ' all of its result tables are returned.
        Return mobjSqlHelper.GetMultipleResultSets(strStoredProcedureName, params)
    End Function

    Public Function GetUnitList(ByVal Wingno As Integer, ByVal intProjectno As Integer) As List(Of EntityFramework.Unit)
        Dim unitlst As New List(Of EntityFramework.Unit)
        Dim unitdl As New SaleUnitDefinationDL
        ' The list created on the line above is replaced by the lookup's result.
        unitlst = unitdl.GetUnitWingWise(Wingno, intProjectno)
        Return unitlst
    End Function

    Public Function GetWingList(ByVal intBldgId As Integer) As List(Of EntityFramework.Wing1)
        Dim blgdt As DataTable
        Dim list As New List(Of EntityFramework.Wing1)
        Dim params As New Dictionary(Of String, Object)
        params.Add("@BldgNo", intBldgId)
        Dim strStoredProcedureName As String = "SP_Web_GetWingBuidingwise"
        blgdt = mobjSqlHelper.GetMultipleResultSets(strStoredProcedureName, params).Tables(0)
        For Each dtrw As DataRow In blgdt.Rows
            ' Each row calls CreateWing, which reruns the same building query and scans it for
            ' that Wing_no. For a building with 5 wings, this makes 6 building queries plus 5 unit
            ' lookups.
            list.Add(CreateWing(intBldgId, dtrw("Wing_no")))
        Next
        Return list
    End Function
End Class
