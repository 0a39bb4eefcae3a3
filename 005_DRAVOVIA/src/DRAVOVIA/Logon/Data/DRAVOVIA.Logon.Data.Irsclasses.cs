namespace DRAVOVIA.Logon.Data {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Patient))]
    public class Account {
        
        private AccountID idField;
        
        private string nameField;
        
        private Address addressField;
        
        private ContactInfo contactField;
        
        public Account() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public AccountID id {
            get {
                return this.idField;
            }
            set {
                this.idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string name {
            get {
                return this.nameField;
            }
            set {
                this.nameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public Address address {
            get {
                return this.addressField;
            }
            set {
                this.addressField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public ContactInfo contact {
            get {
                return this.contactField;
            }
            set {
                this.contactField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class AccountID {
        
        private long memberShipIDField;
        
        private string valueField;
        
        public AccountID() {
            this.memberShipIDField = 1;
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(typeof(long), "1")]
        public long memberShipID {
            get {
                return this.memberShipIDField;
            }
            set {
                this.memberShipIDField = value;
            }
        }
        
        [System.Xml.Serialization.XmlTextAttribute()]
        public string Value {
            get {
                return this.valueField;
            }
            set {
                this.valueField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class Address {
        
        private string[] addressLineField;
        
        private string poBoxField;
        
        private string cityField;
        
        private string zipField;
        
        private string countryCodeField;
        
        public Address() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("addressLine", Order=0)]
        public string[] addressLine {
            get {
                return this.addressLineField;
            }
            set {
                this.addressLineField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string poBox {
            get {
                return this.poBoxField;
            }
            set {
                this.poBoxField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string city {
            get {
                return this.cityField;
            }
            set {
                this.cityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string zip {
            get {
                return this.zipField;
            }
            set {
                this.zipField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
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
    public class ApplianceWeight {
        
        private float weightingNearField;
        
        private bool weightingNearFieldSpecified;
        
        private float weightingMiddleField;
        
        private bool weightingMiddleFieldSpecified;
        
        private float weightingFarField;
        
        private bool weightingFarFieldSpecified;
        
        private ApplianceWeightUnity applianceWeightUnityField;
        
        public ApplianceWeight() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public float weightingNear {
            get {
                return this.weightingNearField;
            }
            set {
                this.weightingNearField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool weightingNearSpecified {
            get {
                return this.weightingNearFieldSpecified;
            }
            set {
                this.weightingNearFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public float weightingMiddle {
            get {
                return this.weightingMiddleField;
            }
            set {
                this.weightingMiddleField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool weightingMiddleSpecified {
            get {
                return this.weightingMiddleFieldSpecified;
            }
            set {
                this.weightingMiddleFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public float weightingFar {
            get {
                return this.weightingFarField;
            }
            set {
                this.weightingFarField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool weightingFarSpecified {
            get {
                return this.weightingFarFieldSpecified;
            }
            set {
                this.weightingFarFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public ApplianceWeightUnity applianceWeightUnity {
            get {
                return this.applianceWeightUnityField;
            }
            set {
                this.applianceWeightUnityField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class b2bOptic {
        
        private Header headerField;
        
        private Item[] itemsField;
        
        private object[] experimentalField;
        
        public b2bOptic() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public Header header {
            get {
                return this.headerField;
            }
            set {
                this.headerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=1)]
        [System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable=false)]
        public Item[] items {
            get {
                return this.itemsField;
            }
            set {
                this.itemsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("experimental", Order=2)]
        public object[] experimental {
            get {
                return this.experimentalField;
            }
            set {
                this.experimentalField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class b2bOpticInfo {
        
        private Header headerField;
        
        private b2bOpticInfoItem[] itemsField;
        
        private object[] experimentalField;
        
        public b2bOpticInfo() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public Header header {
            get {
                return this.headerField;
            }
            set {
                this.headerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=1)]
        [System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable=false)]
        public b2bOpticInfoItem[] items {
            get {
                return this.itemsField;
            }
            set {
                this.itemsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("experimental", Order=2)]
        public object[] experimental {
            get {
                return this.experimentalField;
            }
            set {
                this.experimentalField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class b2bOpticInfoItem {
        
        private string referenceNoField;
        
        private object[] itemsField;
        
        private ItemsChoiceType2[] itemsElementNameField;
        
        public b2bOpticInfoItem() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string referenceNo {
            get {
                return this.referenceNoField;
            }
            set {
                this.referenceNoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("confirmedOrderDate", typeof(System.DateTime), DataType="date", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute("confirmedOrderId", typeof(string), Order=1)]
        [System.Xml.Serialization.XmlElementAttribute("errorCode", typeof(int), Order=1)]
        [System.Xml.Serialization.XmlElementAttribute("errorText", typeof(string), Order=1)]
        [System.Xml.Serialization.XmlElementAttribute("estimatedDeliveryDate", typeof(System.DateTime), DataType="date", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute("orderStatus", typeof(b2bOpticInfoItemOrderStatus), Order=1)]
        [System.Xml.Serialization.XmlElementAttribute("salesOrderId", typeof(string), Order=1)]
        [System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")]
        public object[] Items {
            get {
                return this.itemsField;
            }
            set {
                this.itemsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("ItemsElementName", Order=2)]
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public ItemsChoiceType2[] ItemsElementName {
            get {
                return this.itemsElementNameField;
            }
            set {
                this.itemsElementNameField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class b2bOpticRequest {
        
        private Header headerField;
        
        private b2bOpticRequestItems itemsField;
        
        private object[] experimentalField;
        
        public b2bOpticRequest() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public Header header {
            get {
                return this.headerField;
            }
            set {
                this.headerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public b2bOpticRequestItems items {
            get {
                return this.itemsField;
            }
            set {
                this.itemsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("experimental", Order=2)]
        public object[] experimental {
            get {
                return this.experimentalField;
            }
            set {
                this.experimentalField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class b2bOpticRequestItems {
        
        private object[] itemsField;
        
        public b2bOpticRequestItems() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("item", typeof(b2bOpticRequestItemsItem), Order=0)]
        [System.Xml.Serialization.XmlElementAttribute("search", typeof(b2bOpticRequestItemsSearch), Order=0)]
        public object[] Items {
            get {
                return this.itemsField;
            }
            set {
                this.itemsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class b2bOpticRequestItemsItem {
        
        private b2bOpticRequestItemsItemParties[] partiesField;
        
        private string referenceNoField;
        
        private string confirmedOrderIdField;
        
        public b2bOpticRequestItemsItem() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("parties", Order=0)]
        public b2bOpticRequestItemsItemParties[] parties {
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
        public string confirmedOrderId {
            get {
                return this.confirmedOrderIdField;
            }
            set {
                this.confirmedOrderIdField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class b2bOpticRequestItemsItemParties : Account {
        
        private Roles roleField;
        
        public b2bOpticRequestItemsItemParties() {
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
    public class b2bOpticRequestItemsSearch {
        
        private b2bOpticRequestItemsSearchParties[] partiesField;
        
        private b2bOpticRequestItemsSearchBranchOffice branchOfficeField;
        
        private string referenceNoField;
        
        private string commercialCodeField;
        
        private b2bOpticRequestItemsSearchOrderStatus orderStatusField;
        
        private bool orderStatusFieldSpecified;
        
        private b2bOpticRequestItemsSearchOrderDate orderDateField;
        
        private b2bOpticRequestItemsSearchDeliveryDate deliveryDateField;
        
        private int maximumHitsField;
        
        public b2bOpticRequestItemsSearch() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute("parties", Order=0)]
        public b2bOpticRequestItemsSearchParties[] parties {
            get {
                return this.partiesField;
            }
            set {
                this.partiesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public b2bOpticRequestItemsSearchBranchOffice branchOffice {
            get {
                return this.branchOfficeField;
            }
            set {
                this.branchOfficeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string referenceNo {
            get {
                return this.referenceNoField;
            }
            set {
                this.referenceNoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string commercialCode {
            get {
                return this.commercialCodeField;
            }
            set {
                this.commercialCodeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public b2bOpticRequestItemsSearchOrderStatus orderStatus {
            get {
                return this.orderStatusField;
            }
            set {
                this.orderStatusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool orderStatusSpecified {
            get {
                return this.orderStatusFieldSpecified;
            }
            set {
                this.orderStatusFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public b2bOpticRequestItemsSearchOrderDate orderDate {
            get {
                return this.orderDateField;
            }
            set {
                this.orderDateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public b2bOpticRequestItemsSearchDeliveryDate deliveryDate {
            get {
                return this.deliveryDateField;
            }
            set {
                this.deliveryDateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public int maximumHits {
            get {
                return this.maximumHitsField;
            }
            set {
                this.maximumHitsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class b2bOpticRequestItemsSearchBranchOffice {
        
        private bool allBranchOfficesField;
        
        private string valueField;
        
        public b2bOpticRequestItemsSearchBranchOffice() {
            this.allBranchOfficesField = false;
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(false)]
        public bool allBranchOffices {
            get {
                return this.allBranchOfficesField;
            }
            set {
                this.allBranchOfficesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlTextAttribute()]
        public string Value {
            get {
                return this.valueField;
            }
            set {
                this.valueField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class b2bOpticRequestItemsSearchDeliveryDate {
        
        private System.DateTime startField;
        
        private System.DateTime endField;
        
        public b2bOpticRequestItemsSearchDeliveryDate() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0, DataType="date")]
        public System.DateTime start {
            get {
                return this.startField;
            }
            set {
                this.startField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1, DataType="date")]
        public System.DateTime end {
            get {
                return this.endField;
            }
            set {
                this.endField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class b2bOpticRequestItemsSearchOrderDate {
        
        private System.DateTime startField;
        
        private System.DateTime endField;
        
        public b2bOpticRequestItemsSearchOrderDate() {
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0, DataType="date")]
        public System.DateTime start {
            get {
                return this.startField;
            }
            set {
                this.startField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1, DataType="date")]
        public System.DateTime end {
            get {
                return this.endField;
            }
            set {
                this.endField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class b2bOpticRequestItemsSearchParties : Account {
        
        private Roles roleField;
        
        public b2bOpticRequestItemsSearchParties() {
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
}
