using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class Curve {
        
        private object itemField;
        
        private ItemChoiceType itemElementNameField;
        
        public Curve() {
        }
        
        [XmlElementAttribute("baseCurve", typeof(float))]
        [XmlElementAttribute("biConcave", typeof(bool))]
        [XmlElementAttribute("biConvex", typeof(bool))]
        [XmlElementAttribute("flat", typeof(bool))]
        [XmlElementAttribute("moreCurved", typeof(bool))]
        [XmlElementAttribute("planoConcave", typeof(bool))]
        [XmlElementAttribute("planoConvex", typeof(bool))]
        [XmlChoiceIdentifierAttribute("ItemElementName")]
        public object Item {
            get {
                return this.itemField;
            }
            set {
                this.itemField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public ItemChoiceType ItemElementName {
            get {
                return this.itemElementNameField;
            }
            set {
                this.itemElementNameField = value;
            }
        }
    }
}
