/*
 * Parses XML bytes into an XmlDocument without DTD or schema validation. EncodingDetector picks
 * the text encoding first, so a byte-order mark or the XML declaration decides how the bytes
 * become characters.
 */
using System.IO;
using JALVAVEL.Libraries.Common.Encoding;
using System.Xml;

namespace JALVAVEL.Libraries.Common
{
    public class Reader
    {
        public XmlDocument ReadWithoutValidation(byte[] xmlContent, WhitespaceHandling whitespaceHandling = WhitespaceHandling.All)
        {
            MemoryStream input = new MemoryStream(xmlContent);
            // EncodingDetector looks for a UTF-8, UTF-16 little-endian or big-endian byte-order
            // mark, then at the XML declaration, and otherwise falls back to code page 1250.
            StreamReader textReader = new StreamReader(input, new EncodingDetector().GetEncoding(xmlContent));
            XmlTextReader xml = new XmlTextReader(textReader);
            xml.WhitespaceHandling = whitespaceHandling;
            XmlValidatingReader xmlValidator = new XmlValidatingReader(xml);
            xmlValidator.ValidationType = ValidationType.None;
            // A null resolver keeps the reader from fetching external DTDs or entities.
            xmlValidator.XmlResolver = null;
            var retVal = new XmlDocument();
            retVal.PreserveWhitespace = true;
            try
            {
                retVal.Load(xmlValidator);
            }
            catch (System.Exception ex)
            {
                // On a load failure the readers are closed before the exception is rethrown.
                try
                {
                    textReader.Close();
                    xml.Close();
                    xmlValidator.Close();
                }
                catch (System.Exception ignex)
                {
                }
                throw ex;
            }

            return retVal;
        }
    }
}
