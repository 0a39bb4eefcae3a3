namespace DRAVOVIA.Logon.Data {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class b2bOpticWrapper {
        
        private b2bOptic b2bOpticField;
        
        private b2bOpticInfo b2bOpticInfoField;
        
        private LensNames[] b2bOpticLensDescriptionField;
        
        public b2bOpticWrapper() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public b2bOptic b2bOptic {
            get {
                return this.b2bOpticField;
            }
            set {
                this.b2bOpticField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public b2bOpticInfo b2bOpticInfo {
            get {
                return this.b2bOpticInfoField;
            }
            set {
                this.b2bOpticInfoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=2)]
        [System.Xml.Serialization.XmlArrayItemAttribute("lensNames", IsNullable=false)]
        public LensNames[] b2bOpticLensDescription {
            get {
                return this.b2bOpticLensDescriptionField;
            }
            set {
                this.b2bOpticLensDescriptionField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Header {
        
        private HeaderOrderParties[] orderPartiesField;
        
        private TimeStamps[] timeStampsField;
        
        private Software[] softwareField;
        
        private string customersOrderIdField;
        
        private string distributorsOrderIdField;
        
        private string portalOrderIdField;
        
        private MsgTypes msgTypeField;
        
        private MsgStates msgStateField;
        
        public Header() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("orderParties", Order=0)]
        public HeaderOrderParties[] orderParties {
            get {
                return this.orderPartiesField;
            }
            set {
                this.orderPartiesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("timeStamps", Order=1)]
        public TimeStamps[] timeStamps {
            get {
                return this.timeStampsField;
            }
            set {
                this.timeStampsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("software", Order=2)]
        public Software[] software {
            get {
                return this.softwareField;
            }
            set {
                this.softwareField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string customersOrderId {
            get {
                return this.customersOrderIdField;
            }
            set {
                this.customersOrderIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public string distributorsOrderId {
            get {
                return this.distributorsOrderIdField;
            }
            set {
                this.distributorsOrderIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public string portalOrderId {
            get {
                return this.portalOrderIdField;
            }
            set {
                this.portalOrderIdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public MsgTypes msgType {
            get {
                return this.msgTypeField;
            }
            set {
                this.msgTypeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public MsgStates msgState {
            get {
                return this.msgStateField;
            }
            set {
                this.msgStateField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class HeaderOrderParties : Account {
        
        private Roles roleField;
        
        public HeaderOrderParties() {
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public Roles role {
            get {
                return this.roleField;
            }
            set {
                this.roleField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class ItemParties : Account {
        
        private Roles roleField;
        
        public ItemParties() {
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public Roles role {
            get {
                return this.roleField;
            }
            set {
                this.roleField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class TimeStamps {
        
        private TimeStampsDateTime dateTimeField;
        
        public TimeStamps() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public TimeStampsDateTime dateTime {
            get {
                return this.dateTimeField;
            }
            set {
                this.dateTimeField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class TimeStampsDateTime {
        
        private MsgSteps stepField;
        
        private System.DateTime ValueField;
        
        public TimeStampsDateTime() {
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public MsgSteps step {
            get {
                return this.stepField;
            }
            set {
                this.stepField = value;
            }
        }
        
        [System.Xml.Serialization.XmlTextAttribute()]
        public System.DateTime Value {
            get {
                return this.ValueField;
            }
            set {
                this.ValueField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Software {
        
        private string nameField;
        
        private string versionField;
        
        private SoftwareTypes typeOfField;
        
        public Software() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string name {
            get {
                return this.nameField;
            }
            set {
                this.nameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string version {
            get {
                return this.versionField;
            }
            set {
                this.versionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public SoftwareTypes typeOf {
            get {
                return this.typeOfField;
            }
            set {
                this.typeOfField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Item {
        
        private ItemParties[] partiesField;
        
        private string referenceNoField;
        
        private string manufacturerField;
        
        private string remarkField;
        
        private object Item1Field;
        
        public Item() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("parties", Order=0)]
        public ItemParties[] parties {
            get {
                return this.partiesField;
            }
            set {
                this.partiesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string referenceNo {
            get {
                return this.referenceNoField;
            }
            set {
                this.referenceNoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string manufacturer {
            get {
                return this.manufacturerField;
            }
            set {
                this.manufacturerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string remark {
            get {
                return this.remarkField;
            }
            set {
                this.remarkField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("pair", typeof(Pair), Order=4)]
        public object Item1 {
            get {
                return this.Item1Field;
            }
            set {
                this.Item1Field = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Pair {
        
        private Patient patientField;
        
        private PairLens[] lensField;
        
        private Frame frameField;
        
        private Edging edgingField;
        
        public Pair() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public Patient patient {
            get {
                return this.patientField;
            }
            set {
                this.patientField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("lens", Order=1)]
        public PairLens[] lens {
            get {
                return this.lensField;
            }
            set {
                this.lensField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public Frame frame {
            get {
                return this.frameField;
            }
            set {
                this.frameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public Edging edging {
            get {
                return this.edgingField;
            }
            set {
                this.edgingField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Patient : Account {
        
        private float nearObjectDistanceField;
        
        private bool nearObjectDistanceSpecifiedField;
        
        private float middleObjectDistanceField;
        
        private bool middleObjectDistanceSpecifiedField;
        
        public Patient() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public float nearObjectDistance {
            get {
                return this.nearObjectDistanceField;
            }
            set {
                this.nearObjectDistanceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nearObjectDistanceSpecified {
            get {
                return this.nearObjectDistanceSpecifiedField;
            }
            set {
                this.nearObjectDistanceSpecifiedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public float middleObjectDistance {
            get {
                return this.middleObjectDistanceField;
            }
            set {
                this.middleObjectDistanceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool middleObjectDistanceSpecified {
            get {
                return this.middleObjectDistanceSpecifiedField;
            }
            set {
                this.middleObjectDistanceSpecifiedField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class PairLens {
        
        private string commercialCodeField;
        
        private string quantityField;
        
        private object[] ItemsField;
        
        private GeometryType geometryField;
        
        private Centration centrationField;
        
        private float frameFitField;
        
        private bool frameFitSpecifiedField;
        
        private Coating[] coatingField;
        
        private string engravingField;
        
        private bool virtualLensField;
        
        private Sides sideField;
        
        public PairLens() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string commercialCode {
            get {
                return this.commercialCodeField;
            }
            set {
                this.commercialCodeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string quantity {
            get {
                return this.quantityField;
            }
            set {
                this.quantityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("rxData", typeof(RXDataType), Order=2)]
        public object[] Items {
            get {
                return this.ItemsField;
            }
            set {
                this.ItemsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public GeometryType geometry {
            get {
                return this.geometryField;
            }
            set {
                this.geometryField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public Centration centration {
            get {
                return this.centrationField;
            }
            set {
                this.centrationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public float frameFit {
            get {
                return this.frameFitField;
            }
            set {
                this.frameFitField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool frameFitSpecified {
            get {
                return this.frameFitSpecifiedField;
            }
            set {
                this.frameFitSpecifiedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("coating", Order=6)]
        public Coating[] coating {
            get {
                return this.coatingField;
            }
            set {
                this.coatingField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public string engraving {
            get {
                return this.engravingField;
            }
            set {
                this.engravingField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public bool virtualLens {
            get {
                return this.virtualLensField;
            }
            set {
                this.virtualLensField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public Sides side {
            get {
                return this.sideField;
            }
            set {
                this.sideField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class RXDataType {
        
        private float sphereField;
        
        private Cylinder cylinderField;
        
        private float additionField;
        
        private bool additionSpecifiedField;
        
        private Prism[] prismField;
        
        public RXDataType() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public float sphere {
            get {
                return this.sphereField;
            }
            set {
                this.sphereField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public Cylinder cylinder {
            get {
                return this.cylinderField;
            }
            set {
                this.cylinderField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public float addition {
            get {
                return this.additionField;
            }
            set {
                this.additionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool additionSpecified {
            get {
                return this.additionSpecifiedField;
            }
            set {
                this.additionSpecifiedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("prism", Order=3)]
        public Prism[] prism {
            get {
                return this.prismField;
            }
            set {
                this.prismField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Prism {
        
        private float powerField;
        
        private float baseField;
        
        public Prism() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public float power {
            get {
                return this.powerField;
            }
            set {
                this.powerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public float @base {
            get {
                return this.baseField;
            }
            set {
                this.baseField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class GeometryType {
        
        private Diameter diameterField;
        
        private Curve curveField;
        
        private Decentration decentrationField;
        
        private object[] ItemsField;
        
        private ItemsChoiceType1[] ItemsElementNameField;
        
        public GeometryType() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public Diameter diameter {
            get {
                return this.diameterField;
            }
            set {
                this.diameterField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public Curve curve {
            get {
                return this.curveField;
            }
            set {
                this.curveField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public Decentration decentration {
            get {
                return this.decentrationField;
            }
            set {
                this.decentrationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("thickness", typeof(GeometryTypeThickness), Order=3)]
        [System.Xml.Serialization.XmlElementAttribute("thicknessReduction", typeof(bool), Order=3)]
        [System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")]
        public object[] Items {
            get {
                return this.ItemsField;
            }
            set {
                this.ItemsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("ItemsElementName")]
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public ItemsChoiceType1[] ItemsElementName {
            get {
                return this.ItemsElementNameField;
            }
            set {
                this.ItemsElementNameField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class GeometryTypeThickness {
        
        private ThicknessReferences referenceField;
        
        private float ValueField;
        
        public GeometryTypeThickness() {
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public ThicknessReferences reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlTextAttribute()]
        public float Value {
            get {
                return this.ValueField;
            }
            set {
                this.ValueField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Centration {
        
        private CentrationMonocularCentrationDistance monocularCentrationDistanceField;
        
        private CentrationHeight heightField;
        
        private float backVertexDistanceField;
        
        private bool backVertexDistanceSpecifiedField;
        
        public Centration() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public CentrationMonocularCentrationDistance monocularCentrationDistance {
            get {
                return this.monocularCentrationDistanceField;
            }
            set {
                this.monocularCentrationDistanceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public CentrationHeight height {
            get {
                return this.heightField;
            }
            set {
                this.heightField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public float backVertexDistance {
            get {
                return this.backVertexDistanceField;
            }
            set {
                this.backVertexDistanceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool backVertexDistanceSpecified {
            get {
                return this.backVertexDistanceSpecifiedField;
            }
            set {
                this.backVertexDistanceSpecifiedField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class CentrationMonocularCentrationDistance {
        
        private float ValueField;
        
        public CentrationMonocularCentrationDistance() {
        }
        
        [System.Xml.Serialization.XmlTextAttribute()]
        public float Value {
            get {
                return this.ValueField;
            }
            set {
                this.ValueField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class CentrationHeight {
        
        private float ValueField;
        
        public CentrationHeight() {
        }
        
        [System.Xml.Serialization.XmlTextAttribute()]
        public float Value {
            get {
                return this.ValueField;
            }
            set {
                this.ValueField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Coating {
        
        private string commercialCodeField;
        
        private CoatingTypes coatingTypeField;
        
        public Coating() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string commercialCode {
            get {
                return this.commercialCodeField;
            }
            set {
                this.commercialCodeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public CoatingTypes coatingType {
            get {
                return this.coatingTypeField;
            }
            set {
                this.coatingTypeField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Bevel {
        
        private BevelTypes typeField;
        
        public Bevel() {
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public BevelTypes type {
            get {
                return this.typeField;
            }
            set {
                this.typeField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class FrameShape {
        
        private object[] ItemsField;
        
        public FrameShape() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("tracerData", typeof(TracerData), Order=0)]
        public object[] Items {
            get {
                return this.ItemsField;
            }
            set {
                this.ItemsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class FrameSize {
        
        private string ValueField;
        
        public FrameSize() {
        }
        
        [System.Xml.Serialization.XmlTextAttribute()]
        public string Value {
            get {
                return this.ValueField;
            }
            set {
                this.ValueField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class TracerData {
        
        private string tracerIDField;
        
        private string tracerVersionField;
        
        private TracerDataBinaries binariesField;
        
        private TracerType tracerTypeField;
        
        public TracerData() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string tracerID {
            get {
                return this.tracerIDField;
            }
            set {
                this.tracerIDField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string tracerVersion {
            get {
                return this.tracerVersionField;
            }
            set {
                this.tracerVersionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public TracerDataBinaries binaries {
            get {
                return this.binariesField;
            }
            set {
                this.binariesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public TracerType tracerType {
            get {
                return this.tracerTypeField;
            }
            set {
                this.tracerTypeField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class TracerDataBinaries {
        
        private TracerBinaryFormat formatField;
        
        private byte[] ValueField;
        
        public TracerDataBinaries() {
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public TracerBinaryFormat format {
            get {
                return this.formatField;
            }
            set {
                this.formatField = value;
            }
        }
        
        [System.Xml.Serialization.XmlTextAttribute(DataType="base64Binary")]
        public byte[] Value {
            get {
                return this.ValueField;
            }
            set {
                this.ValueField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class LensNames {
        
        private string lensNameField;
        
        private Sides sideField;
        
        private bool sideSpecifiedField;
        
        public LensNames() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string lensName {
            get {
                return this.lensNameField;
            }
            set {
                this.lensNameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public Sides side {
            get {
                return this.sideField;
            }
            set {
                this.sideField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool sideSpecified {
            get {
                return this.sideSpecifiedField;
            }
            set {
                this.sideSpecifiedField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum Sides {
        
        RIGHT,
        
        LEFT,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum Roles {
        
        CUSTOMER,
        
        SUPPLIER,
        
        MANUFACTURER,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum MsgTypes {
        
        CALCULATION,
        
        ORDER,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum MsgStates {
        
        NEW,
        
        UPDATE,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum MsgSteps {
        
        CREATE,
        
        UPDATE,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum SoftwareTypes {
        
        ORIGINATOR,
        
        INTERMEDIATE,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum AngleDimension {
        
        DEG,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum BevelTypes {
        
        BEVEL,
        
        FLAT,
        
        GROOVED,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum FrameMaterials {
        
        PLASTIC,
        
        METAL,
        
        DRILLED,
        
        NYLOR,
        
        OPTYL,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum ThicknessReferences {
        
        CENTER,
        
        EDGE,
        
        REDUCEWITHSHAPE,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum CoatingTypes {
        
        COLOR,
        
        UV,
        
        ANTIREFLEX,
        
        HARD,
        
        CLEAN,
        
        OTHER,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema=false)]
    public enum ItemsChoiceType {
        
        [System.Xml.Serialization.XmlEnumAttribute("direction")]
        angle,
        
        hdec,
        
        horizontal,
        
        length,
        
        vertical,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema=false)]
    public enum ItemsChoiceType1 {
        
        thickness,
        
        thicknessReduction,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema=false)]
    public enum ItemsChoiceType2 {
        
        confirmedOrderDate,
        
        confirmedOrderId,
        
        errorCode,
        
        errorText,
        
        estimatedDeliveryDate,
        
        orderStatus,
        
        salesOrderId,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema=false)]
    public enum ItemChoiceType {
        
        baseCurve,
        
        biConcave,
        
        biConvex,
        
        flat,
        
        moreCurved,
        
        planoConcave,
        
        planoConvex,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum TracerType {
        
        Unknown,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum TracerBinaryFormat {
        
        OMA302,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public enum b2bOpticInfoItemOrderStatus {
        
        OPEN,
        
        INCOMPLETE,
        
        ORDERED,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public enum b2bOpticRequestItemsSearchOrderStatus {
        
        OPEN,
        
        INCOMPLETE,
        
        ORDERED,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum ApplianceWeightUnity {
        
        KG,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum FittingPlace {
        
        SHOP,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum EdgingType {
        
        EDGED,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum ChamferPos {
        
        BOTH,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    public enum ChamferIntensity {
        
        NONE,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class PPoint {
        
        private float angleField;
        
        private float radiusField;
        
        public PPoint() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public float angle {
            get {
                return this.angleField;
            }
            set {
                this.angleField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public float radius {
            get {
                return this.radiusField;
            }
            set {
                this.radiusField = value;
            }
        }
    }
    
}
