using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Icom.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [XmlRootAttribute("b2bOpticConsultOrderList", Namespace = "", IsNullable = false)]
    public class ConsultOrderList {
        
        private ConsultOrderListItem[] itemsField;
        
        public ConsultOrderList() {
        }
        
        [XmlElementAttribute("items")]
        public ConsultOrderListItem[] items {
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
    public class ConsultOrderListItem {
        
        private ConsultPatientListItem patientField;
        
        private ConsultOrderInfo orderField;
        
        public ConsultOrderListItem() {
        }
        
        public ConsultPatientListItem patient {
            get {
                return this.patientField;
            }
            set {
                this.patientField = value;
            }
        }
        
        public ConsultOrderInfo order {
            get {
                return this.orderField;
            }
            set {
                this.orderField = value;
            }
        }
    }
}
