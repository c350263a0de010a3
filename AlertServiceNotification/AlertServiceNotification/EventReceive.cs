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
    public class EventReceive {
        
        private string constantsField;
        
        private string email_ListField;
        
        private string event_IdField;
        
        private string gUIDField;
        
        private string mobile_ListField;
        
        private string ref_Id1Field;
        
        private string ref_Id2Field;
        
        private string returnValueField;
        
        private string userIdField;
        
        private string user_ListField;
        
        private string user_NameField;
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Constants {
            get {
                return this.constantsField;
            }
            set {
                this.constantsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Email_List {
            get {
                return this.email_ListField;
            }
            set {
                this.email_ListField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Event_Id {
            get {
                return this.event_IdField;
            }
            set {
                this.event_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string GUID {
            get {
                return this.gUIDField;
            }
            set {
                this.gUIDField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Mobile_List {
            get {
                return this.mobile_ListField;
            }
            set {
                this.mobile_ListField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Ref_Id1 {
            get {
                return this.ref_Id1Field;
            }
            set {
                this.ref_Id1Field = value;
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
        public string ReturnValue {
            get {
                return this.returnValueField;
            }
            set {
                this.returnValueField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string UserId {
            get {
                return this.userIdField;
            }
            set {
                this.userIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string User_List {
            get {
                return this.user_ListField;
            }
            set {
                this.user_ListField = value;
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
    }
}
