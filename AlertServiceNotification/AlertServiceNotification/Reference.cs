namespace AlertServiceNotification {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.ComponentModel;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class EventConfiguration {
        
        private int appNotification_FrequencyField;
        
        private bool appNotification_FrequencyFieldSpecified;
        
        private System.DateTime appNotification_LastRunDateField;
        
        private bool appNotification_LastRunDateFieldSpecified;
        
        private System.DateTime appNotification_StartDateField;
        
        private bool appNotification_StartDateFieldSpecified;
        
        private int appNotification_StatusField;
        
        private bool appNotification_StatusFieldSpecified;
        
        private string appNotification_TextField;
        
        private string attacheFileNameField;
        
        private int configuration_ForField;
        
        private bool configuration_ForFieldSpecified;
        
        private string configuration_ForIdsField;
        
        private int configuration_IdField;
        
        private bool configuration_IdFieldSpecified;
        
        private int configuration_ModeField;
        
        private bool configuration_ModeFieldSpecified;
        
        private string configuration_NameField;
        
        private string display_NameField;
        
        private int email_Account_IdField;
        
        private bool email_Account_IdFieldSpecified;
        
        private string email_BCCField;
        
        private string email_CCField;
        
        private int email_FrequencyField;
        
        private bool email_FrequencyFieldSpecified;
        
        private string email_IdField;
        
        private System.DateTime email_LastRunDateField;
        
        private bool email_LastRunDateFieldSpecified;
        
        private int email_OuboxValidityField;
        
        private bool email_OuboxValidityFieldSpecified;
        
        private int email_PriorityField;
        
        private bool email_PriorityFieldSpecified;
        
        private System.DateTime email_StartDateField;
        
        private bool email_StartDateFieldSpecified;
        
        private int email_StatusField;
        
        private bool email_StatusFieldSpecified;
        
        private string email_SubjectField;
        
        private string email_TextField;
        
        private string email_ToField;
        
        private int event_IdField;
        
        private bool event_IdFieldSpecified;
        
        private string event_NameField;
        
        private string flag_Event_TriggerField;
        
        private int gUIDField;
        
        private bool gUIDFieldSpecified;
        
        private int pOPUP_FrequencyField;
        
        private bool pOPUP_FrequencyFieldSpecified;
        
        private System.DateTime pOPUP_LastRunDateField;
        
        private bool pOPUP_LastRunDateFieldSpecified;
        
        private System.DateTime pOPUP_StartDateField;
        
        private bool pOPUP_StartDateFieldSpecified;
        
        private int pOPUP_StatusField;
        
        private bool pOPUP_StatusFieldSpecified;
        
        private string pOPUP_TextField;
        
        private int sMS_Account_IdField;
        
        private bool sMS_Account_IdFieldSpecified;
        
        private int sMS_DNDField;
        
        private bool sMS_DNDFieldSpecified;
        
        private int sMS_FrequencyField;
        
        private bool sMS_FrequencyFieldSpecified;
        
        private System.DateTime sMS_LastRunDateField;
        
        private bool sMS_LastRunDateFieldSpecified;
        
        private int sMS_OuboxValidityField;
        
        private bool sMS_OuboxValidityFieldSpecified;
        
        private int sMS_PriorityField;
        
        private bool sMS_PriorityFieldSpecified;
        
        private System.DateTime sMS_StartDateField;
        
        private bool sMS_StartDateFieldSpecified;
        
        private int sMS_StatusField;
        
        private bool sMS_StatusFieldSpecified;
        
        private string sMS_TOField;
        
        private string sMS_TextField;
        
        private int template_IdField;
        
        private bool template_IdFieldSpecified;
        
        private string template_NameField;
        
        private int totalCountField;
        
        private bool totalCountFieldSpecified;
        
        /// <remarks/>
        public int AppNotification_Frequency {
            get {
                return this.appNotification_FrequencyField;
            }
            set {
                this.appNotification_FrequencyField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool AppNotification_FrequencySpecified {
            get {
                return this.appNotification_FrequencyFieldSpecified;
            }
            set {
                this.appNotification_FrequencyFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime AppNotification_LastRunDate {
            get {
                return this.appNotification_LastRunDateField;
            }
            set {
                this.appNotification_LastRunDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool AppNotification_LastRunDateSpecified {
            get {
                return this.appNotification_LastRunDateFieldSpecified;
            }
            set {
                this.appNotification_LastRunDateFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime AppNotification_StartDate {
            get {
                return this.appNotification_StartDateField;
            }
            set {
                this.appNotification_StartDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool AppNotification_StartDateSpecified {
            get {
                return this.appNotification_StartDateFieldSpecified;
            }
            set {
                this.appNotification_StartDateFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int AppNotification_Status {
            get {
                return this.appNotification_StatusField;
            }
            set {
                this.appNotification_StatusField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool AppNotification_StatusSpecified {
            get {
                return this.appNotification_StatusFieldSpecified;
            }
            set {
                this.appNotification_StatusFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AppNotification_Text {
            get {
                return this.appNotification_TextField;
            }
            set {
                this.appNotification_TextField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AttacheFileName {
            get {
                return this.attacheFileNameField;
            }
            set {
                this.attacheFileNameField = value;
            }
        }
        
        /// <remarks/>
        public int Configuration_For {
            get {
                return this.configuration_ForField;
            }
            set {
                this.configuration_ForField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Configuration_ForSpecified {
            get {
                return this.configuration_ForFieldSpecified;
            }
            set {
                this.configuration_ForFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Configuration_ForIds {
            get {
                return this.configuration_ForIdsField;
            }
            set {
                this.configuration_ForIdsField = value;
            }
        }
        
        /// <remarks/>
        public int Configuration_Id {
            get {
                return this.configuration_IdField;
            }
            set {
                this.configuration_IdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Configuration_IdSpecified {
            get {
                return this.configuration_IdFieldSpecified;
            }
            set {
                this.configuration_IdFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Configuration_Mode {
            get {
                return this.configuration_ModeField;
            }
            set {
                this.configuration_ModeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Configuration_ModeSpecified {
            get {
                return this.configuration_ModeFieldSpecified;
            }
            set {
                this.configuration_ModeFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Configuration_Name {
            get {
                return this.configuration_NameField;
            }
            set {
                this.configuration_NameField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Display_Name {
            get {
                return this.display_NameField;
            }
            set {
                this.display_NameField = value;
            }
        }
        
        /// <remarks/>
        public int Email_Account_Id {
            get {
                return this.email_Account_IdField;
            }
            set {
                this.email_Account_IdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_Account_IdSpecified {
            get {
                return this.email_Account_IdFieldSpecified;
            }
            set {
                this.email_Account_IdFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_BCC {
            get {
                return this.email_BCCField;
            }
            set {
                this.email_BCCField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_CC {
            get {
                return this.email_CCField;
            }
            set {
                this.email_CCField = value;
            }
        }
        
        /// <remarks/>
        public int Email_Frequency {
            get {
                return this.email_FrequencyField;
            }
            set {
                this.email_FrequencyField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_FrequencySpecified {
            get {
                return this.email_FrequencyFieldSpecified;
            }
            set {
                this.email_FrequencyFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_Id {
            get {
                return this.email_IdField;
            }
            set {
                this.email_IdField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime Email_LastRunDate {
            get {
                return this.email_LastRunDateField;
            }
            set {
                this.email_LastRunDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_LastRunDateSpecified {
            get {
                return this.email_LastRunDateFieldSpecified;
            }
            set {
                this.email_LastRunDateFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Email_OuboxValidity {
            get {
                return this.email_OuboxValidityField;
            }
            set {
                this.email_OuboxValidityField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_OuboxValiditySpecified {
            get {
                return this.email_OuboxValidityFieldSpecified;
            }
            set {
                this.email_OuboxValidityFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Email_Priority {
            get {
                return this.email_PriorityField;
            }
            set {
                this.email_PriorityField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_PrioritySpecified {
            get {
                return this.email_PriorityFieldSpecified;
            }
            set {
                this.email_PriorityFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime Email_StartDate {
            get {
                return this.email_StartDateField;
            }
            set {
                this.email_StartDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_StartDateSpecified {
            get {
                return this.email_StartDateFieldSpecified;
            }
            set {
                this.email_StartDateFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Email_Status {
            get {
                return this.email_StatusField;
            }
            set {
                this.email_StatusField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_StatusSpecified {
            get {
                return this.email_StatusFieldSpecified;
            }
            set {
                this.email_StatusFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_Subject {
            get {
                return this.email_SubjectField;
            }
            set {
                this.email_SubjectField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_Text {
            get {
                return this.email_TextField;
            }
            set {
                this.email_TextField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_To {
            get {
                return this.email_ToField;
            }
            set {
                this.email_ToField = value;
            }
        }
        
        /// <remarks/>
        public int Event_Id {
            get {
                return this.event_IdField;
            }
            set {
                this.event_IdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Event_IdSpecified {
            get {
                return this.event_IdFieldSpecified;
            }
            set {
                this.event_IdFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Event_Name {
            get {
                return this.event_NameField;
            }
            set {
                this.event_NameField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Flag_Event_Trigger {
            get {
                return this.flag_Event_TriggerField;
            }
            set {
                this.flag_Event_TriggerField = value;
            }
        }
        
        /// <remarks/>
        public int GUID {
            get {
                return this.gUIDField;
            }
            set {
                this.gUIDField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool GUIDSpecified {
            get {
                return this.gUIDFieldSpecified;
            }
            set {
                this.gUIDFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int POPUP_Frequency {
            get {
                return this.pOPUP_FrequencyField;
            }
            set {
                this.pOPUP_FrequencyField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool POPUP_FrequencySpecified {
            get {
                return this.pOPUP_FrequencyFieldSpecified;
            }
            set {
                this.pOPUP_FrequencyFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime POPUP_LastRunDate {
            get {
                return this.pOPUP_LastRunDateField;
            }
            set {
                this.pOPUP_LastRunDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool POPUP_LastRunDateSpecified {
            get {
                return this.pOPUP_LastRunDateFieldSpecified;
            }
            set {
                this.pOPUP_LastRunDateFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime POPUP_StartDate {
            get {
                return this.pOPUP_StartDateField;
            }
            set {
                this.pOPUP_StartDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool POPUP_StartDateSpecified {
            get {
                return this.pOPUP_StartDateFieldSpecified;
            }
            set {
                this.pOPUP_StartDateFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int POPUP_Status {
            get {
                return this.pOPUP_StatusField;
            }
            set {
                this.pOPUP_StatusField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool POPUP_StatusSpecified {
            get {
                return this.pOPUP_StatusFieldSpecified;
            }
            set {
                this.pOPUP_StatusFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string POPUP_Text {
            get {
                return this.pOPUP_TextField;
            }
            set {
                this.pOPUP_TextField = value;
            }
        }
        
        /// <remarks/>
        public int SMS_Account_Id {
            get {
                return this.sMS_Account_IdField;
            }
            set {
                this.sMS_Account_IdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_Account_IdSpecified {
            get {
                return this.sMS_Account_IdFieldSpecified;
            }
            set {
                this.sMS_Account_IdFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int SMS_DND {
            get {
                return this.sMS_DNDField;
            }
            set {
                this.sMS_DNDField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_DNDSpecified {
            get {
                return this.sMS_DNDFieldSpecified;
            }
            set {
                this.sMS_DNDFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int SMS_Frequency {
            get {
                return this.sMS_FrequencyField;
            }
            set {
                this.sMS_FrequencyField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_FrequencySpecified {
            get {
                return this.sMS_FrequencyFieldSpecified;
            }
            set {
                this.sMS_FrequencyFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime SMS_LastRunDate {
            get {
                return this.sMS_LastRunDateField;
            }
            set {
                this.sMS_LastRunDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_LastRunDateSpecified {
            get {
                return this.sMS_LastRunDateFieldSpecified;
            }
            set {
                this.sMS_LastRunDateFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int SMS_OuboxValidity {
            get {
                return this.sMS_OuboxValidityField;
            }
            set {
                this.sMS_OuboxValidityField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_OuboxValiditySpecified {
            get {
                return this.sMS_OuboxValidityFieldSpecified;
            }
            set {
                this.sMS_OuboxValidityFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int SMS_Priority {
            get {
                return this.sMS_PriorityField;
            }
            set {
                this.sMS_PriorityField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_PrioritySpecified {
            get {
                return this.sMS_PriorityFieldSpecified;
            }
            set {
                this.sMS_PriorityFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime SMS_StartDate {
            get {
                return this.sMS_StartDateField;
            }
            set {
                this.sMS_StartDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_StartDateSpecified {
            get {
                return this.sMS_StartDateFieldSpecified;
            }
            set {
                this.sMS_StartDateFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int SMS_Status {
            get {
                return this.sMS_StatusField;
            }
            set {
                this.sMS_StatusField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_StatusSpecified {
            get {
                return this.sMS_StatusFieldSpecified;
            }
            set {
                this.sMS_StatusFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string SMS_TO {
            get {
                return this.sMS_TOField;
            }
            set {
                this.sMS_TOField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string SMS_Text {
            get {
                return this.sMS_TextField;
            }
            set {
                this.sMS_TextField = value;
            }
        }
        
        /// <remarks/>
        public int Template_Id {
            get {
                return this.template_IdField;
            }
            set {
                this.template_IdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Template_IdSpecified {
            get {
                return this.template_IdFieldSpecified;
            }
            set {
                this.template_IdFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Template_Name {
            get {
                return this.template_NameField;
            }
            set {
                this.template_NameField = value;
            }
        }
        
        /// <remarks/>
        public int TotalCount {
            get {
                return this.totalCountField;
            }
            set {
                this.totalCountField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TotalCountSpecified {
            get {
                return this.totalCountFieldSpecified;
            }
            set {
                this.totalCountFieldSpecified = value;
            }
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class TransactionlogsDetails {
        
        private string alertSubjectField;
        
        private string alertTextField;
        
        private string alert_FromField;
        
        private string alert_ToField;
        
        private string creation_DateField;
        
        private string remarkField;
        
        private string send_DateField;
        
        private string statusDescriptionField;
        
        private string eventNameField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AlertSubject {
            get {
                return this.alertSubjectField;
            }
            set {
                this.alertSubjectField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AlertText {
            get {
                return this.alertTextField;
            }
            set {
                this.alertTextField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Alert_From {
            get {
                return this.alert_FromField;
            }
            set {
                this.alert_FromField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Alert_To {
            get {
                return this.alert_ToField;
            }
            set {
                this.alert_ToField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Creation_Date {
            get {
                return this.creation_DateField;
            }
            set {
                this.creation_DateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Remark {
            get {
                return this.remarkField;
            }
            set {
                this.remarkField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Send_Date {
            get {
                return this.send_DateField;
            }
            set {
                this.send_DateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string StatusDescription {
            get {
                return this.statusDescriptionField;
            }
            set {
                this.statusDescriptionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string eventName {
            get {
                return this.eventNameField;
            }
            set {
                this.eventNameField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class Transactionlogs {
        
        private string account_IdField;
        
        private string alert_FromField;
        
        private int alert_TypeField;
        
        private bool alert_TypeFieldSpecified;
        
        private string creation_DateField;
        
        private string endDateField;
        
        private int event_IdField;
        
        private bool event_IdFieldSpecified;
        
        private int failField;
        
        private bool failFieldSpecified;
        
        private int gUIDField;
        
        private bool gUIDFieldSpecified;
        
        private int pageIndexField;
        
        private bool pageIndexFieldSpecified;
        
        private int pageSizeField;
        
        private bool pageSizeFieldSpecified;
        
        private int pendingField;
        
        private bool pendingFieldSpecified;
        
        private int recordCountField;
        
        private bool recordCountFieldSpecified;
        
        private int ref_Id1Field;
        
        private bool ref_Id1FieldSpecified;
        
        private int ref_Id2Field;
        
        private bool ref_Id2FieldSpecified;
        
        private string startdateField;
        
        private int successField;
        
        private bool successFieldSpecified;
        
        private int totalField;
        
        private bool totalFieldSpecified;
        
        private string user_NameField;
        
        private string eventNameField;
        
        private int ref1Field;
        
        private bool ref1FieldSpecified;
        
        private int ref2Field;
        
        private bool ref2FieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Account_Id {
            get {
                return this.account_IdField;
            }
            set {
                this.account_IdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Alert_From {
            get {
                return this.alert_FromField;
            }
            set {
                this.alert_FromField = value;
            }
        }
        
        /// <remarks/>
        public int Alert_Type {
            get {
                return this.alert_TypeField;
            }
            set {
                this.alert_TypeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Alert_TypeSpecified {
            get {
                return this.alert_TypeFieldSpecified;
            }
            set {
                this.alert_TypeFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Creation_Date {
            get {
                return this.creation_DateField;
            }
            set {
                this.creation_DateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string EndDate {
            get {
                return this.endDateField;
            }
            set {
                this.endDateField = value;
            }
        }
        
        /// <remarks/>
        public int Event_Id {
            get {
                return this.event_IdField;
            }
            set {
                this.event_IdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Event_IdSpecified {
            get {
                return this.event_IdFieldSpecified;
            }
            set {
                this.event_IdFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Fail {
            get {
                return this.failField;
            }
            set {
                this.failField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool FailSpecified {
            get {
                return this.failFieldSpecified;
            }
            set {
                this.failFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int GUID {
            get {
                return this.gUIDField;
            }
            set {
                this.gUIDField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool GUIDSpecified {
            get {
                return this.gUIDFieldSpecified;
            }
            set {
                this.gUIDFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int PageIndex {
            get {
                return this.pageIndexField;
            }
            set {
                this.pageIndexField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool PageIndexSpecified {
            get {
                return this.pageIndexFieldSpecified;
            }
            set {
                this.pageIndexFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int PageSize {
            get {
                return this.pageSizeField;
            }
            set {
                this.pageSizeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool PageSizeSpecified {
            get {
                return this.pageSizeFieldSpecified;
            }
            set {
                this.pageSizeFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Pending {
            get {
                return this.pendingField;
            }
            set {
                this.pendingField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool PendingSpecified {
            get {
                return this.pendingFieldSpecified;
            }
            set {
                this.pendingFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int RecordCount {
            get {
                return this.recordCountField;
            }
            set {
                this.recordCountField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool RecordCountSpecified {
            get {
                return this.recordCountFieldSpecified;
            }
            set {
                this.recordCountFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Ref_Id1 {
            get {
                return this.ref_Id1Field;
            }
            set {
                this.ref_Id1Field = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Ref_Id1Specified {
            get {
                return this.ref_Id1FieldSpecified;
            }
            set {
                this.ref_Id1FieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Ref_Id2 {
            get {
                return this.ref_Id2Field;
            }
            set {
                this.ref_Id2Field = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Ref_Id2Specified {
            get {
                return this.ref_Id2FieldSpecified;
            }
            set {
                this.ref_Id2FieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Startdate {
            get {
                return this.startdateField;
            }
            set {
                this.startdateField = value;
            }
        }
        
        /// <remarks/>
        public int Success {
            get {
                return this.successField;
            }
            set {
                this.successField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SuccessSpecified {
            get {
                return this.successFieldSpecified;
            }
            set {
                this.successFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int Total {
            get {
                return this.totalField;
            }
            set {
                this.totalField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TotalSpecified {
            get {
                return this.totalFieldSpecified;
            }
            set {
                this.totalFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string User_Name {
            get {
                return this.user_NameField;
            }
            set {
                this.user_NameField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string eventName {
            get {
                return this.eventNameField;
            }
            set {
                this.eventNameField = value;
            }
        }
        
        /// <remarks/>
        public int ref1 {
            get {
                return this.ref1Field;
            }
            set {
                this.ref1Field = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ref1Specified {
            get {
                return this.ref1FieldSpecified;
            }
            set {
                this.ref1FieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int ref2 {
            get {
                return this.ref2Field;
            }
            set {
                this.ref2Field = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ref2Specified {
            get {
                return this.ref2FieldSpecified;
            }
            set {
                this.ref2FieldSpecified = value;
            }
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class UserAccountList {
        
        private string userIdField;
        
        private string userNameField;
        
        /// <remarks/>
        public string UserId {
            get {
                return this.userIdField;
            }
            set {
                this.userIdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string UserName {
            get {
                return this.userNameField;
            }
            set {
                this.userNameField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class SMSGatewayAccountInformation {
        
        private string contactNoField;
        
        private string displayNameField;
        
        private string emailIDField;
        
        private string expiresOnDateField;
        
        private int sMSBalanceField;
        
        private bool sMSBalanceFieldSpecified;
        
        private int sMSLimitField;
        
        private bool sMSLimitFieldSpecified;
        
        private int sMSReminderLimitField;
        
        private bool sMSReminderLimitFieldSpecified;
        
        private int sMSUsedField;
        
        private bool sMSUsedFieldSpecified;
        
        private string startedOnDateField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ContactNo {
            get {
                return this.contactNoField;
            }
            set {
                this.contactNoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string DisplayName {
            get {
                return this.displayNameField;
            }
            set {
                this.displayNameField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string EmailID {
            get {
                return this.emailIDField;
            }
            set {
                this.emailIDField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ExpiresOnDate {
            get {
                return this.expiresOnDateField;
            }
            set {
                this.expiresOnDateField = value;
            }
        }
        
        /// <remarks/>
        public int SMSBalance {
            get {
                return this.sMSBalanceField;
            }
            set {
                this.sMSBalanceField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMSBalanceSpecified {
            get {
                return this.sMSBalanceFieldSpecified;
            }
            set {
                this.sMSBalanceFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int SMSLimit {
            get {
                return this.sMSLimitField;
            }
            set {
                this.sMSLimitField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMSLimitSpecified {
            get {
                return this.sMSLimitFieldSpecified;
            }
            set {
                this.sMSLimitFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int SMSReminderLimit {
            get {
                return this.sMSReminderLimitField;
            }
            set {
                this.sMSReminderLimitField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMSReminderLimitSpecified {
            get {
                return this.sMSReminderLimitFieldSpecified;
            }
            set {
                this.sMSReminderLimitFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int SMSUsed {
            get {
                return this.sMSUsedField;
            }
            set {
                this.sMSUsedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMSUsedSpecified {
            get {
                return this.sMSUsedFieldSpecified;
            }
            set {
                this.sMSUsedFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string StartedOnDate {
            get {
                return this.startedOnDateField;
            }
            set {
                this.startedOnDateField = value;
            }
        }
    }
}
