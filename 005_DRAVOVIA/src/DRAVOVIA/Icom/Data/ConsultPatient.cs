using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Icom.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [XmlRootAttribute("b2bOpticConsultPatient", Namespace = "", IsNullable = false)]
    public class ConsultPatient {
        
        private ConsultPatientSimple patientField;
        
        private ConsultAddress addressField;
        
        private ConsultContactInfo contactField;
        
        private string remarkField;
        
        private ConsultPicture pictureField;
        
        public ConsultPatient() {
        }
        
        public ConsultPatientSimple patient {
            get {
                return this.patientField;
            }
            set {
                this.patientField = value;
            }
        }
        
        public ConsultAddress address {
            get {
                return this.addressField;
            }
            set {
                this.addressField = value;
            }
        }
        
        public ConsultContactInfo contact {
            get {
                return this.contactField;
            }
            set {
                this.contactField = value;
            }
        }
        
        public string remark {
            get {
                return this.remarkField;
            }
            set {
                this.remarkField = value;
            }
        }
        
        public ConsultPicture picture {
            get {
                return this.pictureField;
            }
            set {
                this.pictureField = value;
            }
        }
    }
}
