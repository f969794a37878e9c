' Turns an XML catalog document into CIF text. The root must be Index or Contract, its first
' element child names the CIF version, and under that child come one Header and one or more Body
' elements. Assigning InputDocument runs Transform at once; Transform builds the text in a local
' buffer and stores it for OutputDocument only when it reaches the end without error. Each failure
' goes through AddError into _Errors, which DocumentValid and Errors expose. HeaderStatus and
' BodyStatus record which element names have been seen, and CIFField quotes body values so that
' each stays one comma-separated field.
Imports System.Xml
Imports System.Windows.Forms
''' <summary>
''' A caller sets InputDocument and then reads DocumentValid, Errors and OutputDocument; there is no
''' separate call to start the conversion.
''' </summary>
Friend Class CIFgenerator

    ''' <summary>
    ''' Holds the document last assigned through InputDocument, including Nothing, which Transform
    ''' reports as an invalid input document.
    ''' </summary>
    Private _InputDoc As XmlDocument = Nothing
    ''' <summary>
    ''' Written only at the end of a Transform run that succeeds, as version line, header lines,
    ''' DATA, one line per Body and ENDOFDATA, with no line break after ENDOFDATA.
    ''' </summary>
    Private _OutputDoc As String = Nothing
    ''' <summary>
    ''' Set from the name of the root's first element child: CIF_I_V3.0 gives V3_0 and CIF_I_V2.1
    ''' gives V2_1.
    ''' </summary>
    Private _DocumentVersion As Versions = Versions.Undefined
    ''' <summary>
    ''' Set from the root name; the text written is the same for Index and Contract.
    ''' </summary>
    Private _DocumentType As Types = Types.Undefined
    ''' <summary>
    ''' Reset to all False at the start of each Transform run, so a header name repeated in the same
    ''' Header keeps only its first non-blank value.
    ''' </summary>
    Private HeaderStatus As FoundHeaderItems
    ''' <summary>
    ''' Reset before each Body element, so one Body line may not repeat an element but different
    ''' Body lines may each carry the same elements.
    ''' </summary>
    Private BodyStatus As FoundBodyItems
    ''' <summary>
    ''' Nothing means no error; DocumentValid depends on that, so this is set back to Nothing rather
    ''' than emptied at the start of every run.
    ''' </summary>
    Private _Errors() As String

    ''' <summary>
    ''' Only the two version element names accepted by Transform map to a defined value; Undefined
    ''' is the starting value.
    ''' </summary>
    Friend Enum Versions
        Undefined
        V2_1
        V3_0
    End Enum

    ''' <summary>
    ''' Maps the two accepted root element names; Undefined is the starting value.
    ''' </summary>
    Friend Enum Types
        Undefined
        Index
        Contract
    End Enum

    ''' <summary>
    ''' One flag per recognised header name, compared against the upper-cased element name, so
    ''' &lt;Currency&gt; and &lt;CURRENCY&gt; set the same flag.
    ''' </summary>
    Private Structure FoundHeaderItems

        Friend CURRENCY As Boolean
        Friend CHARSET As Boolean
        Friend CODEFORMAT As Boolean
        Friend COMMENTS As Boolean
        Friend DUNS As Boolean
        Friend FIELDNAMES As Boolean
        Friend ITEMCOUNT As Boolean
        Friend LOADMODE As Boolean
        Friend SUPPLIERID_DOMAIN As Boolean
        Friend TIMESTAMP As Boolean
        Friend UNUOM As Boolean

    End Structure

    ''' <summary>
    ''' One flag per recognised Body child; the first twelve are also tied to a fixed position in
    ''' the Body, and the rest only guard against a repeat.
    ''' </summary>
    Private Structure FoundBodyItems

        Friend SupplierID As Boolean
        Friend SupplierPartID As Boolean
        Friend ManufacturerPartID As Boolean
        Friend ItemDescription As Boolean
        Friend SPSC_Code As Boolean
        Friend UnitPrice As Boolean
        Friend UnitOfMeasure As Boolean
        Friend LeadTime As Boolean
        Friend ManufacturerName As Boolean
        Friend SupplierURL As Boolean
        Friend ManufacturerURL As Boolean
        Friend MarketPrice As Boolean
        Friend Tier As Boolean
        Friend ShortName As Boolean
        Friend Language As Boolean
        Friend Currency As Boolean
        Friend ExpirationDate As Boolean
        Friend EffectiveDate As Boolean
        Friend ClassificationCodes As Boolean
        Friend ParametricData As Boolean
        Friend ParametricName As Boolean
        Friend PunchOutEnabled As Boolean
        Friend TerritoryAvailable As Boolean
        Friend SupplierPartAuxiliaryID As Boolean
        Friend Delete As Boolean

    End Structure

    Friend Property InputDocument() As XmlDocument
        Get
            Return _InputDoc
        End Get
        Set(ByVal Value As XmlDocument)
            ' The document must be stored before Transform runs, because Transform reads it from
            ' this field.
            _InputDoc = Value
            ' The Boolean result is dropped; success shows through DocumentValid and
            ' OutputDocument.
            Transform()
        End Set
    End Property

    Friend ReadOnly Property OutputDocument() As String
        Get
            ' Read this only after DocumentValid is True; a failed run does not write it.
            Return _OutputDoc
        End Get
    End Property

    Friend ReadOnly Property DocumentVersion() As Versions
        Get
            Return _DocumentVersion
        End Get
    End Property

    ''' <summary>
    ''' True when the last Transform run added no error, since AddError is the only place that
    ''' creates the array.
    ''' </summary>
    Friend ReadOnly Property DocumentValid() As Boolean
        Get
            Return IsNothing(_Errors)
        End Get
    End Property

    Friend ReadOnly Property Errors() As String()
        Get
            ' The array is Nothing, not empty, when the last run succeeded, so callers must test
            ' it before reading its length.
            Return _Errors
        End Get
    End Property

    ''' <summary>
    ''' The list grows by one slot per call, and the first call creates it with a single slot. Each
    ''' call here ends the run, so one run records at most one error.
    ''' </summary>
    Private Sub AddError(ByVal NewText As String)
        ' Add the text received in the '_Errors' table
        If IsNothing(_Errors) Then
            ' ReDim with upper bound 0 creates a one-slot array for the first message.
            ReDim _Errors(0)
        Else
            ' Preserve keeps earlier messages while the upper bound rises by one.
            ReDim Preserve _Errors(_Errors.GetUpperBound(0) + 1)
        End If
        ' The new message always lands in the last slot, whichever branch made the array.
        _Errors(_Errors.GetUpperBound(0)) = NewText
    End Sub

    ''' <summary>
    ''' A field value holding a comma, a double quote or a line break is enclosed in double quotes,
    ''' each double quote in it doubled, so that it stays one field of its data line.
    ''' </summary>
    Private Function CIFField(ByVal Value As String) As String
        ' A value with none of the four characters is returned unchanged; for example 12.50 stays
        ' 12.50.
        If Value.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return Value
        ' For example a,"b" becomes "a,""b""": the outer quotes make the comma part of the value
        ' and each inner quote is doubled.
        Return """" & Value.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Returns True only after _OutputDoc is written; every Exit Function before that returns the
    ''' default False.
    ''' </summary>
    Private Function Transform() As Boolean
        ' CurrentNode first holds the root and then the version element; Header and Body are
        ' looked up under that version element, not under the root.
        Dim CurrentNode As XmlElement, CurrentHeaders As XmlElement, CurrentChild As XmlElement, CurrentBody As XmlElement
        Dim CurrentList As XmlNodeList
        ' This function transforms the XML input document in the _OutputDoc string.
        Try
            ' We initialize some variables
            Dim WorkString As String = ""
            ' Clearing the errors first makes DocumentValid describe this run only, not an earlier
            ' document.
            _Errors = Nothing
            ' Assigning Nothing to a structure sets every flag back to False.
            HeaderStatus = Nothing
            BodyStatus = Nothing
            ' We start the text with the proper title and version line
            If Not IsNothing(_InputDoc) AndAlso _InputDoc.HasChildNodes Then
                ' The document element is examined as the root; a declaration or comment before it
                ' is passed over.
                CurrentNode = _InputDoc.DocumentElement
                ' We check the root item and the document type
                Select Case CurrentNode.Name
                    ' The root name is compared case-sensitively, so index or CONTRACT fall to
                    ' Case Else.
                    Case "Index"
                        _DocumentType = Types.Index
                    Case "Contract"
                        _DocumentType = Types.Contract
                    Case Else
                        ' Nothing is written to WorkString before this check, so the error leaves
                        ' no partial output behind.
                        AddError("Root element not valid !")
                        Exit Function
                End Select
                ' A root with no child nodes at all gets the same message as an unknown version
                ' element.
                If CurrentNode.HasChildNodes Then
                    ' The XPath * picks only the first element child, so any later element
                    ' siblings of the version element are never read.
                    CurrentNode = CurrentNode.SelectSingleNode("*")
                    ' We check the document version
                    Select Case CurrentNode.Name
                        Case "CIF_I_V3.0"
                            _DocumentVersion = Versions.V3_0
                            ' The version line repeats the element name as written, followed by
                            ' the platform line break, which the later lines also use.
                            WorkString = "CIF_I_V3.0" & vbNewLine
                        Case "CIF_I_V2.1"
                            _DocumentVersion = Versions.V2_1
                            WorkString = "CIF_I_V2.1" & vbNewLine
                        Case Else
                            AddError("Document not valid on 2 child level !")
                            Exit Function
                    End Select

                    ' Only the first Header under the version element is read; a missing Header
                    ' ends the run with "Element Header not found !".
                    CurrentHeaders = CurrentNode.SelectSingleNode("Header")
                    If Not IsNothing(CurrentHeaders) Then
                        ' We proceed each header line

                        For Each CurrentChild In CurrentHeaders.SelectNodes("*")
                            ' A header element whose text is empty or only spaces is passed over
                            ' before its name is checked, so even an unknown name is accepted when
                            ' it has no text.
                            If CurrentChild.InnerText.Trim() <> "" Then
                                ' Header names are upper-cased before the comparison, so they
                                ' match in any letter case, while Body names must match exactly.
                                Select Case CurrentChild.Name.ToUpper
                                    Case "CURRENCY"
                                        ' The first non-blank CURRENCY value is written and any
                                        ' later one is dropped without an error; the other header
                                        ' cases follow the same pattern.
                                        If Not HeaderStatus.CURRENCY Then
                                            ' The text is copied untrimmed and unquoted after the
                                            ' name and a colon; header lines appear in document
                                            ' order, not in a fixed order.
                                            WorkString = WorkString + "CURRENCY: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.CURRENCY = True
                                        End If
                                    Case "CHARSET"
                                        If Not HeaderStatus.CHARSET Then
                                            WorkString = WorkString + "CHARSET: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.CHARSET = True
                                        End If
                                    Case "CODEFORMAT"
                                        If Not HeaderStatus.CODEFORMAT Then
                                            WorkString = WorkString + "CODEFORMAT: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.CODEFORMAT = True
                                        End If
                                    Case "COMMENTS"
                                        If Not HeaderStatus.COMMENTS Then
                                            WorkString = WorkString + "COMMENTS: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.COMMENTS = True
                                        End If
                                    Case "DUNS"
                                        If Not HeaderStatus.DUNS Then
                                            WorkString = WorkString + "DUNS: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.DUNS = True
                                        End If
                                    Case "FIELDNAMES"
                                        If Not HeaderStatus.FIELDNAMES Then
                                            ' FIELDNAMES text is copied as one piece; the column
                                            ' list it holds is not compared with the Body
                                            ' elements.
                                            WorkString = WorkString + "FIELDNAMES: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.FIELDNAMES = True
                                        End If
                                    Case "ITEMCOUNT"
                                        If Not HeaderStatus.ITEMCOUNT Then
                                            ' ITEMCOUNT is copied from the input as written; it is
                                            ' not counted from the Body elements.
                                            WorkString = WorkString + "ITEMCOUNT: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.ITEMCOUNT = True
                                        End If
                                    Case "LOADMODE"
                                        If Not HeaderStatus.LOADMODE Then
                                            WorkString = WorkString + "LOADMODE: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.LOADMODE = True
                                        End If
                                    Case "SUPPLIERID_DOMAIN"
                                        If Not HeaderStatus.SUPPLIERID_DOMAIN Then
                                            WorkString = WorkString + "SUPPLIERID_DOMAIN: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.SUPPLIERID_DOMAIN = True
                                        End If
                                    Case "TIMESTAMP"
                                        If Not HeaderStatus.TIMESTAMP Then
                                            WorkString = WorkString + "TIMESTAMP: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.TIMESTAMP = True
                                        End If
                                    Case "UNUOM"
                                        If Not HeaderStatus.UNUOM Then
                                            WorkString = WorkString + "UNUOM: " & CurrentChild.InnerText & vbNewLine
                                            HeaderStatus.UNUOM = True
                                        End If
                                    Case Else
                                        ' Any other non-blank header name stops the run, even when
                                        ' every name before it was valid.
                                        AddError("Unknown item in Header part of document !")
                                        Exit Function
                                End Select
                            End If
                        Next

                        ' We process the Body lines
                        CurrentList = CurrentNode.SelectNodes("Body")
                        ' SelectNodes returns an empty list when nothing matches, so in practice
                        ' the Count test decides whether there is any Body.
                        If Not IsNothing(CurrentList) AndAlso CurrentList.Count > 0 Then
                            ' DATA is written only once at least one Body exists, so the header
                            ' lines can never be followed directly by ENDOFDATA.
                            WorkString = WorkString & "DATA" & vbNewLine
                            ' Each Body becomes one comma-separated line in document order.
                            For Each CurrentBody In CurrentList
                                ' Each Body line has its own set of elements
                                BodyStatus = Nothing
                                ' An index loop is used instead of For Each because the position
                                ' of each child element is part of the check. Comments count
                                ' for no position.
                                Dim BodyFields As XmlNodeList = CurrentBody.SelectNodes("*")
                                ' CurrentControl is the index among element children only, so the
                                ' first element is 0 even when text or a comment comes before it.
                                For CurrentControl As Integer = 0 To BodyFields.Count - 1
                                    CurrentChild = BodyFields.Item(CurrentControl)
                                    Select Case CurrentChild.Name
                                        Case "SupplierID"
                                            ' SupplierID is accepted only as the first element of
                                            ' a Body. It may also be absent, because no check
                                            ' requires it.
                                            If CurrentControl = 0 AndAlso Not BodyStatus.SupplierID Then
                                                BodyStatus.SupplierID = True
                                                ' The text is not trimmed here, so a value made only
                                                ' of spaces passes this test.
                                                If CurrentChild.InnerText <> "" Then
                                                    WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                                Else
                                                    ' SupplierID, SupplierPartID, ItemDescription,
                                                    ' SPSC_Code, UnitPrice and UnitOfMeasure refuse
                                                    ' empty text; the other elements may be empty and
                                                    ' then give an empty field.
                                                    AddError("Element 'SupplierID' has no value !")
                                                    Exit Function
                                                End If
                                            Else
                                                AddError("Bad 'SupplierID' order in document !")
                                                Exit Function
                                            End If

                                        Case "SupplierPartID"
                                            ' The check is on position only: index 1 passes
                                            ' whatever element sits at index 0, so a Body may
                                            ' begin with, for example, Tier and then
                                            ' SupplierPartID.
                                            If CurrentControl = 1 AndAlso Not BodyStatus.SupplierPartID Then
                                                BodyStatus.SupplierPartID = True
                                                If CurrentChild.InnerText <> "" Then
                                                    WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                                Else
                                                    AddError("Element 'SupplierPartID' has no value !")
                                                    Exit Function
                                                End If
                                            Else
                                                AddError("Bad 'SupplierPartID' order in document !")
                                                Exit Function
                                            End If

                                        Case "ManufacturerPartID"
                                            ' ManufacturerPartID may be empty; an empty value adds
                                            ' only a comma, so later fields keep their places in
                                            ' the line.
                                            If CurrentControl = 2 AndAlso Not BodyStatus.ManufacturerPartID Then
                                                BodyStatus.ManufacturerPartID = True
                                                ' For example, an empty value after S1,P1, gives
                                                ' S1,P1,, so the next field lands in the fourth
                                                ' place.
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Bad 'ManufacturerPartID' order in document !")
                                                Exit Function
                                            End If

                                        Case "ItemDescription"
                                            If CurrentControl = 3 AndAlso Not BodyStatus.ItemDescription Then
                                                BodyStatus.ItemDescription = True
                                                If CurrentChild.InnerText <> "" Then
                                                    WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                                Else
                                                    AddError("Element 'ItemDescription' has no value !")
                                                    Exit Function
                                                End If
                                            Else
                                                AddError("Bad 'ItemDescription' order in document !")
                                                Exit Function
                                            End If

                                        Case "SPSC_Code"
                                            If CurrentControl = 4 AndAlso Not BodyStatus.SPSC_Code Then
                                                BodyStatus.SPSC_Code = True
                                                If CurrentChild.InnerText <> "" Then
                                                    WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                                Else
                                                    AddError("Element 'SPSC_Code' has no value !")
                                                    Exit Function
                                                End If
                                            Else
                                                AddError("Bad 'SPSC_Code' order in document !")
                                                Exit Function
                                            End If

                                        Case "UnitPrice"
                                            ' The price text is written as given; it is not parsed
                                            ' as a number or checked for range.
                                            If CurrentControl = 5 AndAlso Not BodyStatus.UnitPrice Then
                                                BodyStatus.UnitPrice = True
                                                If CurrentChild.InnerText <> "" Then
                                                    WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                                Else
                                                    AddError("Element 'UnitPrice' has no value !")
                                                    Exit Function
                                                End If
                                            Else
                                                AddError("Bad 'UnitPrice' order in document !")
                                                Exit Function
                                            End If

                                        Case "UnitOfMeasure"
                                            If CurrentControl = 6 AndAlso Not BodyStatus.UnitOfMeasure Then
                                                BodyStatus.UnitOfMeasure = True
                                                If CurrentChild.InnerText <> "" Then
                                                    WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                                Else
                                                    AddError("Element 'UnitOfMeasure' has no value !")
                                                    Exit Function
                                                End If
                                            Else
                                                AddError("Bad 'UnitOfMeasure' order in document !")
                                                Exit Function
                                            End If

                                        ' LeadTime through MarketPrice, at indexes 7 to 11, follow
                                        ' the same rule as ManufacturerPartID: a fixed index and
                                        ' empty text allowed.
                                        Case "LeadTime"
                                            If CurrentControl = 7 AndAlso Not BodyStatus.LeadTime Then
                                                BodyStatus.LeadTime = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Bad 'LeadTime' order in document !")
                                                Exit Function
                                            End If

                                        Case "ManufacturerName"
                                            If CurrentControl = 8 AndAlso Not BodyStatus.ManufacturerName Then
                                                BodyStatus.ManufacturerName = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Bad 'ManufacturerName' order in document !")
                                                Exit Function
                                            End If

                                        Case "SupplierURL"
                                            If CurrentControl = 9 AndAlso Not BodyStatus.SupplierURL Then
                                                BodyStatus.SupplierURL = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Bad 'SupplierURL' order in document !")
                                                Exit Function
                                            End If

                                        Case "ManufacturerURL"
                                            If CurrentControl = 10 AndAlso Not BodyStatus.ManufacturerURL Then
                                                BodyStatus.ManufacturerURL = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Bad 'ManufacturerURL' order in document !")
                                                Exit Function
                                            End If

                                        Case "MarketPrice"
                                            If CurrentControl = 11 AndAlso Not BodyStatus.MarketPrice Then
                                                BodyStatus.MarketPrice = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Bad 'MarketPrice' order in document !")
                                                Exit Function
                                            End If

                                        ' Tier and the elements after it have no fixed index; they
                                        ' can come anywhere in the Body, and the flag only refuses
                                        ' a second one in the same Body.
                                        Case "Tier"
                                            If Not BodyStatus.Tier Then
                                                BodyStatus.Tier = True
                                                ' Because these elements have no fixed place, their
                                                ' fields appear in the order the Body lists them.
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'Tier' element found in document !")
                                                Exit Function
                                            End If

                                        Case "ShortName"
                                            If Not BodyStatus.ShortName Then
                                                BodyStatus.ShortName = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'ShortName' element found in document !")
                                                Exit Function
                                            End If

                                        Case "Language"
                                            If Not BodyStatus.Language Then
                                                BodyStatus.Language = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'Language' element found in document !")
                                                Exit Function
                                            End If

                                        Case "Currency"
                                            If Not BodyStatus.Currency Then
                                                BodyStatus.Currency = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'Currency' element found in document !")
                                                Exit Function
                                            End If

                                        Case "ExpirationDate"
                                            If Not BodyStatus.ExpirationDate Then
                                                BodyStatus.ExpirationDate = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'ExpirationDate' element found in document !")
                                                Exit Function
                                            End If

                                        Case "EffectiveDate"
                                            If Not BodyStatus.EffectiveDate Then
                                                BodyStatus.EffectiveDate = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'EffectiveDate' element found in document !")
                                                Exit Function
                                            End If

                                        Case "ClassificationCodes"
                                            If Not BodyStatus.ClassificationCodes Then
                                                BodyStatus.ClassificationCodes = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'ClassificationCodes' element found in document !")
                                                Exit Function
                                            End If

                                        Case "ParametricData"
                                            If Not BodyStatus.ParametricData Then
                                                BodyStatus.ParametricData = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'ParametricData' element found in document !")
                                                Exit Function
                                            End If

                                        Case "ParametricName"
                                            If Not BodyStatus.ParametricName Then
                                                BodyStatus.ParametricName = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'ParametricName' element found in document !")
                                                Exit Function
                                            End If

                                        Case "PunchOutEnabled"
                                            If Not BodyStatus.PunchOutEnabled Then
                                                BodyStatus.PunchOutEnabled = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'PunchOutEnabled' element found in document !")
                                                Exit Function
                                            End If

                                        Case "TerritoryAvailable"
                                            If Not BodyStatus.TerritoryAvailable Then
                                                BodyStatus.TerritoryAvailable = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'TerritoryAvailable' element found in document !")
                                                Exit Function
                                            End If

                                        Case "SupplierPartAuxiliaryID"
                                            If Not BodyStatus.SupplierPartAuxiliaryID Then
                                                BodyStatus.SupplierPartAuxiliaryID = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'SupplierPartAuxiliaryID' element found in document !")
                                                Exit Function
                                            End If

                                        Case "Delete"
                                            If Not BodyStatus.Delete Then
                                                BodyStatus.Delete = True
                                                WorkString = WorkString + CIFField(CurrentChild.InnerText) & ","
                                            Else
                                                AddError("Duplicated 'Delete' element found in document !")
                                                Exit Function
                                            End If

                                        ' Any name outside the recognised set ends the run,
                                        ' including a recognised name written in another letter
                                        ' case.
                                        Case Else
                                            AddError("Unknown element name found !")
                                            Exit Function
                                    End Select
                                Next
                                ' Before the next line, we remove the final , (a Body with no field
                                ' has none) and add a return to line
                                WorkString = Left(WorkString, WorkString.Length - If(Right(WorkString, 1) = ",", 1, 0)) & vbNewLine
                            Next
                        Else
                            ' Reached when the version element holds a Header but no Body element.
                            AddError("No element Body found !")
                            Exit Function
                        End If
                        ' We add the ENDOFDATA last line
                        WorkString = WorkString & "ENDOFDATA"
                        ' Reached only when every Body was read without error, so OutputDocument
                        ' never holds a partial result.
                        _OutputDoc = WorkString
                        ' Assigning to the function name sets the return value; the run then
                        ' leaves through End Try.
                        Transform = True
                    Else
                        ' Header is checked before any Body is read, so a document without a
                        ' Header gets this message even when it has Body elements.
                        AddError("Element Header not found !")
                        Exit Function
                    End If
                Else
                    ' Reached when the root element has no child nodes at all.
                    AddError("Document not valid on 2 child level !")
                    Exit Function
                End If
            Else
                ' Covers both an unassigned document and one with no child nodes.
                AddError("Input document not valid !")
                Exit Function
            End If

        Catch objException As Exception
            ' An exception is recorded as an error and shown to the user in a message box, and
            ' Transform returns False.
            AddError(objException.Message)
            ' The message box is shown from inside the setter, so a failure here waits on the user
            ' before the assignment of InputDocument returns.
            MsgBox(objException.Message, MsgBoxStyle.Critical)
        End Try

    End Function
End Class
