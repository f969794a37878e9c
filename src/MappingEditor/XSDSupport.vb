Option Strict On
Imports System.Xml


''' <summary>
''' Validates XML documents and XSD files, and writes an example XML instance for an element chosen
''' from a schema. Each validation routine sets m_bValidationSuccess to True, hooks
''' ValidationCallBack to the reader or schema events, reads to the end, and returns that flag. The
''' callback clears the flag, counts errors and warnings against their limits, and reports them
''' through ValidationInfo. GenerateXml loads the schema into m_objXmlSchema. WriteExample then
''' gathers candidate root elements with IsItRootElement, lets the user pick one and an output path
''' in frmRootElements, and writes the element tree recursively through the shared
''' m_objXmlTextWriter. m_colTypesInProgress is shared by the root search and the writing and is
''' cleared before each, so self-referencing complex types do not recurse forever.
''' </summary>
Public Class XSDSupport
#Region "Attributes"
    ''' <summary>
    ''' Compiled schema set by GenerateXml. WriteExample, IsItRootElement and WriteExampleAttributes
    ''' read its elements and attribute groups, so GenerateXml must set it before any of them runs.
    ''' </summary>
    Private m_objXmlSchema As System.Xml.Schema.XmlSchema
    ''' <summary>
    ''' Writer opened over m_objFileStream by WriteExample. Every WriteExample* method writes
    ''' through it, so they only work while WriteExample holds it open.
    ''' </summary>
    Private m_objXmlTextWriter As XmlTextWriter
    ''' <summary>
    ''' Closed by WriteExample after a successful write, or by GenerateXml's Finally when an
    ''' exception left it open.
    ''' </summary>
    Private m_objFileStream As System.IO.FileStream

    ''' <summary>
    ''' Only ValidateDocument's exception handler reads this flag. The message boxes in the other
    ''' methods are shown whatever its value.
    ''' </summary>
    Private m_bShowExceptions As Boolean = True

    ''' <summary>
    ''' Incremented by ValidationCallBack and reset only by ValidateDocumentBySchema, so counts left
    ''' by earlier runs also apply to the limits during ValidateDocument and ValidateXsdDocument.
    ''' </summary>
    Friend m_iCountOfValidationErrors As Int32
    Friend m_iCountOfValidationWarnings As Int32
    ''' <summary>
    ''' A limit of -1 means no limit. Once a count reaches its limit, the callback stops counting
    ''' and reporting that severity, and ValidateDocumentBySchema stops reading.
    ''' </summary>
    Private m_iValidationLimit_Errors As Int32 = 10
    Private m_iValidationLimit_Warnings As Int32 = 10

    Private m_eTargetTree As E_Tree

    ''' <summary>
    ''' Path of the schema last passed to GenerateXml. When no output name is given, WriteExample
    ''' derives the default file name from it.
    ''' </summary>
    Private m_sCurXsdDocument As String
    ''' <summary>
    ''' An empty value makes WriteExample build a default name. The name typed in the dialog
    ''' replaces it.
    ''' </summary>
    Private m_sOutputFilename As String

    ' complex types whose content is being searched or written, so a recursive type is not expanded again within itself
    Private m_colTypesInProgress As New Collections.ArrayList

    Friend Enum E_Tree As Integer
        eSourceTree = 0
        eTargetTree = 1
    End Enum

    ''' <summary>
    ''' One combo box entry per candidate root element. iIndex equals the entry's array position, so
    ''' the combo box's SelectedIndex leads back to the XmlSchemaElement kept in objTag.
    ''' </summary>
    Private Structure STR_ComboBoxItems
        Friend iIndex As Int32
        Friend sItemText As String
        Friend sItemText_Mls As String
        Friend objTag As Object
    End Structure

    ''' <summary>
    ''' Raised by ValidationCallBack for each error or warning still under its limit, and by
    ''' ValidateDocumentBySchema's exception handlers.
    ''' </summary>
    Friend Event ValidationInfo(ByVal sInformation As String, ByVal objException As Object, ByVal eSeverity As System.Xml.Schema.XmlSeverityType)
    ''' <summary>
    ''' Raised when a limit property is given a value it rejects; the stored limit is left
    ''' unchanged.
    ''' </summary>
    Friend Event WarningOccured(ByVal sSource As String, ByVal sWarning As String)


#Region "Validation Attributes"
    ''' <summary>
    ''' Result of the last validation. It is set True when a validation starts and cleared by any
    ''' callback event, even one beyond the limits, or by an exception.
    ''' </summary>
    Friend m_bValidationSuccess As Boolean = True
    ''' <summary>
    ''' Kept in fields by ValidateDocumentBySchema; its Finally closes the validating reader.
    ''' </summary>
    Private m_objValidationSchemaCol As Xml.Schema.XmlSchemaCollection
    Private m_objValidationNameTable As Xml.NameTable
    Private m_objValidationReader As XmlValidatingReader
    Private m_objValidationTextReader As XmlTextReader

#End Region

#End Region

    Friend Property MaxCountOfValidationWarnings() As Int32
        Get
            Return Me.m_iValidationLimit_Warnings
        End Get
        Set(ByVal Value As Int32)
            ' Accepts -1 (no limit) or any value of 0 or more. For example, -5 leaves the limit as
            ' it was and raises WarningOccured. With 0, no warning is ever reported, and
            ' ValidateDocumentBySchema stops after the first node it reads.
            If Value = -1 OrElse Value >= 0 Then
                Me.m_iValidationLimit_Warnings = Value
            Else
                RaiseEvent WarningOccured("MaxCountOfValidationWarnings", "Unallowed value of property (value must belongs to interval 0-100).")
            End If
        End Set
    End Property

    Friend Property MaxCountOfValidationErrors() As Int32
        Get
            Return Me.m_iValidationLimit_Errors
        End Get
        Set(ByVal Value As Int32)
            ' Same rule as the warning limit. With 0, no error is reported, and reading stops
            ' after the first node.
            If Value = -1 OrElse Value >= 0 Then
                Me.m_iValidationLimit_Errors = Value
            Else
                RaiseEvent WarningOccured("MaxCountOfValidationErrors", "Unallowed value of property (value must belongs to interval 0-100).")
            End If
        End Set
    End Property

    Friend Property TargetTreeview() As E_Tree
        Get
            Return Me.m_eTargetTree
        End Get
        Set(ByVal Value As E_Tree)
            Me.m_eTargetTree = Value
        End Set
    End Property


    ''' <summary>
    ''' GenerateXml overwrites this with its own sOutputFilename argument, so a value set beforehand
    ''' is not what GenerateXml uses.
    ''' </summary>
    Friend Property OutputFileName() As String
        Get
            Return m_sOutputFilename
        End Get
        Set(ByVal Value As String)
            m_sOutputFilename = Value
        End Set
    End Property


    '-- exceptions of this class are shown in message boxes; set this property
    '-- to False if they should not be shown
    Friend Property ShowExceptions() As Boolean
        Get
            Return Me.m_bShowExceptions
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bShowExceptions = Value
        End Set
    End Property

#Region "Validate Source Document by Document Type Declaration"
    ''' <summary>
    ''' ValidationType.None only checks well-formedness by reading to the end. DTD also validates
    ''' against the DTD the document declares. Any other type shows a message and returns False. An
    ''' exception such as a missing file or malformed XML returns False, with a message box only
    ''' when ShowExceptions is True.
    ''' </summary>
    Friend Function ValidateDocument(ByVal sFilename As String, ByVal eValidationType As ValidationType) As Boolean

        Dim objXmlReader As XmlTextReader = Nothing
        Dim objXmlValidateReader As XmlValidatingReader = Nothing

        Try
            ' Set first so that an exception thrown before the final assignment still returns
            ' False.
            ValidateDocument = False

            m_bValidationSuccess = True

            Select Case eValidationType
                Case ValidationType.None

                    objXmlReader = New XmlTextReader(sFilename)
                    objXmlValidateReader = New XmlValidatingReader(objXmlReader)
                    objXmlValidateReader.ValidationType = ValidationType.None

                    ' The handler is attached before the first Read so every event raised while
                    ' reading reaches ValidationCallBack and can clear the flag.
                    AddHandler objXmlValidateReader.ValidationEventHandler, AddressOf ValidationCallBack

                    ' With no resolver, external entities and DTDs are not fetched while only
                    ' well-formedness is checked.
                    objXmlValidateReader.XmlResolver = Nothing

                    ' Reading every node is what drives parsing and validation; the loop body has
                    ' nothing to do.
                    Do While objXmlValidateReader.Read

                    Loop

                    Console.WriteLine("Validation finished")

                Case ValidationType.DTD
                    objXmlReader = New XmlTextReader(sFilename)
                    objXmlValidateReader = New XmlValidatingReader(objXmlReader)
                    objXmlValidateReader.ValidationType = ValidationType.DTD

                    ' You must set an XmlResolver to turn on DTD validation and resolve external entities such as DTDs.
                    Dim resolver As New XmlUrlResolver
                    ' An XmlUrlResolver lets the reader load the external DTD, which is relative
                    ' to the document.
                    objXmlValidateReader.XmlResolver = resolver

                    AddHandler objXmlValidateReader.ValidationEventHandler, AddressOf ValidationCallBack

                    Do While objXmlValidateReader.Read

                    Loop

                    Console.WriteLine("Validation finished")

                Case Else
                    ' other validation types (also Auto) are not supported
                    MsgBox("This type of validation is not supported now.", MsgBoxStyle.Information)
                    m_bValidationSuccess = False

            End Select

            ' Returns the flag, which ValidationCallBack may have cleared while reading.
            ValidateDocument = m_bValidationSuccess

        Catch ex As Exception
            If m_bShowExceptions = True Then
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Warning")
            End If
        Finally
            ' for occuring streams and readers // but first reader before stream!!!
            If Not (objXmlValidateReader Is Nothing) Then objXmlValidateReader.Close()
            If Not (objXmlReader Is Nothing) Then objXmlReader.Close()


        End Try

    End Function
#End Region

#Region "Validating XSD documentt (schema)"
    ''' <summary>
    ''' Reads the schema file and compiles it. Problems passed to ValidationCallBack clear the flag,
    ''' and any exception sets it False. The result is assigned in Finally, so it is the flag in
    ''' every case.
    ''' </summary>
    Friend Function ValidateXsdDocument(ByVal sXsdFilename As String) As Boolean

        Dim objXmlTextReader As XmlTextReader = Nothing
        Dim objXmlSchema As System.Xml.Schema.XmlSchema

        Try

            ValidateXsdDocument = False

            m_bValidationSuccess = True

            objXmlTextReader = New XmlTextReader(sXsdFilename)
            objXmlSchema = New Xml.Schema.XmlSchema()

            ' Because a handler is passed, read and compile problems are reported to
            ' ValidationCallBack instead of ending the method.
            objXmlSchema = Xml.Schema.XmlSchema.Read(objXmlTextReader, AddressOf ValidationCallBack)
            objXmlSchema.Compile(AddressOf ValidationCallBack)


        Catch ex As Exception
            m_bValidationSuccess = False
        Finally
            If Not (objXmlTextReader Is Nothing) Then objXmlTextReader.Close()
            ValidateXsdDocument = m_bValidationSuccess
        End Try

    End Function
#End Region

#Region "Generate XML file from XSD"
    ''' <summary>
    ''' Returns True only when an example file was written. It returns False when the user cancels,
    ''' when the schema has no global elements, or when the root search fails. An exception shows
    ''' the message below and also returns False.
    ''' </summary>
    Friend Function GenerateXml(ByVal sXsdFullfilename As String, ByVal sOutputFilename As String) As Boolean
        Try
            GenerateXml = False

            m_sCurXsdDocument = sXsdFullfilename
            m_sOutputFilename = sOutputFilename

            Dim objTempXmlNameTable As XmlNameTable = New NameTable
            Dim objTempXmlSchemaCol As New Xml.Schema.XmlSchemaCollection(objTempXmlNameTable)
            ' Adding to an XmlSchemaCollection compiles the schema, which fills ElementType and
            ' QualifiedName for the writing code. Passing Nothing takes the namespace from the
            ' schema's targetNamespace.
            m_objXmlSchema = objTempXmlSchemaCol.Add(Nothing, sXsdFullfilename)

            GenerateXml = WriteExample()

        Catch ex As Exception
            ' wrong structure of Xsd? can not be readed?
            ' that's the most probability
            MsgBox("Unable to generate an XML file. The selected schema does not support this.", MsgBoxStyle.Critical, "")
        Finally
            ' was not cleared by last used routine if occured exception
            Try
                If Not (m_objFileStream Is Nothing) Then
                    m_objFileStream.Close()
                    m_objFileStream = Nothing
                End If
            Catch
            End Try
        End Try
    End Function


    ''' <summary>
    ''' Collects candidate root elements, asks the user for one and an output path, then writes the
    ''' chosen element and its descendants to the file. The candidates are global elements of
    ''' complex type that no other global element contains by reference. If there are none, every
    ''' global element is offered.
    ''' </summary>
    Private Function WriteExample() As Boolean

        ' initializing variables
        Dim iCounter As Int32

        Dim iIndexFirst As Int32 = -1
        Dim objSchemaElementFirst As Xml.Schema.XmlSchemaElement
        Dim arrItemsToocb() As STR_ComboBoxItems = Nothing
        Dim objSchemaElement As Xml.Schema.XmlSchemaElement
        Dim sQualifiedFilename As String


        Dim iCountOfArrItems As Int32 = -1
        Dim bException As Boolean = False

        WriteExample = False

        ' we need find all element declarations...
        For Each objSchemaElement In m_objXmlSchema.Elements.Values
            ' Only elements of complex type are considered in this first pass.
            If TypeOf objSchemaElement.ElementType Is System.Xml.Schema.XmlSchemaComplexType Then

                ' it's the root element (element declaration of corresponding type not found in other element declarations)
                If IsItRootElement(Nothing, objSchemaElement.Name, bException) Then
                    iCountOfArrItems = iCountOfArrItems + 1
                    ' iCountOfArrItems holds the last used index, so -1 means no candidate yet;
                    ' the array grows by one per candidate.
                    ReDim Preserve arrItemsToocb(iCountOfArrItems)

                    ' index of root element in array (index of element in array arrItemsToocb())
                    arrItemsToocb(iCountOfArrItems).iIndex = iCountOfArrItems

                    ' name of element (text which is in combobox)
                    arrItemsToocb(iCountOfArrItems).sItemText = objSchemaElement.Name

                    ' schema XmlSchemaElement item (we will use it for creating example file)
                    arrItemsToocb(iCountOfArrItems).objTag = objSchemaElement

                End If

            End If

            ' IsItRootElement has already shown a message when it sets bException, so the method
            ' just stops.
            If bException Then
                WriteExample = False
                Exit Function
            End If
        Next objSchemaElement

        ' no root element of complex type found, so all element declarations are offered
        If iCountOfArrItems = -1 Then

            For Each objSchemaElement In m_objXmlSchema.Elements.Values

                ' any element without condition
                iCountOfArrItems = iCountOfArrItems + 1
                ReDim Preserve arrItemsToocb(iCountOfArrItems)

                ' index of root element in array (index of element in array arrItemsToocb())
                arrItemsToocb(iCountOfArrItems).iIndex = iCountOfArrItems

                ' name of element (text which is in combobox)
                arrItemsToocb(iCountOfArrItems).sItemText = objSchemaElement.Name

                ' schema XmlSchemaElement item (we will use it for creating example file)
                arrItemsToocb(iCountOfArrItems).objTag = objSchemaElement
            Next objSchemaElement
        ElseIf iCountOfArrItems <> 0 Then
        End If

        ' wrong schema file
        If arrItemsToocb Is Nothing Then
            MsgBox("xsl:easy could not find any element declaration for a root element!", MsgBoxStyle.Exclamation)
            WriteExample = False
            Exit Function
        End If

        ' filling the form with items...
        Dim oForm As frmRootElements = New frmRootElements
        For iCounter = 0 To UBound(arrItemsToocb)
            oForm.cmbItems.Items.Add(arrItemsToocb(iCounter).sItemText)
        Next iCounter

        ' Preselecting the first entry keeps SelectedIndex a valid index into arrItemsToocb even
        ' if the user picks nothing.
        oForm.cmbItems.SelectedIndex = 0

        ' For example, a schema "order.xsd" gives "order.xml" in the current working directory.
        If m_sOutputFilename = "" Then
            sQualifiedFilename = System.IO.Path.GetFileNameWithoutExtension(m_sCurXsdDocument) & ".xml"
            sQualifiedFilename = System.IO.Path.Combine(System.IO.Directory.GetCurrentDirectory(), sQualifiedFilename)

            m_sOutputFilename = sQualifiedFilename
        End If

        oForm.txtFileName.Text = m_sOutputFilename

        ' On cancel, the method returns False and no file is created.
        If Not oForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' user cliked to Cancel button in form with root elements
            oForm.Dispose()
            Exit Function
        End If

        m_sOutputFilename = oForm.txtFileName.Text
        ' Combo items were added in array order, so SelectedIndex addresses the matching array
        ' entry.
        objSchemaElementFirst = CType(arrItemsToocb(oForm.cmbItems.SelectedIndex).objTag, Xml.Schema.XmlSchemaElement)
        oForm.Dispose()

        ' FileMode.Create replaces an existing file of the same name.
        m_objFileStream = New IO.FileStream(m_sOutputFilename, System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite)
        m_objXmlTextWriter = New XmlTextWriter(m_objFileStream, New System.Text.UTF8Encoding())


        m_objXmlTextWriter.Formatting = System.Xml.Formatting.Indented
        m_objXmlTextWriter.Indentation = 4
        ' Writes the XML declaration with standalone="yes".
        m_objXmlTextWriter.WriteStartDocument(True)

        ' IsItRootElement used the same collection during the root search, so it is emptied before
        ' writing.
        m_colTypesInProgress.Clear()
        WriteExampleElement(objSchemaElementFirst)

        ' Closing the writer flushes its output before the underlying stream is closed.
        m_objXmlTextWriter.Close()
        m_objXmlTextWriter = Nothing

        m_objFileStream.Close()
        m_objFileStream = Nothing

        WriteExample = True
    End Function


    ' call this routine if you want to check wheher searched element is the root element ("independent element")
    Private Function IsItRootElement(ByRef objTargetElement As Xml.Schema.XmlSchemaElement, ByVal sSearchedElement As String, ByRef bException As Boolean) As Boolean

        Dim objSchemaElement As Xml.Schema.XmlSchemaElement
        Dim objSchemaComplexType As Xml.Schema.XmlSchemaComplexType

        Try

            ' this routine could be called from other routine in order to account it as independent
            ' then this property will be false, but main independent element?->  true (as is now)
            IsItRootElement = True

            If objTargetElement Is Nothing Then
                ' searched element is checked against all element declarations of the schema
                m_colTypesInProgress.Clear()
                For Each objSchemaElement In m_objXmlSchema.Elements.Values
                    If IsItRootElement(objSchemaElement, sSearchedElement, bException) = False Then
                        IsItRootElement = False
                        Exit Function
                    End If
                Next objSchemaElement

                Exit Function
            Else
                ' the target element is the searched element itself
                If sSearchedElement = objTargetElement.Name Then
                    ' A declaration with the searched name itself does not count as containing it,
                    ' so the result stays True.
                    Exit Function
                End If

                ' RefName holds the name given in a ref= attribute, so this matches a reference to
                ' the searched element.
                If sSearchedElement = objTargetElement.RefName.Name Then
                    ' searched element is referred in source element
                    IsItRootElement = False
                    Exit Function
                End If

                If TypeOf objTargetElement.ElementType Is System.Xml.Schema.XmlSchemaComplexType Then
                    ' Searched element is a child of target element?
                    objSchemaComplexType = CType(objTargetElement.ElementType, Xml.Schema.XmlSchemaComplexType)

                    ' a type already searched (or being searched) for this element is not searched again
                    If Not (objSchemaComplexType.Particle Is Nothing) AndAlso Not m_colTypesInProgress.Contains(objSchemaComplexType) Then
                        ' Recorded before the search so that a type nested in itself stops at this
                        ' check.
                        m_colTypesInProgress.Add(objSchemaComplexType)
                        ' if was found searched element in ComplexType, function call will return False

                        If Not IsItRootElement_SearchInParticle(objSchemaComplexType.Particle, sSearchedElement, bException) Then

                            IsItRootElement = False
                            Exit Function
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' here could be a lot of exceptions
            IsItRootElement = False
            bException = True
            MsgBox("Unable to generate an XML file. The selected schema does not support this.", MsgBoxStyle.Critical, "")
        End Try
    End Function

    ' searches the particle (element, sequence) for the searched element
    Private Function IsItRootElement_SearchInParticle(ByRef objParticle As Xml.Schema.XmlSchemaParticle, ByVal sSearchedElement As String, ByRef bException As Boolean) As Boolean
        Dim iCounter As Int32

        Dim iMaxOccurs As Int32
        Dim objXmlOE_schemaParticle As Xml.Schema.XmlSchemaObjectEnumerator
        Dim objItem As Xml.Schema.XmlSchemaParticle

        IsItRootElement_SearchInParticle = True

        ' The particle is searched once per allowed occurrence. For example, MaxOccurs 3 gives
        ' three passes, MaxOccurs -1 or above 10000 gives 5 passes, and MaxOccurs 0 gives none,
        ' leaving the result True.
        If objParticle.MaxOccurs = -1 Or objParticle.MaxOccurs > 10000 Then
            iMaxOccurs = 5
        Else
            iMaxOccurs = CInt(objParticle.MaxOccurs)
        End If

        For iCounter = 0 To iMaxOccurs - 1
            If TypeOf (objParticle) Is Xml.Schema.XmlSchemaElement Then
                If Not IsItRootElement(CType(objParticle, Xml.Schema.XmlSchemaElement), sSearchedElement, bException) Then
                    Return False
                End If
            ElseIf TypeOf (objParticle) Is Xml.Schema.XmlSchemaSequence Then

                objXmlOE_schemaParticle = CType(objParticle, Xml.Schema.XmlSchemaSequence).Items.GetEnumerator()

                Do While objXmlOE_schemaParticle.MoveNext()
                    objItem = CType(objXmlOE_schemaParticle.Current, Xml.Schema.XmlSchemaParticle)
                    If Not IsItRootElement_SearchInParticle(objItem, sSearchedElement, bException) Then
                        Return False
                    End If
                Loop

            ElseIf TypeOf (objParticle) Is Xml.Schema.XmlSchemaChoice Then
                ' choices are not searched
            Else
                Console.WriteLine("Not Implemented for this type: {0}", _
                    objParticle.ToString())
            End If

        Next iCounter

    End Function

    ''' <summary>
    ''' Writes the start tag with the qualified name and namespace. A complex type writes its
    ''' attributes and then its content particle. A simple type writes a sample value. For example,
    ''' if type Node has a child element of type Node, the inner element is written with attributes
    ''' but no content.
    ''' </summary>
    Private Sub WriteExampleElement(ByVal element As Xml.Schema.XmlSchemaElement)
        m_objXmlTextWriter.WriteStartElement(element.QualifiedName.Name, element.QualifiedName.Namespace)

        If TypeOf element.ElementType Is Xml.Schema.XmlSchemaComplexType Then
            Dim complex As Xml.Schema.XmlSchemaComplexType = CType(element.ElementType, Xml.Schema.XmlSchemaComplexType)
            WriteExampleAttributes(complex.Attributes)
            ' an element of a type already being written is written without its content
            If Not m_colTypesInProgress.Contains(complex) Then
                m_colTypesInProgress.Add(complex)
                WriteExampleParticle(complex.Particle)
                ' Removed after writing, so only nesting within the same type is cut. Later
                ' siblings of the same type still get their full content.
                m_colTypesInProgress.Remove(complex)
            End If
        Else
            WriteExampleValue(element.ElementType)
        End If

        m_objXmlTextWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Each entry is either an attribute or an attribute group reference. A group is looked up by
    ''' its qualified name in the schema's AttributeGroups and its attributes are written
    ''' recursively.
    ''' </summary>
    Private Sub WriteExampleAttributes(ByVal attributes As Xml.Schema.XmlSchemaObjectCollection)
        Dim obj As Object
        For Each obj In attributes
            If TypeOf obj Is Xml.Schema.XmlSchemaAttribute Then
                WriteExampleAttribute(CType(obj, Xml.Schema.XmlSchemaAttribute))
            Else
                Dim group As Xml.Schema.XmlSchemaAttributeGroupRef = CType(obj, Xml.Schema.XmlSchemaAttributeGroupRef)
                Dim [set] As Xml.Schema.XmlSchemaAttributeGroup = CType(m_objXmlSchema.AttributeGroups(group.RefName), Xml.Schema.XmlSchemaAttributeGroup)
                WriteExampleAttributes([set].Attributes)
            End If
        Next obj
    End Sub

    Private Sub WriteExampleAttribute(ByVal attribute As Xml.Schema.XmlSchemaAttribute)
        ' Each attribute receives a sample value derived from its type, just like a simple-typed
        ' element.
        m_objXmlTextWriter.WriteStartAttribute(attribute.QualifiedName.Name, attribute.QualifiedName.Namespace)
        WriteExampleValue(attribute.AttributeType)
        m_objXmlTextWriter.WriteEndAttribute()
    End Sub

    ''' <summary>
    ''' Only element and sequence particles produce output; choices and other particles write
    ''' nothing. A Nothing particle means empty content. Each sequence item is written once.
    ''' </summary>
    Private Sub WriteExampleParticle(ByVal particle As Xml.Schema.XmlSchemaParticle)
        If Not particle Is Nothing Then

            Dim iMaxOccurs As Int32

            If particle.MaxOccurs = -1 Or particle.MaxOccurs > 10000 Then
                iMaxOccurs = 5
            Else
                iMaxOccurs = CInt(particle.MaxOccurs)
            End If


            If TypeOf particle Is Xml.Schema.XmlSchemaElement Then
                WriteExampleElement(CType(particle, Xml.Schema.XmlSchemaElement))

            ElseIf TypeOf particle Is Xml.Schema.XmlSchemaSequence Then
                Dim sItem As Xml.Schema.XmlSchemaParticle
                For Each sItem In CType(particle, Xml.Schema.XmlSchemaSequence).Items
                    ' Nested sequences are handled by recursing into each item.
                    WriteExampleParticle(sItem)
                Next sItem
            End If
        End If
    End Sub

#End Region

#Region "Conversion dataTypes"

    ''' <summary>
    ''' schemaType is either a simple type, whose Datatype is used, or a datatype itself. The CLR
    ''' ValueType picks a fixed sample; for example, xs:int maps to Integer and writes "12345", and
    ''' xs:boolean writes "true".
    ''' </summary>
    Private Sub WriteExampleValue(ByVal schemaType As Object)
        Dim datatype As Xml.Schema.XmlSchemaDatatype
        If TypeOf schemaType Is Xml.Schema.XmlSchemaSimpleType Then
            datatype = CType(schemaType, Xml.Schema.XmlSchemaSimpleType).Datatype
        Else
            datatype = CType(schemaType, Xml.Schema.XmlSchemaDatatype)
        End If

        Dim type As System.Type = datatype.ValueType
        If type Is GetType(Boolean) Then
            m_objXmlTextWriter.WriteString("true")
        ElseIf type Is GetType(Integer) Or type Is GetType(Long) Then
            m_objXmlTextWriter.WriteString("12345")
        ElseIf type Is GetType(Single) Or type Is GetType(Decimal) Then
            m_objXmlTextWriter.WriteString("10.99")
        ElseIf type Is GetType(XmlQualifiedName) Then
            m_objXmlTextWriter.WriteString("qualified_name")
        ElseIf type Is GetType(DateTime) Then
            ' ChangeType formats the fixed date through the element's own schema datatype, so the
            ' text takes that type's lexical form.
            m_objXmlTextWriter.WriteString(CStr(datatype.ChangeType(New DateTime(2001, 12, 12), GetType(String))))
        ElseIf type Is GetType(String) Then
            m_objXmlTextWriter.WriteString("ExampleString")
        ElseIf type Is GetType(ULong) Then
            m_objXmlTextWriter.WriteString("10")
        Else
            ' For a value type with no branch, such as Double, the datatype's name and the CLR
            ' type's full name are written as the value.
            m_objXmlTextWriter.WriteString("Not Implemented for this datatype: " & datatype.ToString)

            m_objXmlTextWriter.WriteString(type.FullName)
        End If
    End Sub

#End Region

#Region "Validate Source Document by Schema"
    ''' <summary>
    ''' Compiles the schema into a new collection, reads the document through a Schema-mode
    ''' validating reader, and inspects the schema type of each node. Reading stops early once the
    ''' error or warning count reaches its limit. Exceptions end the reading, clear the flag and are
    ''' reported through ValidationInfo. The return value is assigned in the outer Finally, so it is
    ''' the flag in every case.
    ''' </summary>
    Friend Function ValidateDocumentBySchema(ByVal sDocumentName As String, ByVal sSchemaDocument As String, ByVal sSchemaNsURI As String) As Boolean
        Try

            Dim objValidatedXmlNameTable As NameTable
            Dim objValidatedXmlSchema As System.Xml.Schema.XmlSchema
            Dim objXmlSchemaObjectTable As System.Xml.Schema.XmlSchemaObjectTable
            Dim objXmlRedChild As Object
            Dim objDictEnumChild As System.Collections.IDictionaryEnumerator
            Dim objDictChild As Object

            Dim objValidatedNameTable As NameTable
            Dim objXmlSchemaDatatype As Xml.Schema.XmlSchemaDatatype
            Dim objXmlSchemaSimpleType As Xml.Schema.XmlSchemaSimpleType
            Dim objXmlSchemaObject As Xml.Schema.XmlSchemaObject
            Dim objBaseObjectType As Object
            Dim objXmlSchemaComplexType As Xml.Schema.XmlSchemaComplexType

            Try
                ValidateDocumentBySchema = True
                m_bValidationSuccess = True
                ' Reset here so the limits apply to this call alone.
                m_iCountOfValidationErrors = 0
                m_iCountOfValidationWarnings = 0

                ' an XmlNameTable is used to ensure that element and attribute names, prefixes and namespace
                ' URIs are consistent between the source document, schema, and XmlValidatingReader.
                m_objValidationNameTable = New NameTable
                m_objValidationSchemaCol = New Xml.Schema.XmlSchemaCollection(m_objValidationNameTable)

                ' add XSD validation document (describing source document) with XSD target NS
                ' add first XSD document in order to access it by its sets of elements (deeper structure of
                ' element) and attributes
                objValidatedXmlSchema = m_objValidationSchemaCol.Add(Nothing, sSchemaDocument)

                ' initialize textreader and pass it to validatingreader
                m_objValidationTextReader = New XmlTextReader(sDocumentName)
                m_objValidationReader = New XmlValidatingReader(m_objValidationTextReader)

                ' set its validation event handler and schemas collection
                ' Read the file
                ' Validate it
                ' Close it
                m_objValidationReader.ValidationType = ValidationType.Schema
                ' The reader validates against the schemas in this collection, which share the
                ' name table created above.
                m_objValidationReader.Schemas.Add(m_objValidationSchemaCol)

                AddHandler m_objValidationReader.ValidationEventHandler, AddressOf ValidationCallBack

                ' a simple xsd element/attribute tracking added there 
                ' (problem: element ephemeral, property of object is valid up to reading next node)
                Do While m_objValidationReader.Read
                    With m_objValidationReader
                        Select Case .NodeType
                            ' Whitespace and end-element nodes are passed over without inspection.
                            Case XmlNodeType.Whitespace, XmlNodeType.EndElement
                            Case Else

                                If .NodeType = XmlNodeType.Element Then
                                    objXmlSchemaObjectTable = objValidatedXmlSchema.Elements
                                    objDictEnumChild = objXmlSchemaObjectTable.GetEnumerator

                                    Do While (objDictEnumChild.MoveNext)
                                        objDictChild = objDictEnumChild.Value
                                        ' here target objects for a future parse
                                    Loop
                                End If

                                ' work with node
                                objXmlRedChild = .ReadTypedValue

                                ' short cut to name 
                                objValidatedXmlNameTable = CType(.Reader.NameTable, NameTable)

                                If .NodeType = XmlNodeType.Element Then
                                    ' short cut to local name
                                    objValidatedNameTable = CType(.NameTable, NameTable)
                                End If

                                ' SchemaType is Nothing for a node without schema information, so
                                ' its type is not inspected, but the limit checks below still run.
                                If m_objValidationReader.SchemaType Is Nothing Then Exit Select

                                If TypeOf m_objValidationReader.SchemaType Is Xml.Schema.XmlSchemaDatatype Then
                                    objXmlSchemaDatatype = CType(m_objValidationReader.SchemaType, Xml.Schema.XmlSchemaDatatype)

                                ElseIf TypeOf m_objValidationReader.SchemaType Is Xml.Schema.XmlSchemaSimpleType Then
                                    objXmlSchemaSimpleType = CType(m_objValidationReader.SchemaType, Xml.Schema.XmlSchemaSimpleType)

                                ElseIf TypeOf m_objValidationReader.SchemaType Is Xml.Schema.XmlSchemaComplexType Then
                                    objXmlSchemaComplexType = CType(m_objValidationReader.SchemaType, Xml.Schema.XmlSchemaComplexType)

                                    objValidatedXmlSchema.SchemaTypes.Contains(objXmlSchemaComplexType.QualifiedName)
                                    objXmlSchemaObject = objValidatedXmlSchema.SchemaTypes(objXmlSchemaComplexType.QualifiedName)
                                    objBaseObjectType = objXmlSchemaComplexType.BaseSchemaType

                                End If
                        End Select
                    End With

                    ' For example, with a limit of 10, the node whose validation raised the tenth
                    ' error is the last one read, and the rest of the document is left unread.
                    If Not m_iValidationLimit_Errors = -1 Then
                        If m_iCountOfValidationErrors >= m_iValidationLimit_Errors _
                            Then Exit Do
                    End If

                    If Not m_iValidationLimit_Warnings = -1 Then
                        If m_iCountOfValidationWarnings >= m_iValidationLimit_Warnings _
                            Then Exit Do
                    End If
                Loop

                m_objValidationReader.Close()

            Catch ex As Xml.XmlException
                ' validation informations will be sent to the listeners of the event
                m_bValidationSuccess = False

                ' An exception is not added to the error count. It is reported once as an error
                ' with its message.
                RaiseEvent ValidationInfo("      - validation error [XML Exception]: " & ex.Message & vbCrLf, ex, System.Xml.Schema.XmlSeverityType.Error)

            Catch ex As Xml.Schema.XmlSchemaException
                m_bValidationSuccess = False
                RaiseEvent ValidationInfo("      - validation error [XML Exception]: " & ex.Message & vbCrLf, ex, System.Xml.Schema.XmlSeverityType.Error)

            Catch ex As Exception
                ' This practically means, that validation has failed.
                m_bValidationSuccess = False
                RaiseEvent ValidationInfo("      - validation error [XML Exception]: " & ex.Message & vbCrLf, ex, System.Xml.Schema.XmlSeverityType.Error)
            End Try
        Finally
            ' release stuff
            If Not (m_objValidationReader Is Nothing) Then
                ' The reader is closed here too, so it is also released when an exception left the
                ' loop early.
                m_objValidationReader.Close()
            End If

            ValidateDocumentBySchema = m_bValidationSuccess
        End Try

    End Function

    ' This procedure is called by a Schema Validation Event Handler during validation of a document against a W3C XML Schema (XSD).
    Friend Sub ValidationCallBack(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
        m_bValidationSuccess = False
        If m_iValidationLimit_Errors = -1 OrElse m_iCountOfValidationErrors < m_iValidationLimit_Errors Then
            If args.Severity = System.Xml.Schema.XmlSeverityType.Error Then
                m_iCountOfValidationErrors = m_iCountOfValidationErrors + 1
                RaiseEvent ValidationInfo(args.Message, args.Exception, System.Xml.Schema.XmlSeverityType.Error)
            End If
        End If

        If m_iValidationLimit_Warnings = -1 OrElse m_iCountOfValidationWarnings < m_iValidationLimit_Warnings Then
            If args.Severity = System.Xml.Schema.XmlSeverityType.Warning Then
                m_iCountOfValidationWarnings = m_iCountOfValidationWarnings + 1
                RaiseEvent ValidationInfo(args.Message, args.Exception, System.Xml.Schema.XmlSeverityType.Warning)
            End If
        End If
    End Sub

#End Region

End Class
