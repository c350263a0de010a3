Imports System.Xml.Serialization

''' <summary>
''' These tests feed the service proxy types hand-written XML, of the kind the services return, and
''' check which fields are filled.
''' </summary>
Public Class ServiceXmlTests
    ' The document's root stands in the namespace that the type's XmlType attribute names.
    Private Shared Function Read(Of T)(ByVal xml As String) As T
        ' Single throws unless the type carries exactly one XmlType attribute. That attribute's
        ' namespace becomes the serializer's default, so the root element is matched in it.
        Dim ns = GetType(T).GetCustomAttributes(GetType(XmlTypeAttribute), False).Cast(Of XmlTypeAttribute)().Single().Namespace
        Return CType(New XmlSerializer(GetType(T), ns).Deserialize(New StringReader(xml)), T)
    End Function

    <Fact>
    Public Sub AlertTrayData_ReadsItsListsInTheAlertDataNamespace()
        ' The list elements share the root's default namespace, while their items are in the
        ' prefixed one. The root name contains a dot.
        Dim data = Read(Of AlertServiceNotification.AlertTrayTransactionResponseAlertTrayTransactionData)(
            "<AlertTrayTransactionResponse.AlertTrayTransactionData xmlns=""http://schemas.datacontract.org/2004/07/HighriseAlertServiceResponse"" xmlns:a=""http://schemas.datacontract.org/2004/07/AlertData"">" &
            "<lstAlertTrayStatusCount><a:AlertTrayStatusCount><a:TrayCount>4</a:TrayCount><a:TrayStatus>2</a:TrayStatus></a:AlertTrayStatusCount></lstAlertTrayStatusCount>" &
            "<lstAlertTrayTransaction><a:AlertTrayTransaction><a:PageIndex>1</a:PageIndex><a:TrayId>9</a:TrayId><a:TrayName>Birthday</a:TrayName></a:AlertTrayTransaction></lstAlertTrayTransaction>" &
            "<lstAlertTrayTransactionCount><a:AlertTrayTransactionCount/></lstAlertTrayTransactionCount>" &
            "</AlertTrayTransactionResponse.AlertTrayTransactionData>")
        Assert.Equal(4, data.lstAlertTrayStatusCount(0).TrayCount)
        Assert.Equal(2, data.lstAlertTrayStatusCount(0).TrayStatus)
        Assert.Equal(1, data.lstAlertTrayTransaction(0).PageIndex)
        Assert.Equal("Birthday", data.lstAlertTrayTransaction(0).TrayName)
        ' An empty, self-closed item still counts as one list entry.
        Assert.Single(data.lstAlertTrayTransactionCount)
    End Sub

    <Fact>
    Public Sub DocumentResponse_ReadsTheBaseResponseAndItsDocuments()
        ' The base response fields, ClientMessage and IsSuccess, sit in the root's namespace
        ' beside the documents.
        Dim response = Read(Of DocumentManagementService.DocumentResponse)(
            "<DocumentResponse xmlns=""http://schemas.datacontract.org/2004/07/HighriseResponse"" xmlns:d=""http://schemas.datacontract.org/2004/07/HighriseEntity.DocumentManagement"">" &
            "<ClientMessage>Success</ClientMessage><IsSuccess>true</IsSuccess>" &
            "<lstDocuments><d:Document><d:Doc_Id>7</d:Doc_Id><d:Original_File_Name>plan.pdf</d:Original_File_Name></d:Document>" &
            "<d:Document><d:Doc_Id>8</d:Doc_Id></d:Document></lstDocuments>" &
            "</DocumentResponse>")
        Assert.True(response.IsSuccess)
        Assert.Equal("Success", response.ClientMessage)
        ' Documents keep their order, 7 then 8. The second has no file name, which does not stop
        ' it being read.
        Assert.Equal({7, 8}, response.lstDocuments.Select(Function(d) d.Doc_Id).ToArray())
        Assert.Equal("plan.pdf", response.lstDocuments(0).Original_File_Name)
    End Sub
End Class
