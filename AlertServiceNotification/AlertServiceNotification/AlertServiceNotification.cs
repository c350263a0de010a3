namespace AlertServiceNotification {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.CodeDom;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(TypeName="AlertTrayTransactionResponse.AlertTrayTransactionData", Namespace="http://schemas.datacontract.org/2004/07/HighriseAlertServiceResponse")]
    public class AlertTrayTransactionResponseAlertTrayTransactionData {
        
        private AlertTrayStatusCount[] lstAlertTrayStatusCountField;
        
        private AlertTrayTransaction[] lstAlertTrayTransactionField;
        
        private AlertTrayTransactionCount[] lstAlertTrayTransactionCountField;
        
        [System.Xml.Serialization.XmlArrayAttribute(IsNullable=true)]
        [System.Xml.Serialization.XmlArrayItemAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
        public AlertTrayStatusCount[] lstAlertTrayStatusCount {
            get {
                return this.lstAlertTrayStatusCountField;
            }
            set {
                this.lstAlertTrayStatusCountField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(IsNullable=true)]
        [System.Xml.Serialization.XmlArrayItemAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
        public AlertTrayTransaction[] lstAlertTrayTransaction {
            get {
                return this.lstAlertTrayTransactionField;
            }
            set {
                this.lstAlertTrayTransactionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(IsNullable=true)]
        [System.Xml.Serialization.XmlArrayItemAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
        public AlertTrayTransactionCount[] lstAlertTrayTransactionCount {
            get {
                return this.lstAlertTrayTransactionCountField;
            }
            set {
                this.lstAlertTrayTransactionCountField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(AlertTrayTransaction))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Contactchecklist))]
    public class Pagination {
        
        private int pageIndexField;
        
        private bool pageIndexFieldSpecified;
        
        private int pageSizeField;
        
        private bool pageSizeFieldSpecified;
        
        public int PageIndex {
            get {
                return this.pageIndexField;
            }
            set {
                this.pageIndexField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool PageIndexSpecified {
            get {
                return this.pageIndexFieldSpecified;
            }
            set {
                this.pageIndexFieldSpecified = value;
            }
        }
        
        public int PageSize {
            get {
                return this.pageSizeField;
            }
            set {
                this.pageSizeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool PageSizeSpecified {
            get {
                return this.pageSizeFieldSpecified;
            }
            set {
                this.pageSizeFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    public class AlertTrayTransaction : Pagination {
        
        private int alertTypeField;
        
        private bool alertTypeFieldSpecified;
        
        private int clikedField;
        
        private bool clikedFieldSpecified;
        
        private string completedOnField;
        
        private int failureInNosField;
        
        private bool failureInNosFieldSpecified;
        
        private int gUIDField;
        
        private bool gUIDFieldSpecified;
        
        private int moduleIdField;
        
        private bool moduleIdFieldSpecified;
        
        private int openedField;
        
        private bool openedFieldSpecified;
        
        private int pendingField;
        
        private bool pendingFieldSpecified;
        
        private int priorityField;
        
        private bool priorityFieldSpecified;
        
        private string processedByField;
        
        private string remarkField;
        
        private string scheduledOnField;
        
        private string startedOnField;
        
        private int successInNosField;
        
        private bool successInNosFieldSpecified;
        
        private int totalField;
        
        private bool totalFieldSpecified;
        
        private int trayDiscardField;
        
        private bool trayDiscardFieldSpecified;
        
        private int trayIdField;
        
        private bool trayIdFieldSpecified;
        
        private string trayNameField;
        
        private int trayStatusField;
        
        private bool trayStatusFieldSpecified;
        
        public int AlertType {
            get {
                return this.alertTypeField;
            }
            set {
                this.alertTypeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool AlertTypeSpecified {
            get {
                return this.alertTypeFieldSpecified;
            }
            set {
                this.alertTypeFieldSpecified = value;
            }
        }
        
        public int Cliked {
            get {
                return this.clikedField;
            }
            set {
                this.clikedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ClikedSpecified {
            get {
                return this.clikedFieldSpecified;
            }
            set {
                this.clikedFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string CompletedOn {
            get {
                return this.completedOnField;
            }
            set {
                this.completedOnField = value;
            }
        }
        
        public int FailureInNos {
            get {
                return this.failureInNosField;
            }
            set {
                this.failureInNosField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool FailureInNosSpecified {
            get {
                return this.failureInNosFieldSpecified;
            }
            set {
                this.failureInNosFieldSpecified = value;
            }
        }
        
        public int GUID {
            get {
                return this.gUIDField;
            }
            set {
                this.gUIDField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool GUIDSpecified {
            get {
                return this.gUIDFieldSpecified;
            }
            set {
                this.gUIDFieldSpecified = value;
            }
        }
        
        public int ModuleId {
            get {
                return this.moduleIdField;
            }
            set {
                this.moduleIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ModuleIdSpecified {
            get {
                return this.moduleIdFieldSpecified;
            }
            set {
                this.moduleIdFieldSpecified = value;
            }
        }
        
        public int Opened {
            get {
                return this.openedField;
            }
            set {
                this.openedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool OpenedSpecified {
            get {
                return this.openedFieldSpecified;
            }
            set {
                this.openedFieldSpecified = value;
            }
        }
        
        public int Pending {
            get {
                return this.pendingField;
            }
            set {
                this.pendingField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool PendingSpecified {
            get {
                return this.pendingFieldSpecified;
            }
            set {
                this.pendingFieldSpecified = value;
            }
        }
        
        public int Priority {
            get {
                return this.priorityField;
            }
            set {
                this.priorityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool PrioritySpecified {
            get {
                return this.priorityFieldSpecified;
            }
            set {
                this.priorityFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ProcessedBy {
            get {
                return this.processedByField;
            }
            set {
                this.processedByField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Remark {
            get {
                return this.remarkField;
            }
            set {
                this.remarkField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ScheduledOn {
            get {
                return this.scheduledOnField;
            }
            set {
                this.scheduledOnField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string StartedOn {
            get {
                return this.startedOnField;
            }
            set {
                this.startedOnField = value;
            }
        }
        
        public int SuccessInNos {
            get {
                return this.successInNosField;
            }
            set {
                this.successInNosField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SuccessInNosSpecified {
            get {
                return this.successInNosFieldSpecified;
            }
            set {
                this.successInNosFieldSpecified = value;
            }
        }
        
        public int Total {
            get {
                return this.totalField;
            }
            set {
                this.totalField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TotalSpecified {
            get {
                return this.totalFieldSpecified;
            }
            set {
                this.totalFieldSpecified = value;
            }
        }
        
        public int TrayDiscard {
            get {
                return this.trayDiscardField;
            }
            set {
                this.trayDiscardField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TrayDiscardSpecified {
            get {
                return this.trayDiscardFieldSpecified;
            }
            set {
                this.trayDiscardFieldSpecified = value;
            }
        }
        
        public int TrayId {
            get {
                return this.trayIdField;
            }
            set {
                this.trayIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TrayIdSpecified {
            get {
                return this.trayIdFieldSpecified;
            }
            set {
                this.trayIdFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string TrayName {
            get {
                return this.trayNameField;
            }
            set {
                this.trayNameField = value;
            }
        }
        
        public int TrayStatus {
            get {
                return this.trayStatusField;
            }
            set {
                this.trayStatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TrayStatusSpecified {
            get {
                return this.trayStatusFieldSpecified;
            }
            set {
                this.trayStatusFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    public class AlertTrayStatusCount {
        
        private int trayCountField;
        
        private bool trayCountFieldSpecified;
        
        private int trayStatusField;
        
        private bool trayStatusFieldSpecified;
        
        public int TrayCount {
            get {
                return this.trayCountField;
            }
            set {
                this.trayCountField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TrayCountSpecified {
            get {
                return this.trayCountFieldSpecified;
            }
            set {
                this.trayCountFieldSpecified = value;
            }
        }
        
        public int TrayStatus {
            get {
                return this.trayStatusField;
            }
            set {
                this.trayStatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TrayStatusSpecified {
            get {
                return this.trayStatusFieldSpecified;
            }
            set {
                this.trayStatusFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    public class Contactchecklist : Pagination {
        
        private string alert_BCCField;
        
        private string alert_CCField;
        
        private string alert_FromField;
        
        private string alert_ToField;
        
        private int alert_TypeField;
        
        private bool alert_TypeFieldSpecified;
        
        private string attacheFileNameField;
        
        private int brokerField;
        
        private bool brokerFieldSpecified;
        
        private string categoryList1Field;
        
        private string categoryList2Field;
        
        private string categoryList3Field;
        
        private string categoryList4Field;
        
        private string categoryList5Field;
        
        private string creation_DateField;
        
        private string enquieriesField;
        
        private int eventIdField;
        
        private bool eventIdFieldSpecified;
        
        private string fromDateField;
        
        private int gUIDField;
        
        private bool gUIDFieldSpecified;
        
        private int iSBrokerField;
        
        private bool iSBrokerFieldSpecified;
        
        private int iSContractorField;
        
        private bool iSContractorFieldSpecified;
        
        private int iSCustomerField;
        
        private bool iSCustomerFieldSpecified;
        
        private int iSDatabaseField;
        
        private bool iSDatabaseFieldSpecified;
        
        private int iSEmployeesField;
        
        private bool iSEmployeesFieldSpecified;
        
        private int iSEnquiresField;
        
        private bool iSEnquiresFieldSpecified;
        
        private int iSSupplierField;
        
        private bool iSSupplierFieldSpecified;
        
        private bool isBulkMailField;
        
        private bool isBulkMailFieldSpecified;
        
        private string locationListField;
        
        private string messageField;
        
        private int module_idField;
        
        private bool module_idFieldSpecified;
        
        private int priorityField;
        
        private bool priorityFieldSpecified;
        
        private int projNoField;
        
        private bool projNoFieldSpecified;
        
        private int receptionTypeField;
        
        private bool receptionTypeFieldSpecified;
        
        private int ref_Id1Field;
        
        private bool ref_Id1FieldSpecified;
        
        private string ref_Id2Field;
        
        private string remarkField;
        
        private string schedule_DateField;
        
        private string sent_DateField;
        
        private string sourceinfolistField;
        
        private int statusField;
        
        private bool statusFieldSpecified;
        
        private string subjectField;
        
        private int template_IdField;
        
        private bool template_IdFieldSpecified;
        
        private string toDateField;
        
        private int transaction_IdField;
        
        private bool transaction_IdFieldSpecified;
        
        private int trayIdField;
        
        private bool trayIdFieldSpecified;
        
        private string trayNameField;
        
        private string user_NameField;
        
        private int contactTypeField;
        
        private bool contactTypeFieldSpecified;
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Alert_BCC {
            get {
                return this.alert_BCCField;
            }
            set {
                this.alert_BCCField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Alert_CC {
            get {
                return this.alert_CCField;
            }
            set {
                this.alert_CCField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Alert_From {
            get {
                return this.alert_FromField;
            }
            set {
                this.alert_FromField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Alert_To {
            get {
                return this.alert_ToField;
            }
            set {
                this.alert_ToField = value;
            }
        }
        
        public int Alert_Type {
            get {
                return this.alert_TypeField;
            }
            set {
                this.alert_TypeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Alert_TypeSpecified {
            get {
                return this.alert_TypeFieldSpecified;
            }
            set {
                this.alert_TypeFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AttacheFileName {
            get {
                return this.attacheFileNameField;
            }
            set {
                this.attacheFileNameField = value;
            }
        }
        
        public int Broker {
            get {
                return this.brokerField;
            }
            set {
                this.brokerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool BrokerSpecified {
            get {
                return this.brokerFieldSpecified;
            }
            set {
                this.brokerFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string CategoryList1 {
            get {
                return this.categoryList1Field;
            }
            set {
                this.categoryList1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string CategoryList2 {
            get {
                return this.categoryList2Field;
            }
            set {
                this.categoryList2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string CategoryList3 {
            get {
                return this.categoryList3Field;
            }
            set {
                this.categoryList3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string CategoryList4 {
            get {
                return this.categoryList4Field;
            }
            set {
                this.categoryList4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string CategoryList5 {
            get {
                return this.categoryList5Field;
            }
            set {
                this.categoryList5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Creation_Date {
            get {
                return this.creation_DateField;
            }
            set {
                this.creation_DateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Enquieries {
            get {
                return this.enquieriesField;
            }
            set {
                this.enquieriesField = value;
            }
        }
        
        public int EventId {
            get {
                return this.eventIdField;
            }
            set {
                this.eventIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool EventIdSpecified {
            get {
                return this.eventIdFieldSpecified;
            }
            set {
                this.eventIdFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string FromDate {
            get {
                return this.fromDateField;
            }
            set {
                this.fromDateField = value;
            }
        }
        
        public int GUID {
            get {
                return this.gUIDField;
            }
            set {
                this.gUIDField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool GUIDSpecified {
            get {
                return this.gUIDFieldSpecified;
            }
            set {
                this.gUIDFieldSpecified = value;
            }
        }
        
        public int ISBroker {
            get {
                return this.iSBrokerField;
            }
            set {
                this.iSBrokerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ISBrokerSpecified {
            get {
                return this.iSBrokerFieldSpecified;
            }
            set {
                this.iSBrokerFieldSpecified = value;
            }
        }
        
        public int ISContractor {
            get {
                return this.iSContractorField;
            }
            set {
                this.iSContractorField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ISContractorSpecified {
            get {
                return this.iSContractorFieldSpecified;
            }
            set {
                this.iSContractorFieldSpecified = value;
            }
        }
        
        public int ISCustomer {
            get {
                return this.iSCustomerField;
            }
            set {
                this.iSCustomerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ISCustomerSpecified {
            get {
                return this.iSCustomerFieldSpecified;
            }
            set {
                this.iSCustomerFieldSpecified = value;
            }
        }
        
        public int ISDatabase {
            get {
                return this.iSDatabaseField;
            }
            set {
                this.iSDatabaseField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ISDatabaseSpecified {
            get {
                return this.iSDatabaseFieldSpecified;
            }
            set {
                this.iSDatabaseFieldSpecified = value;
            }
        }
        
        public int ISEmployees {
            get {
                return this.iSEmployeesField;
            }
            set {
                this.iSEmployeesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ISEmployeesSpecified {
            get {
                return this.iSEmployeesFieldSpecified;
            }
            set {
                this.iSEmployeesFieldSpecified = value;
            }
        }
        
        public int ISEnquires {
            get {
                return this.iSEnquiresField;
            }
            set {
                this.iSEnquiresField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ISEnquiresSpecified {
            get {
                return this.iSEnquiresFieldSpecified;
            }
            set {
                this.iSEnquiresFieldSpecified = value;
            }
        }
        
        public int ISSupplier {
            get {
                return this.iSSupplierField;
            }
            set {
                this.iSSupplierField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ISSupplierSpecified {
            get {
                return this.iSSupplierFieldSpecified;
            }
            set {
                this.iSSupplierFieldSpecified = value;
            }
        }
        
        public bool IsBulkMail {
            get {
                return this.isBulkMailField;
            }
            set {
                this.isBulkMailField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool IsBulkMailSpecified {
            get {
                return this.isBulkMailFieldSpecified;
            }
            set {
                this.isBulkMailFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string LocationList {
            get {
                return this.locationListField;
            }
            set {
                this.locationListField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Message {
            get {
                return this.messageField;
            }
            set {
                this.messageField = value;
            }
        }
        
        public int Module_id {
            get {
                return this.module_idField;
            }
            set {
                this.module_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Module_idSpecified {
            get {
                return this.module_idFieldSpecified;
            }
            set {
                this.module_idFieldSpecified = value;
            }
        }
        
        public int Priority {
            get {
                return this.priorityField;
            }
            set {
                this.priorityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool PrioritySpecified {
            get {
                return this.priorityFieldSpecified;
            }
            set {
                this.priorityFieldSpecified = value;
            }
        }
        
        public int ProjNo {
            get {
                return this.projNoField;
            }
            set {
                this.projNoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ProjNoSpecified {
            get {
                return this.projNoFieldSpecified;
            }
            set {
                this.projNoFieldSpecified = value;
            }
        }
        
        public int ReceptionType {
            get {
                return this.receptionTypeField;
            }
            set {
                this.receptionTypeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ReceptionTypeSpecified {
            get {
                return this.receptionTypeFieldSpecified;
            }
            set {
                this.receptionTypeFieldSpecified = value;
            }
        }
        
        public int Ref_Id1 {
            get {
                return this.ref_Id1Field;
            }
            set {
                this.ref_Id1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Ref_Id1Specified {
            get {
                return this.ref_Id1FieldSpecified;
            }
            set {
                this.ref_Id1FieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Ref_Id2 {
            get {
                return this.ref_Id2Field;
            }
            set {
                this.ref_Id2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Remark {
            get {
                return this.remarkField;
            }
            set {
                this.remarkField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Schedule_Date {
            get {
                return this.schedule_DateField;
            }
            set {
                this.schedule_DateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Sent_Date {
            get {
                return this.sent_DateField;
            }
            set {
                this.sent_DateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Sourceinfolist {
            get {
                return this.sourceinfolistField;
            }
            set {
                this.sourceinfolistField = value;
            }
        }
        
        public int Status {
            get {
                return this.statusField;
            }
            set {
                this.statusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool StatusSpecified {
            get {
                return this.statusFieldSpecified;
            }
            set {
                this.statusFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Subject {
            get {
                return this.subjectField;
            }
            set {
                this.subjectField = value;
            }
        }
        
        public int Template_Id {
            get {
                return this.template_IdField;
            }
            set {
                this.template_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Template_IdSpecified {
            get {
                return this.template_IdFieldSpecified;
            }
            set {
                this.template_IdFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ToDate {
            get {
                return this.toDateField;
            }
            set {
                this.toDateField = value;
            }
        }
        
        public int Transaction_Id {
            get {
                return this.transaction_IdField;
            }
            set {
                this.transaction_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Transaction_IdSpecified {
            get {
                return this.transaction_IdFieldSpecified;
            }
            set {
                this.transaction_IdFieldSpecified = value;
            }
        }
        
        public int TrayId {
            get {
                return this.trayIdField;
            }
            set {
                this.trayIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TrayIdSpecified {
            get {
                return this.trayIdFieldSpecified;
            }
            set {
                this.trayIdFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string TrayName {
            get {
                return this.trayNameField;
            }
            set {
                this.trayNameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string User_Name {
            get {
                return this.user_NameField;
            }
            set {
                this.user_NameField = value;
            }
        }
        
        public int contactType {
            get {
                return this.contactTypeField;
            }
            set {
                this.contactTypeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool contactTypeSpecified {
            get {
                return this.contactTypeFieldSpecified;
            }
            set {
                this.contactTypeFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(TypeName="ContactResponse.contactData", Namespace="http://schemas.datacontract.org/2004/07/HighriseAlertServiceResponse")]
    public class ContactResponsecontactData {
        
        private Contact[] lstContactField;
        
        private ContactCount[] lstContactCountField;
        
        [System.Xml.Serialization.XmlArrayAttribute(IsNullable=true)]
        [System.Xml.Serialization.XmlArrayItemAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
        public Contact[] lstContact {
            get {
                return this.lstContactField;
            }
            set {
                this.lstContactField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(IsNullable=true)]
        [System.Xml.Serialization.XmlArrayItemAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
        public ContactCount[] lstContactCount {
            get {
                return this.lstContactCountField;
            }
            set {
                this.lstContactCountField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    public class Contact {
        
        private string alertTypeField;
        
        private string emailField;
        
        private string mobileField;
        
        private string nameField;
        
        private long contactIdField;
        
        private bool contactIdFieldSpecified;
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AlertType {
            get {
                return this.alertTypeField;
            }
            set {
                this.alertTypeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email {
            get {
                return this.emailField;
            }
            set {
                this.emailField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Mobile {
            get {
                return this.mobileField;
            }
            set {
                this.mobileField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Name {
            get {
                return this.nameField;
            }
            set {
                this.nameField = value;
            }
        }
        
        public long contactId {
            get {
                return this.contactIdField;
            }
            set {
                this.contactIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool contactIdSpecified {
            get {
                return this.contactIdFieldSpecified;
            }
            set {
                this.contactIdFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    public class ContactCount {
        
        private int contactCountField;
        
        private bool contactCountFieldSpecified;
        
        public int contactCount {
            get {
                return this.contactCountField;
            }
            set {
                this.contactCountField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool contactCountSpecified {
            get {
                return this.contactCountFieldSpecified;
            }
            set {
                this.contactCountFieldSpecified = value;
            }
        }
    }
}
