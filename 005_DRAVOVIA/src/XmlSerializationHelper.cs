/*
 * Converts objects to and from XML text with XmlSerializer and builds on that to save and load
 * files, compare one node in two objects, fill "&&xpath&&" tokens in a template and validate XML
 * against an XSD. ToXml is the base step: comparison, token filling and SaveToFile all serialize
 * through it, while LoadFromFile reads text and hands it to FromXml. Schema validation gathers its
 * messages in the static strErrorXML field, which ValidationEvent appends to and ValidateXmlSchema
 * resets and returns, so every call shares that field.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Text;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

internal sealed class XmlSerializationHelper
{
    #region Constructeur et destructeur

    public XmlSerializationHelper()
    {
    }

    #endregion

    #region Propri颅皯t颅皯s et Variables

    private static string strErrorXML = string.Empty;

    #endregion

    #region Méthodes (internal)

    /// <summary>
    /// Serializes both objects, reads the node at the XPath strNewValue in each, passes its inner
    /// text through PayloadCodec.DecryptString and compares the results ordinally. A node missing
    /// in both objects gives two empty strings and so true; any exception, including a bad XPath,
    /// gives false.
    /// </summary>
    internal static bool AreXmlNodesEqual<T>(T objFirstReponseCloseObj, T objSecondReponseCloseObj, string strNewValue)
    {
        bool bTmp = false;
        string strFirstValue = string.Empty;
        string strSecondValue = string.Empty;
        string strPathValue = string.Empty;

        XmlDocument xmlDocument = new XmlDocument();

        XmlNode node = null;
        try
        {
            xmlDocument.LoadXml(ToXml<T>(objFirstReponseCloseObj));
            node = xmlDocument.SelectSingleNode(strNewValue);
            if (node != null)
            {
                strFirstValue = PayloadCodec.DecryptString(node.InnerText);
            }

            // The same XmlDocument is reused; LoadXml replaces its content with the second
            // object's XML.
            xmlDocument.LoadXml(ToXml<T>(objSecondReponseCloseObj));
            node = xmlDocument.SelectSingleNode(strNewValue);
            if (node != null)
            {
                strSecondValue = PayloadCodec.DecryptString(node.InnerText);
            }

            bTmp = strFirstValue.Equals(strSecondValue);
        }
        catch
        {
            bTmp = false;
        }
        return bTmp;
    }

    internal static T FromXml<T>(string strXml)
    {
        // Null or empty text gives default(T), which is null for a class type.
        if ((strXml == null) || (strXml == string.Empty)) return default(T);
        StringReader sr = null;
        try
        {
            // Drops anything before the first '<' so the serializer starts at markup; text with no
            // '<' makes IndexOf return -1, and Substring then throws.
            int index = strXml.IndexOf('<');
            strXml = strXml.Substring(index, strXml.Length - index);

            XmlSerializer xs = new XmlSerializer(typeof(T));
            sr = new StringReader(strXml);
            return (T)xs.Deserialize(sr);
        }
        catch (Exception ex)
        {
            throw ex;
        }
        finally
        {
            if (sr != null)
            {
                sr.Close();
                sr.Dispose();
            }
        }
    }

    internal static string ReplaceXmlTokens<T>(string strXml, T objObj)
    {
        // Unresolved tokens are removed, because bShowError is false.
        return ReplaceXmlTokensWithOptions<T>(strXml, objObj, false);
    }

    /// <summary>
    /// Fills tokens of the form &amp;&amp;xpath&amp;&amp; in strXml with the inner text of the
    /// matching node in the serialized objObj.
    /// </summary>
    internal static string ReplaceXmlTokensWithOptions<T>(string strXml, T objObj, bool bShowError)
    {
        System.Collections.Generic.Dictionary<string, string> objData = new System.Collections.Generic.Dictionary<string, string>();

        // Tokens are found as pairs of "&&": in "a &&/r/id&& b" the pair sits at 2 and 8, giving
        // the key "&&/r/id&&" and the XPath "/r/id".
        int iIndex0 = strXml.IndexOf("&&");
        int iIndex1 = strXml.IndexOf("&&", iIndex0 + 1);

        XmlDocument xmlDocument = new XmlDocument();
        xmlDocument.InnerXml = XmlSerializationHelper.ToXml<T>(objObj);

        while (iIndex0 != -1)
        {
            // An unpaired trailing "&&" is left in the text as it is.
            if (iIndex1 == -1)
                break;

            if (iIndex0 != iIndex1 && iIndex1 != -1)
            {
                string strXmlKey = strXml.Substring(iIndex0, (iIndex1 - iIndex0) + 2);
                XmlNode node = xmlDocument.SelectSingleNode(strXmlKey.Replace("&&", string.Empty));
                if (node != null)
                {
                    objData[strXmlKey] = node.InnerText;
                }
                else
                {
                    // A null value marks a token whose XPath matched no node.
                    objData[strXmlKey] = null;
                }
            }

            // The next search starts past the closing "&&", so text between two tokens is never
            // taken for a token.
            iIndex0 = strXml.IndexOf("&&", iIndex1 + 2);
            iIndex1 = strXml.IndexOf("&&", iIndex0 + 2);
        }

        // Each distinct token is resolved once, and String.Replace then substitutes every
        // occurrence of it.
        foreach (string strKey in objData.Keys)
        {
            if (objData[strKey] != null)
            {
                strXml = strXml.Replace(strKey, objData[strKey]);
            }
            else
            {
                // With bShowError the token stays in place with "<=Not found" appended; otherwise
                // it is removed.
                if (bShowError)
                    strXml = strXml.Replace(strKey, strKey + "<=Not found");
                else
                    strXml = strXml.Replace(strKey, string.Empty);
            }
        }
        return strXml;
    }

    /// <summary>
    /// Reads the whole file as UTF-8 and deserializes it through FromXml, so an empty file yields
    /// default(T).
    /// </summary>
    internal static T LoadFromFile<T>(string strPath)
    {
        FileStream fs = null;
        StreamReader sr = null;
        try
        {
            fs = new FileStream(strPath, FileMode.Open, FileAccess.Read);
            sr = new StreamReader(fs, Encoding.UTF8);
            string strContentFile = sr.ReadToEnd();
            sr.Close();
            fs.Close();
            return FromXml<T>(strContentFile);
        }
        finally
        {
            if (fs != null)
                fs.Dispose();
            if (sr != null)
                sr.Dispose();
        }
    }

    /// <summary>
    /// Serializes through XmlStringWriter, built on a StringBuilder with a UTF8Encoding instance,
    /// and returns the XML as a string.
    /// </summary>
    internal static string ToXml<T>(T objObj)
    {
        XmlStringWriter sw = null;
        try
        {
            XmlSerializer xs = new XmlSerializer(typeof(T));
            sw = new XmlStringWriter(new StringBuilder(), new UTF8Encoding());
            xs.Serialize(sw, objObj);
            sw.Flush();
            return sw.ToString();
        }
        catch (Exception ex)
        {
            throw ex;
        }
        finally
        {
            if (sw != null)
            {
                sw.Close();
                sw.Dispose();
            }
        }
    }

    /// <summary>
    /// Serializes with ToXml and overwrites the file at sPath as UTF-8, adding a trailing line
    /// break through WriteLine.
    /// </summary>
    internal static void SaveToFile<T>(T objObj, string sPath)
    {
        StreamWriter objStreamWriter = null;
        try
        {
            string strFormatedXML = XmlSerializationHelper.ToXml<T>(objObj);
            objStreamWriter = new StreamWriter(sPath, false, Encoding.UTF8);
            objStreamWriter.WriteLine(strFormatedXML);
            objStreamWriter.Close();
        }
        finally
        {
            if (objStreamWriter != null)
            {
                objStreamWriter.Dispose();
            }
        }
    }

    internal static void SaveToFileNoOp<T>(T objObj, string sPath)
    {
    }

    /// <summary>
    /// Validates the XML text against the XSD stream and returns the gathered messages; an empty
    /// string means no warning, error or exception was reported.
    /// </summary>
    internal static string ValidateXmlSchema(string XMLToValidate, Stream StreamXSD)
    {
        // Cleared first so that messages from an earlier call are not returned.
        strErrorXML = string.Empty;

        try
        {
            XmlSchema objXSDSchema = new XmlSchema();

            // create the schema
            using (XmlReader objXSDReader = XmlReader.Create(StreamXSD))
            {
                // Problems found while reading the schema are also sent to ValidationEvent.
                objXSDSchema = XmlSchema.Read(objXSDReader, new ValidationEventHandler(ValidationEvent));
                objXSDReader.Close();
            }
            // The XML is read as text, so every character reaches the validating reader intact and
            // the encoding named in its declaration is not applied to it a second time.
            using (StringReader Mystr = new StringReader(XMLToValidate))
            {
                XmlSchemaSet ObjSchemaSet = new XmlSchemaSet();
                ObjSchemaSet.ValidationEventHandler += new ValidationEventHandler(ValidationEvent);

                ObjSchemaSet.Add(objXSDSchema);

                if (ObjSchemaSet.Count > 0)
                {
                    // create reader options
                    XmlReaderSettings objXmlReaderSettings = new XmlReaderSettings();
                    objXmlReaderSettings.ValidationType = ValidationType.Schema;
                    objXmlReaderSettings.Schemas.Add(ObjSchemaSet);

                    objXmlReaderSettings.Schemas.Compile();
                    // The same handler is attached to the schema set and to the reader, so schema
                    // and document messages end up in one string.
                    objXmlReaderSettings.ValidationEventHandler += new ValidationEventHandler(ValidationEvent);

                    // create the reader
                    using (XmlReader objXmlReader = XmlReader.Create(Mystr, objXmlReaderSettings))
                    {
                        // Parse the file.
                        while (objXmlReader.Read()) ;

                        objXmlReader.Close();
                    }
                }

                Mystr.Close();
                Mystr.Dispose();
            }
        }
        catch (Exception ex)
        {
            // An exception replaces, rather than appends to, any messages gathered so far.
            strErrorXML = ex.Message;
        }

        return strErrorXML;
    }

    #endregion

    #region Méthodes (private)

    private static void ValidationEvent(object sender, ValidationEventArgs e)
    {
        // Each message is followed by "\n\r", in that order.
        strErrorXML = strErrorXML + e.Message + "\n\r";
    }

    #endregion
}
