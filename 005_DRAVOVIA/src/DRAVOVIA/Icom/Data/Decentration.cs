using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class Decentration {
        
        private object[] itemsField;
        
        private ItemsChoiceType[] itemsElementNameField;
        
        public Decentration() {
        }
        
        [XmlElementAttribute("direction", typeof(string), DataType="integer")]
        [XmlElementAttribute("hdec", typeof(float))]
        [XmlElementAttribute("horizontal", typeof(float))]
        [XmlElementAttribute("length", typeof(float))]
        [XmlElementAttribute("vertical", typeof(float))]
        [XmlChoiceIdentifierAttribute("ItemsElementName")]
        public object[] Items {
            get {
                return this.itemsField;
            }
            set {
                this.itemsField = value;
            }
        }
        
        [XmlElementAttribute("ItemsElementName")]
        [XmlIgnoreAttribute()]
        public ItemsChoiceType[] ItemsElementName {
            get {
                return this.itemsElementNameField;
            }
            set {
                this.itemsElementNameField = value;
            }
        }
    }
}
