using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class Edging {
        
        private Bevel bevelField;
        
        private bool polishField;
        
        private bool drillingField;
        
        private EdgingChamfer chamferField;
        
        private EdgingType edgingTypeField;
        
        public Edging() {
            this.polishField = false;
            this.drillingField = false;
        }
        
        public Bevel bevel {
            get {
                return this.bevelField;
            }
            set {
                this.bevelField = value;
            }
        }
        
        [DefaultValueAttribute(false)]
        public bool polish {
            get {
                return this.polishField;
            }
            set {
                this.polishField = value;
            }
        }
        
        [DefaultValueAttribute(false)]
        public bool drilling {
            get {
                return this.drillingField;
            }
            set {
                this.drillingField = value;
            }
        }
        
        public EdgingChamfer chamfer {
            get {
                return this.chamferField;
            }
            set {
                this.chamferField = value;
            }
        }
        
        [XmlAttributeAttribute()]
        public EdgingType edgingType {
            get {
                return this.edgingTypeField;
            }
            set {
                this.edgingTypeField = value;
            }
        }
    }
}
