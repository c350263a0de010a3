using System;
using System.Diagnostics;
using System.Xml.Serialization;
using System.ComponentModel;


namespace AlertServiceNotification {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://schemas.datacontract.org/2004/07/AlertData")]
    public class EventConfigurationResult {
        
        private int appNotification_StatusField;
        
        private bool appNotification_StatusFieldSpecified;
        
        private string appNotification_TextField;
        
        private string attacheFileNameField;
        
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
        
        private int email_OuboxValidityField;
        
        private bool email_OuboxValidityFieldSpecified;
        
        private int email_PriorityField;
        
        private bool email_PriorityFieldSpecified;
        
        private int email_StatusField;
        
        private bool email_StatusFieldSpecified;
        
        private string email_SubjectField;
        
        private string email_TextField;
        
        private string email_ToField;
        
        private int event_IdField;
        
        private bool event_IdFieldSpecified;
        
        private string event_NameField;
        
        private int pOPUP_StatusField;
        
        private bool pOPUP_StatusFieldSpecified;
        
        private string pOPUP_TextField;
        
        private int sMS_Account_IdField;
        
        private bool sMS_Account_IdFieldSpecified;
        
        private int sMS_DNDField;
        
        private bool sMS_DNDFieldSpecified;
        
        private int sMS_FrequencyField;
        
        private bool sMS_FrequencyFieldSpecified;
        
        private int sMS_OuboxValidityField;
        
        private bool sMS_OuboxValidityFieldSpecified;
        
        private int sMS_PriorityField;
        
        private bool sMS_PriorityFieldSpecified;
        
        private int sMS_StatusField;
        
        private bool sMS_StatusFieldSpecified;
        
        private string sMS_TOField;
        
        private string sMS_TextField;
        
        private int template_IdField;
        
        private bool template_IdFieldSpecified;
        
        private int totalCountField;
        
        private bool totalCountFieldSpecified;
        
        public int AppNotification_Status {
            get {
                return this.appNotification_StatusField;
            }
            set {
                this.appNotification_StatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool AppNotification_StatusSpecified {
            get {
                return this.appNotification_StatusFieldSpecified;
            }
            set {
                this.appNotification_StatusFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AppNotification_Text {
            get {
                return this.appNotification_TextField;
            }
            set {
                this.appNotification_TextField = value;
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
        
        public int Configuration_Id {
            get {
                return this.configuration_IdField;
            }
            set {
                this.configuration_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Configuration_IdSpecified {
            get {
                return this.configuration_IdFieldSpecified;
            }
            set {
                this.configuration_IdFieldSpecified = value;
            }
        }
        
        public int Configuration_Mode {
            get {
                return this.configuration_ModeField;
            }
            set {
                this.configuration_ModeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Configuration_ModeSpecified {
            get {
                return this.configuration_ModeFieldSpecified;
            }
            set {
                this.configuration_ModeFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Configuration_Name {
            get {
                return this.configuration_NameField;
            }
            set {
                this.configuration_NameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Display_Name {
            get {
                return this.display_NameField;
            }
            set {
                this.display_NameField = value;
            }
        }
        
        public int Email_Account_Id {
            get {
                return this.email_Account_IdField;
            }
            set {
                this.email_Account_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_Account_IdSpecified {
            get {
                return this.email_Account_IdFieldSpecified;
            }
            set {
                this.email_Account_IdFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_BCC {
            get {
                return this.email_BCCField;
            }
            set {
                this.email_BCCField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_CC {
            get {
                return this.email_CCField;
            }
            set {
                this.email_CCField = value;
            }
        }
        
        public int Email_Frequency {
            get {
                return this.email_FrequencyField;
            }
            set {
                this.email_FrequencyField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_FrequencySpecified {
            get {
                return this.email_FrequencyFieldSpecified;
            }
            set {
                this.email_FrequencyFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_Id {
            get {
                return this.email_IdField;
            }
            set {
                this.email_IdField = value;
            }
        }
        
        public int Email_OuboxValidity {
            get {
                return this.email_OuboxValidityField;
            }
            set {
                this.email_OuboxValidityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_OuboxValiditySpecified {
            get {
                return this.email_OuboxValidityFieldSpecified;
            }
            set {
                this.email_OuboxValidityFieldSpecified = value;
            }
        }
        
        public int Email_Priority {
            get {
                return this.email_PriorityField;
            }
            set {
                this.email_PriorityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_PrioritySpecified {
            get {
                return this.email_PriorityFieldSpecified;
            }
            set {
                this.email_PriorityFieldSpecified = value;
            }
        }
        
        public int Email_Status {
            get {
                return this.email_StatusField;
            }
            set {
                this.email_StatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Email_StatusSpecified {
            get {
                return this.email_StatusFieldSpecified;
            }
            set {
                this.email_StatusFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_Subject {
            get {
                return this.email_SubjectField;
            }
            set {
                this.email_SubjectField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_Text {
            get {
                return this.email_TextField;
            }
            set {
                this.email_TextField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_To {
            get {
                return this.email_ToField;
            }
            set {
                this.email_ToField = value;
            }
        }
        
        public int Event_Id {
            get {
                return this.event_IdField;
            }
            set {
                this.event_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool Event_IdSpecified {
            get {
                return this.event_IdFieldSpecified;
            }
            set {
                this.event_IdFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Event_Name {
            get {
                return this.event_NameField;
            }
            set {
                this.event_NameField = value;
            }
        }
        
        public int POPUP_Status {
            get {
                return this.pOPUP_StatusField;
            }
            set {
                this.pOPUP_StatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool POPUP_StatusSpecified {
            get {
                return this.pOPUP_StatusFieldSpecified;
            }
            set {
                this.pOPUP_StatusFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string POPUP_Text {
            get {
                return this.pOPUP_TextField;
            }
            set {
                this.pOPUP_TextField = value;
            }
        }
        
        public int SMS_Account_Id {
            get {
                return this.sMS_Account_IdField;
            }
            set {
                this.sMS_Account_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_Account_IdSpecified {
            get {
                return this.sMS_Account_IdFieldSpecified;
            }
            set {
                this.sMS_Account_IdFieldSpecified = value;
            }
        }
        
        public int SMS_DND {
            get {
                return this.sMS_DNDField;
            }
            set {
                this.sMS_DNDField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_DNDSpecified {
            get {
                return this.sMS_DNDFieldSpecified;
            }
            set {
                this.sMS_DNDFieldSpecified = value;
            }
        }
        
        public int SMS_Frequency {
            get {
                return this.sMS_FrequencyField;
            }
            set {
                this.sMS_FrequencyField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_FrequencySpecified {
            get {
                return this.sMS_FrequencyFieldSpecified;
            }
            set {
                this.sMS_FrequencyFieldSpecified = value;
            }
        }
        
        public int SMS_OuboxValidity {
            get {
                return this.sMS_OuboxValidityField;
            }
            set {
                this.sMS_OuboxValidityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_OuboxValiditySpecified {
            get {
                return this.sMS_OuboxValidityFieldSpecified;
            }
            set {
                this.sMS_OuboxValidityFieldSpecified = value;
            }
        }
        
        public int SMS_Priority {
            get {
                return this.sMS_PriorityField;
            }
            set {
                this.sMS_PriorityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_PrioritySpecified {
            get {
                return this.sMS_PriorityFieldSpecified;
            }
            set {
                this.sMS_PriorityFieldSpecified = value;
            }
        }
        
        public int SMS_Status {
            get {
                return this.sMS_StatusField;
            }
            set {
                this.sMS_StatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SMS_StatusSpecified {
            get {
                return this.sMS_StatusFieldSpecified;
            }
            set {
                this.sMS_StatusFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string SMS_TO {
            get {
                return this.sMS_TOField;
            }
            set {
                this.sMS_TOField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string SMS_Text {
            get {
                return this.sMS_TextField;
            }
            set {
                this.sMS_TextField = value;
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
        
        public int TotalCount {
            get {
                return this.totalCountField;
            }
            set {
                this.totalCountField = value;
            }
        }
        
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
}
