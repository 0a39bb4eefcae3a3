using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class CylinderPA {
        
        private float powerField;
        
        private float axisField;
        
        public CylinderPA() {
        }
        
        public float power {
            get {
                return this.powerField;
            }
            set {
                this.powerField = value;
            }
        }
        
        public float axis {
            get {
                return this.axisField;
            }
            set {
                this.axisField = value;
            }
        }
    }
}
