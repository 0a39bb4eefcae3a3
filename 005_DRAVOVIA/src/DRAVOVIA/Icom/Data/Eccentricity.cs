using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class Eccentricity {
        
        private string nMeridiansField;
        
        private string nPeripheralAnglesField;
        
        private float[] peripheralAnglesField;
        
        private float[] roField;
        
        private float[] meridianField;
        
        private float[] eccentricityField;
        
        private float[] sagittalField;
        
        public Eccentricity() {
        }
        
        [XmlElementAttribute(DataType="positiveInteger")]
        public string nMeridians {
            get {
                return this.nMeridiansField;
            }
            set {
                this.nMeridiansField = value;
            }
        }
        
        [XmlElementAttribute(DataType="positiveInteger")]
        public string nPeripheralAngles {
            get {
                return this.nPeripheralAnglesField;
            }
            set {
                this.nPeripheralAnglesField = value;
            }
        }
        
        [XmlArrayItemAttribute("v", IsNullable=false)]
        public float[] peripheralAngles {
            get {
                return this.peripheralAnglesField;
            }
            set {
                this.peripheralAnglesField = value;
            }
        }
        
        [XmlArrayItemAttribute("v", IsNullable=false)]
        public float[] ro {
            get {
                return this.roField;
            }
            set {
                this.roField = value;
            }
        }
        
        [XmlArrayItemAttribute("v", IsNullable=false)]
        public float[] meridian {
            get {
                return this.meridianField;
            }
            set {
                this.meridianField = value;
            }
        }
        
        [XmlArrayItemAttribute("v", IsNullable=false)]
        public float[] eccentricity {
            get {
                return this.eccentricityField;
            }
            set {
                this.eccentricityField = value;
            }
        }
        
        [XmlArrayItemAttribute("v", IsNullable=false)]
        public float[] sagittal {
            get {
                return this.sagittalField;
            }
            set {
                this.sagittalField = value;
            }
        }
    }
}
