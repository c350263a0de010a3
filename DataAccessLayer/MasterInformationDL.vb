''' <summary>
''' Wraps stored-procedure calls for a set of master lookup lists, such as enquiry types, cities,
''' budgets, floors, positions and rooms, and sends every call through the single SqlHelper held in
''' the field. The single-record methods put an id, a text value and sometimes a GUID into a
''' parameter dictionary and return whatever ExecuteStoredProcedure returns. GetAllRecord and
''' CheckBeforeDelete pick a procedure from a type string and return its result sets. UpdateData
''' walks a DataSet and turns each non-empty table it recognises into one XML document, built by
''' CreateXML or CreateXMLExtraCol. It then submits that document in one call per table. For a list
''' to be read, checked and saved through the same branch, the type strings in these three switches
''' must match each other and the DataTable names.
''' </summary>
Public Class MasterInformationDL
    ''' <summary>
    ''' Shared by every method in the class; each call below goes through this one helper instead of
    ''' opening its own.
    ''' </summary>
    Private objSqlHelper As New SqlHelper

#Region "Enquiry Type"
    ''' <summary>
    ''' The function is declared without a return type, so it returns Object holding the value
    ''' ExecuteStoredProcedure yields. The id is passed unchanged, and whether a row is inserted or
    ''' updated is decided inside the procedure, not here. The same pattern holds for the other
    ''' InsertUpdate methods.
    ''' </summary>
    Public Function InsertUpdateActionTaken(ByVal intId As Integer, ByVal strActionTaken As String, ByVal intGUID As Integer)
        Dim ProcName As String = "Sp_ActionTaken_InsertUpdate"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Actiontaken_id", intId)
        Params.Add("@Action_taken", strActionTaken)
        Params.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function

    Public Function InsertUpdateBudget(ByVal intId As Integer, ByVal strBudget As String, ByVal intGUID As Integer)
        Dim ProcName As String = "Sp_Budget_InsertUpdate"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Id", intId)
        Params.Add("@Name", strBudget)
        Params.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)

    End Function
    ''' <summary>
    ''' The procedure name is bracketed as a SQL identifier. The text reaches the command as
    ''' written, brackets included.
    ''' </summary>
    Public Function InsertUpdateCity(ByVal intId As Integer, ByVal strCity As String, ByVal intGUID As Integer)
        Dim ProcName As String = "[SP_Web_City_InsertUpdate]"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@city_id", intId)
        Params.Add("@city", strCity)
        Params.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)

    End Function
    Public Function InsertUpdateCustomerType(ByVal intId As Integer, ByVal strCustomerType As String, ByVal intGUID As Integer)
        Dim ProcName As String = "Sp_CustomerType_InsertUpdate"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@CustType_Id", intId)
        Params.Add("@CustomerType", strCustomerType)
        Params.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function
    ''' <summary>
    ''' Insert takes no id, unlike UpdateEnquiryType below. Any new id is produced by the procedure,
    ''' and this method only passes back the helper's return value.
    ''' </summary>
    Public Function InsertEnquiryType(ByVal strEnquiryType As String, ByVal intGUID As Integer)
        Dim ProcName As String = "Sp_EnquiryType_Insert"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Enquirytype", strEnquiryType)
        Params.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function
    ''' <summary>
    ''' Uses a separate update procedure instead of a combined InsertUpdate one. The id picks the
    ''' row and the text replaces its value.
    ''' </summary>
    Public Function UpdateEnquiryType(ByVal intId As Integer, ByVal strEnquiryType As String, ByVal intGUID As Integer)
        Dim ProcName As String = "Sp_Enquirytype_Update"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Enquirytype_id", intId)
        Params.Add("@Enquirytype", strEnquiryType)
        Params.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function
#End Region
#Region "first Question"

    ''' <summary>
    ''' Sends no GUID, unlike the enquiry, city, budget and nationality methods. Only id and text
    ''' reach the procedure.
    ''' </summary>
    Public Function InsertUpdateFirstQuestion(ByVal intId As Integer, ByVal strFirstQuestion As String)
        Dim ProcName As String = "Sp_FirstQuestion_InsertUpdate"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@FirstQuestion_Id", intId)
        Params.Add("@FirstQuestion", strFirstQuestion)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)

    End Function

#End Region

#Region "Floor"
    Public Function InsertUpdateFloor(ByVal intId As Integer, ByVal strFloor As String)
        Dim ProcName As String = "Sp_Floor_InsertUpdate"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Id", intId)
        Params.Add("@Name", strFloor)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function

    ''' <summary>
    ''' Sends only the floor id to the delete procedure. CheckBeforeDelete with type "Floor" is the
    ''' usage query a caller can run first.
    ''' </summary>
    Public Function DeleteFloor(ByVal intId As Integer)
        Dim ProcName As String = "SP_Floor_Delete"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@FID ", intId)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function

#End Region

#Region "Nationality"
    ''' <summary>
    ''' The GUID argument is spelled IntGUID here but is passed exactly like the other GUID values.
    ''' </summary>
    Public Function InsertUpdateNationality(ByVal intId As Integer, ByVal strNation As String, ByVal IntGUID As Integer)
        Dim ProcName As String = "[Sp_Nationality_InsertUpdate]"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Nation_Id", intId)
        Params.Add("@Nation", strNation)
        Params.Add("@GUID", IntGUID)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function
#End Region

#Region "Position"
    ''' <summary>
    ''' Position has separate insert, update and delete methods. Insert takes only the text, so any
    ''' id comes from the procedure.
    ''' </summary>
    Public Function InsertPosition(ByVal strPosition As String)
        Dim ProcName As String = "[SP_Position_Insert]"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Position", strPosition)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function
    ''' <summary>
    ''' Bracketed procedure name as in InsertPosition. The id picks the row to update.
    ''' </summary>
    Public Function UpdatePosition(ByVal intId As Integer, ByVal strPosition As String)
        Dim ProcName As String = "[SP_Position_Update]"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Position_Id", intId)
        Params.Add("@Position", strPosition)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function
    Public Function DeletePosition(ByVal intId As Integer)
        Dim ProcName As String = "SP_Position_Delete"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Position_Id ", intId)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function

#End Region
#Region "Rooms"
    ''' <summary>
    ''' The room count is passed as a string, not a number. Any conversion to a numeric column
    ''' happens in the procedure.
    ''' </summary>
    Public Function InsertUpdateRooms(ByVal intId As Integer, ByVal strRooms As String, ByVal strNoOfRooms As String, ByVal intGUID As Integer)
        Dim ProcName As String = "Sp_Rooms_InsertUpdate"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Id", intId)
        Params.Add("@Name", strRooms)
        Params.Add("@noof_rooms", strNoOfRooms)
        Params.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function

#End Region
#Region "salespoints"
    Public Function InsertUpdateSalesPoints(ByVal intId As Integer, ByVal strSalesPoints As String)
        Dim ProcName As String = "Sp_SalesPoints_InsertUpdate"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@SalesPoints_Id", intId)
        Params.Add("@SalesPoints", strSalesPoints)
        Return objSqlHelper.ExecuteStoredProcedure(ProcName, Params, Nothing)
    End Function
#End Region


    ''' <summary>
    ''' Returns the whole DataSet from GetMultipleResultSets, so the caller gets every result set
    ''' the procedure emits, not just the first. Every branch sends the same two paging values
    ''' unchanged, and how a page is cut is decided by each procedure.
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal strType As String) As DataSet
        Dim Params As Dictionary(Of String, Object)

        ' The type string is compared against the literal names below. A string that matches no
        ' case falls out of the Select, and the function then returns Nothing.
        Select Case strType
            Case "EnquiryType"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetEnquirytype", Params)
            Case "CustomerType"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetCustomerType", Params)
            Case "City"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetCityMaster", Params)
            Case "Budget"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetBudget", Params)
            Case "Floor"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetFloor", Params)
            Case "Nationality"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetNationality", Params)
            Case "ActionTaken"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetActionTaken", Params)
            Case "FirstQuestion"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetFirstQuestion", Params)
            Case "SalesPoint"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetSalesPoints", Params)
            Case "Publication"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetPublication", Params)
            Case "Position"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetPosition", Params)
            Case "Rooms"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PageIndex", intPageIndex)
                Params.Add("@PageSize", intPageSize)
                Return objSqlHelper.GetMultipleResultSets("SP_GetRooms", Params)


        End Select
        
    End Function

    ''' <summary>
    ''' Saves every recognised table of the DataSet, using one XML-parameter call per table. The
    ''' returned count is only the value from the last procedure that actually ran. If no table
    ''' matched or all matched tables were empty, it returns 0, the default of the unassigned
    ''' variable.
    ''' </summary>
    Public Function UpdateData(ByVal ds As DataSet) As Integer
        Dim intStatus As Integer
        Dim intRowsAffected As Integer
        Dim Params As Dictionary(Of String, Object)
        ' intStatus is never assigned, so it stays 0 and the loop visits every table from index 0
        ' up to Tables.Count - 1. Each table is dispatched by its TableName.
        For i As Integer = intStatus To ds.Tables.Count - 1
            ' Only tables whose names exactly match a case are sent. Other tables in the DataSet
            ' are skipped silently.
            Select Case ds.Tables(i).TableName

                Case "EnquiryType"
                    ' Only this branch and the CustomerType branch rename the DataSet. The XML
                    ' built by CreateXML does not read DataSetName, so the rename does not change
                    ' what is sent.
                    ds.DataSetName = "EnquiryTypes"
                    If ds.Tables("EnquiryType").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        ' The table is serialised to a Masters document, and its OuterXml string
                        ' is passed as the single @vXML parameter. Each row becomes one child
                        ' element, so the procedure receives the whole table in one round trip.
                        Params.Add("@vXML", CreateXML(ds.Tables("EnquiryType")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_EnquiryType_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "CustomerType"
                    ds.DataSetName = "CustomerTypes"
                    If ds.Tables("CustomerType").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("CustomerType")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_CustomerType_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "City"
                    If ds.Tables("City").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("City")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_City_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "Budget"
                    If ds.Tables("Budget").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("Budget")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_Budget_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "Floor"
                    If ds.Tables("Floor").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("Floor")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_Floor_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "Nationality"
                    If ds.Tables("Nationality").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("Nationality")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_Nationality_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "ActionTaken"
                    If ds.Tables("ActionTaken").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("ActionTaken")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_ActionTaken_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "FirstQuestion"
                    If ds.Tables("FirstQuestion").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("FirstQuestion")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_FirstQuestion_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "SalesPoint"
                    If ds.Tables("SalesPoint").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("SalesPoint")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_SalesPoints_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "Publication"
                    If ds.Tables("Publication").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("Publication")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_Publication_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "Position"
                    If ds.Tables("Position").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        Params.Add("@vXML", CreateXML(ds.Tables("Position")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_Position_InsertUpdateDelete", Params, Nothing)
                    End If
                Case "Rooms"
                    If ds.Tables("Rooms").Rows.Count > 0 Then
                        Params = New Dictionary(Of String, Object)
                        ' Rooms is the only branch that uses CreateXMLExtraCol. Its table must
                        ' carry an ExtraCol column in addition to Name, ID and Flag, or the column
                        ' lookup throws.
                        Params.Add("@vXML", CreateXMLExtraCol(ds.Tables("Rooms")).OuterXml)
                        intRowsAffected = objSqlHelper.ExecuteStoredProcedure("Sp_Rooms_InsertUpdateDelete", Params, Nothing)
                    End If
            End Select
        Next
        ' Earlier results are overwritten inside the loop. With City returning 3 and Budget
        ' returning 2, for example, the caller gets 2.
        Return intRowsAffected
    End Function
    ''' <summary>
    ''' Builds a document with one root element, Masters, and one child per row named after the
    ''' table. The row's Name, ID and Flag values are written as string attributes on that child.
    ''' For a table "City" with one row Name "A", ID 3, Flag "I", the result is
    ''' &lt;Masters&gt;&lt;City Name="A" ID="3" Flag="I" /&gt;&lt;/Masters&gt;.
    ''' </summary>
    Public Function CreateXML(ByVal dt As DataTable) As Xml.XmlDocument
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlElement As Xml.XmlElement
        ' The root must be appended before the loop, because every row element is attached to it.
        ' An empty table produces just <Masters />.
        xmlElement = xmlDoc.CreateElement("Masters")
        xmlDoc.AppendChild(xmlElement)

        For intCount As Integer = 0 To dt.Rows.Count - 1
            Dim xmlNestedElement As Xml.XmlElement
            ' The table name becomes the element name, so it must be a valid XML name. A name
            ' containing a space would make CreateElement throw.
            xmlNestedElement = xmlDoc.CreateElement(dt.TableName)

            Dim xmlAttrib As Xml.XmlAttribute
            xmlAttrib = xmlDoc.CreateAttribute("Name")
            ' A missing column makes the row indexer throw. A DBNull value turns into an empty
            ' string through ToString, so nulls arrive as empty attributes.
            xmlAttrib.Value = dt.Rows(intCount)("Name").ToString
            xmlNestedElement.Attributes.Append(xmlAttrib)

            Dim xmlAttrib1 As Xml.XmlAttribute
            xmlAttrib1 = xmlDoc.CreateAttribute("ID")
            xmlAttrib1.Value = dt.Rows(intCount)("ID").ToString
            xmlNestedElement.Attributes.Append(xmlAttrib1)

            Dim xmlAttrib2 As Xml.XmlAttribute
            xmlAttrib2 = xmlDoc.CreateAttribute("Flag")
            xmlAttrib2.Value = dt.Rows(intCount)("Flag").ToString
            xmlNestedElement.Attributes.Append(xmlAttrib2)
            xmlElement.AppendChild(xmlNestedElement)
        Next

        Return xmlDoc
    End Function

    ''' <summary>
    ''' Works the same way as CreateXML and writes the same three attributes in the same order. It
    ''' adds one more attribute, ExtraCol, taken from a column of that name.
    ''' </summary>
    Public Function CreateXMLExtraCol(ByVal dt As DataTable) As Xml.XmlDocument
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlElement As Xml.XmlElement
        xmlElement = xmlDoc.CreateElement("Masters")
        xmlDoc.AppendChild(xmlElement)

        For intCount As Integer = 0 To dt.Rows.Count - 1
            Dim xmlNestedElement As Xml.XmlElement
            xmlNestedElement = xmlDoc.CreateElement(dt.TableName)

            Dim xmlAttrib As Xml.XmlAttribute
            xmlAttrib = xmlDoc.CreateAttribute("Name")
            xmlAttrib.Value = dt.Rows(intCount)("Name").ToString
            xmlNestedElement.Attributes.Append(xmlAttrib)

            Dim xmlAttrib1 As Xml.XmlAttribute
            xmlAttrib1 = xmlDoc.CreateAttribute("ID")
            xmlAttrib1.Value = dt.Rows(intCount)("ID").ToString
            xmlNestedElement.Attributes.Append(xmlAttrib1)

            Dim xmlAttrib2 As Xml.XmlAttribute
            xmlAttrib2 = xmlDoc.CreateAttribute("Flag")
            xmlAttrib2.Value = dt.Rows(intCount)("Flag").ToString
            xmlNestedElement.Attributes.Append(xmlAttrib2)

            Dim xmlAttrib3 As Xml.XmlAttribute
            xmlAttrib3 = xmlDoc.CreateAttribute("ExtraCol")
            ' For rooms, this column carries the value sent as @noof_rooms in InsertUpdateRooms,
            ' but here it travels as an XML attribute. The single-record call uses a separate
            ' parameter.
            xmlAttrib3.Value = dt.Rows(intCount)("ExtraCol").ToString
            xmlNestedElement.Attributes.Append(xmlAttrib3)


            xmlElement.AppendChild(xmlNestedElement)
        Next

        Return xmlDoc
    End Function

    ''' <summary>
    ''' The caller supplies the full parameter dictionary. The procedure is fixed to
    ''' Sp_EnquiryType_Insert whatever keys the dictionary holds, and the helper's return value is
    ''' passed back as an integer.
    ''' </summary>
    Public Function InsertRecord(ByVal params As Dictionary(Of String, Object)) As Integer
        Dim intCount As Integer
        intCount = objSqlHelper.ExecuteStoredProcedure("Sp_EnquiryType_Insert", params, Nothing)
        Return intCount
    End Function

    ''' <summary>
    ''' Asks the matching usage procedure whether an id is still referenced. It returns only the
    ''' first table of the result, and the caller reads that table. An unmatched Type returns
    ''' Nothing.
    ''' </summary>
    Public Function CheckBeforeDelete(ByVal Id As Integer, ByVal Type As String) As DataTable
        Dim Params As Dictionary(Of String, Object)

        Select Case Type
            Case "EnquiryType"
                Params = New Dictionary(Of String, Object)
                Params.Add("@Enquirytype_id", Id)
                ' Tables(0) assumes the procedure returns at least one result set. If it returns
                ' none, this indexer throws instead of returning an empty table.
                Return (objSqlHelper.GetMultipleResultSets("Sp_EnquiryTypeIsUsed", Params)).Tables(0)
            Case "CustomerType"
                Params = New Dictionary(Of String, Object)
                Params.Add("@CustType_Id", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_CustomerTypeIsUsed", Params)).Tables(0)
            Case "City"
                Params = New Dictionary(Of String, Object)
                Params.Add("@CityId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_CityIsUsed", Params)).Tables(0)
            Case "Budget"
                Params = New Dictionary(Of String, Object)
                Params.Add("@budgetId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_BudgetIsUsed", Params)).Tables(0)
            Case "Floor"
                Params = New Dictionary(Of String, Object)
                Params.Add("@floorId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_FloorIsUsed", Params)).Tables(0)
            Case "Nationality"
                Params = New Dictionary(Of String, Object)
                Params.Add("@nationalityId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_NationalityIsUsed", Params)).Tables(0)
            Case "ActionTaken"
                Params = New Dictionary(Of String, Object)
                Params.Add("@actiontakenId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_ActionTakenIsUsed", Params)).Tables(0)
            Case "FirstQuestion"
                Params = New Dictionary(Of String, Object)
                Params.Add("@firstquestionId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_FirstQuestionIsUsed", Params)).Tables(0)
            Case "SalesPoint"
                Params = New Dictionary(Of String, Object)
                Params.Add("@salespointsId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_SalesPointIsUsed", Params)).Tables(0)
            Case "Publication"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PublicationId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_PublicationIsUsed", Params)).Tables(0)
            Case "Position"
                Params = New Dictionary(Of String, Object)
                Params.Add("@PositionId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_PositionIsUsed", Params)).Tables(0)
            Case "Rooms"
                Params = New Dictionary(Of String, Object)
                Params.Add("@roomsId", Id)
                Return (objSqlHelper.GetMultipleResultSets("Sp_RoomsIsUsed", Params)).Tables(0)
        End Select
    End Function


    ''' <summary>
    ''' Counts employee groups by description, group id and GUID. The result is the first column of
    ''' the first row of the first result set.
    ''' </summary>
    Public Function Get_Employee_Group_Count(ByVal Description As String, ByVal Group_Id As Integer, intGUID As Integer) As Integer
        Dim Params As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        Params.Add("@Description", Description)
        Params.Add("@Group_Id", Group_Id)
        Params.Add("@GUID", intGUID)
        ' If the procedure returns no rows, Rows(0) throws. If the cell holds DBNull, CInt throws,
        ' so the procedure must always return a single numeric value.
        Return CInt(objSqlHelper.GetMultipleResultSets("SP_Web_Employee_Group_Count", Params).Tables(0).Rows(0)(0))
    End Function

End Class
