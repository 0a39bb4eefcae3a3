using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Icom.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [XmlRootAttribute("b2bOpticConsultPatientList", Namespace = "", IsNullable = false)]
    public class ConsultPatientList {
        
        private ConsultPatientListItem[] itemsField;
        
        public ConsultPatientList() {
        }
        
        [XmlElementAttribute("items")]
        public ConsultPatientListItem[] items {
            get {
                return this.itemsField;
            }
            set {
                this.itemsField = value;
            }
        }
    }
    
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class ConsultPatientListItem {
        
        private string internalIdField;
        
        private string externalIdField;
        
        private ConsultPatientSimple patientField;
        
        public ConsultPatientListItem() {
        }
        
        public string internalId {
            get {
                return this.internalIdField;
            }
            set {
                this.internalIdField = value;
            }
        }
        
        public string externalId {
            get {
                return this.externalIdField;
            }
            set {
                this.externalIdField = value;
            }
        }
        
        public ConsultPatientSimple patient {
            get {
                return this.patientField;
            }
            set {
                this.patientField = value;
            }
        }
    }
}
