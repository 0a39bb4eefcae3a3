using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class DrillHoles {
        
        private object[] itemsField;
        
        public DrillHoles() {
        }
        
        [XmlElementAttribute("cDrillHole", typeof(DrillHolesCDrillHole))]
        [XmlElementAttribute("pDrillHole", typeof(DrillHolesPDrillHole))]
        public object[] Items {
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
    [XmlTypeAttribute(AnonymousType=true)]
    public class DrillHolesCDrillHole {
        
        private CPoint[] pointField;
        
        private float depthField;
        
        private bool depthFieldSpecified;
        
        private float diameterHoleField;
        
        private bool diameterHoleFieldSpecified;
        
        public DrillHolesCDrillHole() {
        }
        
        [XmlElementAttribute("point")]
        public CPoint[] point {
            get {
                return this.pointField;
            }
            set {
                this.pointField = value;
            }
        }
        
        public float depth {
            get {
                return this.depthField;
            }
            set {
                this.depthField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool depthSpecified {
            get {
                return this.depthFieldSpecified;
            }
            set {
                this.depthFieldSpecified = value;
            }
        }
        
        public float diameterHole {
            get {
                return this.diameterHoleField;
            }
            set {
                this.diameterHoleField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool diameterHoleSpecified {
            get {
                return this.diameterHoleFieldSpecified;
            }
            set {
                this.diameterHoleFieldSpecified = value;
            }
        }
    }
    
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [XmlTypeAttribute(AnonymousType=true)]
    public class DrillHolesPDrillHole {
        
        private PPoint[] pointField;
        
        private float depthField;
        
        private bool depthFieldSpecified;
        
        private float diameterHoleField;
        
        private bool diameterHoleFieldSpecified;
        
        public DrillHolesPDrillHole() {
        }
        
        [XmlElementAttribute("point")]
        public PPoint[] point {
            get {
                return this.pointField;
            }
            set {
                this.pointField = value;
            }
        }
        
        public float depth {
            get {
                return this.depthField;
            }
            set {
                this.depthField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool depthSpecified {
            get {
                return this.depthFieldSpecified;
            }
            set {
                this.depthFieldSpecified = value;
            }
        }
        
        public float diameterHole {
            get {
                return this.diameterHoleField;
            }
            set {
                this.diameterHoleField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool diameterHoleSpecified {
            get {
                return this.diameterHoleFieldSpecified;
            }
            set {
                this.diameterHoleFieldSpecified = value;
            }
        }
    }
}
