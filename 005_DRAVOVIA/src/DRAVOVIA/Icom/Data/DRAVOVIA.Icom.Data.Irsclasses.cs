namespace DRAVOVIA.Icom.Data {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Zernikes12 : Zernikes11 {
        
        private float z_12_M12Field;
        
        private float z_12_M10Field;
        
        private float z_12_M8Field;
        
        private float z_12_M6Field;
        
        private float z_12_M4Field;
        
        private float z_12_M2Field;
        
        private float z_12_0Field;
        
        private float z_12_2Field;
        
        private float z_12_4Field;
        
        private float z_12_6Field;
        
        private float z_12_8Field;
        
        private float z_12_10Field;
        
        private float z_12_12Field;
        
        public Zernikes12() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_M12")]
        public float Coefficient12Minus12 {
            get {
                return this.z_12_M12Field;
            }
            set {
                this.z_12_M12Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_M10")]
        public float Coefficient12Minus10 {
            get {
                return this.z_12_M10Field;
            }
            set {
                this.z_12_M10Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_M8")]
        public float Coefficient12Minus8 {
            get {
                return this.z_12_M8Field;
            }
            set {
                this.z_12_M8Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_M6")]
        public float Coefficient12Minus6 {
            get {
                return this.z_12_M6Field;
            }
            set {
                this.z_12_M6Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_M4")]
        public float Coefficient12Minus4 {
            get {
                return this.z_12_M4Field;
            }
            set {
                this.z_12_M4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_M2")]
        public float Coefficient12Minus2 {
            get {
                return this.z_12_M2Field;
            }
            set {
                this.z_12_M2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_0")]
        public float Coefficient12Zero {
            get {
                return this.z_12_0Field;
            }
            set {
                this.z_12_0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_2")]
        public float Coefficient12Plus2 {
            get {
                return this.z_12_2Field;
            }
            set {
                this.z_12_2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_4")]
        public float Coefficient12Plus4 {
            get {
                return this.z_12_4Field;
            }
            set {
                this.z_12_4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_6")]
        public float Coefficient12Plus6 {
            get {
                return this.z_12_6Field;
            }
            set {
                this.z_12_6Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_8")]
        public float Coefficient12Plus8 {
            get {
                return this.z_12_8Field;
            }
            set {
                this.z_12_8Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_10")]
        public float Coefficient12Plus10 {
            get {
                return this.z_12_10Field;
            }
            set {
                this.z_12_10Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_12_12")]
        public float Coefficient12Plus12 {
            get {
                return this.z_12_12Field;
            }
            set {
                this.z_12_12Field = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes8))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes9))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes10))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes11))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes12))]
    public class Zernikes7 {
        
        private float pupilDiameterField;
        
        private float z_0_0Field;
        
        private float z_1_M1Field;
        
        private float z_1_1Field;
        
        private float z_2_M2Field;
        
        private float z_2_0Field;
        
        private float z_2_2Field;
        
        private float z_3_M3Field;
        
        private float z_3_M1Field;
        
        private float z_3_1Field;
        
        private float z_3_3Field;
        
        private float z_4_M4Field;
        
        private float z_4_M2Field;
        
        private float z_4_0Field;
        
        private float z_4_2Field;
        
        private float z_4_4Field;
        
        private float z_5_M5Field;
        
        private float z_5_M3Field;
        
        private float z_5_M1Field;
        
        private float z_5_1Field;
        
        private float z_5_3Field;
        
        private float z_5_5Field;
        
        private float z_6_M6Field;
        
        private float z_6_M4Field;
        
        private float z_6_M2Field;
        
        private float z_6_0Field;
        
        private float z_6_2Field;
        
        private float z_6_4Field;
        
        private float z_6_6Field;
        
        private float z_7_M7Field;
        
        private float z_7_M5Field;
        
        private float z_7_M3Field;
        
        private float z_7_M1Field;
        
        private float z_7_1Field;
        
        private float z_7_3Field;
        
        private float z_7_5Field;
        
        private float z_7_7Field;
        
        public Zernikes7() {
        }
        
        public float pupilDiameter {
            get {
                return this.pupilDiameterField;
            }
            set {
                this.pupilDiameterField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_0_0")]
        public float Coefficient0Zero {
            get {
                return this.z_0_0Field;
            }
            set {
                this.z_0_0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_1_M1")]
        public float Coefficient1Minus1 {
            get {
                return this.z_1_M1Field;
            }
            set {
                this.z_1_M1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_1_1")]
        public float Coefficient1Plus1 {
            get {
                return this.z_1_1Field;
            }
            set {
                this.z_1_1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_2_M2")]
        public float Coefficient2Minus2 {
            get {
                return this.z_2_M2Field;
            }
            set {
                this.z_2_M2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_2_0")]
        public float Coefficient2Zero {
            get {
                return this.z_2_0Field;
            }
            set {
                this.z_2_0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_2_2")]
        public float Coefficient2Plus2 {
            get {
                return this.z_2_2Field;
            }
            set {
                this.z_2_2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_3_M3")]
        public float Coefficient3Minus3 {
            get {
                return this.z_3_M3Field;
            }
            set {
                this.z_3_M3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_3_M1")]
        public float Coefficient3Minus1 {
            get {
                return this.z_3_M1Field;
            }
            set {
                this.z_3_M1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_3_1")]
        public float Coefficient3Plus1 {
            get {
                return this.z_3_1Field;
            }
            set {
                this.z_3_1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_3_3")]
        public float Coefficient3Plus3 {
            get {
                return this.z_3_3Field;
            }
            set {
                this.z_3_3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_4_M4")]
        public float Coefficient4Minus4 {
            get {
                return this.z_4_M4Field;
            }
            set {
                this.z_4_M4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_4_M2")]
        public float Coefficient4Minus2 {
            get {
                return this.z_4_M2Field;
            }
            set {
                this.z_4_M2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_4_0")]
        public float Coefficient4Zero {
            get {
                return this.z_4_0Field;
            }
            set {
                this.z_4_0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_4_2")]
        public float Coefficient4Plus2 {
            get {
                return this.z_4_2Field;
            }
            set {
                this.z_4_2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_4_4")]
        public float Coefficient4Plus4 {
            get {
                return this.z_4_4Field;
            }
            set {
                this.z_4_4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_5_M5")]
        public float Coefficient5Minus5 {
            get {
                return this.z_5_M5Field;
            }
            set {
                this.z_5_M5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_5_M3")]
        public float Coefficient5Minus3 {
            get {
                return this.z_5_M3Field;
            }
            set {
                this.z_5_M3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_5_M1")]
        public float Coefficient5Minus1 {
            get {
                return this.z_5_M1Field;
            }
            set {
                this.z_5_M1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_5_1")]
        public float Coefficient5Plus1 {
            get {
                return this.z_5_1Field;
            }
            set {
                this.z_5_1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_5_3")]
        public float Coefficient5Plus3 {
            get {
                return this.z_5_3Field;
            }
            set {
                this.z_5_3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_5_5")]
        public float Coefficient5Plus5 {
            get {
                return this.z_5_5Field;
            }
            set {
                this.z_5_5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_6_M6")]
        public float Coefficient6Minus6 {
            get {
                return this.z_6_M6Field;
            }
            set {
                this.z_6_M6Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_6_M4")]
        public float Coefficient6Minus4 {
            get {
                return this.z_6_M4Field;
            }
            set {
                this.z_6_M4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_6_M2")]
        public float Coefficient6Minus2 {
            get {
                return this.z_6_M2Field;
            }
            set {
                this.z_6_M2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_6_0")]
        public float Coefficient6Zero {
            get {
                return this.z_6_0Field;
            }
            set {
                this.z_6_0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_6_2")]
        public float Coefficient6Plus2 {
            get {
                return this.z_6_2Field;
            }
            set {
                this.z_6_2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_6_4")]
        public float Coefficient6Plus4 {
            get {
                return this.z_6_4Field;
            }
            set {
                this.z_6_4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_6_6")]
        public float Coefficient6Plus6 {
            get {
                return this.z_6_6Field;
            }
            set {
                this.z_6_6Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_7_M7")]
        public float Coefficient7Minus7 {
            get {
                return this.z_7_M7Field;
            }
            set {
                this.z_7_M7Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_7_M5")]
        public float Coefficient7Minus5 {
            get {
                return this.z_7_M5Field;
            }
            set {
                this.z_7_M5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_7_M3")]
        public float Coefficient7Minus3 {
            get {
                return this.z_7_M3Field;
            }
            set {
                this.z_7_M3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_7_M1")]
        public float Coefficient7Minus1 {
            get {
                return this.z_7_M1Field;
            }
            set {
                this.z_7_M1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_7_1")]
        public float Coefficient7Plus1 {
            get {
                return this.z_7_1Field;
            }
            set {
                this.z_7_1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_7_3")]
        public float Coefficient7Plus3 {
            get {
                return this.z_7_3Field;
            }
            set {
                this.z_7_3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_7_5")]
        public float Coefficient7Plus5 {
            get {
                return this.z_7_5Field;
            }
            set {
                this.z_7_5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_7_7")]
        public float Coefficient7Plus7 {
            get {
                return this.z_7_7Field;
            }
            set {
                this.z_7_7Field = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes9))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes10))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes11))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes12))]
    public class Zernikes8 : Zernikes7 {
        
        private float z_8_M8Field;
        
        private float z_8_M6Field;
        
        private float z_8_M4Field;
        
        private float z_8_M2Field;
        
        private float z_8_0Field;
        
        private float z_8_2Field;
        
        private float z_8_4Field;
        
        private float z_8_6Field;
        
        private float z_8_8Field;
        
        public Zernikes8() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_M8")]
        public float Coefficient8Minus8 {
            get {
                return this.z_8_M8Field;
            }
            set {
                this.z_8_M8Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_M6")]
        public float Coefficient8Minus6 {
            get {
                return this.z_8_M6Field;
            }
            set {
                this.z_8_M6Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_M4")]
        public float Coefficient8Minus4 {
            get {
                return this.z_8_M4Field;
            }
            set {
                this.z_8_M4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_M2")]
        public float Coefficient8Minus2 {
            get {
                return this.z_8_M2Field;
            }
            set {
                this.z_8_M2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_0")]
        public float Coefficient8Zero {
            get {
                return this.z_8_0Field;
            }
            set {
                this.z_8_0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_2")]
        public float Coefficient8Plus2 {
            get {
                return this.z_8_2Field;
            }
            set {
                this.z_8_2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_4")]
        public float Coefficient8Plus4 {
            get {
                return this.z_8_4Field;
            }
            set {
                this.z_8_4Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_6")]
        public float Coefficient8Plus6 {
            get {
                return this.z_8_6Field;
            }
            set {
                this.z_8_6Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_8_8")]
        public float Coefficient8Plus8 {
            get {
                return this.z_8_8Field;
            }
            set {
                this.z_8_8Field = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes10))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes11))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Zernikes12))]
    public class Zernikes9 : Zernikes8 {
        
        private float z_9_M9Field;
        
        private float z_9_M7Field;
        
        private float z_9_M5Field;
        
        private float z_9_M3Field;
        
        private float z_9_M1Field;
        
        private float z_9_1Field;
        
        private float z_9_3Field;
        
        private float z_9_5Field;
        
        private float z_9_7Field;
        
        private float z_9_9Field;
        
        public Zernikes9() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_M9")]
        public float Coefficient9Minus9 {
            get {
                return this.z_9_M9Field;
            }
            set {
                this.z_9_M9Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_M7")]
        public float Coefficient9Minus7 {
            get {
                return this.z_9_M7Field;
            }
            set {
                this.z_9_M7Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_M5")]
        public float Coefficient9Minus5 {
            get {
                return this.z_9_M5Field;
            }
            set {
                this.z_9_M5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_M3")]
        public float Coefficient9Minus3 {
            get {
                return this.z_9_M3Field;
            }
            set {
                this.z_9_M3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_M1")]
        public float Coefficient9Minus1 {
            get {
                return this.z_9_M1Field;
            }
            set {
                this.z_9_M1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_1")]
        public float Coefficient9Plus1 {
            get {
                return this.z_9_1Field;
            }
            set {
                this.z_9_1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_3")]
        public float Coefficient9Plus3 {
            get {
                return this.z_9_3Field;
            }
            set {
                this.z_9_3Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_5")]
        public float Coefficient9Plus5 {
            get {
                return this.z_9_5Field;
            }
            set {
                this.z_9_5Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_7")]
        public float Coefficient9Plus7 {
            get {
                return this.z_9_7Field;
            }
            set {
                this.z_9_7Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("z_9_9")]
        public float Coefficient9Plus9 {
            get {
                return this.z_9_9Field;
            }
            set {
                this.z_9_9Field = value;
            }
        }
    }
}
