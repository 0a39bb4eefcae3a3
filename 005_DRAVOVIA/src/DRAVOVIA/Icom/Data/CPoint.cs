using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class CPoint {
        
        private float xField;
        
        private float yField;
        
        private float zField;
        
        private bool zFieldSpecified;
        
        public CPoint() {
        }
        
        public float x {
            get {
                return this.xField;
            }
            set {
                this.xField = value;
            }
        }
        
        public float y {
            get {
                return this.yField;
            }
            set {
                this.yField = value;
            }
        }
        
        public float z {
            get {
                return this.zField;
            }
            set {
                this.zField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool zSpecified {
            get {
                return this.zFieldSpecified;
            }
            set {
                this.zFieldSpecified = value;
            }
        }
    }
}
