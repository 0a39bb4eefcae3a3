using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class Diameter {
        
        private string physicalField;
        
        private string opticalField;
        
        private object itemField;
        
        private string encodedField;
        
        public Diameter() {
        }
        
        [XmlElementAttribute(DataType="integer")]
        public string physical {
            get {
                return this.physicalField;
            }
            set {
                this.physicalField = value;
            }
        }
        
        [XmlElementAttribute(DataType="integer")]
        public string optical {
            get {
                return this.opticalField;
            }
            set {
                this.opticalField = value;
            }
        }
        
        [XmlElementAttribute("elliptic", typeof(bool))]
        [XmlElementAttribute("physicalVertical", typeof(string), DataType="integer")]
        public object Item {
            get {
                return this.itemField;
            }
            set {
                this.itemField = value;
            }
        }
        
        public string encoded {
            get {
                return this.encodedField;
            }
            set {
                this.encodedField = value;
            }
        }
    }
}
