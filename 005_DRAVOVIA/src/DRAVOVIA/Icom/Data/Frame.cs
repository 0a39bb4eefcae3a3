using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Xml.Serialization;

namespace DRAVOVIA.Logon.Data {
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    public class Frame {
        
        private FrameMaterials materialField;
        
        private string manufacturerField;
        
        private string brandField;
        
        private string modelField;
        
        private FrameSize sizeField;
        
        private string colorField;
        
        private string commercialCodeField;
        
        private FrameShape shapeField;
        
        private float boxWidthField;
        
        private bool boxWidthFieldSpecified;
        
        private float boxHeightField;
        
        private bool boxHeightFieldSpecified;
        
        private float distanceBetweenLensesField;
        
        private bool distanceBetweenLensesFieldSpecified;
        
        private FrameDrillHoles[] drillHolesField;
        
        private FramePantoscopicAngle pantoscopicAngleField;
        
        private FrameFrameBowAngle frameBowAngleField;
        
        private float frameCurveField;
        
        private bool frameCurveFieldSpecified;
        
        private string frameReferenceIdField;
        
        private string quantityField;
        
        public Frame() {
        }
        
        public FrameMaterials material {
            get {
                return this.materialField;
            }
            set {
                this.materialField = value;
            }
        }
        
        public string manufacturer {
            get {
                return this.manufacturerField;
            }
            set {
                this.manufacturerField = value;
            }
        }
        
        public string brand {
            get {
                return this.brandField;
            }
            set {
                this.brandField = value;
            }
        }
        
        public string model {
            get {
                return this.modelField;
            }
            set {
                this.modelField = value;
            }
        }
        
        public FrameSize size {
            get {
                return this.sizeField;
            }
            set {
                this.sizeField = value;
            }
        }
        
        public string color {
            get {
                return this.colorField;
            }
            set {
                this.colorField = value;
            }
        }
        
        public string commercialCode {
            get {
                return this.commercialCodeField;
            }
            set {
                this.commercialCodeField = value;
            }
        }
        
        public FrameShape shape {
            get {
                return this.shapeField;
            }
            set {
                this.shapeField = value;
            }
        }
        
        public float boxWidth {
            get {
                return this.boxWidthField;
            }
            set {
                this.boxWidthField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool boxWidthSpecified {
            get {
                return this.boxWidthFieldSpecified;
            }
            set {
                this.boxWidthFieldSpecified = value;
            }
        }
        
        public float boxHeight {
            get {
                return this.boxHeightField;
            }
            set {
                this.boxHeightField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool boxHeightSpecified {
            get {
                return this.boxHeightFieldSpecified;
            }
            set {
                this.boxHeightFieldSpecified = value;
            }
        }
        
        public float distanceBetweenLenses {
            get {
                return this.distanceBetweenLensesField;
            }
            set {
                this.distanceBetweenLensesField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool distanceBetweenLensesSpecified {
            get {
                return this.distanceBetweenLensesFieldSpecified;
            }
            set {
                this.distanceBetweenLensesFieldSpecified = value;
            }
        }
        
        [XmlElementAttribute("drillHoles")]
        public FrameDrillHoles[] drillHoles {
            get {
                return this.drillHolesField;
            }
            set {
                this.drillHolesField = value;
            }
        }
        
        public FramePantoscopicAngle pantoscopicAngle {
            get {
                return this.pantoscopicAngleField;
            }
            set {
                this.pantoscopicAngleField = value;
            }
        }
        
        public FrameFrameBowAngle frameBowAngle {
            get {
                return this.frameBowAngleField;
            }
            set {
                this.frameBowAngleField = value;
            }
        }
        
        public float frameCurve {
            get {
                return this.frameCurveField;
            }
            set {
                this.frameCurveField = value;
            }
        }
        
        [XmlIgnoreAttribute()]
        public bool frameCurveSpecified {
            get {
                return this.frameCurveFieldSpecified;
            }
            set {
                this.frameCurveFieldSpecified = value;
            }
        }
        
        public string frameReferenceId {
            get {
                return this.frameReferenceIdField;
            }
            set {
                this.frameReferenceIdField = value;
            }
        }
        
        [XmlAttributeAttribute(DataType="integer")]
        public string quantity {
            get {
                return this.quantityField;
            }
            set {
                this.quantityField = value;
            }
        }
    }
}
