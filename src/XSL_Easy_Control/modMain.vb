''' <summary>
''' Enums and shared values of the mapping control. Where the callers use several names for one
''' value, every name is kept with the same value.
''' </summary>
Public Module modMain

    Public Enum ActTreeView
        eSourceTree = 0
        eDestTree = 1
        DestinationTreeView = 1
    End Enum

    ''' <summary>Where the documents come from.</summary>
    Public Enum DType
        xDoc = 0
        File = 1
    End Enum

    ''' <summary>Output method of the stylesheet (xsl:output/@method).</summary>
    Public Enum Metod
        unspecified = 0
        xml = 1
        html = 2
        text = 3
    End Enum

    ''' <summary>What a side panel shows.</summary>
    Public Enum ActivIs
        eTree = 0
        ePreview = 1
        eBrowse = 1
        collapsed_green = 2
    End Enum

    Public Enum ProcessorType
        ALLIANCE_2_0 = 0
    End Enum

    ''' <summary>What a drag in the work area does.</summary>
    Public Enum BoxMode
        standart = 0
        ePlacing = 1
        eXPathEditing = 2
    End Enum

    ''' <summary>The three views of the control.</summary>
    Public Enum E_XSLView
        eBoth = 0
        Association = 0
        XSLView_Reliability = 0
        eAssociation = 0
        XSL_Template_Name = 0
        eCodeView = 1
        XSL = 1
        XSL_TextEdit = 1
        eEdit = 1
        eSourceXSL = 1
        eCodeWorkView = 2
        Result = 2
        XSLView_Design = 2
        eDisplay = 2
    End Enum

    ''' <summary>The code view under the name some callers compare with.</summary>
    Public Enum XSLView
        eXSLText = 1
    End Enum

    ''' <summary>Kind of the selected mapping item.</summary>
    Public Enum SelItem
        NONE = 0
        [Nothing] = 0
        eXSL_NotDefined = 0
        ADAPTERS = 1
        EASYLINES = 2
        XPATHLINES = 3
        CONSTANTS = 4
        FUNCTIONS = 5
        OPERATORS = 6
        EXTERNFUNCTIONS = 7
        IF_TESTER = 8
        IFTHENELSE_TESTER = 9
    End Enum

    Public Enum Status
        eNoAction = 0
        eLoadFile = 1
        eLoadXMLDocument = 2
        eLoadXSl = 3
        ePreparation = 4
        ePretty = 5
        eValidation = 6
        eTransformation = 7
    End Enum

    Public Enum FileFor
        eSource = 0
        eTarget = 1
    End Enum

    Public Enum E_Focus_HELPCASES
        eXSLStudio = 0
        eSourceDocument = 1
        eTargetDocument = 2
    End Enum

    ''' <summary>
    ''' Output encodings, in the order of EncodingNames; each name is the encoding's text with "-"
    ''' and " " written as "_".
    ''' </summary>
    Public Enum Encoding
        empty = 0
        ASCII
        BIG5
        Chinese
        EUC_CN
        EUC_JP
        EUC_KR
        Extended_unix_code_packed_format_for_japanese
        GB_2312_80
        GB2312
        GBK
        HZ_GB_2312
        ISO_646_IRV_1991
        ISO_8859_1_1987
        ISO_8859_2_1987
        ISO_10646_UCS_2
        ISO_2022_JP
        ISO_2022_KR
        ISO646_US
        ISO_8859_1
        ISO_8859_15
        ISO_8859_2
        ISO_IR_100
        ISO_IR_149
        ISO_IR_58
        ISO_IR_6
        KOI8
        KOI8_R
        Korean
        KS_C_5601_1987
        KS_C_5601_1989
        KSC_5601
        L1
        L2
        Latin1
        Latin2
        Latin9
        Macintosh
        Ms_kanji
        Shift_jis
        Sjis
        TIS_620
        UCS_2
        UCS_4
        US
        US_ASCII
        UTF_16
        UTF_8
        UTF8 = UTF_8
        Windows_1250
        Windows_1251
        Windows_1252
        Windows_1253
        Windows_1254
        Windows_1255
        Windows_1256
        Windows_1257
        Windows_1258
        Windows_874
        X_EUC_JP
        X_SJIS
    End Enum

    ''' <summary>The text of each Encoding value, as written in xsl:output/@encoding.</summary>
    Public ReadOnly EncodingNames As String() = {"", "ASCII", "BIG5", "Chinese", "EUC-CN", "EUC-JP", "EUC-KR",
        "Extended unix code packed format for japanese", "GB-2312-80", "GB2312", "GBK", "HZ-GB-2312",
        "ISO-646-IRV-1991", "ISO-8859-1-1987", "ISO-8859-2-1987", "ISO-10646-UCS-2", "ISO-2022-JP",
        "ISO-2022-KR", "ISO646-US", "ISO-8859-1", "ISO-8859-15", "ISO-8859-2", "ISO-IR-100", "ISO-IR-149",
        "ISO-IR-58", "ISO-IR-6", "KOI8", "KOI8-R", "Korean", "KS-C-5601-1987", "KS-C-5601-1989", "KSC-5601",
        "L1", "L2", "Latin1", "Latin2", "Latin9", "Macintosh", "Ms-kanji", "Shift-jis", "Sjis", "TIS-620",
        "UCS-2", "UCS-4", "US", "US-ASCII", "UTF-16", "UTF-8", "Windows-1250", "Windows-1251",
        "Windows-1252", "Windows-1253", "Windows-1254", "Windows-1255", "Windows-1256", "Windows-1257",
        "Windows-1258", "Windows-874", "X-EUC-JP", "X-SJIS"}

    ''' <summary>Namespace of the control's own top-level element in a saved stylesheet.</summary>
    Public Const MAPPING_NAMESPACE As String = "urn:mapping-control:mapping"
    Public Const XSLT_NAMESPACE As String = "http://www.w3.org/1999/XSL/Transform"

End Module
