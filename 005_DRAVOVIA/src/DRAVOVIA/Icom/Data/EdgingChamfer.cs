using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [XmlTypeAttribute(AnonymousType=true)]
    public class EdgingChamfer {
        
        private ChamferPos positionField;
        
        private ChamferIntensity valueField;
        
        public EdgingChamfer() {
            this.positionField = ChamferPos.BOTH;
        }
        
        [XmlAttributeAttribute()]
        [DefaultValueAttribute(ChamferPos.BOTH)]
        public ChamferPos position {
            get {
                return this.positionField;
            }
            set {
                this.positionField = value;
            }
        }
        
        [XmlTextAttribute()]
        public ChamferIntensity Value {
            get {
                return this.valueField;
            }
            set {
                this.valueField = value;
            }
        }
    }
}
