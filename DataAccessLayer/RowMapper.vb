Imports System.Reflection

Public Class RowMapper(Of T)

    Public Function MapRows(ByVal dt As DataTable) As List(Of T)
        Dim ReturnList As New List(Of T)
        Dim objT As Type = GetType(T)

        For Each dr As DataRow In dt.Rows
            ' T needs a parameterless constructor. Under late binding, the Object result is
            ' converted to T.
            Dim Obj As T = Activator.CreateInstance(objT)

            ' Only public fields are mapped, not properties. Each field name must exist as a
            ' column, or the row lookup throws. DBNull leaves the field at its default.
            For Each field As FieldInfo In objT.GetFields()
                If Not IsDBNull(dr(field.Name)) Then
                    field.SetValue(Obj, dr(field.Name))
                End If
            Next

            ReturnList.Add(Obj)
        Next

        Return ReturnList

    End Function

End Class
