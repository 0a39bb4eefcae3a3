using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [XmlTypeAttribute(AnonymousType=true)]
    public class FrameDrillHoles : DrillHoles {
        
        private Sides sideField;
        
        public FrameDrillHoles() {
        }
        
        [XmlAttributeAttribute()]
        public Sides side {
            get {
                return this.sideField;
            }
            set {
                this.sideField = value;
            }
        }
    }
}
