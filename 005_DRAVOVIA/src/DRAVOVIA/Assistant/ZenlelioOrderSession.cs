/*
 * Converts a lens order between a key=value text, with per-eye values in right;left columns, and a
 * b2bOptic message held for the life of the session. The constructor and Reinitialize call
 * LoadOrder, which runs ParseZenlelioOptic to fill opticOrder and portalOrderId and only then
 * BuildOpticRequest, which reads that id. GetZenlelioText and GetZenlelioTextBrief run
 * BuildOrderText over the stored optic: the whole serialised order goes on the first line, then
 * the fields, then the stored lines of the original text that were not rewritten. The setters swap
 * in a returned optic, request, state, id or lens names, and the getters hand back the same live
 * objects.
 */
using System;
using System.Data;
using System.Reflection;
using System.Text;
using DRAVOVIA.Logon.Data;

namespace DRAVOVIA.Assistant
{
    /// <summary>
    /// Conversion des commandes EDI RX entre le format texte et le message b2bOptic.
    /// </summary>
    internal sealed class ZenlelioOrderSession
    {
        /// <summary>
        /// Account value placed in the order party and in the item party of a newly built optic,
        /// and passed to OpticHelper.CreateOpticRequest when the request is built.
        /// </summary>
        private string customerKey = string.Empty;
        /// <summary>
        /// Server name handed, together with login, to PayloadCodec.blw in BuildOrderText and to
        /// PayloadCodec.blz in ParseZenlelioOptic.
        /// </summary>
        private string serverName = string.Empty;
        /// <summary>
        /// Second value handed to both PayloadCodec calls; the constructor sets it before LoadOrder
        /// so that the first parse can read the payload line.
        /// </summary>
        private string login = string.Empty;
        private bool updateAllowed;
        /// <summary>
        /// Reference table handed to LensCatalog.IsElliptic when a DIA or first-pass _CZLIBDIA
        /// column sets a lens diameter; it is assigned before LoadOrder for that reason.
        /// </summary>
        private DataSet referenceData;
        /// <summary>
        /// Null until SetLensNames is called, and only BuildOrderText reads it: for one lens the
        /// name is taken at the chosen lens index, for two lenses each entry is matched by its
        /// side, and with no names no LNAM line is written.
        /// </summary>
        private LensNames[] lensNames;
        private bool debugMode = true;
        /// <summary>
        /// The session's order. LoadOrder replaces it with the result of ParseZenlelioOptic, which
        /// is null when parsing throws, or when the text has no lens, no leading _ID line and no
        /// decoded payload; the getters and BuildOrderText read whatever is current.
        /// </summary>
        private b2bOptic opticOrder = new b2bOptic();
        /// <summary>
        /// Request paired with the order; LoadOrder rebuilds it after every parse, and it is null
        /// when BuildOpticRequest failed.
        /// </summary>
        private b2bOpticRequest opticRequest = new b2bOpticRequest();
        /// <summary>
        /// Holds the ACCN value, or "-" when ACCN is empty, from the last parse that found a lens
        /// or an id-only line; SetOpticOrder writes it into any optic handed in, so a returned
        /// message keeps the customer's order number.
        /// </summary>
        private string customersOrderId = string.Empty;
        /// <summary>
        /// Portal id kept in step with opticOrder.header.portalOrderId: the parse takes it from the
        /// decoded payload and then from an _ID line, and SetPortalOrderId and SetOpticOrder update
        /// it afterwards.
        /// </summary>
        private string portalOrderId = string.Empty;

        /// <summary>
        /// The fields are assigned before LoadOrder because the parse reads customerKey,
        /// serverName, login and referenceData, and BuildOpticRequest reads customerKey.
        /// </summary>
        public ZenlelioOrderSession(string orderContent, string customerKey, string srvName, string login, DataSet reference, bool DebugMode, bool allowUpdate)
        {
            debugMode = DebugMode;
            updateAllowed = allowUpdate;
            Log.TraceEntry(ResourceStrings.DataOmaCtor());
            this.customerKey = customerKey;
            serverName = srvName;
            this.login = login;
            referenceData = reference;
            // Parsing runs last, once every field it depends on is in place; a parse that fails
            // does not throw here but leaves opticOrder null.
            LoadOrder(orderContent);
        }

        /// <summary>
        /// Returns the stored instance itself, so changes a caller makes to it show up in later
        /// text output and payloads; null after a failed parse.
        /// </summary>
        public DRAVOVIA.Logon.Data.b2bOptic GetOpticOrder()
        {
            return opticOrder;
        }

        /// <summary>
        /// Adopts the caller's optic, then overwrites its customersOrderId with the value from the
        /// last parse and takes its portalOrderId as the session id. Example: after parsing
        /// ACCN=12345, an incoming optic carrying customersOrderId 99 is stored with 12345. The
        /// optic must have a header, or the second step throws.
        /// </summary>
        public void SetOpticOrder(DRAVOVIA.Logon.Data.b2bOptic optic)
        {
            opticOrder = optic;
            opticOrder.header.customersOrderId = customersOrderId;
            portalOrderId = opticOrder.header.portalOrderId;
        }

        /// <summary>
        /// BuildOrderText is the only reader, so this must be called before GetZenlelioText or
        /// GetZenlelioTextBrief for the LNAM line to appear.
        /// </summary>
        public void SetLensNames(DRAVOVIA.Logon.Data.LensNames[] names)
        {
            lensNames = names;
        }

        /// <summary>
        /// Before returning, stamps the first request item's confirmedOrderId with the optic
        /// header's portalOrderId, so an id set since LoadOrder by SetPortalOrderId or
        /// SetOpticOrder reaches the request. The request must hold at least one item of type
        /// b2bOpticRequestItemsItem, and both opticRequest and opticOrder must be non-null.
        /// </summary>
        public DRAVOVIA.Logon.Data.b2bOpticRequest GetOpticRequest()
        {
            ((DRAVOVIA.Logon.Data.b2bOpticRequestItemsItem) opticRequest.items.Items[0]).confirmedOrderId = opticOrder.header.portalOrderId;
            return opticRequest;
        }

        public void SetOpticRequest(DRAVOVIA.Logon.Data.b2bOpticRequest request)
        {
            opticRequest = request;
        }

        /// <summary>
        /// Reads the state straight from the stored optic's header; after a failed parse there is
        /// no optic and the call throws.
        /// </summary>
        public DRAVOVIA.Logon.Data.MsgStates GetMsgState()
        {
            return opticOrder.header.msgState;
        }

        /// <summary>
        /// Writes the state into the stored optic, so it is carried in the payload of the next text
        /// built.
        /// </summary>
        public void SetMsgState(DRAVOVIA.Logon.Data.MsgStates state)
        {
            opticOrder.header.msgState = state;
        }

        /// <summary>
        /// Returns the session field, which the parse, SetOpticOrder and SetPortalOrderId keep
        /// equal to the header value.
        /// </summary>
        public string GetPortalOrderId()
        {
            return portalOrderId;
        }

        /// <summary>
        /// Updates field and header together; the request picks the new id up only when
        /// GetOpticRequest is next called.
        /// </summary>
        public void SetPortalOrderId(string orderId)
        {
            portalOrderId = orderId;
            opticOrder.header.portalOrderId = orderId;
        }

        /// <summary>
        /// Full text: every field BuildOrderText knows, followed by the stored original lines that
        /// were not rewritten. Empty when no optic is stored or when a step inside BuildOrderText's
        /// try block fails.
        /// </summary>
        public string GetZenlelioText()
        {
            return BuildOrderText(false);
        }

        /// <summary>
        /// Replaces both opticOrder and opticRequest from new text; lensNames keeps its value, and
        /// so does customersOrderId when the new text has neither a lens nor an id-only line.
        /// </summary>
        public void Reinitialize(string orderContent)
        {
            LoadOrder(orderContent);
        }

        /// <summary>
        /// Brief text: BuildOrderText with brief set, which skips the blocks guarded by brief ==
        /// false, among them IPD, vertex, diameters, drill holes, prism, edging and frame types and
        /// the appended stored text.
        /// </summary>
        public string GetZenlelioTextBrief()
        {
            return BuildOrderText(true);
        }

        /// <summary>
        /// Returns true when the stored optic and the given one both pass the embedded b2bOptic
        /// schema and their items compare equal; the stored optic is not modified. Any exception
        /// thrown during serialisation, validation or comparison yields false.
        /// </summary>
        public bool TryApplyOptic(DRAVOVIA.Logon.Data.b2bOptic optic)
        {
            var isEqual = false;
            try
            {
                // Each validation opens its own manifest resource stream, so the second check does
                // not receive a stream the first has already read; an empty string from
                // ValidateXmlSchema counts as passing.
                if (XmlSerializationHelper.ValidateXmlSchema
                        (XmlSerializationHelper.ToXml
                            (opticOrder),
                            Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Logon.b2bOptic.xsd")).Equals(string.Empty) && XmlSerializationHelper.ValidateXmlSchema(XmlSerializationHelper.ToXml(optic), Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Logon.b2bOptic.xsd")).Equals(string.Empty))
                {
                    // AreXmlNodesEqual is pointed at the //b2bOptic/items path, so the comparison
                    // concerns the order items rather than the header.
                    isEqual = XmlSerializationHelper.AreXmlNodesEqual(opticOrder, optic, "//b2bOptic/items");
                }
            }
            catch
            {
                isEqual = false;
            }
            return isEqual;
        }

        /// <summary>
        /// Writes the stored optic as key=value lines ending in CRLF, in a fixed order: payload
        /// line, DO, references, frame and patient values, then either one-column or two-column
        /// lens lines, then edging, frame, boxing, the surviving stored text and the assembly
        /// version. The brief flag drops the detail blocks guarded by brief == false.
        /// </summary>
        private string BuildOrderText(bool brief)
        {
            var text = string.Empty;
            // A text that failed to parse, or held no lens, left no stored optic: the text is then
            // empty, as for a failure in the block below.
            if (opticOrder == null) return text;
            // This cast and the lines up to the try block run unguarded: an order whose first item
            // is not a Pair, or whose pair has no lens array, throws to the caller instead of
            // returning empty text.
            var pair = (Pair) opticOrder.items[0].Item1;
            Log.TraceEntry(ResourceStrings.DataOmaGetOmaString());
            // The first line carries the whole serialised order, encoded with the server name and
            // login. ParseZenlelioOptic decodes it with the same pair, so those two values must
            // match on both sides for the payload to be read back.
            text = text + "_ZEISSDATA=" + PayloadCodec.blw(XmlSerializationHelper.ToXml(opticOrder), serverName, login) + "\r\n";
            text += "DO=";
            // DO is R or L for one lens, B for two, and N for any other count or side.
            // ParseZenlelioOptic reads R, L and B back and, for any other value, infers the sides
            // from the SPH columns.
            var lensCount = pair.lens.Length;
            switch (lensCount)
            {
                case 1:
                    var side = pair.lens[0].side;
                    switch (side)
                    {
                        case Sides.RIGHT:
                            text += "R\r\n";
                            break;
                        case Sides.LEFT:
                            text += "L\r\n";
                            break;
                        default:
                            text += "N\r\n";
                            break;
                    }
                    break;
                case 2:
                    text += "B\r\n";
                    break;
                default:
                    text += "N\r\n";
                    break;
            }
            // CLIENT and _CZCDCLFN both carry the item reference number; ParseZenlelioOptic reads
            // JOB and then CLIENT into referenceNo, so CLIENT decides when both are present.
            text = text + "CLIENT=" + opticOrder.items[0].referenceNo + "\r\n";
            text = text + "_CZCDCLFN=" + opticOrder.items[0].referenceNo + "\r\n";
            // ACCN carries the customer order id, which the parse reads back into the header and
            // into customersOrderId, or replaces with "-" when the value is empty.
            text = text + "ACCN=" + opticOrder.header.customersOrderId + "\r\n";
            // A zero distance between lenses is treated as absent and writes no DBL line; the
            // pantoscopic and bow angles below are written whenever their objects exist, even at
            // zero.
            if (pair.frame != null && pair.frame.distanceBetweenLenses != default(float))
            {
                text = text + "DBL=" + pair.frame.distanceBetweenLenses + "\r\n";
            }
            if (pair.frame != null && pair.frame.pantoscopicAngle != null)
            {
                text = text + "PANTO=" + pair.frame.pantoscopicAngle.Value + "\r\n";
            }
            if (pair.frame != null && pair.frame.frameBowAngle != null)
            {
                text = text + "_WRAP=" + pair.frame.frameBowAngle.Value + "\r\n";
            }
            // Near and middle object distances follow their Specified flags, which the parse
            // clears when the key is empty, so an empty key in the text suppresses the line here
            // on the next write.
            if (pair.patient != null && pair.patient.nearObjectDistanceSpecified)
            {
                text = text + "_READDIST=" + pair.patient.nearObjectDistance.ToString() + "\r\n";
            }
            if (pair.patient != null && pair.patient.middleObjectDistanceSpecified)
            {
                text = text + "_MID=" + pair.patient.middleObjectDistance.ToString() + "\r\n";
            }
            try
            {
                // Recomputed inside the try block; the HBOX and VBOX lines further down switch on
                // this count.
                lensCount = pair.lens.Length;
                // One column is written when there is a single lens, or two lenses of which one is
                // virtual; otherwise the right;left two-column form is used. Example: a right lens
                // plus a virtual left lens is written as right-only lines.
                if (lensCount.Equals(1) || (lensCount.Equals(2) && (pair.lens[0].virtualLens || pair.lens[1].virtualLens)))
                {
                    var pattern = string.Empty;
                    var lensIndex = 0;
                    // Lens 0 is written when it is the only lens, or when it is the right lens and
                    // lens 1 is virtual; every other virtual case writes lens 1.
                    if (lensCount.Equals(1) || (lensCount.Equals(2) && pair.lens[0].side.Equals(Sides.RIGHT) && pair.lens[1].virtualLens))
                    {
                        lensIndex = 0;
                    }
                    else
                    {
                        lensIndex = 1;
                    }
                    // The pattern puts the value in the column of the chosen lens's side, followed
                    // by CRLF. Example: a left lens with sphere -1.25 gives SPH=;-1.25 and a right
                    // lens gives SPH=-1.25; which the parse reads as column 1 and column 0.
                    if (pair.lens[lensIndex].side.Equals(Sides.RIGHT))
                    {
                        pattern = "@@@;\r\n";
                    }
                    else
                    {
                        pattern = ";@@@\r\n";
                    }
                    // OPC and _CZEDICDE carry the same commercial code; the parse reads OPC first
                    // and lets _CZEDICDE overwrite it, so the two have to agree.
                    text = text + "OPC=" + pattern.Replace("@@@", pair.lens[lensIndex].commercialCode);
                    text = text + "_CZEDICDE=" + pattern.Replace("@@@", pair.lens[lensIndex].commercialCode);
                    // For one lens the name is taken at the same index as the lens, so the
                    // caller's names must be ordered like pair.lens.
                    if (lensNames != null && lensNames.Length > 0)
                    {
                        text = text + "LNAM=" + pattern.Replace("@@@", lensNames[lensIndex].lensName.ToString());
                    }
                    // The sphere is taken from the lens's first item by a cast with no check, so a
                    // lens whose Items[0] is missing or not RX data throws and the catch returns
                    // empty text.
                    text = text + "SPH=" + pattern.Replace("@@@", ((RXDataType) pair.lens[lensIndex].Items[0]).sphere.ToString());
                    // CYL, AX and GAX appear only with a cylinder; the parse stores a zero CYL as
                    // no cylinder, so a plano cylinder writes none of the three lines. AX and GAX
                    // both carry the axis, and on reading AX, taken second, decides.
                    if (((RXDataType) pair.lens[lensIndex].Items[0]).cylinder != null)
                    {
                        text = text + "CYL=" + pattern.Replace("@@@", ((RXDataType) pair.lens[lensIndex].Items[0]).cylinder.power.ToString());
                    }
                    if (((RXDataType) pair.lens[lensIndex].Items[0]).cylinder != null)
                    {
                        text = text + "AX=" + pattern.Replace("@@@", ((RXDataType) pair.lens[lensIndex].Items[0]).cylinder.axis.ToString());
                    }
                    if (((RXDataType) pair.lens[lensIndex].Items[0]).cylinder != null)
                    {
                        text = text + "GAX=" + pattern.Replace("@@@", ((RXDataType) pair.lens[lensIndex].Items[0]).cylinder.axis.ToString());
                    }
                    // ADD follows additionSpecified, which the parse sets only for a non-zero
                    // addition.
                    if (((RXDataType) pair.lens[lensIndex].Items[0]).additionSpecified)
                    {
                        text = text + "ADD=" + pattern.Replace("@@@", ((RXDataType) pair.lens[lensIndex].Items[0]).addition.ToString());
                    }
                    // OCHT and SEGHT both carry the one centration height and, in this one-column
                    // form, are written whether or not brief is set. On reading, a height is kept
                    // only when the IPD column is filled, and SEGHT overrides OCHT.
                    if (pair.lens[lensIndex].centration != null && pair.lens[lensIndex].centration.height != null)
                    {
                        text = text + "OCHT=" + pattern.Replace("@@@", pair.lens[lensIndex].centration.height.Value.ToString());
                    }
                    if (pair.lens[lensIndex].centration != null && pair.lens[lensIndex].centration.height != null)
                    {
                        text = text + "SEGHT=" + pattern.Replace("@@@", pair.lens[lensIndex].centration.height.Value.ToString());
                    }
                    // IPD carries the monocular centration distance; the parse keeps it only
                    // together with an OCHT or SEGHT value.
                    if (brief == false && pair.lens[lensIndex].centration != null && pair.lens[lensIndex].centration.monocularCentrationDistance != null)
                    {
                        text = text + "IPD=" + pattern.Replace("@@@", pair.lens[lensIndex].centration.monocularCentrationDistance.Value.ToString());
                    }
                    // The vertex and frame-fit lines follow their Specified flags, which the parse
                    // clears for an empty column.
                    if (brief == false && pair.lens[lensIndex].centration != null && pair.lens[lensIndex].centration.backVertexDistanceSpecified)
                    {
                        text = text + "_VERTEX=" + pattern.Replace("@@@", pair.lens[lensIndex].centration.backVertexDistance.ToString());
                    }
                    if (brief == false && pair.lens[lensIndex] != null && pair.lens[lensIndex].frameFitSpecified)
                    {
                        text = text + "_IGC=" + pattern.Replace("@@@", pair.lens[lensIndex].frameFit.ToString());
                    }
                    // DIA and _CZLIBDIA repeat the physical diameter. On reading, _CZLIBDIA is
                    // parsed last and may also hold an optical diameter after a slash and an E
                    // marking an elliptic lens, so it decides the final diameter.
                    if (brief == false && pair.lens[lensIndex].geometry != null && pair.lens[lensIndex].geometry.diameter != null && pair.lens[lensIndex].geometry.diameter.physical != null)
                    {
                        text = text + "DIA=" + pattern.Replace("@@@", pair.lens[lensIndex].geometry.diameter.physical.ToString());
                    }
                    if (brief == false && pair.lens[lensIndex].geometry != null && pair.lens[lensIndex].geometry.diameter != null && pair.lens[lensIndex].geometry.diameter.physical != null)
                    {
                        text = text + "_CZLIBDIA=" + pattern.Replace("@@@", pair.lens[lensIndex].geometry.diameter.physical.ToString());
                    }
                    // Holes come from the drill-hole entry at the same index as the written lens.
                    // Each hole is one line: DRILLE= then L or R from that entry's side, then C,
                    // then x;y for each point. Example: a right hole with points (1.5, 2) and (3,
                    // 4) gives DRILLE=R;C;1.5;2;3;4.
                    if (brief == false && pair.frame != null && pair.frame.drillHoles != null)
                    {
                        for (var holeIndex = 0; holeIndex < pair.frame.drillHoles[lensIndex].Items.Length; holeIndex++)
                        {
                            text = text + "DRILLE=" + (pair.frame.drillHoles[lensIndex].side.Equals(Sides.LEFT) ? "L;" : "R;") + "C";
                            for (var pointIndex = 0; pointIndex < ((DrillHolesCDrillHole) pair.frame.drillHoles[lensIndex].Items[holeIndex]).point.Length; pointIndex++)
                            {
                                text = text + ";" + ((DrillHolesCDrillHole) pair.frame.drillHoles[lensIndex].Items[holeIndex]).point[pointIndex].x + ";" + ((DrillHolesCDrillHole) pair.frame.drillHoles[lensIndex].Items[holeIndex]).point[pointIndex].y;
                            }
                            text = text + "\r\n";
                        }
                    }
                    // Both accumulators start as bare keys; each CENTER or EDGE thickness item
                    // appends a rounded value in the lens's column, and items with other
                    // references are passed over.
                    var centerThickness = "MINCTR=";
                    var edgeThickness = "MINEDG=";
                    if (brief == false && pair.lens[lensIndex].geometry != null && pair.lens[lensIndex].geometry.Items != null)
                    {
                        foreach (var geometryItem in pair.lens[lensIndex].geometry.Items)
                        {
                            if (geometryItem.GetType().Equals(typeof(GeometryTypeThickness)))
                            {
                                switch (((GeometryTypeThickness) geometryItem).reference)
                                {
                                    case ThicknessReferences.CENTER:
                                        // Thickness is rounded to two decimals, e.g. 1.876 gives
                                        // MINCTR=1.88; for a right lens.
                                        centerThickness = centerThickness + pattern.Replace("@@@", Math.Round(((GeometryTypeThickness) geometryItem).Value, 2).ToString());
                                        break;
                                    case ThicknessReferences.EDGE:
                                        edgeThickness = edgeThickness + pattern.Replace("@@@", Math.Round(((GeometryTypeThickness) geometryItem).Value, 2).ToString());
                                        break;
                                }
                            }
                        }
                    }
                    // A key with nothing appended is left out, so a lens with no thickness items
                    // writes no MINCTR or MINEDG line.
                    if (brief == false && !centerThickness.Equals("MINCTR="))
                    {
                        text += centerThickness;
                    }
                    if (brief == false && !edgeThickness.Equals("MINEDG="))
                    {
                        text += edgeThickness;
                    }
                    // Prism lines need RX data with a prism array; the base is rounded to whole
                    // degrees and the power to two decimals.
                    if (brief == false && pair.lens[lensIndex].Items != null && ((RXDataType) pair.lens[lensIndex].Items[0]).prism != null)
                    {
                        var prismBase = 0.0;
                        var prismPower = 0.0;
                        if (((RXDataType) pair.lens[lensIndex].Items[0]).prism != null)
                        {
                            // One prism is written as it is; otherwise the first two are merged by
                            // CombinePrisms. Example: base 0 power 2 with base 90 power 2 gives
                            // base 45, power 2.83, written PRVA=45 and PRVM=2.83. Prisms past the
                            // second are not included.
                            if (((RXDataType) pair.lens[lensIndex].Items[0]).prism.Length == 1)
                            {
                                prismBase = ((RXDataType) pair.lens[lensIndex].Items[0]).prism[0].@base;
                                prismPower = ((RXDataType) pair.lens[lensIndex].Items[0]).prism[0].power;
                            }
                            else
                            {
                                CombinePrisms(((RXDataType) pair.lens[lensIndex].Items[0]).prism[0].@base, ((RXDataType) pair.lens[lensIndex].Items[0]).prism[0].power, ((RXDataType) pair.lens[lensIndex].Items[0]).prism[1].@base, ((RXDataType) pair.lens[lensIndex].Items[0]).prism[1].power, out prismBase, out prismPower);
                            }
                        }
                        text = text + "PRVA=" + pattern.Replace("@@@", Math.Round(prismBase, 0).ToString());
                        text = text + "PRVM=" + pattern.Replace("@@@", Math.Round(prismPower, 2).ToString());
                    }
                    // The curve holds either a moreCurved or a flat choice; the key written
                    // follows ItemElementName, and the value is 1 only when Item holds boolean
                    // true.
                    if (brief == false && pair.lens[lensIndex].geometry != null && pair.lens[lensIndex].geometry.curve != null && pair.lens[lensIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.moreCurved))
                    {
                        text = text + "_CZOPTCURV=" + pattern.Replace("@@@", true.Equals(pair.lens[lensIndex].geometry.curve.Item) ? "1" : "0");
                    }
                    if (brief == false && pair.lens[lensIndex].geometry != null && pair.lens[lensIndex].geometry.curve != null && pair.lens[lensIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.flat))
                    {
                        text = text + "_CZOPTFLAT=" + pattern.Replace("@@@", true.Equals(pair.lens[lensIndex].geometry.curve.Item) ? "1" : "0");
                    }
                    // Thickness reduction is read through OpticHelper.GetGeometryItem and written
                    // as 1 for true and 0 for false.
                    if (brief == false && pair.lens[lensIndex].geometry != null && pair.lens[lensIndex].geometry.Items != null && OpticHelper.GetGeometryItem(pair.lens[lensIndex], ItemsChoiceType1.thicknessReduction) != null)
                    {
                        text = text + "_CZOPTVSM=" + pattern.Replace("@@@", Convert.ToInt16((Boolean) OpticHelper.GetGeometryItem(pair.lens[lensIndex], ItemsChoiceType1.thicknessReduction)).ToString());
                    }
                    if (brief == false && pair.lens[lensIndex] != null && pair.lens[lensIndex].engraving != null && pair.lens[lensIndex].engraving.Length > 0)
                    {
                        text = text + "_ENGRAV=" + pattern.Replace("@@@", pair.lens[lensIndex].engraving);
                    }
                    // Decentration is stored as parallel arrays of values and element names; the
                    // last angle and the last length found are used, each defaulting to 0.
                    if (brief == false && pair.lens[lensIndex] != null && pair.lens[lensIndex].geometry != null && pair.lens[lensIndex].geometry.decentration != null && pair.lens[lensIndex].geometry.decentration.Items != null)
                    {
                        var decentrationLength = 0.0;
                        var decentrationAngle = 0.0;
                        for (var decentrationIndex = 0; decentrationIndex < pair.lens[lensIndex].geometry.decentration.Items.Length; decentrationIndex++)
                        {
                            switch (pair.lens[lensIndex].geometry.decentration.ItemsElementName[decentrationIndex])
                            {
                                case ItemsChoiceType.angle:
                                    decentrationAngle = Convert.ToDouble(pair.lens[lensIndex].geometry.decentration.Items[decentrationIndex]);
                                    break;
                                case ItemsChoiceType.length:
                                    decentrationLength = Convert.ToDouble(pair.lens[lensIndex].geometry.decentration.Items[decentrationIndex]);
                                    break;
                                default:
                                    break;
                            }
                        }
                        // Polar decentration is split into a cosine part (SBOCIN) and a sine part
                        // (SBOCUP); the factor is π/180, turning the degree angle into radians.
                        // Example: length 2 at 30 degrees gives SBOCIN 1.73 and SBOCUP 1.
                        text = text + "SBOCIN=" + pattern.Replace("@@@", Math.Round(decentrationLength * Math.Cos(0.017453292519943295 * decentrationAngle), 2).ToString());
                        text = text + "SBOCUP=" + pattern.Replace("@@@", Math.Round(decentrationLength * Math.Sin(0.017453292519943295 * decentrationAngle), 2).ToString());
                    }
                }
                else
                {
                    // Two-column form: indices of the right and of the left lens. Lens 0 on the
                    // right and lens 1 on the left give 0 and 1; when lens 0 has neither side,
                    // both indices are 1.
                    var rightIndex = pair.lens[0].side.Equals(Sides.RIGHT) ? 0 : 1;
                    var leftIndex = pair.lens[0].side.Equals(Sides.LEFT) ? 0 : 1;
                    // Every two-column line is right value, semicolon, left value; a side with no
                    // value leaves its column empty, e.g. CYL=-0.75; when only the right lens has
                    // a cylinder.
                    text = text + "OPC=" + pair.lens[rightIndex].commercialCode + ";" + pair.lens[leftIndex].commercialCode + "\r\n";
                    text = text + "_CZEDICDE=" + pair.lens[rightIndex].commercialCode + ";" + pair.lens[leftIndex].commercialCode + "\r\n";
                    // Names are matched by side, the last name per side winning, and a name
                    // without sideSpecified gives an empty column. Both sides must be among the
                    // names, or the dereference throws and the catch returns empty text.
                    if (lensNames != null && lensNames.Length > 1)
                    {
                        LensNames rightName = null;
                        LensNames leftName = null;
                        foreach (var lensName in lensNames)
                        {
                            if (lensName.side.Equals(Sides.RIGHT))
                            {
                                rightName = lensName;
                            }
                            if (lensName.side.Equals(Sides.LEFT))
                            {
                                leftName = lensName;
                            }
                        }
                        text = text + "LNAM=" + (rightName.sideSpecified ? rightName.lensName : string.Empty) + ";" + (leftName.sideSpecified ? leftName.lensName : string.Empty) + "\r\n";
                    }
                    // SPH is written when either lens has RX data. Example: right -1.25 and left
                    // 0.5 give SPH=-1.25;0.5.
                    if (pair.lens[rightIndex].Items[0] != null || pair.lens[leftIndex].Items[0] != null)
                    {
                        text += "SPH=";
                        if (pair.lens[rightIndex].Items[0] != null)
                        {
                            text = text + ((RXDataType) pair.lens[rightIndex].Items[0]).sphere.ToString();
                        }
                        text += ";";
                        if (pair.lens[leftIndex].Items[0] != null)
                        {
                            text = text + ((RXDataType) pair.lens[leftIndex].Items[0]).sphere.ToString();
                        }
                        text += "\r\n";
                    }
                    // The cylinder lines cast Items[0] of both lenses with no null check, so from
                    // here on both lenses must carry RX data.
                    if (((RXDataType) pair.lens[rightIndex].Items[0]).cylinder != null || ((RXDataType) pair.lens[leftIndex].Items[0]).cylinder != null)
                    {
                        text += "CYL=";
                        if (((RXDataType) pair.lens[rightIndex].Items[0]).cylinder != null)
                        {
                            text = text + ((RXDataType) pair.lens[rightIndex].Items[0]).cylinder.power.ToString();
                        }
                        text += ";";
                        if (((RXDataType) pair.lens[leftIndex].Items[0]).cylinder != null)
                        {
                            text = text + ((RXDataType) pair.lens[leftIndex].Items[0]).cylinder.power.ToString();
                        }
                        text += "\r\n";
                    }
                    // AX and GAX both repeat the cylinder axis per side, as in the one-column
                    // form.
                    if (((RXDataType) pair.lens[rightIndex].Items[0]).cylinder != null || ((RXDataType) pair.lens[leftIndex].Items[0]).cylinder != null)
                    {
                        text += "AX=";
                        if (((RXDataType) pair.lens[rightIndex].Items[0]).cylinder != null)
                        {
                            text = text + ((RXDataType) pair.lens[rightIndex].Items[0]).cylinder.axis.ToString();
                        }
                        text += ";";
                        if (((RXDataType) pair.lens[leftIndex].Items[0]).cylinder != null)
                        {
                            text = text + ((RXDataType) pair.lens[leftIndex].Items[0]).cylinder.axis.ToString();
                        }
                        text += "\r\n";
                    }
                    if (((RXDataType) pair.lens[rightIndex].Items[0]).cylinder != null || ((RXDataType) pair.lens[leftIndex].Items[0]).cylinder != null)
                    {
                        text += "GAX=";
                        if (((RXDataType) pair.lens[rightIndex].Items[0]).cylinder != null)
                        {
                            text = text + ((RXDataType) pair.lens[rightIndex].Items[0]).cylinder.axis.ToString();
                        }
                        text += ";";
                        if (((RXDataType) pair.lens[leftIndex].Items[0]).cylinder != null)
                        {
                            text = text + ((RXDataType) pair.lens[leftIndex].Items[0]).cylinder.axis.ToString();
                        }
                        text += "\r\n";
                    }
                    // ADD per side follows additionSpecified, leaving the column empty for a side
                    // without an addition.
                    if (((RXDataType) pair.lens[rightIndex].Items[0]).additionSpecified || ((RXDataType) pair.lens[leftIndex].Items[0]).additionSpecified)
                    {
                        text += "ADD=";
                        if (((RXDataType) pair.lens[rightIndex].Items[0]).additionSpecified)
                        {
                            text = text + ((RXDataType) pair.lens[rightIndex].Items[0]).addition.ToString();
                        }
                        text += ";";
                        if (((RXDataType) pair.lens[leftIndex].Items[0]).additionSpecified)
                        {
                            text = text + ((RXDataType) pair.lens[leftIndex].Items[0]).addition.ToString();
                        }
                        text += "\r\n";
                    }
                    // Here the heights are written only outside brief mode, unlike the one-column
                    // form, and only when at least one lens has a centration height.
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].centration != null && pair.lens[rightIndex].centration.height != null || pair.lens[leftIndex].centration != null && pair.lens[leftIndex].centration.height != null)
                        {
                            text += "OCHT=";
                            if (pair.lens[rightIndex].centration != null && pair.lens[rightIndex].centration.height != null)
                            {
                                text = text + pair.lens[rightIndex].centration.height.Value;
                            }
                            text += ";";
                            if (pair.lens[leftIndex].centration != null && pair.lens[leftIndex].centration.height != null)
                            {
                                text = text + pair.lens[leftIndex].centration.height.Value;
                            }
                            text += "\r\n";
                        }
                    }
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].centration != null && pair.lens[rightIndex].centration.height != null || pair.lens[leftIndex].centration != null && pair.lens[leftIndex].centration.height != null)
                        {
                            text += "SEGHT=";
                            if (pair.lens[rightIndex].centration != null && pair.lens[rightIndex].centration.height != null)
                            {
                                text = text + pair.lens[rightIndex].centration.height.Value;
                            }
                            text += ";";
                            if (pair.lens[leftIndex].centration != null && pair.lens[leftIndex].centration.height != null)
                            {
                                text = text + pair.lens[leftIndex].centration.height.Value;
                            }
                            text += "\r\n";
                        }
                    }
                    // Unlike the one-column form, every drill-hole entry is written, each line
                    // labelled by its own entry's side.
                    if (brief == false && pair.frame != null && pair.frame.drillHoles != null)
                    {
                        for (var drillIndex = 0; drillIndex < pair.frame.drillHoles.Length; drillIndex++)
                        {
                            for (var holeIndex = 0; holeIndex < pair.frame.drillHoles[drillIndex].Items.Length; holeIndex++)
                            {
                                text = text + "DRILLE=" + (pair.frame.drillHoles[drillIndex].side.Equals(Sides.LEFT) ? "L;" : "R;") + "C";
                                for (var pointIndex = 0; pointIndex < ((DrillHolesCDrillHole) pair.frame.drillHoles[drillIndex].Items[holeIndex]).point.Length; pointIndex++)
                                {
                                    text = text + ";" + ((DrillHolesCDrillHole) pair.frame.drillHoles[drillIndex].Items[holeIndex]).point[pointIndex].x + ";" + ((DrillHolesCDrillHole) pair.frame.drillHoles[drillIndex].Items[holeIndex]).point[pointIndex].y;
                                }
                                text = text + "\r\n";
                            }
                        }
                    }
                    // IPD, vertex and frame fit follow the same per-side rule: the line appears
                    // when either lens has the value, with an empty column for the other.
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].centration != null && pair.lens[rightIndex].centration.monocularCentrationDistance != null || pair.lens[leftIndex].centration != null && pair.lens[leftIndex].centration.monocularCentrationDistance != null)
                        {
                            text += "IPD=";
                            if (pair.lens[rightIndex].centration != null && pair.lens[rightIndex].centration.monocularCentrationDistance != null)
                            {
                                text = text + pair.lens[rightIndex].centration.monocularCentrationDistance.Value;
                            }
                            text += ";";
                            if (pair.lens[leftIndex].centration != null && pair.lens[leftIndex].centration.monocularCentrationDistance != null)
                            {
                                text = text + pair.lens[leftIndex].centration.monocularCentrationDistance.Value;
                            }
                            text += "\r\n";
                        }
                    }
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].centration != null && pair.lens[rightIndex].centration.backVertexDistanceSpecified || pair.lens[leftIndex].centration != null && pair.lens[leftIndex].centration.backVertexDistanceSpecified)
                        {
                            text += "_VERTEX=";
                            if (pair.lens[rightIndex].centration != null && pair.lens[rightIndex].centration.backVertexDistanceSpecified)
                            {
                                text += pair.lens[rightIndex].centration.backVertexDistance.ToString();
                            }
                            text += ";";
                            if (pair.lens[leftIndex].centration != null && pair.lens[leftIndex].centration.backVertexDistanceSpecified)
                            {
                                text += pair.lens[leftIndex].centration.backVertexDistance.ToString();
                            }
                            text += "\r\n";
                        }
                    }
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex] != null && pair.lens[rightIndex].frameFitSpecified || pair.lens[leftIndex] != null && pair.lens[leftIndex].frameFitSpecified)
                        {
                            text += "_IGC=";
                            if (pair.lens[rightIndex] != null && pair.lens[rightIndex].frameFitSpecified)
                            {
                                text += pair.lens[rightIndex].frameFit.ToString();
                            }
                            text += ";";
                            if (pair.lens[leftIndex] != null && pair.lens[leftIndex].frameFitSpecified)
                            {
                                text += pair.lens[leftIndex].frameFit.ToString();
                            }
                            text += "\r\n";
                        }
                    }
                    // DIA and _CZLIBDIA both write the physical diameter of each side.
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.diameter != null && pair.lens[rightIndex].geometry.diameter.physical != null || pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.diameter != null && pair.lens[leftIndex].geometry.diameter.physical != null)
                        {
                            text += "DIA=";
                            if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.diameter != null && pair.lens[rightIndex].geometry.diameter.physical != null)
                            {
                                text += pair.lens[rightIndex].geometry.diameter.physical;
                            }
                            text += ";";
                            if (pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.diameter != null && pair.lens[leftIndex].geometry.diameter.physical != null)
                            {
                                text += pair.lens[leftIndex].geometry.diameter.physical;
                            }
                            text += "\r\n";
                        }
                    }
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.diameter != null && pair.lens[rightIndex].geometry.diameter.physical != null || pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.diameter != null && pair.lens[leftIndex].geometry.diameter.physical != null)
                        {
                            text += "_CZLIBDIA=";
                            if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.diameter != null && pair.lens[rightIndex].geometry.diameter.physical != null)
                            {
                                text += pair.lens[rightIndex].geometry.diameter.physical;
                            }
                            text += ";";
                            if (pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.diameter != null && pair.lens[leftIndex].geometry.diameter.physical != null)
                            {
                                text += pair.lens[leftIndex].geometry.diameter.physical;
                            }
                            text += "\r\n";
                        }
                    }
                    // Per-side thickness: right CENTER and EDGE values are appended, a semicolon
                    // closes the right column, then left values are appended; an untouched result
                    // such as MINCTR=; is dropped.
                    if (brief == false && pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.Items != null || pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.Items != null)
                    {
                        var centerThickness = "MINCTR=";
                        var edgeThickness = "MINEDG=";
                        if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.Items != null)
                        {
                            foreach (var geometryItem in pair.lens[rightIndex].geometry.Items)
                            {
                                if (geometryItem.GetType().Equals(typeof(GeometryTypeThickness)))
                                {
                                    switch (((GeometryTypeThickness) geometryItem).reference)
                                    {
                                        // REDUCEWITHSHAPE items are skipped; for the left lens the
                                        // switch has no such case and passes over them the same
                                        // way.
                                        case ThicknessReferences.REDUCEWITHSHAPE:
                                            continue;
                                        case ThicknessReferences.CENTER:
                                            centerThickness = centerThickness + Math.Round(((GeometryTypeThickness) geometryItem).Value, 2).ToString();
                                            break;
                                        case ThicknessReferences.EDGE:
                                            edgeThickness = edgeThickness + Math.Round(((GeometryTypeThickness) geometryItem).Value, 2).ToString();
                                            break;
                                    }
                                }
                            }
                        }
                        centerThickness += ";";
                        edgeThickness += ";";
                        if (pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.Items != null)
                        {
                            foreach (var geometryItem in pair.lens[leftIndex].geometry.Items)
                            {
                                if (geometryItem.GetType().Equals(typeof(GeometryTypeThickness)))
                                {
                                    switch (((GeometryTypeThickness) geometryItem).reference)
                                    {
                                        case ThicknessReferences.CENTER:
                                            centerThickness = centerThickness + Math.Round(((GeometryTypeThickness) geometryItem).Value, 2).ToString();
                                            break;
                                        case ThicknessReferences.EDGE:
                                            edgeThickness = edgeThickness + Math.Round(((GeometryTypeThickness) geometryItem).Value, 2).ToString();
                                            break;
                                    }
                                }
                            }
                        }
                        if (!centerThickness.Equals("MINCTR=;"))
                        {
                            text = text + centerThickness + "\r\n";
                        }
                        if (!edgeThickness.Equals("MINEDG=;"))
                        {
                            text = text + edgeThickness + "\r\n";
                        }
                    }
                    // Prism per side: one prism as it is, two merged by CombinePrisms; a side with
                    // no prism prints 0, e.g. PRVA=45;0 and PRVM=2.83;0.
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].Items != null && pair.lens[rightIndex].Items[0] != null && ((RXDataType) pair.lens[rightIndex].Items[0]).prism != null || pair.lens[leftIndex].Items != null && pair.lens[leftIndex].Items[0] != null && ((RXDataType) pair.lens[leftIndex].Items[0]).prism != null)
                        {
                            var rightPrismBase = 0.0;
                            var leftPrismBase = 0.0;
                            var rightPrismPower = 0.0;
                            var leftPrismPower = 0.0;
                            if (pair.lens[rightIndex].Items != null && pair.lens[rightIndex].Items[0] != null && ((RXDataType) pair.lens[rightIndex].Items[0]).prism != null)
                            {
                                if (((RXDataType) pair.lens[rightIndex].Items[0]).prism.Length == 1)
                                {
                                    rightPrismBase = ((RXDataType) pair.lens[rightIndex].Items[0]).prism[0].@base;
                                    rightPrismPower = ((RXDataType) pair.lens[rightIndex].Items[0]).prism[0].power;
                                }
                                else
                                {
                                    CombinePrisms(((RXDataType) pair.lens[rightIndex].Items[0]).prism[0].@base, ((RXDataType) pair.lens[rightIndex].Items[0]).prism[0].power, ((RXDataType) pair.lens[rightIndex].Items[0]).prism[1].@base, ((RXDataType) pair.lens[rightIndex].Items[0]).prism[1].power, out rightPrismBase, out rightPrismPower);
                                }
                            }
                            if (pair.lens[leftIndex].Items != null && pair.lens[leftIndex].Items[0] != null && ((RXDataType) pair.lens[leftIndex].Items[0]).prism != null)
                            {
                                if (((RXDataType) pair.lens[leftIndex].Items[0]).prism.Length == 1)
                                {
                                    leftPrismBase = ((RXDataType) pair.lens[leftIndex].Items[0]).prism[0].@base;
                                    leftPrismPower = ((RXDataType) pair.lens[leftIndex].Items[0]).prism[0].power;
                                }
                                else
                                {
                                    CombinePrisms(((RXDataType) pair.lens[leftIndex].Items[0]).prism[0].@base, ((RXDataType) pair.lens[leftIndex].Items[0]).prism[0].power, ((RXDataType) pair.lens[leftIndex].Items[0]).prism[1].@base, ((RXDataType) pair.lens[leftIndex].Items[0]).prism[1].power, out leftPrismBase, out leftPrismPower);
                                }
                            }
                            text = text + "PRVA=" + Math.Round(rightPrismBase, 0).ToString() + ";" + Math.Round(leftPrismBase, 0).ToString() + "\r\n";
                            text = text + "PRVM=" + Math.Round(rightPrismPower, 2).ToString() + ";" + Math.Round(leftPrismPower, 2).ToString() + "\r\n";
                        }
                    }
                    // The curve lines follow the same per-side rule, with 1 only when Item holds
                    // boolean true.
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.curve != null && pair.lens[rightIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.moreCurved) || pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.curve != null && pair.lens[leftIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.moreCurved))
                        {
                            text += "_CZOPTCURV=";
                            if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.curve != null && pair.lens[rightIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.moreCurved))
                            {
                                text += true.Equals(pair.lens[rightIndex].geometry.curve.Item) ? "1" : "0";
                            }
                            text += ";";
                            if (pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.curve != null && pair.lens[leftIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.moreCurved))
                            {
                                text += true.Equals(pair.lens[leftIndex].geometry.curve.Item) ? "1" : "0";
                            }
                            text += "\r\n";
                        }
                    }
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.curve != null && pair.lens[rightIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.flat) || pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.curve != null && pair.lens[leftIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.flat))
                        {
                            text += "_CZOPTFLAT=";
                            if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.curve != null && pair.lens[rightIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.flat))
                            {
                                text += true.Equals(pair.lens[rightIndex].geometry.curve.Item) ? "1" : "0";
                            }
                            text += ";";
                            if (pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.curve != null && pair.lens[leftIndex].geometry.curve.ItemElementName.Equals(ItemChoiceType.flat))
                            {
                                text += true.Equals(pair.lens[leftIndex].geometry.curve.Item) ? "1" : "0";
                            }
                            text += "\r\n";
                        }
                    }
                    // For the right column, 0 is written only when the reduction value exists and
                    // is false; any other case writes 1. The left column is computed whenever that
                    // lens has geometry items, a missing value also giving 1.
                    if (brief == false)
                    {
                        if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.Items != null && OpticHelper.GetGeometryItem(pair.lens[rightIndex], ItemsChoiceType1.thicknessReduction) != null || pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.Items != null && OpticHelper.GetGeometryItem(pair.lens[leftIndex], ItemsChoiceType1.thicknessReduction) != null)
                        {
                            object thicknessReduction = null;
                            text += "_CZOPTVSM=";
                            if (pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.Items != null && OpticHelper.GetGeometryItem(pair.lens[rightIndex], ItemsChoiceType1.thicknessReduction) != null)
                            {
                                thicknessReduction = OpticHelper.GetGeometryItem(pair.lens[rightIndex], ItemsChoiceType1.thicknessReduction);
                                text += thicknessReduction != null && !(bool) thicknessReduction ? "0" : "1";
                            }
                            text += ";";
                            if (pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.Items != null)
                            {
                                thicknessReduction = OpticHelper.GetGeometryItem(pair.lens[leftIndex], ItemsChoiceType1.thicknessReduction);
                                text += thicknessReduction != null && !(bool) thicknessReduction ? "0" : "1";
                            }
                            text += "\r\n";
                        }
                    }
                    // Coatings are listed per side as commercial codes joined by commas, e.g.
                    // _CZEDIOPT=A1,B2;C3 for two right coatings and one left.
                    if (brief == false && pair.lens[rightIndex].coating != null && !pair.lens[rightIndex].coating.Length.Equals(0) || pair.lens[leftIndex].coating != null && !pair.lens[leftIndex].coating.Length.Equals(0))
                    {
                        text += "_CZEDIOPT=";
                        if (pair.lens[rightIndex].coating != null && !pair.lens[rightIndex].coating.Length.Equals(0))
                        {
                            for (var coatingIndex = 0; coatingIndex < pair.lens[rightIndex].coating.Length; coatingIndex++)
                            {
                                text = text + (coatingIndex.Equals(0) ? string.Empty : ",") + pair.lens[rightIndex].coating[coatingIndex].commercialCode;
                            }
                        }
                        text += ";";
                        if (pair.lens[leftIndex].coating != null && !pair.lens[leftIndex].coating.Length.Equals(0))
                        {
                            for (var coatingIndex = 0; coatingIndex < pair.lens[leftIndex].coating.Length; coatingIndex++)
                            {
                                text = text + (coatingIndex.Equals(0) ? string.Empty : ",") + pair.lens[leftIndex].coating[coatingIndex].commercialCode;
                            }
                        }
                        text += "\r\n";
                    }

                    // Engraving text per side; a side with no engraving leaves its column empty.
                    if (brief == false && pair.lens[rightIndex] != null && pair.lens[rightIndex].engraving != null && pair.lens[rightIndex].engraving.Length > 0 || pair.lens[leftIndex] != null && pair.lens[leftIndex].engraving != null && pair.lens[leftIndex].engraving.Length > 0)
                    {
                        text += "_ENGRAV=";
                        if (pair.lens[rightIndex] != null && pair.lens[rightIndex].engraving != null && pair.lens[rightIndex].engraving.Length > 0)
                        {
                            text += (pair.lens[rightIndex] != null && pair.lens[rightIndex].engraving != null && pair.lens[rightIndex].engraving.Length > 0) ? pair.lens[rightIndex].engraving : string.Empty;
                        }
                        text += ";";
                        if (pair.lens[leftIndex] != null && pair.lens[leftIndex].engraving != null && pair.lens[leftIndex].engraving.Length > 0)
                        {
                            text += (pair.lens[leftIndex] != null && pair.lens[leftIndex].engraving != null && pair.lens[leftIndex].engraving.Length > 0) ? pair.lens[leftIndex].engraving : string.Empty;
                        }
                        text += "\r\n";
                    }
                    // Per-side decentration: the last angle and length per lens are split into
                    // cosine and sine parts as in the one-column form. Example: right length 2 at
                    // 30 degrees and no left value give SBOCIN=1.73;0 and SBOCUP=1;0.
                    if (brief == false && pair.lens[rightIndex] != null && pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.decentration != null && pair.lens[rightIndex].geometry.decentration.Items != null || pair.lens[leftIndex] != null && pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.decentration != null && pair.lens[leftIndex].geometry.decentration.Items != null)
                    {
                        var rightDecentrationLength = 0.0;
                        var rightDecentrationAngle = 0.0;
                        var leftDecentrationLength = 0.0;
                        var leftDecentrationAngle = 0.0;
                        if (pair.lens[rightIndex] != null && pair.lens[rightIndex].geometry != null && pair.lens[rightIndex].geometry.decentration != null && pair.lens[rightIndex].geometry.decentration.Items != null)
                        {
                            for (var decentrationIndex = 0; decentrationIndex < pair.lens[rightIndex].geometry.decentration.Items.Length; decentrationIndex++)
                            {
                                switch (pair.lens[rightIndex].geometry.decentration.ItemsElementName[decentrationIndex])
                                {
                                    case ItemsChoiceType.angle:
                                        rightDecentrationAngle = Convert.ToDouble(pair.lens[rightIndex].geometry.decentration.Items[decentrationIndex]);
                                        break;
                                    case ItemsChoiceType.length:
                                        rightDecentrationLength = Convert.ToDouble(pair.lens[rightIndex].geometry.decentration.Items[decentrationIndex]);
                                        break;
                                    default:
                                        break;
                                }
                            }
                        }
                        if (pair.lens[leftIndex] != null && pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.decentration != null && pair.lens[leftIndex].geometry.decentration.Items != null)
                        {
                            for (var decentrationIndex = 0; decentrationIndex < pair.lens[leftIndex].geometry.decentration.Items.Length; decentrationIndex++)
                            {
                                switch (pair.lens[leftIndex].geometry.decentration.ItemsElementName[decentrationIndex])
                                {
                                    case ItemsChoiceType.angle:
                                        leftDecentrationAngle = Convert.ToDouble(pair.lens[leftIndex].geometry.decentration.Items[decentrationIndex]);
                                        break;
                                    case ItemsChoiceType.length:
                                        leftDecentrationLength = Convert.ToDouble(pair.lens[leftIndex].geometry.decentration.Items[decentrationIndex]);
                                        break;
                                    default:
                                        break;
                                }
                            }
                        }
                        for (var decentrationIndex = 0; pair.lens[leftIndex].geometry != null && pair.lens[leftIndex].geometry.decentration != null && pair.lens[leftIndex].geometry.decentration.Items != null && decentrationIndex < pair.lens[leftIndex].geometry.decentration.Items.Length; decentrationIndex++)
                        {
                            switch (pair.lens[leftIndex].geometry.decentration.ItemsElementName[decentrationIndex].GetType().ToString())
                            {
                                case "System.String":
                                    leftDecentrationLength = Convert.ToDouble(pair.lens[leftIndex].geometry.decentration.ItemsElementName[decentrationIndex]);
                                    break;
                                case "1":
                                    leftDecentrationAngle = Convert.ToDouble(pair.lens[leftIndex].geometry.decentration.ItemsElementName[decentrationIndex]);
                                    break;
                                default:
                                    break;
                            }
                        }
                        text = text + "SBOCIN=" + Math.Round(rightDecentrationLength * Math.Cos(0.017453292519943295 * rightDecentrationAngle), 2) + ";" + Math.Round(leftDecentrationLength * Math.Cos(0.017453292519943295 * leftDecentrationAngle), 2) + "\r\n";
                        text = text + "SBOCUP=" + Math.Round(rightDecentrationLength * Math.Sin(0.017453292519943295 * rightDecentrationAngle), 2) + ";" + Math.Round(leftDecentrationLength * Math.Sin(0.017453292519943295 * leftDecentrationAngle), 2) + "\r\n";
                    }
                }
                // Bevel type maps to ETYP 1, 2 or 3 for BEVEL, FLAT and GROOVED; any other type
                // writes no line. The parse maps the numbers back the same way.
                if (brief == false && pair.edging != null && pair.edging.bevel != null)
                {
                    switch (pair.edging.bevel.type)
                    {
                        case BevelTypes.BEVEL:
                            text += "ETYP=1\r\n";
                            break;
                        case BevelTypes.FLAT:
                            text += "ETYP=2\r\n";
                            break;
                        case BevelTypes.GROOVED:
                            text += "ETYP=3\r\n";
                            break;
                    }
                }
                // Frame material maps to FTYP 1 to 4; materials other than these four, NYLOR among
                // them, write no line. On reading, 3 becomes NYLOR instead of DRILLED when the
                // bevel is GROOVED.
                if (brief == false && pair.frame != null)
                {
                    switch (pair.frame.material)
                    {
                        case FrameMaterials.PLASTIC:
                            text += "FTYP=1\r\n";
                            break;
                        case FrameMaterials.METAL:
                            text += "FTYP=2\r\n";
                            break;
                        case FrameMaterials.DRILLED:
                            text += "FTYP=3\r\n";
                            break;
                        case FrameMaterials.OPTYL:
                            text += "FTYP=4\r\n";
                            break;
                    }
                }
                // FUPC is written only when the frame has both a shape and a non-empty model.
                if (brief == false && pair.frame != null && pair.frame.shape != null && pair.frame.model != null)
                {
                    if (!pair.frame.model.Length.Equals(0))
                    {
                        text = text + "FUPC=" + pair.frame.model + "\r\n";
                    }
                }
                // Box width goes in the column of the single lens, or in both columns for two
                // lenses; a single lens with no side, or any other lens count, writes nothing.
                // Example: width 50 for a left lens gives HBOX=;50. The parse takes the larger of
                // two columns.
                if (brief == false && pair.frame != null && pair.frame.boxWidthSpecified)
                {
                    switch (lensCount)
                    {
                        case 1:
                            switch (pair.lens[0].side)
                            {
                                case Sides.RIGHT:
                                    text = text + "HBOX=" + pair.frame.boxWidth + ";\r\n";
                                    break;
                                case Sides.LEFT:
                                    text = text + "HBOX=;" + pair.frame.boxWidth + "\r\n";
                                    break;
                            }
                            break;
                        case 2:
                            text = text + "HBOX=" + pair.frame.boxWidth + ";" + pair.frame.boxWidth + "\r\n";
                            break;
                    }
                }
                // Box height follows the same column rule as the width.
                if (brief == false && pair.frame != null && pair.frame.boxHeightSpecified)
                {
                    switch (lensCount)
                    {
                        case 1:
                            switch (pair.lens[0].side)
                            {
                                case Sides.RIGHT:
                                    text = text + "VBOX=" + pair.frame.boxHeight + ";\r\n";
                                    break;
                                case Sides.LEFT:
                                    text = text + "VBOX=;" + pair.frame.boxHeight + "\r\n";
                                    break;
                            }
                            break;
                        case 2:
                            text = text + "VBOX=" + pair.frame.boxHeight + ";" + pair.frame.boxHeight + "\r\n";
                            break;
                    }
                }
                // Appends the original order text held as the first shape item's tracer binaries,
                // minus lines whose keys were already written above and minus any CRC line, so
                // keys this class does not write pass through while written ones are not
                // duplicated.
                if (brief == false && pair.frame != null && pair.frame.shape != null && pair.frame.shape.Items != null)
                {
                    foreach (var shapeItem in pair.frame.shape.Items)
                    {
                        if (shapeItem.GetType().Equals(typeof(TracerData)) && ((TracerData) shapeItem).binaries != null)
                        {
                            var keys = string.Empty;
                            var position = 0;
                            var separator = 0;
                            // Collects the key of each written line, the text before its first
                            // '=', by jumping from that '=' to the next CRLF. Example: lines DO=B
                            // and SPH=-1;0.5 give DO;SPH;.
                            while (position < text.Length)
                            {
                                separator = text.IndexOf("=", position);
                                keys = keys + text.Substring(position, separator - position) + ";";
                                position = text.IndexOf("\r\n", separator) + 2;
                            }
                            // The text is decoded as UTF-8 from the first shape item's binaries,
                            // matching the UTF-8 encoding the parse uses when it stores the order
                            // text.
                            var tracerText = Encoding.UTF8.GetString(((TracerData) ((Pair) opticOrder.items[0].Item1).frame.shape.Items[0]).binaries.Value);
                            // Control characters 28, 29, 30 and 0 are removed from the stored text
                            // before any line is matched or appended.
                            tracerText = tracerText.Replace(((char) 28).ToString(), string.Empty);
                            tracerText = tracerText.Replace(((char) 29).ToString(), string.Empty);
                            tracerText = tracerText.Replace(((char) 30).ToString(), string.Empty);
                            tracerText = tracerText.Replace(((char) 0).ToString(), string.Empty);
                            // CRC is put first in the list, so a stored CRC line is removed even
                            // though no CRC line is written; the empty entry left by the trailing
                            // semicolon is dropped.
                            var keyList = ("CRC;" + keys).Split(new[]
                            {
                                ';'
                            }, StringSplitOptions.RemoveEmptyEntries);
                            // A key that occurs on several written lines, such as DRILLE, enters
                            // the list once per line, so one stored line is removed per
                            // occurrence.
                            for (var keyIndex = 0; keyIndex < keyList.Length; keyIndex++)
                            {
                                if (text.Contains(keyList[keyIndex] + "=") || keyList[keyIndex].Equals("CRC"))
                                {
                                    // FindLine gives a start index, negative when the key is not
                                    // found; from there the line is cut through its CRLF.
                                    var start = ConfigStringHelper.FindLine(keyList[keyIndex], tracerText);
                                    if (start >= 0)
                                    {
                                        var end = tracerText.IndexOf("\r\n", start);
                                        tracerText = tracerText.Remove(start, end - start + 2);
                                    }
                                }
                            }
                            // The remaining stored lines go after the written ones and before the
                            // version line.
                            text = text + tracerText;
                        }
                    }
                }
                // The last line gives this assembly's version.
                text = text + "_VERASSI=" + Assembly.GetExecutingAssembly().GetName().Version + "\r\n";
            }
            catch (Exception ex)
            {
                // Any failure inside the block is logged and the partial text discarded, so
                // callers get an empty string.
                Log.LogError(ex);
                text = string.Empty;
            }
            return text;
        }

        /// <summary>
        /// Création d'un Optic à  partir d'une note d'appel de prix.
        /// </summary>
        /// <param name="orderContent">La note d'appel de prix.</param>
        /// <param name="withShape">true si le formeur est présent dans la demande de calcul</param>
        /// <returns>Optic EDI.</returns>
        internal b2bOptic ParseZenlelioOptic(string orderContent, bool withShape)
        {
            // Builds a b2bOptic from order text. With withShape set and a payload line present,
            // the decoded optic is the starting point and the text's keys are applied over it;
            // otherwise a new optic with a CALCULATION header is built. Returns null on any
            // exception, or when the text has no lens, no leading _ID line and no decoded payload.
            b2bOptic optic = null;
            // Set when the text names no lens but starts with an _ID line; such text still gets a
            // full optic so the id can be carried.
            var idOnly = false;
            var parsedValue = double.NaN;
            var errorContext = string.Empty;

            try
            {
                Log.TraceEntry(ResourceStrings.DataOmaOmaToB2bOptic());
                var lensCount = 0;
                var sideIndex = 2;
                var value = string.Empty;
                string[] values = null;
                string[] ipdValues = null;
                string[] ochtValues = null;
                string[] seghtValues = null;
                // DO decides the lens count and the column used for one lens: R gives column 0, L
                // column 1, B two lenses; sideIndex 2 stands for both.
                switch (ConfigStringHelper.GetValue<string>("DO", orderContent))
                {
                    case "R":
                        lensCount = 1;
                        sideIndex = 0;
                        break;
                    case "L":
                        lensCount = 1;
                        sideIndex = 1;
                        break;
                    case "B":
                        lensCount = 2;
                        sideIndex = 2;
                        break;
                    default:
                        lensCount = 0;
                        // Without a recognised DO, the filled SPH columns decide. Examples:
                        // SPH=;-2.00 gives one left lens with sideIndex 1, SPH=-1;-2 gives two
                        // lenses with sideIndex 2, and empty columns give no lens.
                        values = ConfigStringHelper.GetValue<string[]>("SPH", orderContent);
                        if (values[0].Trim().Length.Equals(0) == false)
                        {
                            lensCount++;
                            sideIndex = 0;
                        }
                        if (values[1].Trim().Length.Equals(0) == false)
                        {
                            lensCount++;
                            // A sideIndex still at 2 means the right column was empty, so the left
                            // lens is the only one; otherwise the right column was filled too and
                            // both lenses are present.
                            if (sideIndex.Equals(2))
                            {
                                sideIndex = 1;
                            }
                            else
                            {
                                sideIndex = 2;
                            }
                        }
                        if (lensCount.Equals(0) && orderContent.StartsWith("_ID="))
                        {
                            idOnly = true;
                        }
                        break;
                }
                // The payload is decoded only when withShape is set, and LoadOrder passes true.
                // Its portal id becomes the session id, which an _ID line further down can
                // replace.
                value = ConfigStringHelper.GetValue<string>("_ZEISSDATA", orderContent);
                if (value.Length.Equals(0) == false && withShape)
                {
                    optic = XmlSerializationHelper.FromXml<b2bOptic>(PayloadCodec.blz(value, serverName, login));
                    portalOrderId = optic.header.portalOrderId;
                }
                // With no lens and no id-only line the text keys are not applied: the result is
                // the decoded payload unchanged, or null without one.
                if (lensCount.Equals(0) == false || idOnly)
                {
                    Pair pair = null;
                    if (optic == null)
                    {
                        // A new optic gets a header with distributorsOrderId "-", one order party
                        // whose account holds customerKey with membership 1, a CALCULATION type, a
                        // single CREATE timestamp from the local clock, this assembly as
                        // originating software and an empty portal id.
                        optic = new b2bOptic
                        {
                            header = new Header
                            {
                                distributorsOrderId = "-",
                                orderParties = new HeaderOrderParties[1]
                            },
                        };
                        optic.header.orderParties[0] = new HeaderOrderParties
                        {
                            id = new AccountID
                            {
                                memberShipID = 1,
                                Value = customerKey
                            },
                        };
                        optic.header.msgType = MsgTypes.CALCULATION;
                        optic.header.timeStamps = new TimeStamps[1];
                        optic.header.timeStamps[0] = new TimeStamps();
                        optic.header.timeStamps[0].dateTime = new TimeStampsDateTime();
                        optic.header.timeStamps[0].dateTime.step = MsgSteps.CREATE;
                        optic.header.timeStamps[0].dateTime.Value = DateTime.Now;
                        optic.header.software = new Software[1];
                        optic.header.software[0] = new Software();
                        optic.header.software[0].typeOf = SoftwareTypes.ORIGINATOR;
                        optic.header.software[0].name = Assembly.GetExecutingAssembly().GetName().Name;
                        optic.header.software[0].version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
                        optic.header.portalOrderId = string.Empty;
                        // The item party gets its own AccountID instance carrying the same values
                        // as the order party.
                        var itemAccount = new AccountID
                        {
                            memberShipID = 1,
                            Value = customerKey
                        };
                        optic.items = new Item[1];
                        optic.items[0] = new Item
                        {
                            parties = new ItemParties[1],
                        };
                        optic.items[0].parties[0] = new ItemParties();
                        optic.items[0].parties[0].id = itemAccount;
                        optic.items[0].remark = string.Empty;
                        optic.items[0].manufacturer = string.Empty;
                        optic.items[0].referenceNo = string.Empty;
                        // The patient is created here because the near and middle distance keys
                        // below write to pair.patient with no null check; a pair from the payload
                        // must already carry one.
                        pair = new Pair
                        {
                            patient = new Patient
                            {
                                id = new AccountID()
                            },
                        };
                    }
                    else
                    {
                        // Reusing the decoded pair keeps the values the text does not mention,
                        // such as a frame shape or earlier coatings.
                        pair = (Pair) optic.items[0].Item1;
                    }
                    // Software is restamped for both new and decoded optics, so the header names
                    // this assembly and version; a decoded header must hold at least one software
                    // entry.
                    optic.header.software[0].typeOf = SoftwareTypes.ORIGINATOR;
                    optic.header.software[0].name = Assembly.GetExecutingAssembly().GetName().Name;
                    optic.header.software[0].version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
                    // JOB and then CLIENT set the item reference; CLIENT wins when both are
                    // present, and with neither a decoded reference is kept.
                    value = ConfigStringHelper.GetValue<string>("JOB", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        optic.items[0].referenceNo = value;
                    }
                    value = ConfigStringHelper.GetValue<string>("CLIENT", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        optic.items[0].referenceNo = value;
                    }
                    // The customer order id goes both into the header and into customersOrderId,
                    // which SetOpticOrder reapplies; an empty ACCN value gives "-".
                    value = ConfigStringHelper.GetValue<string>("ACCN", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        customersOrderId = value;
                        optic.header.customersOrderId = value;
                    }
                    else
                    {
                        customersOrderId = "-";
                        optic.header.customersOrderId = "-";
                    }
                    // Each frame key creates the frame on demand with quantity "0"; a frame made
                    // only by the fallback further down gets quantity "1". Values are rounded to
                    // two decimals, e.g. DBL=18.456 gives 18.46.
                    value = ConfigStringHelper.GetValue<string>("DBL", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        if (pair.frame == null)
                        {
                            pair.frame = new Frame
                            {
                                quantity = "0",
                            };
                        }
                        pair.frame.distanceBetweenLenses = (float) Math.Round(Convert.ToDouble(value), 2);
                        pair.frame.distanceBetweenLensesSpecified = true;
                    }
                    // Angles are stored in degrees, creating the angle object when the frame lacks
                    // one.
                    value = ConfigStringHelper.GetValue<string>("PANTO", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        if (pair.frame == null)
                        {
                            pair.frame = new Frame
                            {
                                quantity = "0",
                            };
                        }
                        if (pair.frame.pantoscopicAngle == null)
                        {
                            pair.frame.pantoscopicAngle = new FramePantoscopicAngle();
                        }
                        pair.frame.pantoscopicAngle.dimension = AngleDimension.DEG;
                        pair.frame.pantoscopicAngle.Value = (float) Math.Round(Convert.ToDouble(value), 2);
                    }
                    value = ConfigStringHelper.GetValue<string>("_WRAP", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        if (pair.frame == null)
                        {
                            pair.frame = new Frame
                            {
                                quantity = "0",
                            };
                        }
                        if (pair.frame.frameBowAngle == null)
                        {
                            pair.frame.frameBowAngle = new FrameFrameBowAngle();
                        }
                        pair.frame.frameBowAngle.dimension = AngleDimension.DEG;
                        pair.frame.frameBowAngle.Value = (float) Math.Round(Convert.ToDouble(value), 2);
                    }
                    // An empty near or middle distance clears its Specified flag, which hides any
                    // value from the payload; BuildOrderText then omits the line.
                    value = ConfigStringHelper.GetValue<string>("_READDIST", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        pair.patient.nearObjectDistance = (float) Math.Round(Convert.ToDouble(value), 2);
                        pair.patient.nearObjectDistanceSpecified = true;
                    }
                    else
                    {
                        pair.patient.nearObjectDistanceSpecified = false;
                    }
                    value = ConfigStringHelper.GetValue<string>("_MID", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        pair.patient.middleObjectDistance = (float) Math.Round(Convert.ToDouble(value), 2);
                        pair.patient.middleObjectDistanceSpecified = true;
                    }
                    else
                    {
                        pair.patient.middleObjectDistanceSpecified = false;
                    }
                    // ETYP 1, 2 and 3 set BEVEL, FLAT and GROOVED, and other values leave the
                    // bevel type as it was. It is read before FTYP because FTYP=3 looks at the
                    // bevel type.
                    value = ConfigStringHelper.GetValue<string>("ETYP", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        if (pair.edging == null)
                        {
                            pair.edging = new Edging();
                            pair.edging.bevel = new Bevel();
                        }
                        switch (value)
                        {
                            case "1":
                                pair.edging.bevel.type = BevelTypes.BEVEL;
                                break;
                            case "2":
                                pair.edging.bevel.type = BevelTypes.FLAT;
                                break;
                            case "3":
                                pair.edging.bevel.type = BevelTypes.GROOVED;
                                break;
                        }
                    }
                    value = ConfigStringHelper.GetValue<string>("FTYP", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        if (pair.frame == null)
                        {
                            pair.frame = new Frame
                            {
                                quantity = "0",
                            };
                        }
                        switch (value)
                        {
                            case "1":
                                pair.frame.material = FrameMaterials.PLASTIC;
                                break;
                            case "2":
                                pair.frame.material = FrameMaterials.METAL;
                                break;
                            // FTYP=3 becomes NYLOR when the bevel read above is GROOVED, and
                            // DRILLED otherwise.
                            case "3":
                                if (pair.edging != null && pair.edging.bevel != null)
                                {
                                    if (pair.edging.bevel.type.Equals(BevelTypes.GROOVED))
                                    {
                                        pair.frame.material = FrameMaterials.NYLOR;
                                        break;
                                    }
                                }
                                pair.frame.material = FrameMaterials.DRILLED;
                                break;
                            case "4":
                                pair.frame.material = FrameMaterials.OPTYL;
                                break;
                        }
                    }
                    // _ICUTOPT is read after ETYP and FTYP and overrides them: ICC sets a BEVEL
                    // bevel, ICP a FLAT bevel with a DRILLED frame, ICR a GROOVED bevel with a
                    // NYLOR frame; other values set no type.
                    value = ConfigStringHelper.GetValue<string>("_ICUTOPT", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        if (pair.frame == null)
                        {
                            pair.frame = new Frame
                            {
                                quantity = "0",
                            };
                        }
                        if (pair.edging == null)
                        {
                            pair.edging = new Edging();
                            pair.edging.bevel = new Bevel();
                        }
                        switch (value)
                        {
                            case "ICC":
                                pair.edging.bevel.type = BevelTypes.BEVEL;
                                break;
                            case "ICP":
                                pair.edging.bevel.type = BevelTypes.FLAT;
                                pair.frame.material = FrameMaterials.DRILLED;
                                break;
                            case "ICR":
                                pair.edging.bevel.type = BevelTypes.GROOVED;
                                pair.frame.material = FrameMaterials.NYLOR;
                                break;
                        }
                    }
                    values = ConfigStringHelper.GetValue<string[]>("HBOX", orderContent);
                    // Boxing is read when at least one of the one or two columns is non-blank. A
                    // blank column in a two-column value counts as 0.
                    if (values.Length.Equals(1) && values[0].Trim().Length.Equals(0) == false || values.Length.Equals(2) && ((values[0].Trim().Length.Equals(0) == false) || values[1].Trim().Length.Equals(0) == false))
                    {
                        if (pair.frame == null)
                        {
                            pair.frame = new Frame
                            {
                                quantity = "0",
                            };
                        }
                        // One column is taken as it is; with two, the larger width wins. Examples:
                        // HBOX=48.5;50 gives 50, HBOX=;52 gives 52. The width counts as specified
                        // only when above 0.
                        if (values.Length.Equals(1))
                        {
                            pair.frame.boxWidth = (float) Math.Round(Convert.ToDecimal(values[0]), 2);
                            pair.frame.boxWidthSpecified = pair.frame.boxWidth > 0;
                        }
                        else
                        {
                            var rightWidth = values[0].Trim().Length.Equals(0) ? 0f : (float) Math.Round(Convert.ToDecimal(values[0]), 2);
                            var leftWidth = values[1].Trim().Length.Equals(0) ? 0f : (float) Math.Round(Convert.ToDecimal(values[1]), 2);
                            if (rightWidth > leftWidth)
                            {
                                pair.frame.boxWidth = rightWidth;
                                pair.frame.boxWidthSpecified = pair.frame.boxWidth > 0;
                            }
                            else
                            {
                                pair.frame.boxWidth = leftWidth;
                                pair.frame.boxWidthSpecified = pair.frame.boxWidth > 0;
                            }
                        }
                    }
                    // VBOX follows the HBOX rules for the box height, e.g. VBOX=30;28.5 gives 30.
                    values = ConfigStringHelper.GetValue<string[]>("VBOX", orderContent);
                    if (values.Length.Equals(1) && values[0].Trim().Length.Equals(0) == false || values.Length.Equals(2) && ((values[0].Trim().Length.Equals(0) == false) || values[1].Trim().Length.Equals(0) == false))
                    {
                        if (pair.frame == null)
                        {
                            pair.frame = new Frame
                            {
                                quantity = "0",
                            };
                        }
                        if (values.Length.Equals(1))
                        {
                            pair.frame.boxHeight = (float) Math.Round(Convert.ToDecimal(values[0]), 2);
                            pair.frame.boxHeightSpecified = pair.frame.boxHeight > 0;
                        }
                        else
                        {
                            var rightHeight = values[0].Trim().Length.Equals(0) ? 0f : (float) Math.Round(Convert.ToDecimal(values[0]), 2);
                            var leftHeight = values[1].Trim().Length.Equals(0) ? 0f : (float) Math.Round(Convert.ToDecimal(values[1]), 2);
                            if (rightHeight > leftHeight)
                            {
                                pair.frame.boxHeight = rightHeight;
                                pair.frame.boxHeightSpecified = pair.frame.boxHeight > 0;
                            }
                            else
                            {
                                pair.frame.boxHeight = leftHeight;
                                pair.frame.boxHeightSpecified = pair.frame.boxHeight > 0;
                            }
                        }
                    }
                    // A non-empty _ID sets the portal id in header and session alike, overriding a
                    // decoded payload's id.
                    value = ConfigStringHelper.GetValue<string>("_ID", orderContent);
                    if (value.Length.Equals(0) == false)
                    {
                        optic.header.portalOrderId = value;
                        portalOrderId = value;
                    }
                    // Every optic built here leaves with a frame and a frame shape, which the
                    // stored-text step below writes into.
                    if (pair.frame == null)
                    {
                        pair.frame = new Frame
                        {
                            quantity = "1",
                        };
                    }
                    if (pair.frame.shape == null)
                    {
                        pair.frame.shape = new FrameShape();
                    }
                    // When the shape has no items and the text is not blank, the whole order text
                    // is kept, UTF-8 encoded, as tracer binaries in OMA302 format; BuildOrderText
                    // later appends its unwritten lines. A decoded shape that already has items
                    // keeps them.
                    if (pair.frame.shape.Items == null && orderContent.Trim().Length > 0)
                    {
                        pair.frame.shape.Items = new TracerData[1];
                        pair.frame.shape.Items[0] = new TracerData();
                        ((TracerData) pair.frame.shape.Items[0]).binaries = new TracerDataBinaries();
                        ((TracerData) pair.frame.shape.Items[0]).tracerType = TracerType.Unknown;
                        ((TracerData) pair.frame.shape.Items[0]).tracerVersion = "1.0";
                        ((TracerData) pair.frame.shape.Items[0]).binaries.format = TracerBinaryFormat.OMA302;
                        ((TracerData) pair.frame.shape.Items[0]).binaries.Value = Encoding.UTF8.GetBytes(orderContent);
                        ((TracerData) pair.frame.shape.Items[0]).tracerID = "EasyTrace";
                    }
                    // One lens takes values from column sideIndex of each key; two lenses, and the
                    // id-only case with no lens, take columns 0 and 1 in the else branch.
                    if (lensCount.Equals(1))
                    {
                        var lensIndex = 0;
                        // A lens array from the payload is kept as it is, with its own side; a new
                        // lens gets its side from sideIndex, 0 giving RIGHT and 1 LEFT.
                        if (pair.lens == null)
                        {
                            pair.lens = new PairLens[1];
                            pair.lens[lensIndex] = new PairLens();
                            pair.lens[lensIndex].quantity = "1";
                            pair.lens[lensIndex].side = sideIndex.Equals(0) ? Sides.RIGHT : Sides.LEFT;
                        }
                        // Items needs one slot for the RX record attached at the end.
                        if (pair.lens[lensIndex].Items == null)
                        {
                            pair.lens[lensIndex].Items = new RXDataType[1];
                        }
                        // Geometry is ensured here because the diameter, curve and thickness keys
                        // below write into it with no check.
                        if (pair.lens[lensIndex].geometry == null)
                        {
                            pair.lens[lensIndex].geometry = new GeometryType();
                        }
                        // A fresh RX record is built on every parse and replaces Items[0] at the
                        // end, so RX values from the payload that the text does not carry are
                        // dropped; only slot 0 of the two-slot array is used.
                        var rxData = new RXDataType[2];
                        rxData[lensIndex] = new RXDataType();
                        values = ConfigStringHelper.GetValue<string[]>("OPC", orderContent);
                        // Example: with DO=L, OPC=;X1 sets the commercial code X1.
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            pair.lens[lensIndex].commercialCode = values[sideIndex];
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZEDICDE", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            pair.lens[lensIndex].commercialCode = values[sideIndex];
                        }
                        value = ConfigStringHelper.GetValue<string>("LNAM", orderContent);
                        // This first _CZLIBDIA pass and DIA store the raw text as physical
                        // diameter and ask LensCatalog.IsElliptic about the commercial code set
                        // just above, so the code must be read first. DIA, read second,
                        // overwrites; the _CZLIBDIA pass near the end overrides both.
                        values = ConfigStringHelper.GetValue<string[]>("_CZLIBDIA", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].geometry.diameter == null)
                            {
                                pair.lens[lensIndex].geometry.diameter = new Diameter();
                            }
                            pair.lens[lensIndex].geometry.diameter.physical = values[sideIndex];
                            pair.lens[lensIndex].geometry.diameter.Item = LensCatalog.IsElliptic(referenceData, pair.lens[lensIndex].commercialCode);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("DIA", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].geometry.diameter == null)
                            {
                                pair.lens[lensIndex].geometry.diameter = new Diameter();
                            }
                            pair.lens[lensIndex].geometry.diameter.physical = values[sideIndex];
                            pair.lens[lensIndex].geometry.diameter.Item = LensCatalog.IsElliptic(referenceData, pair.lens[lensIndex].commercialCode);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("SPH", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            rxData[lensIndex].sphere = (float) Math.Round(Convert.ToDouble(values[sideIndex]), 2);
                        }
                        else
                        {
                            rxData[lensIndex].sphere = 0f;
                        }
                        // CYL goes through TryParse, so a non-numeric cylinder is ignored instead
                        // of failing the parse; zero means no cylinder.
                        values = ConfigStringHelper.GetValue<string[]>("CYL", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false && double.TryParse(values[sideIndex], out parsedValue))
                        {
                            if (parsedValue.Equals(0))
                            {
                                rxData[lensIndex].cylinder = null;
                            }
                            else
                            {
                                if (rxData[lensIndex].cylinder == null)
                                {
                                    rxData[lensIndex].cylinder = new Cylinder();
                                }
                                rxData[lensIndex].cylinder.power = (float) Math.Round(Convert.ToDouble(parsedValue), 2);
                            }
                        }
                        // The axis is set only for a non-zero cylinder; GAX is read first and AX
                        // overwrites it when both are filled.
                        values = ConfigStringHelper.GetValue<string[]>("GAX", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false && rxData[lensIndex].cylinder != null && rxData[lensIndex].cylinder.power != 0 && double.TryParse(values[sideIndex], out parsedValue))
                        {
                            rxData[lensIndex].cylinder.axis = (float) Math.Round(Convert.ToDouble(parsedValue), 2);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("AX", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false && rxData[lensIndex].cylinder != null && rxData[lensIndex].cylinder.power != 0 && double.TryParse(values[sideIndex], out parsedValue))
                        {
                            rxData[lensIndex].cylinder.axis = (float) Math.Round(Convert.ToDouble(parsedValue), 2);
                        }
                        // A non-zero addition marks additionSpecified; zero leaves the flag at its
                        // default on the fresh record, so no ADD line is written later.
                        values = ConfigStringHelper.GetValue<string[]>("ADD", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            rxData[lensIndex].addition = (float) Math.Round(Convert.ToDouble(values[sideIndex]), 2);
                            if (rxData[lensIndex].addition.Equals(0) == false)
                            {
                                rxData[lensIndex].additionSpecified = true;
                            }
                        }
                        else
                        {
                            // An empty ADD column sets slot 0, which for one lens is the record in
                            // use.
                            rxData[0].addition = 0f;
                        }
                        // IPD is kept only together with an OCHT or SEGHT value, and the height
                        // takes SEGHT over OCHT. Example: IPD 32, OCHT 20, SEGHT 18 give distance
                        // 32 and height 18, while IPD 32 alone is dropped.
                        ipdValues = ConfigStringHelper.GetValue<string[]>("IPD", orderContent);
                        ochtValues = ConfigStringHelper.GetValue<string[]>("OCHT", orderContent);
                        seghtValues = ConfigStringHelper.GetValue<string[]>("SEGHT", orderContent);
                        if (ipdValues[sideIndex].Length.Equals(0) == false)
                        {
                            if (ochtValues[sideIndex].Length.Equals(0) == false || seghtValues[sideIndex].Length.Equals(0) == false)
                            {
                                if (pair.lens[lensIndex].centration == null)
                                {
                                    pair.lens[lensIndex].centration = new Centration();
                                }
                                if (pair.lens[lensIndex].centration.monocularCentrationDistance == null)
                                {
                                    pair.lens[lensIndex].centration.monocularCentrationDistance = new CentrationMonocularCentrationDistance();
                                }
                                pair.lens[lensIndex].centration.monocularCentrationDistance.Value = (float) Math.Round(Convert.ToDouble(ipdValues[sideIndex]), 2);
                                if (pair.lens[lensIndex].centration.height == null)
                                {
                                    pair.lens[lensIndex].centration.height = new CentrationHeight();
                                }
                                if (ochtValues[sideIndex].Length.Equals(0) == false)
                                {
                                    pair.lens[lensIndex].centration.height.Value = (float) Math.Round(Convert.ToDouble(ochtValues[sideIndex]), 2);
                                }
                                if (seghtValues[sideIndex].Length.Equals(0) == false)
                                {
                                    pair.lens[lensIndex].centration.height.Value = (float) Math.Round(Convert.ToDouble(seghtValues[sideIndex]), 2);
                                }
                            }
                        }
                        // An empty vertex column clears the Specified flag on an existing
                        // centration rather than leaving a decoded value active.
                        values = ConfigStringHelper.GetValue<string[]>("_VERTEX", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].centration == null)
                            {
                                pair.lens[lensIndex].centration = new Centration();
                            }
                            pair.lens[lensIndex].centration.backVertexDistance = (float) Math.Round(Convert.ToDouble(values[sideIndex]), 2);
                            pair.lens[lensIndex].centration.backVertexDistanceSpecified = true;
                        }
                        else if (pair.lens[lensIndex].centration != null)
                        {
                            pair.lens[lensIndex].centration.backVertexDistanceSpecified = false;
                        }
                        // Frame fit needs a non-blank value; otherwise its Specified flag is
                        // cleared.
                        values = ConfigStringHelper.GetValue<string[]>("_IGC", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false && values[sideIndex].Trim().Length > 0)
                        {
                            pair.lens[lensIndex].frameFit = (float) Math.Round(Convert.ToDouble(values[sideIndex]), 2);
                            pair.lens[lensIndex].frameFitSpecified = true;
                        }
                        else
                        {
                            pair.lens[lensIndex].frameFitSpecified = false;
                        }
                        // PRVA and PRVM write base and power into one prism, created on first use.
                        // Example: PRVA 90 and PRVM 1.5 give base 90, power 1.5; PRVM alone leaves
                        // base 0.
                        values = ConfigStringHelper.GetValue<string[]>("PRVA", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (rxData[lensIndex].prism == null)
                            {
                                rxData[lensIndex].prism = new Prism[1];
                                rxData[lensIndex].prism[0] = new Prism();
                            }
                            rxData[lensIndex].prism[0].@base = (float) Math.Round(Convert.ToDouble(values[sideIndex]), 2);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("PRVM", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (rxData[lensIndex].prism == null)
                            {
                                rxData[lensIndex].prism = new Prism[1];
                                rxData[lensIndex].prism[0] = new Prism();
                            }
                            rxData[lensIndex].prism[0].power = (float) Math.Round(Convert.ToDouble(values[sideIndex]), 2);
                        }
                        // For one lens the thickness reduction is set on every parse: true only
                        // for a column reading 1, false for anything else, an empty column
                        // included.
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTVSM", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false && values[sideIndex].Trim().Equals("1"))
                        {
                            OpticHelper.SetGeometryItem(ref pair.lens[lensIndex], ItemsChoiceType1.thicknessReduction, true);
                        }
                        else
                        {
                            OpticHelper.SetGeometryItem(ref pair.lens[lensIndex], ItemsChoiceType1.thicknessReduction, false);
                        }
                        // Minimum centre and edge thickness are each handed to
                        // OpticHelper.SetGeometryItem as a thickness item tagged CENTER or EDGE.
                        values = ConfigStringHelper.GetValue<string[]>("MINCTR", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            var thickness = new GeometryTypeThickness();
                            thickness.reference = ThicknessReferences.CENTER;
                            thickness.Value = (float) Math.Round(Convert.ToDouble(values[sideIndex]), 2);
                            OpticHelper.SetGeometryItem(ref pair.lens[lensIndex], ItemsChoiceType1.thickness, thickness);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("MINEDG", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            var thickness = new GeometryTypeThickness();
                            thickness.reference = ThicknessReferences.EDGE;
                            thickness.Value = (float) Math.Round(Convert.ToDouble(values[sideIndex]), 2);
                            OpticHelper.SetGeometryItem(ref pair.lens[lensIndex], ItemsChoiceType1.thickness, thickness);
                        }
                        // Each coating key appends one coating of its type to the lens's existing
                        // list, growing the array by one; the keys are read in the order COLOR,
                        // UV, ANTIREFLEX, HARD, CLEAN, OTHER.
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTCO", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].coating == null)
                            {
                                pair.lens[lensIndex].coating = new Coating[0];
                            }
                            var coatings = pair.lens[lensIndex].coating;
                            Array.Resize(ref coatings, pair.lens[lensIndex].coating.Length + 1);
                            pair.lens[lensIndex].coating = coatings;
                            pair.lens[lensIndex].coating[pair.lens[lensIndex].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.COLOR,
                                commercialCode = values[sideIndex],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTUV", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].coating == null)
                            {
                                pair.lens[lensIndex].coating = new Coating[0];
                            }
                            var coatings = pair.lens[lensIndex].coating;
                            Array.Resize(ref coatings, pair.lens[lensIndex].coating.Length + 1);
                            pair.lens[lensIndex].coating = coatings;
                            pair.lens[lensIndex].coating[pair.lens[lensIndex].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.UV,
                                commercialCode = values[sideIndex],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTAR", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].coating == null)
                            {
                                pair.lens[lensIndex].coating = new Coating[0];
                            }
                            var coatings = pair.lens[lensIndex].coating;
                            Array.Resize(ref coatings, pair.lens[lensIndex].coating.Length + 1);
                            pair.lens[lensIndex].coating = coatings;
                            pair.lens[lensIndex].coating[pair.lens[lensIndex].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.ANTIREFLEX,
                                commercialCode = values[sideIndex],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTHD", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].coating == null)
                            {
                                pair.lens[lensIndex].coating = new Coating[0];
                            }
                            var coatings = pair.lens[lensIndex].coating;
                            Array.Resize(ref coatings, pair.lens[lensIndex].coating.Length + 1);
                            pair.lens[lensIndex].coating = coatings;
                            pair.lens[lensIndex].coating[pair.lens[lensIndex].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.HARD,
                                commercialCode = values[sideIndex],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTCL", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].coating == null)
                            {
                                pair.lens[lensIndex].coating = new Coating[0];
                            }
                            var coatings = pair.lens[lensIndex].coating;
                            Array.Resize(ref coatings, pair.lens[lensIndex].coating.Length + 1);
                            pair.lens[lensIndex].coating = coatings;
                            pair.lens[lensIndex].coating[pair.lens[lensIndex].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.CLEAN,
                                commercialCode = values[sideIndex],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTOT", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].coating == null)
                            {
                                pair.lens[lensIndex].coating = new Coating[0];
                            }
                            var coatings = pair.lens[lensIndex].coating;
                            Array.Resize(ref coatings, pair.lens[lensIndex].coating.Length + 1);
                            pair.lens[lensIndex].coating = coatings;
                            pair.lens[lensIndex].coating[pair.lens[lensIndex].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.OTHER,
                                commercialCode = values[sideIndex],
                            };
                        }
                        // _CZOPTCURV and then _CZOPTFLAT set the curve choice; when both are
                        // filled, the flat key, read second, replaces element name and value.
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTCURV", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].geometry.curve == null)
                            {
                                pair.lens[lensIndex].geometry.curve = new Curve();
                            }
                            pair.lens[lensIndex].geometry.curve.ItemElementName = ItemChoiceType.moreCurved;
                            pair.lens[lensIndex].geometry.curve.Item = values[sideIndex].Trim().Equals("1");
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTFLAT", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].geometry.curve == null)
                            {
                                pair.lens[lensIndex].geometry.curve = new Curve();
                            }
                            pair.lens[lensIndex].geometry.curve.ItemElementName = ItemChoiceType.flat;
                            pair.lens[lensIndex].geometry.curve.Item = values[sideIndex].Trim().Equals("1");
                        }
                        // An empty engraving column keeps any decoded engraving.
                        values = ConfigStringHelper.GetValue<string[]>("_ENGRAV", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false && values[sideIndex].Trim().Length > 0)
                        {
                            pair.lens[lensIndex].engraving = values[sideIndex];
                        }
                        // Second _CZLIBDIA pass: an E anywhere marks the diameter elliptic, then
                        // the E is stripped and the value split at '/', giving physical and then
                        // optical. Example: 70/65E gives elliptic, physical 70, optical 65; 70
                        // alone sets only the physical diameter.
                        values = ConfigStringHelper.GetValue<string[]>("_CZLIBDIA", orderContent);
                        if (values[sideIndex].Length.Equals(0) == false)
                        {
                            if (pair.lens[lensIndex].geometry.diameter == null)
                            {
                                pair.lens[lensIndex].geometry.diameter = new Diameter();
                            }
                            pair.lens[lensIndex].geometry.diameter.Item = values[sideIndex].Contains("E");
                            var diameters = values[sideIndex].Replace("E", string.Empty).Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
                            pair.lens[lensIndex].geometry.diameter.physical = diameters[0];
                            if (diameters.Length.Equals(2))
                            {
                                pair.lens[lensIndex].geometry.diameter.optical = diameters[1];
                            }
                        }
                        // The RX record and the pair are attached only after every key has been
                        // read.
                        pair.lens[lensIndex].Items[0] = rxData[lensIndex];

                        optic.items[0].Item1 = pair;
                    }
                    else
                    {
                        // Two lenses, or the id-only case with no lens: column 0 goes to lens 0
                        // and column 1 to lens 1.
                        var rxData = new RXDataType[2];
                        // A missing or one-lens array is replaced by a right lens at index 0 and a
                        // left lens at index 1; a decoded two-lens array is kept in its own order.
                        if (pair.lens == null || pair.lens.Length.Equals(1))
                        {
                            pair.lens = new PairLens[2];
                            pair.lens[0] = new PairLens();
                            pair.lens[0].quantity = "1";
                            pair.lens[0].side = Sides.RIGHT;
                            pair.lens[1] = new PairLens();
                            pair.lens[1].quantity = "1";
                            pair.lens[1].side = Sides.LEFT;
                        }
                        if (pair.lens[0].Items == null)
                        {
                            pair.lens[0].Items = new RXDataType[1];
                        }
                        if (pair.lens[1].Items == null)
                        {
                            pair.lens[1].Items = new RXDataType[1];
                        }
                        // Both geometries are ensured because the diameter, curve and thickness
                        // keys below write into them with no check.
                        if (pair.lens[0].geometry == null)
                        {
                            pair.lens[0].geometry = new GeometryType();
                        }
                        if (pair.lens[1].geometry == null)
                        {
                            pair.lens[1].geometry = new GeometryType();
                        }
                        // Unlike the one-lens branch, existing RX records are reused, so decoded
                        // values the text does not mention, such as a second prism, survive.
                        if (pair.lens[0].Items != null &&
                            pair.lens[0].Items.Length > 0 &&
                            pair.lens[0].Items[0] != null &&
                            pair.lens[0].Items[0].GetType().Equals(typeof(RXDataType)))
                        {
                            rxData[0] = (RXDataType) pair.lens[0].Items[0];
                        }
                        else
                        {
                            rxData[0] = new RXDataType();
                        }
                        if (pair.lens[1].Items != null &&
                            pair.lens[1].Items.Length > 0 &&
                            pair.lens[1].Items[0] != null &&
                            pair.lens[1].Items[0].GetType().Equals(typeof(RXDataType)))
                        {
                            rxData[1] = (RXDataType) pair.lens[1].Items[0];
                        }
                        else
                        {
                            rxData[1] = new RXDataType();
                        }
                        // Each column is applied only when non-empty, so an empty side keeps its
                        // decoded code; _CZEDICDE then overwrites OPC as in the one-lens branch.
                        values = ConfigStringHelper.GetValue<string[]>("OPC", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            pair.lens[0].commercialCode = values[0];
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            pair.lens[1].commercialCode = values[1];
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZEDICDE", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            pair.lens[0].commercialCode = values[0];
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            pair.lens[1].commercialCode = values[1];
                        }
                        value = ConfigStringHelper.GetValue<string>("LNAM", orderContent);
                        // Diameters per side follow the one-lens order: first _CZLIBDIA pass and
                        // DIA with the LensCatalog check, then the final _CZLIBDIA parse.
                        values = ConfigStringHelper.GetValue<string[]>("_CZLIBDIA", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].geometry.diameter == null)
                            {
                                pair.lens[0].geometry.diameter = new Diameter();
                            }
                            pair.lens[0].geometry.diameter.physical = values[0];
                            pair.lens[0].geometry.diameter.Item = LensCatalog.IsElliptic(referenceData, pair.lens[0].commercialCode);
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].geometry.diameter == null)
                            {
                                pair.lens[1].geometry.diameter = new Diameter();
                            }
                            pair.lens[1].geometry.diameter.physical = values[1];
                            pair.lens[1].geometry.diameter.Item = LensCatalog.IsElliptic(referenceData, pair.lens[1].commercialCode);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("DIA", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].geometry.diameter == null)
                            {
                                pair.lens[0].geometry.diameter = new Diameter();
                            }
                            pair.lens[0].geometry.diameter.physical = values[0];
                            pair.lens[0].geometry.diameter.Item = LensCatalog.IsElliptic(referenceData, pair.lens[0].commercialCode);
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].geometry.diameter == null)
                            {
                                pair.lens[1].geometry.diameter = new Diameter();
                            }
                            pair.lens[1].geometry.diameter.physical = values[1];
                            pair.lens[1].geometry.diameter.Item = LensCatalog.IsElliptic(referenceData, pair.lens[1].commercialCode);
                        }
                        // An empty sphere column becomes 0 for that side, so the id-only case
                        // yields two lenses of sphere 0.
                        values = ConfigStringHelper.GetValue<string[]>("SPH", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            rxData[0].sphere = (float) Math.Round(Convert.ToDouble(values[0]), 2);
                        }
                        else
                        {
                            rxData[0].sphere = 0f;
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            rxData[1].sphere = (float) Math.Round(Convert.ToDouble(values[1]), 2);
                        }
                        else
                        {
                            rxData[1].sphere = 0f;
                        }
                        // A new cylinder starts with axis 0, which the GAX and AX keys may
                        // replace; a zero CYL removes the cylinder.
                        values = ConfigStringHelper.GetValue<string[]>("CYL", orderContent);
                        if (values[0].Length.Equals(0) == false && double.TryParse(values[0], out parsedValue))
                        {
                            if (parsedValue.Equals(0))
                            {
                                rxData[0].cylinder = null;
                            }
                            else
                            {

                                if (rxData[0].cylinder == null)
                                {

                                    rxData[0].cylinder = new Cylinder();
                                    rxData[0].cylinder.axis = 0;
                                }
                                rxData[0].cylinder.power = (float)Math.Round(parsedValue, 2);
                            }
                        }
                        if (values[1].Length.Equals(0) == false && double.TryParse(values[1], out parsedValue))
                        {
                            if (parsedValue.Equals(0))
                            {
                                rxData[1].cylinder = null;
                            }
                            else
                            {
                                if (rxData[1].cylinder == null)
                                {

                                    rxData[1].cylinder = new Cylinder();
                                    rxData[1].cylinder.axis = 0;
                                }
                                rxData[1].cylinder.power = (float)Math.Round(parsedValue, 2);
                            }
                        }
                        // Axis per side, only for a non-zero cylinder; AX wins over GAX.
                        values = ConfigStringHelper.GetValue<string[]>("GAX", orderContent);
                        if (values[0].Length.Equals(0) == false && rxData[0].cylinder != null && rxData[0].cylinder.power != 0 && double.TryParse(values[0], out parsedValue))
                        {
                            rxData[0].cylinder.axis = (float) Math.Round(parsedValue, 2);
                        }
                        if (values[1].Length.Equals(0) == false && rxData[1].cylinder != null && rxData[1].cylinder.power != 0 && double.TryParse(values[1], out parsedValue))
                        {
                            rxData[1].cylinder.axis = (float) Math.Round(parsedValue, 2);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("AX", orderContent);
                        if (values[0].Length.Equals(0) == false && rxData[0].cylinder != null && rxData[0].cylinder.power != 0 && double.TryParse(values[0], out parsedValue))
                        {
                            rxData[0].cylinder.axis = (float) Math.Round(parsedValue, 2);
                        }
                        if (values[1].Length.Equals(0) == false && rxData[1].cylinder != null && rxData[1].cylinder.power != 0 && double.TryParse(values[1], out parsedValue))
                        {
                            rxData[1].cylinder.axis = (float) Math.Round(parsedValue, 2);
                        }
                        // An empty ADD column clears additionSpecified here, hiding a decoded
                        // addition; a zero value leaves the flag as it was.
                        values = ConfigStringHelper.GetValue<string[]>("ADD", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            rxData[0].addition = (float) Math.Round(Convert.ToDouble(values[0]), 2);
                            if (rxData[0].addition.Equals(0) == false)
                            {
                                rxData[0].additionSpecified = true;
                            }
                        }
                        else
                        {
                            rxData[0].addition = 0f;
                            rxData[0].additionSpecified = false;
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            rxData[1].addition = (float) Math.Round(Convert.ToDouble(values[1]), 2);
                            if (rxData[1].addition.Equals(0) == false)
                            {
                                rxData[1].additionSpecified = true;
                            }
                        }
                        else
                        {
                            rxData[1].addition = 0f;
                            rxData[1].additionSpecified = false;
                        }
                        // Same rule as for one lens, per side: IPD needs a height, and SEGHT wins
                        // over OCHT.
                        ipdValues = ConfigStringHelper.GetValue<string[]>("IPD", orderContent);
                        ochtValues = ConfigStringHelper.GetValue<string[]>("OCHT", orderContent);
                        seghtValues = ConfigStringHelper.GetValue<string[]>("SEGHT", orderContent);
                        if (ipdValues[0].Length.Equals(0) == false)
                        {
                            if (ochtValues[0].Length.Equals(0) == false || seghtValues[0].Length.Equals(0) == false)
                            {
                                if (pair.lens[0].centration == null)
                                {
                                    pair.lens[0].centration = new Centration();
                                }
                                if (pair.lens[0].centration.monocularCentrationDistance == null)
                                {
                                    pair.lens[0].centration.monocularCentrationDistance = new CentrationMonocularCentrationDistance();
                                }
                                pair.lens[0].centration.monocularCentrationDistance.Value = (float) Math.Round(Convert.ToDouble(ipdValues[0]), 2);
                                if (pair.lens[0].centration.height == null)
                                {
                                    pair.lens[0].centration.height = new CentrationHeight();
                                }
                                if (ochtValues[0].Length.Equals(0) == false)
                                {
                                    pair.lens[0].centration.height.Value = (float) Math.Round(Convert.ToDouble(ochtValues[0]), 2);
                                }
                                if (seghtValues[0].Length.Equals(0) == false)
                                {
                                    pair.lens[0].centration.height.Value = (float) Math.Round(Convert.ToDouble(seghtValues[0]), 2);
                                }
                            }
                        }
                        if (ipdValues[1].Length.Equals(0) == false)
                        {
                            if (ochtValues[1].Length.Equals(0) == false || seghtValues[1].Length.Equals(0) == false)
                            {
                                if (pair.lens[1].centration == null)
                                {
                                    pair.lens[1].centration = new Centration();
                                }
                                if (pair.lens[1].centration.monocularCentrationDistance == null)
                                {
                                    pair.lens[1].centration.monocularCentrationDistance = new CentrationMonocularCentrationDistance();
                                }
                                pair.lens[1].centration.monocularCentrationDistance.Value = (float) Math.Round(Convert.ToDouble(ipdValues[1]), 2);
                                if (pair.lens[1].centration.height == null)
                                {
                                    pair.lens[1].centration.height = new CentrationHeight();
                                }
                                if (ochtValues[1].Length.Equals(0) == false)
                                {
                                    pair.lens[1].centration.height.Value = (float) Math.Round(Convert.ToDouble(ochtValues[1]), 2);
                                }
                                if (seghtValues[1].Length.Equals(0) == false)
                                {
                                    pair.lens[1].centration.height.Value = (float) Math.Round(Convert.ToDouble(seghtValues[1]), 2);
                                }
                            }
                        }
                        // Vertex and frame fit per side: a filled column sets value and flag, an
                        // empty one clears the flag.
                        values = ConfigStringHelper.GetValue<string[]>("_VERTEX", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].centration == null)
                            {
                                pair.lens[0].centration = new Centration();
                            }
                            pair.lens[0].centration.backVertexDistance = (float) Math.Round(Convert.ToDouble(values[0]), 2);
                            pair.lens[0].centration.backVertexDistanceSpecified = true;
                        }
                        else if (pair.lens[0].centration != null)
                        {
                            pair.lens[0].centration.backVertexDistanceSpecified = false;
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].centration == null)
                            {
                                pair.lens[1].centration = new Centration();
                            }
                            pair.lens[1].centration.backVertexDistance = (float) Math.Round(Convert.ToDouble(values[1]), 2);
                            pair.lens[1].centration.backVertexDistanceSpecified = true;
                        }
                        else if (pair.lens[1].centration != null)
                        {
                            pair.lens[1].centration.backVertexDistanceSpecified = false;
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_IGC", orderContent);
                        if (values[0].Length.Equals(0) == false && values[0].Trim().Length > 0)
                        {
                            pair.lens[0].frameFit = (float) Math.Round(Convert.ToDouble(values[0]), 2);
                            pair.lens[0].frameFitSpecified = true;
                        }
                        else
                        {
                            pair.lens[0].frameFitSpecified = false;
                        }
                        if (values[1].Length.Equals(0) == false && values[1].Trim().Length > 0)
                        {
                            pair.lens[1].frameFit = (float) Math.Round(Convert.ToDouble(values[1]), 2);
                            pair.lens[1].frameFitSpecified = true;
                        }
                        else
                        {
                            pair.lens[1].frameFitSpecified = false;
                        }
                        // Prism base and power go into prism[0] of each side; a decoded array with
                        // a second prism keeps it.
                        values = ConfigStringHelper.GetValue<string[]>("PRVA", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (rxData[0].prism == null)
                            {
                                rxData[0].prism = new Prism[1];
                                rxData[0].prism[0] = new Prism();
                            }
                            rxData[0].prism[0].@base = (float) Math.Round(Convert.ToDouble(values[0]), 2);
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (rxData[1].prism == null)
                            {
                                rxData[1].prism = new Prism[1];
                                rxData[1].prism[0] = new Prism();
                            }
                            rxData[1].prism[0].@base = (float) Math.Round(Convert.ToDouble(values[1]), 2);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("PRVM", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (rxData[0].prism == null)
                            {
                                rxData[0].prism = new Prism[1];
                                rxData[0].prism[0] = new Prism();
                            }
                            rxData[0].prism[0].power = (float) Math.Round(Convert.ToDouble(values[0]), 2);
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (rxData[1].prism == null)
                            {
                                rxData[1].prism = new Prism[1];
                                rxData[1].prism[0] = new Prism();
                            }
                            rxData[1].prism[0].power = (float) Math.Round(Convert.ToDouble(values[1]), 2);
                        }
                        // Unlike the one-lens branch, thickness reduction is set only for a filled
                        // column, true when it reads 1.
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTVSM", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            OpticHelper.SetGeometryItem(ref pair.lens[0], ItemsChoiceType1.thicknessReduction, values[0].Trim().Equals("1"));
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            OpticHelper.SetGeometryItem(ref pair.lens[1], ItemsChoiceType1.thicknessReduction, values[1].Trim().Equals("1"));
                        }
                        // Centre thickness per side, then edge thickness below, each as a tagged
                        // thickness item.
                        values = ConfigStringHelper.GetValue<string[]>("MINCTR", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            var thickness = new GeometryTypeThickness();
                            thickness.reference = ThicknessReferences.CENTER;
                            thickness.Value = (float) Math.Round(Convert.ToDouble(values[0]), 2);
                            OpticHelper.SetGeometryItem(ref pair.lens[0], ItemsChoiceType1.thickness, thickness);
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            var thickness = new GeometryTypeThickness();
                            thickness.reference = ThicknessReferences.CENTER;
                            thickness.Value = (float) Math.Round(Convert.ToDouble(values[1]), 2);
                            OpticHelper.SetGeometryItem(ref pair.lens[1], ItemsChoiceType1.thickness, thickness);
                        }
                        values = ConfigStringHelper.GetValue<string[]>("MINEDG", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            var thickness = new GeometryTypeThickness();
                            thickness.reference = ThicknessReferences.EDGE;
                            thickness.Value = (float) Math.Round(Convert.ToDouble(values[0]), 2);
                            OpticHelper.SetGeometryItem(ref pair.lens[0], ItemsChoiceType1.thickness, thickness);
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            var thickness = new GeometryTypeThickness();
                            thickness.reference = ThicknessReferences.EDGE;
                            thickness.Value = (float) Math.Round(Convert.ToDouble(values[1]), 2);
                            OpticHelper.SetGeometryItem(ref pair.lens[1], ItemsChoiceType1.thickness, thickness);
                        }
                        // Coatings per side, appended in the same type order as for one lens.
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTCO", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].coating == null)
                            {
                                pair.lens[0].coating = new Coating[0];
                            }
                            var coatings = pair.lens[0].coating;
                            Array.Resize(ref coatings, pair.lens[0].coating.Length + 1);
                            pair.lens[0].coating = coatings;
                            pair.lens[0].coating[pair.lens[0].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.COLOR,
                                commercialCode = values[0],
                            };
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].coating == null)
                            {
                                pair.lens[1].coating = new Coating[0];
                            }
                            var coatings = pair.lens[1].coating;
                            Array.Resize(ref coatings, pair.lens[1].coating.Length + 1);
                            pair.lens[1].coating = coatings;
                            pair.lens[1].coating[pair.lens[1].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.COLOR,
                                commercialCode = values[1],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTUV", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].coating == null)
                            {
                                pair.lens[0].coating = new Coating[0];
                            }
                            var coatings = pair.lens[0].coating;
                            Array.Resize(ref coatings, pair.lens[0].coating.Length + 1);
                            pair.lens[0].coating = coatings;
                            pair.lens[0].coating[pair.lens[0].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.UV,
                                commercialCode = values[0],
                            };
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].coating == null)
                            {
                                pair.lens[1].coating = new Coating[0];
                            }
                            var coatings = pair.lens[1].coating;
                            Array.Resize(ref coatings, pair.lens[1].coating.Length + 1);
                            pair.lens[1].coating = coatings;
                            pair.lens[1].coating[pair.lens[1].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.UV,
                                commercialCode = values[1],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTAR", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].coating == null)
                            {
                                pair.lens[0].coating = new Coating[0];
                            }
                            var coatings = pair.lens[0].coating;
                            Array.Resize(ref coatings, pair.lens[0].coating.Length + 1);
                            pair.lens[0].coating = coatings;
                            pair.lens[0].coating[pair.lens[0].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.ANTIREFLEX,
                                commercialCode = values[0],
                            };
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].coating == null)
                            {
                                pair.lens[1].coating = new Coating[0];
                            }
                            var coatings = pair.lens[1].coating;
                            Array.Resize(ref coatings, pair.lens[1].coating.Length + 1);
                            pair.lens[1].coating = coatings;
                            pair.lens[1].coating[pair.lens[1].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.ANTIREFLEX,
                                commercialCode = values[1],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTHD", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].coating == null)
                            {
                                pair.lens[0].coating = new Coating[0];
                            }
                            var coatings = pair.lens[0].coating;
                            Array.Resize(ref coatings, pair.lens[0].coating.Length + 1);
                            pair.lens[0].coating = coatings;
                            pair.lens[0].coating[pair.lens[0].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.HARD,
                                commercialCode = values[0],
                            };
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].coating == null)
                            {
                                pair.lens[1].coating = new Coating[0];
                            }
                            var coatings = pair.lens[1].coating;
                            Array.Resize(ref coatings, pair.lens[1].coating.Length + 1);
                            pair.lens[1].coating = coatings;
                            pair.lens[1].coating[pair.lens[1].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.HARD,
                                commercialCode = values[1],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTCL", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].coating == null)
                            {
                                pair.lens[0].coating = new Coating[0];
                            }
                            var coatings = pair.lens[0].coating;
                            Array.Resize(ref coatings, pair.lens[0].coating.Length + 1);
                            pair.lens[0].coating = coatings;
                            pair.lens[0].coating[pair.lens[0].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.CLEAN,
                                commercialCode = values[0],
                            };
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].coating == null)
                            {
                                pair.lens[1].coating = new Coating[0];
                            }
                            var coatings = pair.lens[1].coating;
                            Array.Resize(ref coatings, pair.lens[1].coating.Length + 1);
                            pair.lens[1].coating = coatings;
                            pair.lens[1].coating[pair.lens[1].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.CLEAN,
                                commercialCode = values[1],
                            };
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTOT", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].coating == null)
                            {
                                pair.lens[0].coating = new Coating[0];
                            }
                            var coatings = pair.lens[0].coating;
                            Array.Resize(ref coatings, pair.lens[0].coating.Length + 1);
                            pair.lens[0].coating = coatings;
                            pair.lens[0].coating[pair.lens[0].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.OTHER,
                                commercialCode = values[0],
                            };
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].coating == null)
                            {
                                pair.lens[1].coating = new Coating[0];
                            }
                            var coatings = pair.lens[1].coating;
                            Array.Resize(ref coatings, pair.lens[1].coating.Length + 1);
                            pair.lens[1].coating = coatings;
                            pair.lens[1].coating[pair.lens[1].coating.Length - 1] = new Coating
                            {
                                coatingType = CoatingTypes.OTHER,
                                commercialCode = values[1],
                            };
                        }
                        // Curve per side, the flat key read after the curved one.
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTCURV", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].geometry.curve == null)
                            {
                                pair.lens[0].geometry.curve = new Curve();
                            }
                            pair.lens[0].geometry.curve.ItemElementName = ItemChoiceType.moreCurved;
                            pair.lens[0].geometry.curve.Item = values[0].Trim().Equals("1");
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].geometry.curve == null)
                            {
                                pair.lens[1].geometry.curve = new Curve();
                            }
                            pair.lens[1].geometry.curve.ItemElementName = ItemChoiceType.moreCurved;
                            pair.lens[1].geometry.curve.Item = values[1].Trim().Equals("1");
                        }
                        values = ConfigStringHelper.GetValue<string[]>("_CZOPTFLAT", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].geometry.curve == null)
                            {
                                pair.lens[0].geometry.curve = new Curve();
                            }
                            pair.lens[0].geometry.curve.ItemElementName = ItemChoiceType.flat;
                            pair.lens[0].geometry.curve.Item = values[0].Trim().Equals("1");
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].geometry.curve == null)
                            {
                                pair.lens[1].geometry.curve = new Curve();
                            }
                            pair.lens[1].geometry.curve.ItemElementName = ItemChoiceType.flat;
                            pair.lens[1].geometry.curve.Item = values[1].Trim().Equals("1");
                        }
                        // Engraving per side, with blank columns ignored.
                        values = ConfigStringHelper.GetValue<string[]>("_ENGRAV", orderContent);
                        if (values[0].Length.Equals(0) == false && values[0].Trim().Length > 0)
                        {
                            pair.lens[0].engraving = values[0];
                        }
                        if (values[1].Length.Equals(0) == false && values[1].Trim().Length > 0)
                        {
                            pair.lens[1].engraving = values[1];
                        }
                        // Final diameter parse per side, as in the one-lens branch.
                        values = ConfigStringHelper.GetValue<string[]>("_CZLIBDIA", orderContent);
                        if (values[0].Length.Equals(0) == false)
                        {
                            if (pair.lens[0].geometry.diameter == null)
                            {
                                pair.lens[0].geometry.diameter = new Diameter();
                            }
                            pair.lens[0].geometry.diameter.Item = values[0].Contains("E");
                            var diameters = values[0].Replace("E", string.Empty).Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
                            pair.lens[0].geometry.diameter.physical = diameters[0];
                            if (diameters.Length.Equals(2))
                            {
                                pair.lens[0].geometry.diameter.optical = diameters[1];
                            }
                        }
                        if (values[1].Length.Equals(0) == false)
                        {
                            if (pair.lens[1].geometry.diameter == null)
                            {
                                pair.lens[1].geometry.diameter = new Diameter();
                            }
                            pair.lens[1].geometry.diameter.Item = values[1].Contains("E");
                            var diameters = values[1].Replace("E", string.Empty).Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
                            pair.lens[1].geometry.diameter.physical = diameters[0];
                            if (diameters.Length.Equals(2))
                            {
                                pair.lens[1].geometry.diameter.optical = diameters[1];
                            }
                        }
                        // RX records and the pair are attached after all keys are read.
                        pair.lens[0].Items[0] = rxData[0];
                        pair.lens[1].Items[0] = rxData[1];

                        optic.items[0].Item1 = pair;
                    }
                }
            }
            catch (Exception ex)
            {
                // Every failure ends here: it is logged with an empty context and null is
                // returned; LoadOrder stores that null, and BuildOrderText answers it with empty
                // text.
                Log.LogFatalException(errorContext, ex);
                optic = null;
            }
            return optic;
        }

        /// <summary>
        /// Création d'un message b2bOpticRequest à partir d'une note d'appel de prix ou d'un b2bOptic.
        /// </summary>
        /// <param name="orderContent">La note d'appel de prix.</param>
        /// <returns>Message b2bOpticRequest.</returns>
        private DRAVOVIA.Logon.Data.b2bOpticRequest BuildOpticRequest(string orderContent)
        {
            // Builds the request through OpticHelper.CreateOpticRequest from customerKey and the
            // portalOrderId left by the parse that LoadOrder ran just before; a failure is logged
            // and gives null.
            b2bOpticRequest request = null;
            try
            {
                Log.TraceEntry(ResourceStrings.DataOmaOmaToB2bOpticRequest());
                request = OpticHelper.CreateOpticRequest(customerKey, portalOrderId);
            }
            catch (Exception ex)
            {
                Log.LogFatalException(ResourceStrings.DataOmaOmaToB2bOpticRequest(), ex);
                request = null;
            }
            return request;
        }

        /// <summary>
        /// Calcule la somme de deux prismes donnés en coordonnées polaires.
        /// </summary>
        /// <param name="baseAngle1">Angle du prisme 1.</param>
        /// <param name="power1">Puissance prisme 1.</param>
        /// <param name="baseAngle2">Angle du prisme 2.</param>
        /// <param name="power2">Puissance prisme 2.</param>
        /// <param name="resultAngle">Angle du prisme résultat.</param>
        /// <param name="resultPower">Puissance prisme resultat.</param>
        private void CombinePrisms(double baseAngle1, double power1, double baseAngle2, double power2, out double resultAngle, out double resultPower)
        {
            // Adds two prisms as vectors: each base angle in degrees and power becomes horizontal
            // and vertical parts, the parts are summed, and the sum is turned back into a power
            // and an angle from 0 to 360 degrees. Example: base 0 power 1 plus base 270 power 1
            // give parts 1 and -1, power 1.41 and angle -45, moved to 315.
            var horizontal1 = double.NaN;
            var horizontal2 = double.NaN;
            var vertical2 = double.NaN;
            var horizontalSum = double.NaN;
            var verticalSum = double.NaN;
            Log.TraceEntry(ResourceStrings.DataOmaPrismCalculation());
            // Projection horizontale des deux prismes
            horizontal1 = power1 * Math.Cos(3.1415926535897931d * baseAngle1 / 180.0);
            // Angles are in degrees; multiplying by π/180 converts them for Math.Cos and Math.Sin.
            horizontal2 = power2 * Math.Cos(3.1415926535897931d * baseAngle2 / 180.0);
            // Projection verticale des deux prismes
            var vertical1 = power1 * Math.Sin(3.1415926535897931d * baseAngle1 / 180.0);
            vertical2 = power2 * Math.Sin(3.1415926535897931d * baseAngle2 / 180.0);
            // Addition des projections d'axes cartésiens
            horizontalSum = horizontal1 + horizontal2;
            verticalSum = vertical1 + vertical2;
            // Conversion en polaire
            resultPower = Math.Sqrt(Math.Pow(horizontalSum, 2) + Math.Pow(verticalSum, 2));
            // Math.Atan2 looks at both signs, so the angle lands in the right quadrant, between
            // -180 and 180 degrees before the adjustment below.
            resultAngle = 180.0 * Math.Atan2(verticalSum, horizontalSum) / 3.1415926535897931d;
            // convert to a positive angle
            if (resultAngle < 0.0)
            {
                resultAngle = resultAngle + 360.0;
            }
        }
        
        /// <summary>
        /// Shared by the constructor and Reinitialize; the parse must come first because
        /// BuildOpticRequest reads the portalOrderId it sets.
        /// </summary>
        private void LoadOrder(string orderContent)
        {
            Log.TraceEntry(ResourceStrings.DataOmaSetOmaString());
            // withShape is true here, so a payload line in the text is decoded and used as the
            // base optic.
            opticOrder = ParseZenlelioOptic(orderContent, true);
            opticRequest = BuildOpticRequest(orderContent);
        }
    }
}
