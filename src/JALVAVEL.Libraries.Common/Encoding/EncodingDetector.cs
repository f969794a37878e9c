using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;

namespace JALVAVEL.Libraries.Common.Encoding
{
    #region EncodingDetector
    /// <summary> Detects encoding of text data.
    /// </summary>
    /// <remarks>
    /// Solves Microsoft <see cref="System.Text.Encoding"></see> issue of wrong encoding detection
    /// of data in file. Also detects encoding of text according to XML declaration in data - 
    /// if declared.
    /// </remarks>
    public class EncodingDetector
    {
        /// <summary>
        /// Codepage used when neither a byte-order mark nor a supported XML declaration encoding is
        /// found; the constructor sets it as the default.
        /// </summary>
        public const string ANSI_CODENAME = "windows-1250";
        public const int ANSI_CODEPAGE = 1250;
        public const int UTF8_CODEPAGE = 65001;
        public const int BIGENDIAN_CODEPAGE = 1201;
        public const int UNICODE_CODEPAGE = 1200;

        private int m_DefaultEncodingCodepage;


        #region Public methods & Properties

        public EncodingDetector()
        {
            m_DefaultEncodingCodepage = ANSI_CODEPAGE;
        }

        public int DefaultEncodingCodepage
        {
            get { return m_DefaultEncodingCodepage; }
            set { m_DefaultEncodingCodepage = value; }
        }

        /// <summary>
        /// List of encodings that are tested in code to detect encoding of data
        /// </summary>
        /// <returns>Encodings used while detecting encoiding of data.
        /// </returns>
        /// <remarks>Microsoft System.Text.Encoding is buggy in testing encoding of data.
        /// </remarks>
        public int[] TestedEncodings
        {
            get
            {
                // A new array is built on every read, so changing it does not affect later
                // detection. The order matters: UTF-8 is checked first, then little-endian UTF-16,
                // then big-endian UTF-16.
                int[] TestedEncodings = new int[3];
                TestedEncodings[0] = UTF8_CODEPAGE;
                TestedEncodings[1] = UNICODE_CODEPAGE;
                TestedEncodings[2] = BIGENDIAN_CODEPAGE;

                return TestedEncodings;
            }
        }

        /// <summary>
        /// A byte-order mark wins over any XML declaration. Without either, the result is
        /// DefaultEncodingCodepage, which the caller can change.
        /// </summary>
        public int GetEncodingCodePage(byte[] data)
        {
            foreach (int Codepage in TestedEncodings)
            {
                if (this.HasEncodingPreamble(data, Codepage))
                    return Codepage;
            }

            // No encoding preamble - detecting encoding from XML declaration

            return this.DetectXmlDeclarationEncoding(data);
        }

        /// <summary> Detects if TEXT file has BOM encoding declaration.
        /// </summary>
        /// <remarks>
        /// Code is written due to wrong testing in System.Text.Encoding.
        /// </remarks>
        public bool HasEncodingPreamble(byte[] data, int encodingCodePage)
        {
            System.Text.Encoding Encoding = System.Text.Encoding.GetEncoding(encodingCodePage);
            var Preamble = Encoding.GetPreamble();

            // The data must be strictly longer than the mark, so data holding only the mark reads
            // as having none. Codepages with an empty preamble always give false.
            if (Preamble.Length > 0 && Preamble.Length < data.Length)
            {
                for (int I = 0; I <= Preamble.Length - 1; I++)
                {
                    if (!(data[I].Equals(Preamble[I])))
                    {
                        return false;
                    }
                }
                return true;
            }

            return false;
        }

        public string GetEncodingCodeName(byte[] data)
        {
            // Getting codepage for data and initializing System encoding engine with
            // codepage of data.

            return this.GetEncoding(data).HeaderName;
        }

        public System.Text.Encoding GetEncoding(byte[] data)
        {
            // Getting codepage for data and initializing System encoding engine with
            // codepage of data.

            return System.Text.Encoding.GetEncoding(this.GetEncodingCodePage(data));
        }

        /// <summary>
        /// Strips only the first mark found in TestedEncodings order. Data without a known mark, or
        /// holding only the mark, is left unchanged.
        /// </summary>
        public void RemoveEncodingPreamble(ref byte[] data)
        {
            foreach (int Codepage in TestedEncodings)
            {
                if (this.HasEncodingPreamble(data, Codepage))
                {
                    System.Text.Encoding Encoding = System.Text.Encoding.GetEncoding(Codepage);
                    byte[] Preamble = Encoding.GetPreamble();

                    System.IO.MemoryStream OutputStream = new System.IO.MemoryStream();
                    OutputStream.Write(data,
                                       Preamble.Length,
                                       data.Length - Preamble.Length);

                    byte[] Output;
                    // The output has the same length as the stream. Example: 10 bytes of data with
                    // the 3-byte UTF-8 mark give 7 bytes.
                    Output = new byte[OutputStream.Length - 1 + 1];

                    OutputStream.Seek(0, System.IO.SeekOrigin.Begin);
                    OutputStream.Read(Output, 0, (int)OutputStream.Length);
                    OutputStream.Flush();
                    OutputStream.Close();

                    data = Output;

                    return;
                }
            }
        }

        /// <summary>
        /// The mark is written only when the encoded text does not already start with it, so text
        /// that begins with the mark's character is not marked twice.
        /// </summary>
        public byte[] AddEncodingPreamble(string data, int encodingCodePage)
        {
            byte[] FileContent;
            System.Text.Encoding Encoding;

            Encoding = System.Text.Encoding.GetEncoding(encodingCodePage);
            FileContent = Encoding.GetBytes(data);

            System.IO.MemoryStream OutputStream;
            OutputStream = new System.IO.MemoryStream();

            if (HasEncodingPreamble(FileContent, encodingCodePage) == false)
            {
                OutputStream.Write(Encoding.GetPreamble(),
                                   0,
                                   Encoding.GetPreamble().Length);
            }

            OutputStream.Write(FileContent, 0, FileContent.Length);

            byte[] Output;
            Output = new byte[OutputStream.Length - 1 + 1];

            OutputStream.Seek(0, System.IO.SeekOrigin.Begin);
            OutputStream.Read(Output, 0, (int)OutputStream.Length);

            return Output;
        }

        #endregion


        #region Private methods

        /// <summary> Detects encoding of TEXT file according to XML declaration in file.
        /// </summary>
        private int DetectXmlDeclarationEncoding(byte[] fileContent)
        {
            XmlTextReader XMLreader = null;
            // Starts from the configured default so that any failure below falls back to it.
            int defaultEncodingCodePage = m_DefaultEncodingCodepage;

            try
            {
                // Reads bytes with the system default code page just to parse the ASCII-range
                // declaration. XML resolution is turned off so no external resources are fetched.
                XMLreader = new XmlTextReader(new StreamReader(new MemoryStream(fileContent),
                                                System.Text.Encoding.Default));
                XMLreader.XmlResolver = null;
                XMLreader.Read();
                if (XMLreader.NodeType == XmlNodeType.XmlDeclaration)
                {
                    // A declaration without an encoding attribute, or with an unknown name, throws
                    // here and ends in the default codepage.
                    System.Text.Encoding DecodingEncoding = System.Text.Encoding.GetEncoding(XMLreader.GetAttribute("encoding").ToString());
                    // A declared encoding is used only if it is one of the tested Unicode
                    // codepages. Any other declared encoding falls back to the default.
                    foreach (int Codepage in TestedEncodings)
                    {
                        if (Codepage == DecodingEncoding.CodePage)
                        {
                            defaultEncodingCodePage = DecodingEncoding.CodePage;
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
            }

            return defaultEncodingCodePage;
        }

        #endregion

    }
    #endregion

}
