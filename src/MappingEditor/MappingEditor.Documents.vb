' Loads, creates and saves the XSL stylesheet shown in this editor form, and keeps DocumentValue,
' the CtrlXSLEasy1 control, the description toolbar button and the title bar in step. LoadDocument
' reads the file bytes, checks that they parse, records the encoding and points the control at the
' file; unparsable files go to the XML editor through EditXMLDocument. NewDocument sets up an
' unsaved document that SaveDocument will send through a Save As dialog. m_bLoadingProgress is
' True while either method sets up the control. The Title setter ignores its value and rebuilds
' the caption, so the methods assign Me.Title = Me.Title to refresh it.
#Region "Imports"

Imports System.IO
Imports JALVAVEL.Libraries.Common
Imports System.Windows.Forms
Imports System.Xml
Imports System.ComponentModel
Imports JALVAVEL.Libraries.Common.Encoding
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win
Imports Infragistics.Shared
Imports System.Drawing
Imports Infragistics.Win.Misc
Imports XSL_Easy_Control

#End Region

Partial Public Class MappingEditor
    Inherits Form
    Implements Interfaces.IEditor

#Region "Fields"

    ''' <summary>
    ''' Declared WithEvents so that methods of this class can handle the form's events with Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents findReplaceForm As FindReplace.FindReplaceForm

#End Region

#Region "Events"


#End Region

#Region "Functions"

    ''' <summary>
    ''' Load Mapping
    ''' </summary>
    Public Function LoadDocument(ByVal FileName As String) As Boolean Implements Interfaces.IEditor.LoadDocument
        Dim ShowXMLGraph As Boolean
        Dim ShowCSSGraph As Boolean

        ' The description button starts disabled and is enabled only when a companion .html file
        ' is found, so every failed load leaves it off.
        UltraToolbarManagerValue.Tools("XSLTDescription").SharedProps.Enabled = False
        ' A missing file returns False before DocumentValue is touched, so the previously loaded
        ' document stays in place.
        If (System.IO.File.Exists(FileName) = False) Then
            MsgBox(FileName & " does not exists.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Warning")
            Return False
        End If

        Dim Res As Boolean = False
        Try
            ShowProgress("Opening of stylesheet is running...")
            Me.CtrlXSLEasy1.DataSource = DType.File
            Me.CtrlXSLEasy1.ExternalProcessorsSupported = False
            Dim encodingDetector As New EncodingDetector

            ' The previous document is replaced here, before parsing, so a file that fails to
            ' parse still discards it.
            DocumentValue = New Document
            DocumentValue.XML = New XmlDocument

            Dim Bytes As Byte() = My.Computer.FileSystem.ReadAllBytes(FileName)

            ' A False result takes the branch that hands the file to the XML editor. Returning
            ' False there still runs the Finally block below.
            If (XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, DocumentValue.XML, "", "", False, Bytes) = False) Then
                MsgBox("The file is not well formed. It will be opened in XML Editor instead." & Chr(13) & Chr(10) & " Please correct the file manually and then reopen the transformation.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                RaiseEvent EditXMLDocument(FileName)

                Return False
            Else
                With DocumentValue
                    .FullFilename = FileName
                    .EncodingCodePage = encodingDetector.GetEncodingCodePage(Bytes)
                    ' The preamble check uses the code page detected on the line above, so these
                    ' two assignments must stay in this order.
                    .HasEncodingPreamble = encodingDetector.HasEncodingPreamble(Bytes, .EncodingCodePage)
                End With

                ' Cleared again both after setup and in the Catch block, so an exception does not
                ' leave it set.
                m_bLoadingProgress = True

                ' This changes the working directory for the whole process, so later relative
                ' paths anywhere in the application resolve against the stylesheet's folder.
                System.IO.Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(FileName))
                Me.CtrlXSLEasy1.XSLFile = FileName

                HelpFile = ""
                Dim sExtension As String = ""
                ' The extension is swapped for .html. For example, maps\order.xsl has the
                ' 4-character extension ".xsl" removed, giving maps\order.html. A name with no
                ' extension, such as maps\order, just has .html appended.
                If (System.IO.Path.HasExtension(FileName)) Then
                    sExtension = System.IO.Path.GetExtension(FileName)
                    HelpFile = Microsoft.VisualBasic.Left(FileName, FileName.Length - sExtension.Length) & ".html"
                Else
                    HelpFile = FileName & ".html"
                End If

                ' When the description exists, the button is enabled and the page is shown in the
                ' bottom panel. Otherwise the pane is closed and the state button is unchecked, so
                ' nothing left from a previous stylesheet stays visible.
                If (System.IO.File.Exists(HelpFile)) Then
                    UltraToolbarManagerValue.Tools("XSLTDescription").SharedProps.Enabled = True
                    DescriptionBrowser.Navigate(HelpFile)
                    ShowBottomPanel(E_GuiBottomPanel.eDescription)
                Else
                    DockedWindowsValue.ClosePanes("XSLTDescription")
                    CType(UltraToolbarManagerValue.Tools("XSLTDescription"), StateButtonTool).Checked = False
                End If

                ' The source and target file names are read from the control, so this must come
                ' after XSLFile is assigned.
                Me.SourceDocument = New Document
                Me.SourceDocument.FullFilename = Me.CtrlXSLEasy1.SourceXMLFile

                Me.TargetDocument = New Document
                Me.TargetDocument.FullFilename = Me.CtrlXSLEasy1.DestinationXMLFile(Nothing)

                RaiseEvent DocumentStatusChanged(False)

                ' Clears the output of any earlier transformation so it is not shown against the
                ' new stylesheet.
                ctlResult.BrowserURL = "about:blank"
                ctlResult.TextContent = ""
                Refresh()

                ctlStylesheetProperties.RefreshControls()

                Dim bIsChanged As Boolean = False
                DocumentValue.IsChanged = bIsChanged

                If (ShowCSSGraph = True OrElse ShowXMLGraph = True) Then
                    RaiseEvent DocumentStatusChanged(True)
                Else
                    RaiseEvent DocumentStatusChanged(bIsChanged)
                End If

                ' Switches to code view only when the option is on and the control is not already
                ' in that view.
                If (Me.OwnerForm.MyOptions.StartsInSourceView = True) Then
                    If (Me.CtrlXSLEasy1.XSLView <> E_XSLView.eCodeView) Then
                        Me.CtrlXSLEasy1.XSLView = E_XSLView.eCodeView
                    End If
                End If

                ' Re-runs the Title setter so the caption shows the new file name, with no "*"
                ' because IsChanged was just set to False.
                Me.Title = Me.Title

                m_bLoadingProgress = False

                Res = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Warning")
            m_bLoadingProgress = False
            Res = False
        Finally
            ShowProgress("Ready")
            Me.FillDataIntoPropertyGrid(CtrlXSLEasy1.SelectedItem)
        End Try

        Return Res
    End Function

    ''' <summary>
    ''' Create a new stylesheet with the specified filename.
    ''' </summary>
    ''' <param name="FileName">Specifies the filename</param>
    ''' <returns>System.Boolean</returns>
    Public Function NewDocument(ByVal FileName As String) As Boolean Implements Interfaces.IEditor.NewDocument
        HelpFile = ""
        UltraToolbarManagerValue.Tools("XSLTDescription").SharedProps.Enabled = False
        m_bLoadingProgress = True

        DocumentValue = New Document
        ' The document is marked both new and changed, so SaveDocument will prompt and then ask
        ' for a file name.
        DocumentValue.IsChanged = True
        DocumentValue.FullFilename = FileName
        DocumentValue.XML = New XmlDocument
        Me.CtrlXSLEasy1.DataSource = DType.File
        Me.CtrlXSLEasy1.ExternalProcessorsSupported = False
        Me.CtrlXSLEasy1.InitNew()
        DocumentValue.IsNew = True
        DocumentValue.IsChanged = True

        ' Reports the document as unsaved straight away, matching the changed flag.
        RaiseEvent DocumentStatusChanged(True)

        Me.Title = Me.Title

        m_bLoadingProgress = False

        Me.FillDataIntoPropertyGrid(CtrlXSLEasy1.SelectedItem)

        If (Me.OwnerForm.MyOptions.StartsInSourceView = True) Then
            If (Me.CtrlXSLEasy1.XSLView <> E_XSLView.eCodeView) Then
                Me.CtrlXSLEasy1.XSLView = E_XSLView.eCodeView
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Save the given document.
    ''' </summary>
    ''' <returns>System.Boolean</returns>
    Public Function SaveDocument(Optional ByVal SaveQuestion As Boolean = True) As Boolean Implements Interfaces.IEditor.SaveDocument
        Try
            ShowProgress("Saving of stylesheet is running...")

            With DocumentValue
                ' A document that is neither changed nor new is not written, and the method
                ' returns True without prompting.
                If (.IsChanged = True OrElse .IsNew = True) Then

                    If (SaveQuestion = True) Then
                        ' No returns True, so the caller may go on without saving. Cancel returns
                        ' False. Yes falls through to the save.
                        Select Case MsgBox("Save stylesheet " & .FullFilename & " ?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "")
                            Case MsgBoxResult.No
                                Return (True)
                            Case MsgBoxResult.Cancel
                                Return (False)
                        End Select
                    End If

                    ' A new document needs a real path. Cancelling the dialog, or a rejection from
                    ' the parent's CheckForTheSameDocument, returns False with the old name
                    ' restored.
                    If (.IsNew = True) Then
                        Dim sFilename As String = DocumentValue.FullFilename
                        Dim dlg As New SaveFileDialog()
                        dlg.Title = "Save As"
                        dlg.Filter = "XSL Stylesheet (*.xsl)|*.xsl"
                        dlg.FileName = .FullFilename

                        If (dlg.ShowDialog() = DialogResult.OK) Then
                            ' Called late-bound through Object, so the MdiParent form must have a
                            ' CheckForTheSameDocument method that accepts these arguments.
                            If (CType(Me.MdiParent, Object).CheckForTheSameDocument(Me, dlg.FileName) = True) Then
                                .FullFilename = dlg.FileName
                                DocumentValue.IsNew = False
                            Else
                                .FullFilename = sFilename

                                Return (False)
                            End If
                        Else
                            Return (False)
                        End If
                    End If

                    ' The setter ignores the value, so the caption is rebuilt from the document's
                    ' name, now possibly the one chosen in the dialog.
                    Me.Title = .FullFilename

                    ' The changed flag, title and recent-file list are updated only when
                    ' File_SaveAs reports success; a failure returns False.
                    If (Me.CtrlXSLEasy1.File_SaveAs(.FullFilename) = True) Then
                        .IsChanged = False

                        RaiseEvent DocumentStatusChanged(False)
                        Me.Title = Me.Title

                        RaiseEvent AddRecentFile(.FullFilename)
                    Else
                        Return (False)
                    End If
                End If
            End With

            Return (True)
        Catch ex As Exception
            Return (False)
        Finally
            ShowProgress("Ready")
            Me.FillDataIntoPropertyGrid(CtrlXSLEasy1.SelectedItem)
        End Try
    End Function

    ''' <summary>
    ''' Get the TitleBar value
    ''' </summary>
    Public Property Title() As String Implements Interfaces.IEditor.Title
        Set(ByVal value As String)
            ' Builds the caption from the file name plus "*" when the document is changed, for
            ' example "order.xsl*".
            Me.Text = Path.GetFileName(Me.Document.FullFilename) & Convert.ToString(IIf(Me.Document.IsChanged, "*", ""))

            ' ChangeMDITitle is raised only once the form has been created. Before that, only Text
            ' is updated.
            If (Me.Created = True) Then
                RaiseEvent ChangeMDITitle(Me, Path.GetFileName(Me.Document.FullFilename) & Convert.ToString(IIf(Me.Document.IsChanged, "*", "")))
            End If
        End Set
        Get
            Return (Me.Text)
        End Get
    End Property

#End Region

End Class
