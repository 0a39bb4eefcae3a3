using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Icom.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class ConsultTopoInfo {
        
        private string measurementIDField;
        
        private System.DateTime measurementDateField;
        
        private ConsultTopoSides measurementSidesField;
        
        private string versionField;
        
        public ConsultTopoInfo() {
        }
        
        public string measurementID {
            get {
                return this.measurementIDField;
            }
            set {
                this.measurementIDField = value;
            }
        }
        
        public System.DateTime measurementDate {
            get {
                return this.measurementDateField;
            }
            set {
                this.measurementDateField = value;
            }
        }
        
        public ConsultTopoSides measurementSides {
            get {
                return this.measurementSidesField;
            }
            set {
                this.measurementSidesField = value;
            }
        }
        
        public string version {
            get {
                return this.versionField;
            }
            set {
                this.versionField = value;
            }
        }
    }
}
