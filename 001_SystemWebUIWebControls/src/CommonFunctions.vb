Imports Microsoft.VisualBasic
Imports System.Data
Imports System
Imports System.Web.UI
Imports System.Web

Public Class CommonFunctions
    Public Shared Function ClearControl(ByVal pageControls As ControlCollection) As Integer
        For Each pageControl As Control In pageControls
            If pageControl.ID IsNot Nothing Then
                If TypeOf pageControl.FindControl(pageControl.ID) Is TextBox Then
                    Dim txt As TextBox = CType(pageControl.FindControl(pageControl.ID), TextBox)
                    txt.Text = ""
                End If
            End If

            If pageControl.HasControls Then
                CommonFunctions.ClearControl(pageControl.Controls)
            End If
        Next

        Return 0
    End Function

    Public Shared Sub SetImageName(ByVal lblImage As Label)
        Dim ds As New DataSet()
        Dim dt As New DataTable()
        If Not IsNothing(HttpContext.Current.Session("ImageXMLTable")) Then
            Dim sr As New System.IO.StringReader(HttpContext.Current.Session("ImageXMLTable"))
            ds.ReadXml(sr)
            dt = ds.Tables(0)
            For Each dr As DataRow In dt.Rows
                If dr("Doc_Id") = 0 Then
                    lblImage.Text = dr("Location").trim()
                End If
            Next dr
        End If
    End Sub

    Public Shared Sub SaveImage(ByVal strDocType As String, ByVal intDocTypeId As Integer, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal image As Image)

        Dim DocumentService As New DocumentManagementService.DocumentManagementService
        Dim listString As New List(Of String)
        Dim ds As New DataSet()
        Dim dt As New DataTable()

    End Sub

    Public Shared Sub ShowImage(ByVal strDocType As String, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal image As Image, ByVal imguploadbtn As Button, ByVal imgRemoveBtn As Button)
        Dim dt As New DataTable
    End Sub

    Public Shared Sub ShowImage(ByVal strDocType As String, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal image As Image, ByVal imguploadbtn As ImageButton, ByVal imgRemoveBtn As ImageButton)
        Dim dt As New DataTable
    End Sub

    Public Shared Function UploadImageScript(ByVal intElementId As Integer, ByVal strDocType As String, ByVal intDocTypeId As Integer) As String
        Dim strScript As String = "<script language ='javascript' type ='text/javascript'>window.showModalDialog('UploadImage.aspx?DocRefID=" & intElementId & "&DocType=" & strDocType.Trim & " &DocTypeId=" & intDocTypeId & " ','','dialogWidth:700px; dialogHeight:50px;center:yes;resizable:no;edge:sunken,scroll=yes');   __doPostBack('', '');</script>"
        Return strScript
    End Function

    Public Shared Sub RemoveImage(ByVal strDocType As String, ByVal intDocRefId As Integer, ByVal intDocTypeId As Integer, ByVal image As Image)
        Dim dt As New DataTable()
        Dim DocuService As New DocumentManagementService.DocumentManagementService()
        Dim intRemove As Integer = 0

    End Sub

    Public Shared Sub SaveDocument(ByVal strDocType As String, ByVal intDocTypeId As Integer, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal remark As String)
        Dim DocumentService As New DocumentManagementService.DocumentManagementService
    End Sub
End Class
