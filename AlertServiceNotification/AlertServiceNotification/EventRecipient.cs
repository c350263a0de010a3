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
    public class EventRecipient {
        
        private string appNotification_StatusField;
        
        private string email_StatusField;
        
        private string enity_IdField;
        
        private string enity_TypeField;
        
        private bool isSucessField;
        
        private bool isSucessFieldSpecified;
        
        private string messageField;
        
        private string pOPUP_StatusField;
        
        private string recipient_IdField;
        
        private int returnValueField;
        
        private bool returnValueFieldSpecified;
        
        private string sMS_StatusField;
        
        private string template_IdField;
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AppNotification_Status {
            get {
                return this.appNotification_StatusField;
            }
            set {
                this.appNotification_StatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_Status {
            get {
                return this.email_StatusField;
            }
            set {
                this.email_StatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Enity_Id {
            get {
                return this.enity_IdField;
            }
            set {
                this.enity_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Enity_Type {
            get {
                return this.enity_TypeField;
            }
            set {
                this.enity_TypeField = value;
            }
        }
        
        public bool IsSucess {
            get {
                return this.isSucessField;
            }
            set {
                this.isSucessField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool IsSucessSpecified {
            get {
                return this.isSucessFieldSpecified;
            }
            set {
                this.isSucessFieldSpecified = value;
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
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string POPUP_Status {
            get {
                return this.pOPUP_StatusField;
            }
            set {
                this.pOPUP_StatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Recipient_Id {
            get {
                return this.recipient_IdField;
            }
            set {
                this.recipient_IdField = value;
            }
        }
        
        public int ReturnValue {
            get {
                return this.returnValueField;
            }
            set {
                this.returnValueField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ReturnValueSpecified {
            get {
                return this.returnValueFieldSpecified;
            }
            set {
                this.returnValueFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string SMS_Status {
            get {
                return this.sMS_StatusField;
            }
            set {
                this.sMS_StatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Template_Id {
            get {
                return this.template_IdField;
            }
            set {
                this.template_IdField = value;
            }
        }
    }
}
