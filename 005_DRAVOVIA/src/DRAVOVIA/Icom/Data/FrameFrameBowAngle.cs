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
    public class FrameFrameBowAngle {
        
        private AngleDimension dimensionField;
        
        private float valueField;
        
        public FrameFrameBowAngle() {
            this.dimensionField = AngleDimension.DEG;
        }
        
        [XmlAttributeAttribute()]
        [DefaultValueAttribute(AngleDimension.DEG)]
        public AngleDimension dimension {
            get {
                return this.dimensionField;
            }
            set {
                this.dimensionField = value;
            }
        }
        
        [XmlTextAttribute()]
        public float Value {
            get {
                return this.valueField;
            }
            set {
                this.valueField = value;
            }
        }
    }
}
