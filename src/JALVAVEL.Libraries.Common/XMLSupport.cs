/*
 * Loads an XmlDocument from a file path, a string or a byte array, chosen by the enum argument.
 * The static XMLValidation flag picks the path: XmlDocument's own Load/LoadXml, or a reader chain
 * with ValidationType.None. The result is true only when loading finished. XML parse errors show a
 * message box or stay silent, and other errors are rethrown or swallowed, depending on
 * bShowException.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;
using JALVAVEL.Libraries.Common.Encoding;

namespace JALVAVEL.Libraries.Common
{

    public class XMLSupport
    {
        /// <summary>
        /// Selects which argument is read: the path for FromFile, XMLAsString for FromString,
        /// bytesFileContent for FromBytes. The other two arguments are ignored.
        /// </summary>
        public enum LoadXMLWithoutValidationEnum
        {
            FromFile = 1,
            FromString = 2,
            FromBytes = 3
        }
        /// <summary>
        /// Shared by every caller and false by default, so the reader-based branch runs unless some
        /// code sets it to true.
        /// </summary>
        public static bool XMLValidation;

        /// <summary>
        /// targetXml is always replaced with a new document, even when loading then fails, so
        /// callers lose whatever document they passed in.
        /// </summary>
        public static bool LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum source,
                                                ref System.Xml.XmlDocument targetXml,
                                                string XMLAsString = "",
                                                string PathToXMLFile = "",
                                                bool bShowException = true,
                                                byte[] bytesFileContent = null)
        {

            // Validating readers

            System.Xml.XmlValidatingReader xmlValidatingReader = null;
            System.Xml.XmlTextReader MyTextReader1 = null;

            bool bResult = false;
            try
            {
                // Validating TEXT file

                targetXml = new System.Xml.XmlDocument();
                // With no resolver, Load and LoadXml below do not resolve external DTDs or
                // entities.
                targetXml.XmlResolver = null;
                targetXml.PreserveWhitespace = true;

                if (XMLValidation == true)
                {
                    // A source value outside the three cases matches no branch, leaving the
                    // document empty and the result false.
                    switch (source)
                    {
                        case LoadXMLWithoutValidationEnum.FromFile:

                            // Load XML with XML validation

                            targetXml.Load(PathToXMLFile);
                            bResult = true;
                            break;

                        case LoadXMLWithoutValidationEnum.FromString:

                            // Load TextEdit into XML with XML validation

                            targetXml.LoadXml(XMLAsString);
                            bResult = true;
                            break;

                        case LoadXMLWithoutValidationEnum.FromBytes:

                            // The encoding comes from a byte-order mark or the XML declaration,
                            // else code page 1250, as Reader does.
                            targetXml.Load(new StreamReader(new MemoryStream(bytesFileContent),
                                                            new EncodingDetector().GetEncoding(bytesFileContent)));
                            bResult = true;
                            break;
                    }
                }
                else
                {
                    switch (source)
                    {
                        case LoadXMLWithoutValidationEnum.FromFile:

                            // Load XML without XML validation

                            MyTextReader1 = new System.Xml.XmlTextReader(PathToXMLFile);
                            // Keeps whitespace nodes, which agrees with PreserveWhitespace set on
                            // the document above.
                            MyTextReader1.WhitespaceHandling = System.Xml.WhitespaceHandling.All;
                            xmlValidatingReader = new System.Xml.XmlValidatingReader(MyTextReader1);
                            xmlValidatingReader.ValidationType = System.Xml.ValidationType.None;
                            xmlValidatingReader.XmlResolver = null;
                            targetXml.Load(xmlValidatingReader);
                            bResult = true;
                            break;

                        case LoadXMLWithoutValidationEnum.FromString:

                            // Load XML into StringEdit without validation

                            System.Xml.XmlParserContext xmlParserContext = null;
                            // XmlNodeType.Document makes the string parse as a whole document, and
                            // the null context supplies no preset namespaces or base URI.
                            xmlValidatingReader = new System.Xml.XmlValidatingReader(XMLAsString,
                                                                                     System.Xml.XmlNodeType.Document,
                                                                                     xmlParserContext);
                            xmlValidatingReader.ValidationType = System.Xml.ValidationType.None;
                            xmlValidatingReader.XmlResolver = null;
                            targetXml.Load(xmlValidatingReader);
                            bResult = true;
                            break;

                        case LoadXMLWithoutValidationEnum.FromBytes:

                            // The document Reader returns replaces the one prepared above, so its
                            // settings come from Reader, not from these lines.
                            targetXml = new JALVAVEL.Libraries.Common.Reader().ReadWithoutValidation(bytesFileContent,
                                                                                              System.Xml.WhitespaceHandling.All);
                            bResult = true;
                            break;
                    }
                }
            }
            catch (System.Xml.XmlException ex)
            {
                // The parser message follows a carriage return in the box. Either way the method
                // goes on to return false.
                if (bShowException)
                {
                    Interaction.MsgBox(string.Format("Unable to load document, because of invalid file content.{0}({1})",
                                                     '\r',
                                                     ex.Message),
                                       MsgBoxStyle.Exclamation,
                                       "");
                }
            }
            catch (System.Exception ex)
            {
                // With bShowException false, any other exception is swallowed as well and the
                // caller only sees false.
                if (bShowException)
                {
                    throw ex;
                }
            }
            finally
            {
                // Only the FromFile and FromString reader branches assign these readers, so in
                // every other branch they are still null here.
                if (MyTextReader1 != null)
                {
                    MyTextReader1.Close();
                }

                if (xmlValidatingReader != null)
                {
                    xmlValidatingReader.Close();
                }
            }

            return bResult;
        }
    }

}
