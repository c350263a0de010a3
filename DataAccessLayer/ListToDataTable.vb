' Converts a list of objects into a DataTable named after T, with one column per public instance
' property and one row per item, read through reflection.
Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
Public Class ListToDataTable
    Public Function ToDataTable(Of T)(items As List(Of T)) As DataTable
        Dim dataTable = New DataTable(GetType(T).Name)
        ' Get all the properties
        Dim props As PropertyInfo() = GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        ' Columns get no type, so each defaults to String and the property values are stored in
        ' that form.
        For Each prop As PropertyInfo In props
            'Setting column names as Property names
            dataTable.Columns.Add(prop.Name)
        Next
        For Each item As T In items
            Dim values = New Object(props.Length - 1) {}
            For i As Integer = 0 To props.Length - 1
                'inserting property values to datatable rows
                values(i) = props(i).GetValue(item, Nothing)
            Next
            ' values(i) lines up with column i because both come from the same props array; an
            ' empty list yields the columns with no rows.
            dataTable.Rows.Add(values)
        Next
        Return dataTable
    End Function


End Class
