Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports XSL_Easy_Control
Imports Xunit

Public Class MappingControlTests

    ''' <summary>
    ''' A new folder on every call, named with a 32-digit GUID without dashes, so tests never share
    ''' files. Nothing here deletes it.
    ''' </summary>
    Friend Shared Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "mapctl_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Two orders whose qty values sum to 2 + 5 = 7, the total checked in the transform test.
    ''' </summary>
    Friend Const SOURCE_XML As String = "<orders><order id=""1""><item>pen</item><qty>2</qty></order><order id=""2""><item>ink</item><qty>5</qty></order></orders>"
    Friend Const TARGET_XML As String = "<list><entry name=""""/></list>"

    ''' <summary>
    ''' Like LinksTests.NewControl, but with no files and the trees left empty.
    ''' </summary>
    Private Shared Function NewControl() As ctrlXSLEasy
        Dim c As New ctrlXSLEasy("test")
        c.CreateControl()
        c.InitNew()
        Return c
    End Function

    <Fact>
    Public Sub XmlFileLoadsIntoTheTreeWithElementsAndAttributes()
        Dim dir As String = TempDir()
        File.WriteAllText(Path.Combine(dir, "s.xml"), SOURCE_XML)
        Using c As ctrlXSLEasy = NewControl()
            c.SourceXMLFile = Path.Combine(dir, "s.xml")
            Dim tree As TreeView = c.trvSource
            Assert.Equal("orders", tree.Nodes(0).Text)
            Dim order As TreeNode = tree.Nodes(0).Nodes(0)
            ' Attributes appear as children prefixed with @, ahead of the child elements.
            Assert.Equal(New String() {"@id", "item", "qty"}, order.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            Assert.Equal("xml", c.Source_FileType)
            Assert.Contains("<item>ink</item>", c.SourceXMLstring)
            ' No target was set, so the destination file type is empty.
            Assert.Equal("", c.Destination_FileType)
        End Using
    End Sub

    <Fact>
    Public Sub OutputSettingsGoIntoTheStylesheetAndComeBackFromAFile()
        Dim dir As String = TempDir()
        Using c As ctrlXSLEasy = NewControl()
            Dim changes As Integer = 0
            ' Counts each Document_Change raised by the property setters.
            AddHandler c.Document_Change, Sub(ch As Boolean) changes += 1
            c.Output_Metod = modMain.Metod.html
            c.Output_Encoding = modMain.Encoding.Windows_1250
            c.Indent = True
            ' The first xsl:output element, looked up by its prefixed tag name in the generated
            ' stylesheet.
            Dim output As XmlElement = CType(c.XSL_FullCode.GetElementsByTagName("xsl:output")(0), XmlElement)
            Assert.Equal("html", output.GetAttribute("method"))
            ' The Windows_1250 enum value is written with a hyphen.
            Assert.Equal("Windows-1250", output.GetAttribute("encoding"))
            Assert.Equal("yes", output.GetAttribute("indent"))
            ' One change per property set, three in all.
            Assert.Equal(3, changes)
            Assert.True(c.File_SaveAs(Path.Combine(dir, "m.xsl")))
        End Using
        Using c As ctrlXSLEasy = NewControl()
            ' Loading the saved file reads the output settings back into the properties.
            c.XSLFile = Path.Combine(dir, "m.xsl")
            Assert.Equal(modMain.Metod.html, c.Output_Metod)
            Assert.Equal(modMain.Encoding.Windows_1250, c.Output_Encoding)
            Assert.True(c.Indent)
        End Using
    End Sub

    <Fact>
    Public Sub TreeRaisesResizeWhenItsSizeChanges()
        Using c As ctrlXSLEasy = NewControl()
            Dim resized As Boolean = False
            AddHandler c.trvSource.Resize, Sub() resized = True
            ' Widening the source tree by 10 pixels must raise Resize.
            c.trvSource.Width += 10
            Assert.True(resized)
        End Using
    End Sub

    <Fact>
    Public Sub TransformRunsTheStylesheetOnTheSource()
        Dim dir As String = TempDir()
        File.WriteAllText(Path.Combine(dir, "s.xml"), SOURCE_XML)
        Using c As ctrlXSLEasy = NewControl()
            c.SourceXMLFile = Path.Combine(dir, "s.xml")
            ' sum(//qty) adds both orders' qty: 2 + 5 = 7.
            c.CtrlXMLeditor1.WorkText = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""xml""/>" &
                "<xsl:template match=""/""><total><xsl:value-of select=""sum(//qty)""/></total></xsl:template></xsl:stylesheet>"
            Dim result As String = Path.Combine(dir, "out.xml")
            Assert.True(c.GetTransformedFile(result))
            Dim doc As New XmlDocument
            doc.Load(result)
            Assert.Equal("7", doc.DocumentElement.InnerText)
        End Using
    End Sub

    <Fact>
    Public Sub BrokenStylesheetGivesNoTransformAndReportsTheError()
        Using c As ctrlXSLEasy = NewControl()
            Dim errors As Integer = 0
            AddHandler c.ErrorOccured, Sub(ex As Exception, coll As Microsoft.VisualBasic.Collection) errors += 1
            ' The template and stylesheet are never closed, so the text is not well formed.
            c.CtrlXMLeditor1.WorkText = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template>"
            Assert.False(c.GetTransformedFile(Path.Combine(TempDir(), "out.xml")))
            Assert.True(errors > 0)
        End Using
    End Sub

    <Fact>
    Public Sub CodeViewChecksWellFormednessAndValidity()
        Using c As ctrlXSLEasy = NewControl()
            c.XSLView = modMain.E_XSLView.eCodeView
            ' A driver with no handler records the caption of each box shown.
            Using d As New DialogDriver()
                c.Text_CheckWell_Formedness()
                ' The stylesheet made by InitNew passes both checks, each showing a box captioned
                ' Validation.
                c.Text_Validate(True)
                Assert.Equal(New String() {"Validation", "Validation"}, d.Captions.ToArray())
            End Using
            ' Unclosed elements: the well-formedness check shows one box with another caption.
            c.CtrlXMLeditor1.WorkText = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/"">"
            Using d As New DialogDriver()
                c.Text_CheckWell_Formedness()
                Assert.Equal(1, d.Captions.Count)
                Assert.NotEqual("Validation", d.Captions(0))
            End Using
            ' Well formed, but value-of lacks its select, so only validation fails.
            c.CtrlXMLeditor1.WorkText = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/""><xsl:value-of/></xsl:template></xsl:stylesheet>"
            Using d As New DialogDriver()
                c.Text_Validate(True)
                Assert.Equal(1, d.Captions.Count)
                Assert.NotEqual("Validation", d.Captions(0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ViewsShowTheirPartsAndTheDisplayViewIsReadOnly()
        Using c As ctrlXSLEasy = NewControl()
            Dim seen As New List(Of modMain.E_XSLView)
            AddHandler c.XSLDisplayModeChanged, Sub(v As modMain.E_XSLView) seen.Add(v)
            ' In the association view, the source panel stays visible even when collapsed.
            c.SourcePanel_Collapsed = True
            Assert.True(c.pnlSource.Visible)           ' the association view shows both sides
            c.XSLView = modMain.E_XSLView.eCodeView
            Assert.False(c.pnlSource.Visible)
            Assert.True(c.CtrlXMLeditor1.Visible)
            Assert.False(c.CtrlXMLeditor1.Text_ReadOnly)
            c.XSLView = modMain.E_XSLView.eCodeWorkView
            ' The combined code and work view shows the code read-only.
            Assert.True(c.CtrlXMLeditor1.Text_ReadOnly)
            c.PanelDestination_Status = modMain.ActivIs.ePreview
            Assert.True(c.txtDestinationPreview.Visible)
            ' Only the two view changes raised the event; collapsing the panel and switching to
            ' preview did not.
            Assert.Equal(New modMain.E_XSLView() {modMain.E_XSLView.eCodeView, modMain.E_XSLView.eCodeWorkView}, seen.ToArray())
        End Using
    End Sub

End Class

Public Class LicenceTests

    Private Shared Function NewProduct() As String
        ' A unique product name gives each test its own settings section, and DeleteSetting in
        ' Finally removes it.
        Return "licence-test-" & Guid.NewGuid().ToString("N")
    End Function

    <Fact>
    Public Sub TrialStartsOnFirstRunAndEndsAfterItsPeriod()
        Dim product As String = NewProduct()
        Try
            Dim c As New ctrlXSLEasy(product)
            ' The first construction for a product starts the trial and stores today's date as
            ' yyyy-MM-dd.
            Assert.True(c.CanRun)
            Assert.True(c.isTrial)
            Assert.Equal(Date.Today.ToString("yyyy-MM-dd"), GetSetting(product, "Licence", "TrialStart"))
            ' Moving the start TRIAL_DAYS - 1 days back is still inside the trial. One more day
            ' ends CanRun, but isTrial stays True.
            SaveSetting(product, "Licence", "TrialStart", Date.Today.AddDays(-(ctrlXSLEasy.TRIAL_DAYS - 1)).ToString("yyyy-MM-dd"))
            Assert.True(New ctrlXSLEasy(product).CanRun)
            SaveSetting(product, "Licence", "TrialStart", Date.Today.AddDays(-ctrlXSLEasy.TRIAL_DAYS).ToString("yyyy-MM-dd"))
            Assert.False(New ctrlXSLEasy(product).CanRun)
            Assert.True(New ctrlXSLEasy(product).isTrial)
        Finally
            DeleteSetting(product)
        End Try
    End Sub

    <Fact>
    Public Sub RegistrationWindowRefusesAKeyAndStoresNothing()
        Dim product As String = NewProduct()
        Dim terms As String = Path.Combine(MappingControlTests.TempDir(), "License.rtf")
        ' A minimal RTF document used as the terms shown in the window.
        File.WriteAllText(terms, "{\rtf1\ansi Licence terms of the test.\par}")
        Try
            Dim c As New ctrlXSLEasy(product)
            c.LicenseTermsPath = terms
            Dim message As String = "", shownTerms As String = ""
            ' The driver reads the shown terms, types a key, presses Register, reads the message
            ' and closes the window.
            Using d As New DialogDriver(Sub(f As Form)
                                            Dim reg As frmRegistration = CType(f, frmRegistration)
                                            shownTerms = reg.rtbTerms.Text
                                            reg.txtKey.Text = "ABCD-EFGH-IJKL-MNOP"
                                            reg.btnRegister.PerformClick()
                                            message = reg.lblMessage.Text
                                            reg.Close()
                                        End Sub)
                c.ShowRegistrationWindow()
            End Using
            Assert.Contains("Licence terms of the test.", shownTerms)
            Assert.Equal("The key is not valid.", message)
            Assert.True(c.isTrial)
            ' The only setting in the section is still the one written when the trial started, so
            ' the refused key stored nothing.
            Assert.Equal(1, GetAllSettings(product, "Licence").GetLength(0))
        Finally
            DeleteSetting(product)
        End Try
    End Sub

End Class
