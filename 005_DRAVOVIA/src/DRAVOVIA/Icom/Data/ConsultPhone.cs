using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Icom.Data {
    
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class ConsultPhone {
        
        private ConsultPhoneType typeField;
        
        private string valueField;
        
        public ConsultPhone() {
            this.typeField = ConsultPhoneType.STANDARD;
        }
        
        [XmlAttributeAttribute()]
        [DefaultValueAttribute(ConsultPhoneType.STANDARD)]
        public ConsultPhoneType type {
            get {
                return this.typeField;
            }
            set {
                this.typeField = value;
            }
        }
        
        [XmlTextAttribute()]
        public string Value {
            get {
                return this.valueField;
            }
            set {
                this.valueField = value;
            }
        }
    }
}
