using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Icom.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [XmlRootAttribute("b2bOpticConsultTopoList", Namespace = "", IsNullable = false)]
    public class ConsultTopoList {
        
        private ConsultTopoListItem[] itemsField;
        
        public ConsultTopoList() {
        }
        
        [XmlElementAttribute("items")]
        public ConsultTopoListItem[] items {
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
    public class ConsultTopoListItem {
        
        private ConsultPatientSimple patientField;
        
        private ConsultTopoInfo topoField;
        
        public ConsultTopoListItem() {
        }
        
        public ConsultPatientSimple patient {
            get {
                return this.patientField;
            }
            set {
                this.patientField = value;
            }
        }
        
        public ConsultTopoInfo topo {
            get {
                return this.topoField;
            }
            set {
                this.topoField = value;
            }
        }
    }
}
