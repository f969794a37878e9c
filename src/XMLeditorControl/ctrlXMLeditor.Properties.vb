' Exposes the ctrlXMLeditor user control's public surface: events for the host, designer-visible
' properties, and a few commands. Most properties are thin wrappers. Some wrap private fields of
' the class, and others read or write the SyntaxEditor document directly, so those reflect the
' editor's live state. WorkText replaces the document text while DoNotRaise is set and then
' reports undo and redo availability through UndoneItemCountChanged and RedoStatusChanged.
' Language_File must name an existing file before a Language change takes effect. Exceptions
' caught in setters and commands get a Source string and are handed to RaiseError.
Option Strict On
Option Explicit On
Imports ActiproSoftware.SyntaxEditor
Imports System.ComponentModel

Partial Public Class ctrlXMLeditor

    Inherits System.Windows.Forms.UserControl

#Region "Public_events"

    ''' <summary>
    ''' Of these events, the code in this file raises only Status, UndoneItemCountChanged and
    ''' RedoStatusChanged.
    ''' </summary>
    Public Event SelectionChanged As SelectionChangedEventHandler
    Public Event TransformWithXSL As TransformWithXSLEventHandler
    Public Event Status As StatusEventHandler
    Public Event UndoneItemCountChanged As UndoneItemCountChangedEventHandler
    Public Event RedoStatusChanged As RedoStatusChangedEventHandler
    Public Event NeedSwitchToGraphicsMode As NeedSwitchToGraphicsModeEventHandler
    Public Event TextSelectionChanged As TextSelectionChangedEventHandler
    Public Event PasteStatusChanged As PasteStatusChangedEventHandler
    Public Event ExternXSLTvalidationRequired As ExternXSLTvalidationRequiredEventHandler
#End Region

#Region "Public_properties"

    ''' <summary>
    ''' The getter always returns the live document text. Because AutoIndent can rewrite the
    ''' assigned string, reading this right after a set may return something different from what was
    ''' assigned.
    ''' </summary>
    <Description("Text ktory je zobrazeny v editacnej casti kontrolu."), Category("Main")> _
    Public Property WorkText() As String

        Get
            Return SyntaxEditor.Document.Text

        End Get

        Set(ByVal value As String)

            ' The read-only flag is saved here and cleared below so the new text can be written
            ' even into a locked document, then put back once the text is in (or the write failed).
            Dim Back As Boolean = Me.Text_ReadOnly

            Try

                ' When the text is unchanged, the setter does nothing: no cursor change, no
                ' indentation pass, no events and no reset of LineByTracing.
                If value <> SyntaxEditor.Document.Text Then

                    Me.Panel1.Focus()
                    Me.Cursor = Cursors.WaitCursor

                    Me.Text_ReadOnly = False

                    ' Indentation is applied to the incoming string before it reaches the
                    ' document. Assigning the same unindented string again therefore differs from
                    ' the stored text and runs the whole setter again.
                    If _AutoIndent = True Then value = TestAndThenMakeLeftHandIndent(value)

                    Me.Cursor = Cursors.WaitCursor

                    ' DoNotRaise is True only around this assignment. The Catch block also clears
                    ' it, so a failed write does not leave it set.
                    Me.DoNotRaise = True
                    SyntaxEditor.Document.Text = value
                    Me.DoNotRaise = False
                    ' The control's own change flag is reset after loading; Text_Changed
                    ' recomputes it from Document.Modified each time it is read.
                    Me.XSLTextChanged = False

                    ' The read-only state is restored before the events fire, so handlers see the
                    ' caller's original lock state.
                    Me.Text_ReadOnly = Back

                    ' The event carries 1 or 0 as a yes/no flag, the same values UndoneItemCount
                    ' returns.
                    If Me.SyntaxEditor.Document.UndoRedo.CanUndo Then
                        RaiseEvent UndoneItemCountChanged(1)
                    Else
                        RaiseEvent UndoneItemCountChanged(0)
                    End If

                    If Me.SyntaxEditor.Document.UndoRedo.CanRedo Then
                        RaiseEvent RedoStatusChanged(True)
                    Else
                        RaiseEvent RedoStatusChanged(False)
                    End If

                    Me.LineByTracing = 0

                End If

            Catch exc As Exception
                ' On failure, both DoNotRaise and the read-only flag are restored here, and the
                ' Finally block resets the cursor on both paths.
                Me.DoNotRaise = False
                Me.Text_ReadOnly = Back
                exc.Source = "ctrlXMLEditor: Property WorkText_set"
                Me.RaiseError(exc)
            Finally
                Me.Cursor = Cursors.Default
            End Try

        End Set

    End Property

    ''' <summary>
    ''' Choosing XSLT_editor attaches mnuXSLedit as the editor's context menu, replacing any
    ''' CustomContextMenu. Choosing XML_editor leaves whatever menu is already attached.
    ''' </summary>
    <Description("Hodnota urcujuca typ ocakavaneho textu."), Category("Main")> _
    Public Property Style() As EditorStyle
        Get
            Return Me._Style
        End Get
        Set(ByVal Value As EditorStyle)
            Select Case Value
                Case EditorStyle.XML_editor
                    'NOP
                Case EditorStyle.XSLT_editor
                    Me.SyntaxEditor.ContextMenu = Me.mnuXSLedit
            End Select
            Me._Style = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty string is stored without any check and without reloading words. A non-empty path is
    ''' stored only if the file exists, and then words are reloaded and applied at once. A missing
    ''' file shows a message and keeps the previous path.
    ''' </summary>
    <Category("Main"), Description("Cesta k suboru, ktory obsahuje viacjazycne texty pre kontrol v dohodnutom XML formate.")> _
    Public Property Language_File() As String

        Get
            Return modMLS._Language_File
        End Get

        Set(ByVal value As String)

            Try

                If value <> "" Then

                    'If File exists
                    If System.IO.File.Exists(value) = True Then

                        modMLS._Language_File = value

                        Call modMLS.LoadWords()
                        Me.ApplyLanguage()

                    Else

                        MsgBox(modMLS.GetWord(8, "Invalid language file !"), MsgBoxStyle.Exclamation)

                    End If

                Else
                    'NOP
                    modMLS._Language_File = value

                End If

            Catch exc As Exception
                exc.Source = "ctrlXMLEditor: Property Language_File_set"
                Call Me.RaiseError(exc)
            End Try

        End Set

    End Property

    ''' <summary>
    ''' A new non-empty code is stored only when it differs from the current one and Language_File
    ''' points to an existing file; otherwise it is dropped silently. Example: with Language_File
    ''' empty, setting Language to "en" changes nothing, so set Language_File first. An empty string
    ''' is stored directly without reloading.
    ''' </summary>
    <Description("Dvojpismenova skratka na urcenie jazyka v ktorom sa budu zobrazovat texty kontrolu.Aktivne len ak je nastavena spravna hodnota property Language_File."), Category("Main")> _
    Public Property Language() As String

        Get
            Return modMLS._Language
        End Get

        Set(ByVal value As String)

            Try

                'If we have not an empty string for parameter
                If value <> "" Then

                    'If we change the value and file exists
                    If modMLS._Language <> value Then

                        If System.IO.File.Exists(modMLS._Language_File) = True Then

                            modMLS._Language = value
                            Call modMLS.LoadWords()
                            Call Me.ApplyLanguage()

                        Else

                            'NOP

                        End If

                    Else
                        'NOP

                    End If

                Else
                    'NOP
                    modMLS._Language = value

                End If

            Catch exc As Exception
                exc.Source = "ctrlXMLEditor: Property Language_set"
                Call Me.RaiseError(exc)
            End Try

        End Set

    End Property

    ''' <summary>
    ''' Reading this property also writes XSLTextChanged, so after any read that flag mirrors
    ''' Document.Modified.
    ''' </summary>
    <Description("Informuje ci boli vo vlozenom texte vykonane zmeny."), Category("Main")> _
    Public ReadOnly Property Text_Changed() As Boolean
        Get
            If Me.SyntaxEditor.Document.Modified Then
                Me.XSLTextChanged = True
                Return True
            Else
                Me.XSLTextChanged = False
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Text_Validate and Text_CheckWell_Formedness force the underlying ShowMessage field to True
    ''' while they run and restore this value afterwards.
    ''' </summary>
    <Description("Informacia ci pri kontrole spravnosti syntaxe textu sa ma zobrazit hlasenie o spravnosti kodu."), Category("Main")> _
    Public Property ShowOkMessage() As Boolean
        Get
            Return Me.ShowMessage
        End Get
        Set(ByVal Value As Boolean)
            If Value <> Me.ShowMessage Then
                Me.ShowMessage = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Affects only later WorkText assignments; changing it does not re-indent the text already in
    ''' the editor.
    ''' </summary>
    <Description("Informacia ci pri naplnani vlastnosti Worktext sa ma vykonat automaticke odsadenie textu podla vyznamu."), Category("Main")> _
    Public Property AutoIndent() As Boolean
        Get
            Return Me._AutoIndent
        End Get
        Set(ByVal value As Boolean)
            If value <> Me._AutoIndent Then Me._AutoIndent = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns InnerXml of the held XmlDocument. A non-empty value is parsed through an
    ''' XmlTextReader whose XmlResolver is Nothing, so external DTDs and entities are not resolved
    ''' during the load. An empty value replaces the document with a new one that preserves
    ''' whitespace.
    ''' </summary>
    <Category("Main"), Description("Vstupny XML retazec, ktory sa bude transformovat XSLT dokumentom.")> _
    Public Property InputXML() As String
        Get
            Return Me._InputXML.InnerXml
        End Get
        Set(ByVal value As String)

            Try
                If value <> "" Then
                    ' The comparison is against InnerXml, the serialized form. A string that
                    ' differs from it only in formatting is therefore parsed again.
                    If value <> Me._InputXML.InnerXml Then
                        Dim _xmlReader As New System.Xml.XmlTextReader(New System.IO.StringReader(value))
                        _xmlReader.XmlResolver = Nothing
                        Me._InputXML.Load(_xmlReader)
                        _xmlReader.Close()
                    End If
                Else
                    Me._InputXML = New Xml.XmlDocument
                    Me._InputXML.PreserveWhitespace = True
                End If
            Catch Exc As Exception
                Exc.Source = "ctrlXMLEditor: Property InputXML_set"
                RaiseError(Exc)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Maps straight to Document.ReadOnly; the WorkText setter lifts it temporarily to write text
    ''' into a locked document.
    ''' </summary>
    <Category("Main"), Description("Urcuje, ci je mozne menit text v editacnej casti.")> _
    Public Property Text_ReadOnly() As Boolean
        Get
            Return Me.SyntaxEditor.Document.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            If Value <> Me.SyntaxEditor.Document.ReadOnly Then Me.SyntaxEditor.Document.ReadOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' This property and the other Color_ properties down to Color_XSLInstruction only store the
    ''' value in a field. Nothing in this file repaints the editor when they change.
    ''' </summary>
    <Category("Colors"), Description("Definuje farbu elementov v dokumente.")> _
    Public Property Color_elements() As System.Drawing.Color
        Get
            Return Me._Elements
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._Elements) Then
                Me._Elements = Value
            End If
        End Set
    End Property

    <Category("Colors"), Description("Definuje farbu atributov v dokumente.")> _
    Public Property Color_attributes() As System.Drawing.Color
        Get
            Return Me._Attributes
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._Attributes) Then
                Me._Attributes = Value
            End If
        End Set
    End Property

    <Category("Colors"), Description("Definuje farbu textovych uzlov v dokumente.")> _
    Public Property Color_InnerText() As System.Drawing.Color
        Get
            Return Me._InnerText
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._InnerText) Then
                Me._InnerText = Value
            End If
        End Set
    End Property

    <Description("Definuje farbu sekcie CData v dokumente."), Category("Colors")> _
    Public Property Color_CData() As System.Drawing.Color
        Get
            Return Me._Cdata
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._Cdata) Then
                Me._Cdata = Value
            End If
        End Set
    End Property

    <Category("Colors"), Description("Definuje farbu instrukcii v dokumente.")> _
    Public Property Color_Instruction() As System.Drawing.Color
        Get
            Return Me._Instruction
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._Instruction) Then
                Me._Instruction = Value
            End If
        End Set
    End Property

    <Description("Definuje farbu komentarov v dokumente."), Category("Colors")> _
    Public Property Color_Comment() As System.Drawing.Color
        Get
            Return Me._Comment
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._Comment) Then
                Me._Comment = Value
            End If
        End Set
    End Property

    <Category("Colors"), Description("Definuje farbu zatvoriek v dokumente.")> _
    Public Property Color_Bracket() As System.Drawing.Color
        Get
            Return Me._Bracket
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._Bracket) Then
                Me._Bracket = Value
            End If
        End Set
    End Property

    <Category("Colors"), Description("Definuje farbu textu v uvodzovkach dokumentu.")> _
    Public Property Color_Quote() As System.Drawing.Color
        Get
            Return Me._Quote
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._Quote) Then
                Me._Quote = Value
            End If
        End Set
    End Property

    <Description("Definuje farbu DTD sekcie dokumentu."), Category("Colors")> _
    Public Property Color_DTDSection() As System.Drawing.Color
        Get
            Return Me._DTDSection
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._DTDSection) Then
                Me._DTDSection = Value
            End If
        End Set

    End Property

    <Category("Colors"), Description("Definuje farbu XSL instrukcie dokumentu.")> _
    Public Property Color_XSLInstruction() As System.Drawing.Color
        Get
            Return Me._XSLInstruction
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Not Value.Equals(Me._XSLInstruction) Then
                Me._XSLInstruction = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter prefers the font last assigned here and falls back to the editor's own font until
    ''' one is set. Assigning Nothing clears the stored font, so the getter falls back again.
    ''' </summary>
    <Category("Main"), Description("Definuje typ pisma editacnej casti")> _
    Public Property RichTextBox_Font() As Drawing.Font
        Get

            If Me.syntaxEditorFont Is Nothing Then
                Return Me.SyntaxEditor.Font
            Else
                Return Me.syntaxEditorFont
            End If

        End Get
        Set(ByVal value As Drawing.Font)

            If Not Me.SyntaxEditor Is Nothing Then
                Me.syntaxEditorFont = value
                Me.SyntaxEditor.Font = value
            End If

        End Set
    End Property

    <Description("Vrati text riadku na ktorom je kurzor"), Category("Main")> _
    Public ReadOnly Property ActiveLine_GetText() As String
        Get
            Return Me.ActiveLineText
        End Get
    End Property

    ''' <summary>
    ''' Only the three listed ProcessorType values are stored. Any other integer cast to the enum
    ''' shows a critical message and leaves Processor unchanged.
    ''' </summary>
    <Description("Enumericka hodnota urcujuca typ procesora, ktory vykonava kontrolu spravnosti XSLT dokumentu"), Category("Main")> _
    Public Property UsedProcessor() As ProcessorType
        Get
            Return Me.Processor
        End Get
        Set(ByVal Value As ProcessorType)
            If Me.Processor <> Value Then
                Select Case Value
                    Case ProcessorType.Microsoft_MSXML
                        Me.Processor = Value
                    Case ProcessorType.Apache_XALAN
                        Me.Processor = Value
                    Case ProcessorType.External
                        Me.Processor = Value
                    Case Else
                        MsgBox("Value not defined for property UsedProcessor.Check it!", MsgBoxStyle.Critical)
                End Select
            End If
        End Set
    End Property

    <Category("Main"), Description("Nastavuje alebo informuje èi sa má text v editaènej èasti vyfarbova" & ChrW(&H9D) & ".")> _
    Public Property TextColouring() As Boolean
        Get
            Return Me._TextColouring
        End Get
        Set(ByVal Value As Boolean)
            Me._TextColouring = Value
        End Set
    End Property

    ''' <summary>
    ''' Any value up to MAXXALANWAITING is accepted, including zero and negative numbers. Larger
    ''' values show a warning and are discarded.
    ''' </summary>
    <Category("Main"), Description("Cas v milisekundach potrebny pre otestovanie syntaxu pomocou XALAN.")> _
    Public Property WaitForXALANTransform() As Integer
        Get
            Return Me.WaitingForTransformation
        End Get
        Set(ByVal Value As Integer)
            If Me.WaitForXALANTransform <> Value Then
                If Value <= MAXXALANWAITING Then
                    Me.WaitingForTransformation = Value
                Else
                    MsgBox(modMLS.GetWord(7, "Max enabled value for this property is ") & CStr(MAXXALANWAITING), MsgBoxStyle.Exclamation, "Warning")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The path must point to an existing file whose name ends in .jar, compared
    ''' case-insensitively. Example: "tools\xalan.JAR" passes if the file exists, but
    ''' "tools\xalan.exe" is rejected with a warning and the old path is kept.
    ''' </summary>
    <Description("Plna cesta a nazov programu, ktory vykonava XALAN test syntaxe(xalan.exe)"), Category("Main")> _
    Public Property XALAN_FullPath() As String
        Get
            Return Me.XALAN_FullPathAndFile
        End Get
        Set(ByVal Value As String)
            If Me.XALAN_FullPathAndFile <> Value Then

                ' Len(".jar") is 4, so this lowercases the last four characters of the path and
                ' compares them.
                If System.IO.File.Exists(Value) AndAlso LCase(Strings.Right(Value, Len(".jar"))) = ".jar" Then
                    Me.XALAN_FullPathAndFile = Value
                Else
                    MsgBox(modMLS.GetWord(1, "Invalid file was selected for XSLT transformation."), MsgBoxStyle.Exclamation, "W A R N I N G")
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Counts characters in the selected view's SelectedText, so it reflects only the view that
    ''' currently has the selection.
    ''' </summary>
    <Description("Vrati pocet oznacenych znakov v texte."), Category("Main")> _
    Public ReadOnly Property SelectionLength() As Integer
        Get
            Return Me.SyntaxEditor.SelectedView.SelectedText.Length
        End Get
    End Property

    ''' <summary>
    ''' With autoConvert set to False, only data stored directly in the Text format counts, not
    ''' formats that could be converted to it. A null data object yields False.
    ''' </summary>
    <Category("Main"), Description("Vrati logicku hodnotu ci clipboard obsahuje textove data.")> _
    Public ReadOnly Property ClipboardContainsText() As Boolean
        Get

            Dim dataObject As IDataObject = Clipboard.GetDataObject

            Return dataObject IsNot Nothing AndAlso dataObject.GetDataPresent(DataFormats.Text, False)

        End Get
    End Property

    Public ReadOnly Property CaretPosition() As System.Drawing.Point
        Get
            Return New System.Drawing.Point( _
            Me.SyntaxEditor.Caret.DocumentPosition.Line + 1, _
            Me.SyntaxEditor.Caret.DocumentPosition.Character + 1)
        End Get
    End Property

    <Description("Nastavuje alebo informuje o polohe kurzora v editaènej èasti."), Category("Main")> _
    Public Property CursorPosition() As Integer
        Get

        End Get

        Set(ByVal value As Integer)
        End Set

    End Property

    ''' <summary>
    ''' The setter only stores the value and raises no event. Callers raise Status themselves, as
    ''' Text_Validate and Text_CheckWell_Formedness do.
    ''' </summary>
    <Description("Nastavuje alebo informuje o stave a akciach vykonavanych kontrolom."), _
    Category("Main"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property ControlStatus() As modEditor.Status
        Get
            Return Me._Status
        End Get
        Set(ByVal Value As modEditor.Status)
            If Value <> Me._Status Then
                Me._Status = Value
            End If
        End Set
    End Property

    <Description("Additional parameters of Xalan processor"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    Category("Main")> _
    Public Property XALAN_AdditionalParameters() As String
        Get
            Return Me._Xalan_AdditionalParams
        End Get
        Set(ByVal value As String)
            Me._Xalan_AdditionalParams = value
        End Set
    End Property

    <Description("Vrati pocet moznych krokov funkcie Spät."), _
    Category("Main"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property UndoneItemCount() As Integer
        Get

            ' Like the UndoneItemCountChanged event, this reports only whether a step exists, not
            ' how many.
            If Me.SyntaxEditor.Document.UndoRedo.CanUndo Then
                Return 1 '' = count of possible steps back
            Else
                Return 0
            End If

        End Get
    End Property

    ''' <summary>
    ''' Returns 1 or 0 as a flag for whether a redo step exists, matching the value sent by
    ''' RedoStatusChanged.
    ''' </summary>
    <Description("Vrati pocet moznych krokov funkcie Redo."), _
    Category("Main"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property RedoItemCount() As Integer
        Get

            If Me.SyntaxEditor.Document.UndoRedo.CanRedo Then
                Return 1 ' = count of possible steps forward
            Else
                Return 0
            End If

        End Get
    End Property

    ''' <summary>
    ''' When undo is possible, returns two entries, an empty string then "Undo"; otherwise a single
    ''' empty string. Length minus one therefore equals UndoneItemCount: 2 - 1 = 1, and 1 - 1 = 0.
    ''' </summary>
    <Description("Vrati pole nazvov akcii funkcie Spät."), _
    Category("Main"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property UndoneItemNames() As String()
        Get

            If Me.SyntaxEditor.Document.UndoRedo.CanUndo Then

                Dim _arrStack(1) As String
                _arrStack(0) = ""
                _arrStack(1) = "Undo"
                Return _arrStack

            Else

                Dim _arrStack(0) As String
                _arrStack(0) = ""
                Return _arrStack

            End If

        End Get
    End Property

    Public Property XSLFOSupport() As Boolean
        Get
            Return Me._XSLFOSupport
        End Get
        Set(ByVal value As Boolean)
            Me._XSLFOSupport = value
        End Set
    End Property

    <Description("Nastavuje alebo cita prefix patriaci namespaceURI http://www.w3.org/1999/XSL/Transform pre aktualny XSLT dokument "), _
    Category("Main"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property XSLprefix() As String
        Get
            Return Me._XSLprefix
        End Get
        Set(ByVal value As String)
            If Me._XSLprefix <> value Then Me._XSLprefix = value
        End Set

    End Property

    Public Property XSLFOprefix() As String
        Get
            Return Me._XSLFOprefix
        End Get
        Set(ByVal value As String)
            If Me._XSLFOprefix <> value Then Me._XSLFOprefix = value
        End Set
    End Property

    <Description("Nastavuje alebo cita ci ma vybrany text v editore ostat zvyrazneny ak editor strati focus."), _
    Category("Main"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property HideSelection() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    <Category("IndentSettings"), Description("Pocet odsadzovacich znakov pouzivanych pri formatovani dokumentu.")> _
    Public Property Indentation() As Integer
        Get
            Return Me.m_iIndentation
        End Get
        Set(ByVal value As Integer)
            ' Accepted range is 1 to 20 inclusive; zero, negative or larger values show a
            ' message and leave the indentation unchanged.
            If (0 < value) AndAlso (value <= 20) Then
                Me.m_iIndentation = value
            Else
                MsgBox(modMLS.GetWord(6, "Unalowed value for count of indentation characters."), MsgBoxStyle.Exclamation, "")
            End If
        End Set
    End Property

    <Description("Odsadzovaci znak pouzivany pri formatovani dokumentu."), Category("IndentSettings")> _
    Public Property IndentChar() As ctrlXMLeditor.E_IndentCharacters
        Get
            Return Me.m_eIndentChar
        End Get
        Set(ByVal value As ctrlXMLeditor.E_IndentCharacters)
            Me.m_eIndentChar = value
        End Set
    End Property

    ''' <summary>
    ''' Any exception from the editor when setting TabSize is caught and ignored. An unaccepted
    ''' value leaves the previous tab size, which the getter then reports.
    ''' </summary>
    <Category("IndentSettings"), Description("Poèet medzier pri stlaèení Tabulátora.")> _
    Public Property DisplayedTabWidth() As Integer
        Get
            Return Me.SyntaxEditor.Document.TabSize
        End Get
        Set(ByVal value As Integer)
            Try
                Me.SyntaxEditor.Document.TabSize = value
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Nothing always clears the menu. A non-null menu is accepted when no menu is attached, or
    ''' when its runtime type is exactly the attached menu's type. A derived or base type is
    ''' rejected with a message. Example: after Style is set to XSLT_editor, only a menu of
    ''' mnuXSLedit's exact type can replace it.
    ''' </summary>
    <Description("Uzivatelske kontextove menu."), Category("Main"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CustomContextMenu() As ContextMenu
        Get
            Return Me.SyntaxEditor.ContextMenu
        End Get
        Set(ByVal value As ContextMenu)
            If value Is Nothing Then 'If value is nothing
                Me.SyntaxEditor.ContextMenu = Nothing
            ElseIf Me.SyntaxEditor.ContextMenu Is Nothing OrElse value.GetType Is Me.SyntaxEditor.ContextMenu.GetType Then 'if value is object(Contextmenu) 
                'result of statement will be type of EditorContectMenu
                Me.SyntaxEditor.ContextMenu = value
            Else
                'raise error
                MsgBox("Bad object type in property CustomContextMenu_Set !", MsgBoxStyle.Exclamation, "Exception")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stores the choice; this file does not read it back.
    ''' </summary>
    <Description("Sposob overovania platnosti XSLT textu"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
     Category("Main")> _
     Public Property ValidationType() As ctrlXMLeditor.XSLT_Validation
        Get
            Return Me._XSLTvalidation
        End Get
        Set(ByVal value As ctrlXMLeditor.XSLT_Validation)
            Me._XSLTvalidation = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike RedoItemCount, this returns the editor's flag directly as a Boolean.
    ''' </summary>
    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return Me.SyntaxEditor.Document.UndoRedo.CanRedo
        End Get
    End Property
#End Region

#Region "Public_functions"

    Public Sub SelectAll()
        Me.SyntaxEditor.SelectedView.Selection.SelectAll()
    End Sub

    ''' <summary>
    ''' FileMode.Create overwrites an existing file, and FileShare.None blocks other opens of it
    ''' while it is being written.
    ''' </summary>
    Public Sub SaveAs(ByVal FullFileName As String)
        Try

            Dim _FileStream As New System.IO.FileStream(FullFileName, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
            ' Encoding.UTF8 writes a byte order mark at the start of the file.
            ' Using closes the writer and the stream under it even when the write fails.
            Using _sw As New System.IO.StreamWriter(_FileStream, System.Text.Encoding.UTF8)
                _sw.Write(Me.SyntaxEditor.Document.Text)
                _sw.Flush()
            End Using
        Catch exc As Exception
            exc.Source = "ctrlXMLEditor: Sub SaveAs"
            Me.RaiseError(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the status to Validating and raises Status, then runs TextIsValid on the whole document
    ''' text. Afterwards it restores the previous status and raises Status again. Nothing is
    ''' returned to the caller.
    ''' </summary>
    Public Sub Text_Validate(ByVal showMgsWhenValid As Boolean)
        Try

            Dim _oldStatus As modEditor.Status = Me.ControlStatus

            Me.Cursor = Cursors.WaitCursor

            'Set status
            Me.ControlStatus = modEditor.Status.Validating
            RaiseEvent Status(Me.ControlStatus)
            ' ShowMessage is switched on only for the duration of the check and set back to the
            ' caller's setting afterwards.
            Dim _showBack As Boolean = Me.ShowMessage
            Me.ShowMessage = True

            ' The caller's showMgsWhenValid is passed through, while ShowMessage is forced True
            ' regardless of the ShowOkMessage setting.
            Dim _ok As CheckSyntaxResult = TextIsValid(Me.SyntaxEditor.Document.Text, showMgsWhenValid)

            Me.ShowMessage = _showBack

            'Reset Status
            Me.ControlStatus = _oldStatus
            RaiseEvent Status(Me.ControlStatus)

        Catch exc As Exception
            exc.Source = "ctrlXMLEditor: Sub Text_Validate()"
            Me.RaiseError(exc)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same status and ShowMessage steps as Text_Validate, with two differences. Style
    ''' is set to XML_editor for the duration of the check, and the show-when-valid argument is
    ''' always True.
    ''' </summary>
    Public Sub Text_CheckWell_Formedness()
        Try

            Dim _oldStatus As modEditor.Status = Me.ControlStatus

            Me.Cursor = Cursors.WaitCursor

            'Set status
            Me.ControlStatus = modEditor.Status.Validating
            RaiseEvent Status(Me.ControlStatus)

            Dim _styleBack As EditorStyle = Me.Style
            ' This assignment goes through the Style setter, so the same setter runs again when
            ' the saved style is put back below.
            Me.Style = EditorStyle.XML_editor

            Dim _showBack As Boolean = Me.ShowMessage
            Me.ShowMessage = True

            Dim _ok As CheckSyntaxResult = TextIsValid(Me.SyntaxEditor.Document.Text, True)

            Me.ShowMessage = _showBack

            ' Putting the saved style back re-runs the setter. When it was XSLT_editor, mnuXSLedit
            ' is attached again, replacing any custom menu set in the meantime.
            Me.Style = _styleBack

            'Reset Status
            Me.ControlStatus = _oldStatus
            RaiseEvent Status(Me.ControlStatus)

        Catch exc As Exception
            exc.Source = "ctrlXMLEditor: Sub Text_CheckWell_Formedness()"
            Me.RaiseError(exc)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

End Class
