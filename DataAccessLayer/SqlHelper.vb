' Runs SQL Server stored procedures and returns a row count, a single value, a DataTable or a
' DataSet, using one connection per instance built from a shared connection string. Every method
' builds its command the same way. Each dictionary entry becomes a parameter named by its key,
' names listed in outParams become InputOutput, and after execution their values are copied back
' into the same dictionary. Methods using the instance connection open it when closed and close it
' in Finally, so calls on one instance take turns on a single SqlConnection. One
' ExecuteStoredProcedure overload instead uses a caller's connection and transaction, and
' FilterDataPageWise only pages an in-memory table.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class SqlHelper
    ''' <summary>
    ''' Shared by all instances, so it must be assigned before any instance is created. The
    ''' constructor reads it once and leaves the connection Nothing when it is unset, and every
    ''' database method then fails at its first use of the connection.
    ''' </summary>
    Public Shared strConnectionString As String
    Private mobjSqlConn As SqlConnection

    Sub New()
        If strConnectionString IsNot Nothing Then
            mobjSqlConn = New SqlConnection(strConnectionString)
        End If

    End Sub

    ''' <summary>
    ''' Works like the general ExecuteStoredProcedure, but every output parameter gets a fixed size
    ''' of 500 whatever its type. An exception is rethrown from Catch, and the Finally still closes
    ''' the connection.
    ''' </summary>
    Public Function ExecuteStoredProcedureNew(ByVal strSPName As String, ByRef params As Dictionary(Of String, Object), ByVal outParams As List(Of String)) As Integer
        Dim strKey As String
        Dim objCmd As SqlCommand = Nothing
        Dim intNumRowsEffected As Integer = 0
        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            objCmd = mobjSqlConn.CreateCommand
            objCmd.CommandType = CommandType.StoredProcedure
            objCmd.CommandText = strSPName
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    objCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next

                ' Out parameters are matched against parameters created from the dictionary keys.
                ' A name in outParams with no matching key makes the copy-back step fail, because
                ' the parameter collection has no entry of that name.
                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In objCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            ' InputOutput rather than Output, so the value already in the
                            ' dictionary is also sent in; the procedure's value replaces it
                            ' afterwards.
                            param.Direction = ParameterDirection.InputOutput
                            param.Size = 500
                        Else
                        End If
                    Next
                End If
            End If
            ' The result is the count reported by ExecuteNonQuery, which is -1 when the procedure
            ' runs SET NOCOUNT ON or performs no insert, update or delete.
            intNumRowsEffected = objCmd.ExecuteNonQuery


            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    ' Writes each output value into the caller's dictionary under the same key; a
                    ' database NULL comes back as DBNull.Value, not Nothing.
                    params.Item(strParamName) = objCmd.Parameters(strParamName).Value
                Next
            End If

            Return intNumRowsEffected

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and failure alike, so the connection is left closed for the next
            ' call on this instance.
            mobjSqlConn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Runs on the caller's connection and transaction, which must already be open and begun, and
    ''' never opens or closes the connection itself. Several calls can therefore commit or roll back
    ''' together, and cleanup is left to the caller.
    ''' </summary>
    Public Function ExecuteStoredProcedure(ByRef objConn As SqlConnection, ByRef objTrans As SqlTransaction, ByVal strSPName As String, ByRef params As Dictionary(Of String, Object), Optional ByVal outParams As List(Of String) = Nothing) As Integer
        Dim strKey As String
        Dim objCmd As SqlCommand
        Dim intNumRowsEffected As Integer
        Try
            objCmd = objConn.CreateCommand
            objCmd.CommandType = CommandType.StoredProcedure
            objCmd.CommandText = strSPName
            ' Allows 120 seconds for the procedure instead of the SqlCommand default of 30.
            objCmd.CommandTimeout = 120
            ' SqlCommand refuses to execute on a connection with a pending local transaction
            ' unless that transaction is assigned to the command.
            objCmd.Transaction = objTrans
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    objCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next

                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In objCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            param.Direction = ParameterDirection.InputOutput
                            ' AddWithValue infers DbType.String from a .NET String value, so only
                            ' string entries take this branch. Size -1 means max, so text output
                            ' of any length can come back. Numeric outputs keep their inferred
                            ' size.
                            If param.DbType = DbType.String Then
                                param.Size = -1
                            End If
                        Else
                        End If
                    Next
                End If
            End If
            intNumRowsEffected = objCmd.ExecuteNonQuery

            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    params.Item(strParamName) = objCmd.Parameters(strParamName).Value
                Next
            End If
            Return intNumRowsEffected
        Finally
        End Try
    End Function

    ''' <summary>
    ''' General overload on the instance connection. Both params and outParams may be omitted for a
    ''' procedure without arguments.
    ''' </summary>
    Public Function ExecuteStoredProcedure(ByVal strSPName As String, Optional ByRef params As Dictionary(Of String, Object) = Nothing, Optional ByVal outParams As List(Of String) = Nothing) As Integer
        Dim strKey As String
        Dim objCmd As SqlCommand
        Dim intNumRowsEffected As Integer
        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            objCmd = mobjSqlConn.CreateCommand
            objCmd.CommandType = CommandType.StoredProcedure
            objCmd.CommandText = strSPName
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    objCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next

                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In objCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            param.Direction = ParameterDirection.InputOutput
                            If param.DbType = DbType.String Then
                                param.Size = -1
                            End If
                        Else
                        End If
                    Next
                End If
            End If
            intNumRowsEffected = objCmd.ExecuteNonQuery

            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    params.Item(strParamName) = objCmd.Parameters(strParamName).Value
                Next
            End If
            Return intNumRowsEffected
        Finally
            mobjSqlConn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Forces every listed output to SqlDbType.Int whatever value was supplied, and sets no size,
    ''' so each returned value comes back as an integer.
    ''' </summary>
    Public Function ExecuteStoredProcedureForEvent(ByVal strSPName As String, ByRef params As Dictionary(Of String, Object), ByVal outParams As List(Of String)) As Integer
        Dim strKey As String
        Dim objCmd As SqlCommand
        Dim intNumRowsEffected As Integer
        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            objCmd = mobjSqlConn.CreateCommand
            objCmd.CommandType = CommandType.StoredProcedure
            objCmd.CommandText = strSPName
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    objCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next

                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In objCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            param.Direction = ParameterDirection.InputOutput
                            param.SqlDbType = SqlDbType.Int
                        End If
                    Next
                End If
            End If
            intNumRowsEffected = objCmd.ExecuteNonQuery

            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    params.Item(strParamName) = objCmd.Parameters(strParamName).Value
                Next
            End If
            Return intNumRowsEffected
        Finally
            mobjSqlConn.Close()

        End Try
    End Function

    ''' <summary>
    ''' Same as the general overload, except each string output takes its size from outParamsSize,
    ''' which must line up index by index with outParams.
    ''' </summary>
    Public Function ExecuteStoredProcedure(ByVal strSPName As String, ByRef params As Dictionary(Of String, Object), ByVal outParams As List(Of String), ByVal outParamsSize As List(Of Integer)) As Integer
        Dim strKey As String
        Dim objCmd As SqlCommand
        Dim intNumRowsEffected As Integer
        Dim intcounter As Integer
        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            objCmd = mobjSqlConn.CreateCommand
            objCmd.CommandType = CommandType.StoredProcedure
            objCmd.CommandText = strSPName
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    objCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next

                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In objCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            param.Direction = ParameterDirection.InputOutput
                            If param.DbType = DbType.String Then
                                ' Example: outParams {@Msg, @Id} with outParamsSize {250, 0} gives
                                ' @Msg size 250 from index 0. If @Id holds an Integer it skips
                                ' this branch, so its 0 is never read. A short outParamsSize
                                ' throws ArgumentOutOfRangeException.
                                intcounter = outParams.IndexOf(param.ParameterName)
                                param.Size = outParamsSize(intcounter)
                            End If
                        Else
                        End If
                    Next
                End If
            End If
            intNumRowsEffected = objCmd.ExecuteNonQuery

            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    params.Item(strParamName) = objCmd.Parameters(strParamName).Value
                Next
            End If
            Return intNumRowsEffected
        Finally
            mobjSqlConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns every result set the procedure produces, one DataTable each in DataSet order. String
    ''' outputs are sized per name, as in the sized ExecuteStoredProcedure.
    ''' </summary>
    Public Function GetMultipleResultSets(ByVal strSqlSPName As String, ByRef params As Dictionary(Of String, Object), ByVal outParams As List(Of String), ByVal outParamsSize As List(Of Integer)) As DataSet
        Dim strKey As String
        Dim outputDataSet As DataSet
        Dim sqlSelectCmd As SqlCommand
        Dim intcounter As Integer
        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            sqlSelectCmd = mobjSqlConn.CreateCommand
            sqlSelectCmd.CommandTimeout = 0 'no timeout
            sqlSelectCmd.CommandType = CommandType.StoredProcedure
            sqlSelectCmd.CommandText = strSqlSPName
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    sqlSelectCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next

                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In sqlSelectCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            param.Direction = ParameterDirection.InputOutput
                            If param.DbType = DbType.String Then
                                intcounter = outParams.IndexOf(param.ParameterName)
                                param.Size = outParamsSize(intcounter)
                            End If
                        Else
                        End If
                    Next
                End If
            End If

            outputDataSet = New DataSet
            Dim sqlDatadapter As New SqlDataAdapter(sqlSelectCmd)
            ' Fill runs the procedure on the open connection and reads all results. Output
            ' parameter values are only set once the results are consumed, so the copy-back must
            ' come after this call.
            sqlDatadapter.Fill(outputDataSet)

            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    params.Item(strParamName) = sqlSelectCmd.Parameters(strParamName).Value
                Next
            End If
            Return outputDataSet
        Finally
            mobjSqlConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Adds inputs only, with no timeout. Results come back as Tables(0), Tables(1) and so on, in
    ''' the order the procedure returns them.
    ''' </summary>
    Public Function GetMultipleResultSets(ByVal strSqlSPName As String, Optional ByRef params As Dictionary(Of String, Object) = Nothing) As DataSet
        Dim strKey As String
        Dim outputDataSet As DataSet
        Dim sqlSelectCmd As SqlCommand
        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            sqlSelectCmd = mobjSqlConn.CreateCommand
            sqlSelectCmd.CommandTimeout = 0 'no timeout
            sqlSelectCmd.CommandType = CommandType.StoredProcedure
            sqlSelectCmd.CommandText = strSqlSPName
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    sqlSelectCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next
            End If
            outputDataSet = New DataSet
            Dim sqlDatadapter As New SqlDataAdapter(sqlSelectCmd)
            sqlDatadapter.Fill(outputDataSet)
            Return outputDataSet
        Finally
            mobjSqlConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataSet whose first table holds the requested page, using a zero-based index. Its
    ''' second table has one RecordCount row with the total row count of dt.
    ''' </summary>
    Public Function FilterDataPageWise(ByVal dt As DataTable, ByVal intCurrentPageIndex As Integer, ByVal intPageSize As Integer) As DataSet
        Dim objDt As New DataTable
        Dim objDsFilter As New DataSet()
        Dim intCurrentPage As Integer = intCurrentPageIndex
        ' Example: index 2 and size 10 skip 20 rows and take the next 10. On a 25-row table that
        ' yields rows 21 to 25, with RecordCount 25.
        Dim query = From row In dt.AsEnumerable().Skip(intCurrentPage * intPageSize).Take(intPageSize).ToArray()

        ' CopyToDataTable throws on an empty sequence, so an empty page takes the Else branch.
        If query.Count > 0 Then
            objDsFilter.Tables.Add(query.CopyToDataTable)
            objDt.Columns.Add("RecordCount", GetType(System.Int32))
            objDt.Rows.Add(dt.Rows.Count)
            objDsFilter.Tables.Add(objDt)
            objDsFilter.AcceptChanges()
        Else

            ' An empty page, such as index 3 with size 10 on 25 rows (30 skipped), returns a copy
            ' of the whole table. A past-end page therefore gives all rows, not none.
            Dim objDataTable As New DataTable
            objDataTable = dt.Copy
            objDsFilter.Tables.Add(objDataTable)
            objDt.Columns.Add("RecordCount", GetType(System.Int32))
            objDt.Rows.Add(dt.Rows.Count)
            objDsFilter.Tables.Add(objDt)
            objDsFilter.AcceptChanges()
        End If
        Return objDsFilter
    End Function
    ''' <summary>
    ''' Returns the first column of the first row of the first result set, or Nothing when no row
    ''' comes back. A NULL in that cell is returned as DBNull.Value.
    ''' </summary>
    Public Function GetSingleResult(ByVal strSPName As String, ByRef params As Dictionary(Of String, Object), Optional ByVal outParams As List(Of String) = Nothing) As Object
        Dim strKey As String
        Dim sqlSelectCmd As SqlCommand
        Dim dt As DataTable
        Dim obj As Object

        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            sqlSelectCmd = mobjSqlConn.CreateCommand
            sqlSelectCmd.CommandType = CommandType.StoredProcedure
            sqlSelectCmd.CommandText = strSPName
            sqlSelectCmd.CommandTimeout = 120
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    sqlSelectCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next
                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In sqlSelectCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            ' Only the direction changes here; no size is set, unlike the
                            ' ExecuteStoredProcedure overloads.
                            param.Direction = ParameterDirection.InputOutput
                        Else
                        End If
                    Next
                End If
            End If
            dt = New DataTable
            Dim sqlDatadapter As New SqlDataAdapter(sqlSelectCmd)
            sqlDatadapter.Fill(dt)

            If Not dt Is Nothing And dt.Rows.Count > 0 Then
                obj = dt.Rows(0).Item(0)
            Else
                obj = Nothing
            End If

            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    params.Item(strParamName) = sqlSelectCmd.Parameters(strParamName).Value
                Next
            End If
            Return obj
        Finally
            mobjSqlConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Fills one DataTable from the first result set with a 120-second timeout, then copies output
    ''' parameters back.
    ''' </summary>
    Public Function GetSingleTableResultSet(ByVal strSPName As String, ByRef params As Dictionary(Of String, Object), Optional ByVal outParams As List(Of String) = Nothing) As DataTable
        Dim strKey As String
        Dim sqlSelectCmd As SqlCommand
        Dim dt As DataTable
        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            sqlSelectCmd = mobjSqlConn.CreateCommand

            sqlSelectCmd.CommandTimeout = 120 'two min wait time for command to execute
            sqlSelectCmd.CommandType = CommandType.StoredProcedure
            sqlSelectCmd.CommandText = strSPName
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    sqlSelectCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next
                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In sqlSelectCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            param.Direction = ParameterDirection.InputOutput
                        Else
                        End If
                    Next
                End If
            End If
            dt = New DataTable
            Dim sqlDatadapter As New SqlDataAdapter(sqlSelectCmd)
            sqlDatadapter.Fill(dt)
            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    params.Item(strParamName) = sqlSelectCmd.Parameters(strParamName).Value
                Next
            End If
            Return dt
        Finally
            mobjSqlConn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Same as GetSingleTableResultSet but keeps the SqlCommand default timeout of 30 seconds. It
    ''' returns only the first result set, as a DataTable.
    ''' </summary>
    Public Function GetMultipleResultSetsdt(ByVal strSQlSPName As String, ByRef params As Dictionary(Of String, Object), Optional ByVal outParams As List(Of String) = Nothing) As DataTable
        Dim strKey As String
        Dim ouputDatatable As DataTable
        Dim sqlSelectCmd As SqlCommand
        Try
            If mobjSqlConn.State = ConnectionState.Closed Then
                mobjSqlConn.Open()
            End If
            sqlSelectCmd = mobjSqlConn.CreateCommand
            sqlSelectCmd.CommandType = CommandType.StoredProcedure
            sqlSelectCmd.CommandText = strSQlSPName
            If params IsNot Nothing Then
                For Each strKey In params.Keys
                    sqlSelectCmd.Parameters.AddWithValue(strKey, params.Item(strKey))
                Next
                If outParams IsNot Nothing Then
                    For Each param As SqlParameter In sqlSelectCmd.Parameters
                        If outParams.Contains(param.ParameterName) Then
                            param.Direction = ParameterDirection.InputOutput
                        Else
                        End If
                    Next
                End If
            End If
            ouputDatatable = New DataTable
            Dim sqlDatadapter As New SqlDataAdapter(sqlSelectCmd)
            sqlDatadapter.Fill(ouputDatatable)
            If outParams IsNot Nothing Then
                For Each strParamName As String In outParams
                    params.Item(strParamName) = sqlSelectCmd.Parameters(strParamName).Value
                Next
            End If
            Return ouputDatatable
        Finally
            mobjSqlConn.Close()

        End Try
    End Function
End Class
