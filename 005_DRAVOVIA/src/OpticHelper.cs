using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using DRAVOVIA.Logon.Data;

/// <summary>
/// Builders and readers of the b2bOptic messages: requests, answers made locally, the choice
/// items of a lens geometry, the tracer text of an order, and the order document (HTML and PDF).
/// </summary>
internal static class OpticHelper
{
    /// <summary>Position of an element in the first item of an answer, or -1.</summary>
    internal static int FindElementIndex(b2bOpticInfo info, ItemsChoiceType2 element)
    {
        if (info == null || info.items == null || info.items.Length == 0 || info.items[0].ItemsElementName == null)
        {
            return -1;
        }
        return Array.IndexOf(info.items[0].ItemsElementName, element);
    }

    /// <summary>A request on one order of the portal, made for the given customer account.</summary>
    internal static b2bOpticRequest CreateOpticRequest(string customer, string confirmedOrderId)
    {
        b2bOpticRequestItemsItemParties party = new b2bOpticRequestItemsItemParties();
        party.id = new AccountID();
        party.id.memberShipID = 1;
        party.id.Value = customer;
        party.role = Roles.CUSTOMER;

        b2bOpticRequestItemsItem item = new b2bOpticRequestItemsItem();
        item.parties = new b2bOpticRequestItemsItemParties[] { party };
        item.confirmedOrderId = confirmedOrderId;

        b2bOpticRequest request = new b2bOpticRequest();
        request.header = CreateHeader();
        request.items = new b2bOpticRequestItems();
        request.items.Items = new object[] { item };
        return request;
    }

    /// <summary>An answer holding one error: code and text.</summary>
    internal static b2bOpticInfo CreateErrorOpticInfo(string referenceNo, int errorCode, string errorText)
    {
        return CreateInfo(referenceNo, new object[] { errorCode, errorText }, new ItemsChoiceType2[] { ItemsChoiceType2.errorCode, ItemsChoiceType2.errorText });
    }

    /// <summary>An answer giving an order id and its status.</summary>
    internal static b2bOpticInfo CreateStatusOpticInfo(string referenceNo, string confirmedOrderId, b2bOpticInfoItemOrderStatus status)
    {
        return CreateInfo(referenceNo, new object[] { confirmedOrderId, status }, new ItemsChoiceType2[] { ItemsChoiceType2.confirmedOrderId, ItemsChoiceType2.orderStatus });
    }

    private static b2bOpticInfo CreateInfo(string referenceNo, object[] values, ItemsChoiceType2[] names)
    {
        b2bOpticInfoItem item = new b2bOpticInfoItem();
        item.referenceNo = referenceNo;
        item.Items = values;
        item.ItemsElementName = names;
        b2bOpticInfo info = new b2bOpticInfo();
        info.header = CreateHeader();
        info.items = new b2bOpticInfoItem[] { item };
        return info;
    }

    private static Header CreateHeader()
    {
        Header header = new Header();
        header.timeStamps = new TimeStamps[] { new TimeStamps() };
        header.timeStamps[0].dateTime = new TimeStampsDateTime();
        header.timeStamps[0].dateTime.step = MsgSteps.CREATE;
        header.timeStamps[0].dateTime.Value = DateTime.Now;
        return header;
    }

    /// <summary>The geometry item of a kind (thickness, thicknessReduction), or null.</summary>
    internal static object GetGeometryItem(PairLens lens, ItemsChoiceType1 kind)
    {
        if (lens == null || lens.geometry == null || lens.geometry.Items == null || lens.geometry.ItemsElementName == null)
        {
            return null;
        }
        int index = Array.IndexOf(lens.geometry.ItemsElementName, kind);
        return index < 0 ? null : lens.geometry.Items[index];
    }

    /// <summary>
    /// Sets a geometry item: an item of the same kind (for a thickness, of the same reference) is
    /// replaced, otherwise the item is added.
    /// </summary>
    internal static void SetGeometryItem(ref PairLens lens, ItemsChoiceType1 kind, object value)
    {
        if (lens.geometry == null)
        {
            lens.geometry = new GeometryType();
        }
        List<object> items = new List<object>(lens.geometry.Items ?? new object[0]);
        List<ItemsChoiceType1> names = new List<ItemsChoiceType1>(lens.geometry.ItemsElementName ?? new ItemsChoiceType1[0]);
        for (int i = 0; i < names.Count; i++)
        {
            bool same = names[i] == kind;
            if (same && value is GeometryTypeThickness && items[i] is GeometryTypeThickness)
            {
                same = ((GeometryTypeThickness)items[i]).reference == ((GeometryTypeThickness)value).reference;
            }
            if (same)
            {
                items[i] = value;
                lens.geometry.Items = items.ToArray();
                return;
            }
        }
        items.Add(value);
        names.Add(kind);
        lens.geometry.Items = items.ToArray();
        lens.geometry.ItemsElementName = names.ToArray();
    }

    /// <summary>The OMA text the tracer data of the order's frame carries, or an empty string.</summary>
    internal static string ExtractTracerText(b2bOptic order)
    {
        if (order == null || order.items == null)
        {
            return string.Empty;
        }
        foreach (Item item in order.items)
        {
            Pair pair = item.Item1 as Pair;
            if (pair == null || pair.frame == null || pair.frame.shape == null || pair.frame.shape.Items == null)
            {
                continue;
            }
            foreach (object shape in pair.frame.shape.Items)
            {
                TracerData tracer = shape as TracerData;
                if (tracer != null && tracer.binaries != null && tracer.binaries.Value != null)
                {
                    return Encoding.UTF8.GetString(tracer.binaries.Value);
                }
            }
        }
        return string.Empty;
    }

    /// <summary>The order document: the template with its "&amp;&amp;xpath&amp;&amp;" tokens filled from the wrapper.</summary>
    internal static string ApplyXPathPlaceholders(b2bOpticWrapper wrapper, string template)
    {
        return XmlSerializationHelper.ReplaceXmlTokens<b2bOpticWrapper>(template, wrapper);
    }

    /// <summary>
    /// The order document as a PDF (base64): the text of the filled template, one line per line,
    /// on A4 pages.
    /// </summary>
    internal static string RenderDocumentToPdf(b2bOpticWrapper wrapper, string template)
    {
        string html = ApplyXPathPlaceholders(wrapper, template);
        string text = Regex.Replace(html, @"<(br|/p|/tr|/h\d|/div|/li)[^>]*>", "\n", RegexOptions.IgnoreCase);
        text = Regex.Replace(text, "<[^>]*>", string.Empty);
        text = System.Net.WebUtility.HtmlDecode(text);
        List<string> lines = new List<string>();
        foreach (string line in text.Replace("\r", string.Empty).Split('\n'))
        {
            if (line.Trim().Length > 0)
            {
                lines.Add(line.Trim());
            }
        }
        return Convert.ToBase64String(PdfTextWriter.Write(lines));
    }
}
