namespace DRAVOVIA.Icom.Data {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes11))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes12))]
    public class Zernikes10 : Zernikes9 {
        
        private float Coefficient10Minus10Field;
        
        private float Coefficient10Minus8Field;
        
        private float Coefficient10Minus6Field;
        
        private float Coefficient10Minus4Field;
        
        private float Coefficient10Minus2Field;
        
        private float Coefficient10Plus0Field;
        
        private float Coefficient10Plus2Field;
        
        private float Coefficient10Plus4Field;
        
        private float Coefficient10Plus6Field;
        
        private float Coefficient10Plus8Field;
        
        private float Coefficient10Plus10Field;
        
        public Zernikes10() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_M10")]
        public float Coefficient10Minus10 {
            get {
                return this.Coefficient10Minus10Field;
            }
            set {
                this.Coefficient10Minus10Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_M8")]
        public float Coefficient10Minus8 {
            get {
                return this.Coefficient10Minus8Field;
            }
            set {
                this.Coefficient10Minus8Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_M6")]
        public float Coefficient10Minus6 {
            get {
                return this.Coefficient10Minus6Field;
            }
            set {
                this.Coefficient10Minus6Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_M4")]
        public float Coefficient10Minus4 {
            get {
                return this.Coefficient10Minus4Field;
            }
            set {
                this.Coefficient10Minus4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_M2")]
        public float Coefficient10Minus2 {
            get {
                return this.Coefficient10Minus2Field;
            }
            set {
                this.Coefficient10Minus2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_0")]
        public float Coefficient10Plus0 {
            get {
                return this.Coefficient10Plus0Field;
            }
            set {
                this.Coefficient10Plus0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_2")]
        public float Coefficient10Plus2 {
            get {
                return this.Coefficient10Plus2Field;
            }
            set {
                this.Coefficient10Plus2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_4")]
        public float Coefficient10Plus4 {
            get {
                return this.Coefficient10Plus4Field;
            }
            set {
                this.Coefficient10Plus4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_6")]
        public float Coefficient10Plus6 {
            get {
                return this.Coefficient10Plus6Field;
            }
            set {
                this.Coefficient10Plus6Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_8")]
        public float Coefficient10Plus8 {
            get {
                return this.Coefficient10Plus8Field;
            }
            set {
                this.Coefficient10Plus8Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_10_10")]
        public float Coefficient10Plus10 {
            get {
                return this.Coefficient10Plus10Field;
            }
            set {
                this.Coefficient10Plus10Field = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes12))]
    public class Zernikes11 : Zernikes10 {
        
        private float Coefficient11Minus11Field;
        
        private float Coefficient11Minus9Field;
        
        private float Coefficient11Minus7Field;
        
        private float Coefficient11Minus5Field;
        
        private float Coefficient11Minus3Field;
        
        private float Coefficient11Minus1Field;
        
        private float Coefficient11Plus1Field;
        
        private float Coefficient11Plus3Field;
        
        private float Coefficient11Plus5Field;
        
        private float Coefficient11Plus7Field;
        
        private float Coefficient11Plus9Field;
        
        private float Coefficient11Plus11Field;
        
        public Zernikes11() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_M11")]
        public float Coefficient11Minus11 {
            get {
                return this.Coefficient11Minus11Field;
            }
            set {
                this.Coefficient11Minus11Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_M9")]
        public float Coefficient11Minus9 {
            get {
                return this.Coefficient11Minus9Field;
            }
            set {
                this.Coefficient11Minus9Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_M7")]
        public float Coefficient11Minus7 {
            get {
                return this.Coefficient11Minus7Field;
            }
            set {
                this.Coefficient11Minus7Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_M5")]
        public float Coefficient11Minus5 {
            get {
                return this.Coefficient11Minus5Field;
            }
            set {
                this.Coefficient11Minus5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_M3")]
        public float Coefficient11Minus3 {
            get {
                return this.Coefficient11Minus3Field;
            }
            set {
                this.Coefficient11Minus3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_M1")]
        public float Coefficient11Minus1 {
            get {
                return this.Coefficient11Minus1Field;
            }
            set {
                this.Coefficient11Minus1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_1")]
        public float Coefficient11Plus1 {
            get {
                return this.Coefficient11Plus1Field;
            }
            set {
                this.Coefficient11Plus1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_3")]
        public float Coefficient11Plus3 {
            get {
                return this.Coefficient11Plus3Field;
            }
            set {
                this.Coefficient11Plus3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_5")]
        public float Coefficient11Plus5 {
            get {
                return this.Coefficient11Plus5Field;
            }
            set {
                this.Coefficient11Plus5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_7")]
        public float Coefficient11Plus7 {
            get {
                return this.Coefficient11Plus7Field;
            }
            set {
                this.Coefficient11Plus7Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_9")]
        public float Coefficient11Plus9 {
            get {
                return this.Coefficient11Plus9Field;
            }
            set {
                this.Coefficient11Plus9Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_11_11")]
        public float Coefficient11Plus11 {
            get {
                return this.Coefficient11Plus11Field;
            }
            set {
                this.Coefficient11Plus11Field = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class ConsultOrderInfo {
        
        private string orderIdField;
        
        private System.DateTime orderDateField;
        
        private string statusField;
        
        public ConsultOrderInfo() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute()]
        public string orderId {
            get {
                return this.orderIdField;
            }
            set {
                this.orderIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute()]
        public System.DateTime orderDate {
            get {
                return this.orderDateField;
            }
            set {
                this.orderDateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute()]
        public string status {
            get {
                return this.statusField;
            }
            set {
                this.statusField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class ConsultAddress {
        
        private string[] addressLineField;
        
        private string cityField;
        
        private string zipField;
        
        private string countryCodeField;
        
        public ConsultAddress() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("addressLine")]
        public string[] addressLine {
            get {
                return this.addressLineField;
            }
            set {
                this.addressLineField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute()]
        public string city {
            get {
                return this.cityField;
            }
            set {
                this.cityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute()]
        public string zip {
            get {
                return this.zipField;
            }
            set {
                this.zipField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute()]
        public string countryCode {
            get {
                return this.countryCodeField;
            }
            set {
                this.countryCodeField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class ConsultContactInfo {
        
        private ConsultPhone[] phoneField;
        
        private string[] eMailField;
        
        public ConsultContactInfo() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("phone")]
        public ConsultPhone[] phone {
            get {
                return this.phoneField;
            }
            set {
                this.phoneField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("eMail")]
        public string[] eMail {
            get {
                return this.eMailField;
            }
            set {
                this.eMailField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum Gender {
        
        MALE,
        
        FEMALE,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum ConsultPhoneType {
        
        STANDARD,
        
        MOBILE,
        
        FAX,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum ConsultPictureFormat {
        
        JPEG,
        
        PNG,
        
        BMP,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum ConsultTopoSides {
        
        RIGHT,
        
        LEFT,
        
        BOTH,
    }
    
}
