using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class ContactInfo {
        
        private string titleField;
        
        private string firstNameField;
        
        private string lastNameField;
        
        private string[] phoneField;
        
        private string[] faxField;
        
        private string[] eMailField;
        
        public ContactInfo() {
        }
        
        public string title {
            get {
                return this.titleField;
            }
            set {
                this.titleField = value;
            }
        }
        
        public string firstName {
            get {
                return this.firstNameField;
            }
            set {
                this.firstNameField = value;
            }
        }
        
        public string lastName {
            get {
                return this.lastNameField;
            }
            set {
                this.lastNameField = value;
            }
        }
        
        [XmlElementAttribute("phone")]
        public string[] phone {
            get {
                return this.phoneField;
            }
            set {
                this.phoneField = value;
            }
        }
        
        [XmlElementAttribute("fax")]
        public string[] fax {
            get {
                return this.faxField;
            }
            set {
                this.faxField = value;
            }
        }
        
        [XmlElementAttribute("eMail")]
        public string[] eMail {
            get {
                return this.eMailField;
            }
            set {
                this.eMailField = value;
            }
        }
    }
}
