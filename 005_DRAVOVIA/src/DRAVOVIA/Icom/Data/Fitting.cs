using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class Fitting {
        
        private FittingPlace placeField;
        
        public Fitting() {
        }
        
        public FittingPlace place {
            get {
                return this.placeField;
            }
            set {
                this.placeField = value;
            }
        }
    }
}
