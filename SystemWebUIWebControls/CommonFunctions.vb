' Helpers for web pages that keep an image or document per record through a
' DocumentManagementService client. SaveImage and SaveDocument build a document with NewDocument
' and save it. ShowImage looks the record up with Filter and switches the image and its upload and
' remove buttons, and RemoveImage deletes what a narrower filter finds. NewDocument and Filter
' both stamp SessionManager.GUID, so saves and lookups carry the same value. UploadImageScript
' returns script for an upload page, and ClearControl and SetImageName work on controls and
' session data alone.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System
Imports System.Web.UI
Imports System.Web

Public Class CommonFunctions
    ''' <summary>
    ''' Walks the control tree depth-first by recursion. A control whose own ID resolves through
    ''' FindControl to a TextBox has its text emptied. A control without an ID is not cleared, but
    ''' its children are still visited. The result is always 0.
    ''' </summary>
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
        ' Reads the XML held in session key ImageXMLTable into a DataSet and scans its first
        ' table. With no session value, the label is left as it is.
        If Not IsNothing(HttpContext.Current.Session("ImageXMLTable")) Then
            Dim sr As New System.IO.StringReader(HttpContext.Current.Session("ImageXMLTable"))
            ds.ReadXml(sr)
            dt = ds.Tables(0)
            For Each dr As DataRow In dt.Rows
                ' Every row with Doc_Id 0 overwrites the label, so the last such row wins: for
                ' rows with Doc_Id 3, then 0, then 0, the label gets the third row's trimmed
                ' Location.
                If dr("Doc_Id") = 0 Then
                    lblImage.Text = dr("Location").trim()
                End If
            Next dr
        End If
    End Sub

    ''' <summary>
    ''' Saves a document with an empty remark, then points the image at the full strFilePath. The
    ''' stored Location keeps only the file name, so a path ending in \photos\a.png is stored as
    ''' a.png.
    ''' </summary>
    Public Shared Sub SaveImage(ByVal strDocType As String, ByVal intDocTypeId As Integer, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal image As Image)

        Dim DocumentService As New DocumentManagementService.DocumentManagementService
        DocumentService.SaveDocument(NewDocument(strDocType, intDocTypeId, intDocRefId, strFilePath, ""))
        image.ImageUrl = strFilePath
    End Sub

    ''' <summary>
    ''' Shows the record's stored image, strFilePath being the folder it is served from, and offers
    ''' upload when there is none and removal when there is one.
    ''' </summary>
    Public Shared Sub ShowImage(ByVal strDocType As String, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal image As Image, ByVal imguploadbtn As Button, ByVal imgRemoveBtn As Button)
        ' The cast to WebControl makes overload resolution pick the private ShowImage. Passing the
        ' Button unchanged would select this same overload again and recurse without end.
        ShowImage(strDocType, intDocRefId, strFilePath, image, CType(imguploadbtn, WebControl), imgRemoveBtn)
    End Sub

    Public Shared Sub ShowImage(ByVal strDocType As String, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal image As Image, ByVal imguploadbtn As ImageButton, ByVal imgRemoveBtn As ImageButton)
        ' Same routing as the Button overload, for image buttons.
        ShowImage(strDocType, intDocRefId, strFilePath, image, CType(imguploadbtn, WebControl), imgRemoveBtn)
    End Sub

    Private Shared Sub ShowImage(ByVal strDocType As String, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal image As Image, ByVal imguploadbtn As WebControl, ByVal imgRemoveBtn As WebControl)
        ' Only the first returned document is shown. A Nothing or empty list counts as no image.
        Dim documents = New DocumentManagementService.DocumentManagementService().GetDocuments(Filter(strDocType, intDocRefId)).lstDocuments
        Dim found As Boolean = documents IsNot Nothing AndAlso documents.Length > 0
        If found Then
            ' strFilePath is prefixed as it is, so it must end with its own separator: a folder
            ' /Images/ and Location a.png give /Images/a.png.
            image.ImageUrl = strFilePath & documents(0).Location
        Else
            image.ImageUrl = ""
        End If
        ' Exactly one of the two buttons is visible after each call: upload when there is no
        ' image, remove when there is one.
        imguploadbtn.Visible = Not found
        imgRemoveBtn.Visible = found
    End Sub

    Public Shared Function UploadImageScript(ByVal intElementId As Integer, ByVal strDocType As String, ByVal intDocTypeId As Integer) As String
        ' showModalDialog blocks until the upload window closes, and the __doPostBack that follows
        ' then posts the page back. The markup is only returned, so the caller has to emit it.
        Dim strScript As String = "<script language ='javascript' type ='text/javascript'>window.showModalDialog('UploadImage.aspx?DocRefID=" & intElementId & "&DocType=" & strDocType.Trim & " &DocTypeId=" & intDocTypeId & " ','','dialogWidth:700px; dialogHeight:50px;center:yes;resizable:no;edge:sunken,scroll=yes');   __doPostBack('', '');</script>"
        Return strScript
    End Function

    Public Shared Sub RemoveImage(ByVal strDocType As String, ByVal intDocRefId As Integer, ByVal intDocTypeId As Integer, ByVal image As Image)
        Dim DocuService As New DocumentManagementService.DocumentManagementService()
        Dim intRemove As Integer = 0
        Dim filterDocuments = Filter(strDocType, intDocRefId)
        ' Unlike ShowImage, this lookup is also narrowed to intDocTypeId.
        filterDocuments.DocType_Id = intDocTypeId
        filterDocuments.DocType_IdSpecified = True
        Dim documents = DocuService.GetDocuments(filterDocuments).lstDocuments
        If documents IsNot Nothing Then
            For Each document In documents
                Dim objDelete As New DocumentManagementService.DocumentDelete
                objDelete.SrNo = document.Sr_No
                objDelete.SrNoSpecified = True
                ' Each match is deleted by its Sr_No, and only successful deletes are counted. The
                ' image is cleared only if at least one delete succeeded, and the buttons are not
                ' switched here.
                If DocuService.DeleteDocument(objDelete).IsSuccess Then
                    intRemove += 1
                End If
            Next
        End If
        If intRemove > 0 Then
            image.ImageUrl = ""
        End If
    End Sub

    ''' <summary>
    ''' Same save as SaveImage, but with a caller-supplied remark and no control to update.
    ''' </summary>
    Public Shared Sub SaveDocument(ByVal strDocType As String, ByVal intDocTypeId As Integer, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal remark As String)
        Dim DocumentService As New DocumentManagementService.DocumentManagementService
        DocumentService.SaveDocument(NewDocument(strDocType, intDocTypeId, intDocRefId, strFilePath, remark))
    End Sub

    ''' <summary>
    ''' A document of the record intDocRefId, stored under its file's name.
    ''' </summary>
    Private Shared Function NewDocument(ByVal strDocType As String, ByVal intDocTypeId As Integer, ByVal intDocRefId As Integer, ByVal strFilePath As String, ByVal remark As String) As DocumentManagementService.Document
        Dim objDocument As New DocumentManagementService.Document
        objDocument.Doc_Type = strDocType
        objDocument.DocType_Id = intDocTypeId
        objDocument.DocType_IdSpecified = True
        objDocument.Entity_Id = intDocRefId
        objDocument.Entity_IdSpecified = True
        ' Location and Original_File_Name both get the bare file name, so the directory of
        ' strFilePath is dropped. ShowImage later rebuilds the URL from a folder plus this name.
        objDocument.Location = IO.Path.GetFileName(strFilePath)
        objDocument.Original_File_Name = IO.Path.GetFileName(strFilePath)
        objDocument.Remark = remark
        ' Filter sends the same SessionManager.GUID, so documents saved here are matched by later
        ' lookups that use that value.
        objDocument.GUID = SessionManager.GUID
        objDocument.GUIDSpecified = True
        Return objDocument
    End Function

    ''' <summary>
    ''' Selects the documents of one type of the record intDocRefId.
    ''' </summary>
    Private Shared Function Filter(ByVal strDocType As String, ByVal intDocRefId As Integer) As DocumentManagementService.DocumentFilter
        Dim objFilter As New DocumentManagementService.DocumentFilter
        objFilter.strDoc_Type = strDocType
        objFilter.Entity_Id = intDocRefId
        objFilter.Entity_IdSpecified = True
        objFilter.GUID = SessionManager.GUID
        objFilter.GUIDSpecified = True
        Return objFilter
    End Function
End Class
