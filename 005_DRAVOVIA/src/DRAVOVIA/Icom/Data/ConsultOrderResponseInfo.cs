using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Icom.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [XmlRootAttribute("b2bOpticConsultOrderInfo", Namespace = "", IsNullable = false)]
    public class ConsultOrderResponseInfo {
        
        private ConsultPatientInfo patientField;
        
        private ConsultOrderInfo orderField;
        
        private string b2bOpticVersionField;
        
        private string b2bOpticLensDescriptionVersionField;
        
        public ConsultOrderResponseInfo() {
        }
        
        public ConsultPatientInfo patient {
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
        
        public string b2bOpticVersion {
            get {
                return this.b2bOpticVersionField;
            }
            set {
                this.b2bOpticVersionField = value;
            }
        }
        
        public string b2bOpticLensDescriptionVersion {
            get {
                return this.b2bOpticLensDescriptionVersionField;
            }
            set {
                this.b2bOpticLensDescriptionVersionField = value;
            }
        }
    }
}
