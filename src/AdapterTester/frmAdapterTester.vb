Imports System.Xml
Imports JALVAVEL.Components.AdapterFramework

''' <summary>
''' Test bench for adapter plug-ins: configures a new source or target adapter, or a saved .xac,
''' in the wizard, shows the adapter's XML, and runs a target adapter on an XML file.
''' </summary>
Public Class frmAdapterTester
    Inherits Form

    Private WithEvents rbSource As New RadioButton With {.Text = "Source", .Checked = True, .Width = 70}
    Private WithEvents rbTarget As New RadioButton With {.Text = "Target", .Width = 70}
    Private WithEvents btnNew As New Button With {.Text = "New adapter...", .Width = 110}
    Private WithEvents btnOpen As New Button With {.Text = "Open .xac...", .Width = 110}
    Private WithEvents btnRun As New Button With {.Text = "Run on XML file...", .Width = 130, .Enabled = False}
    Private txtResult As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill}
    ''' <summary>
    ''' Set only when the wizard closes with OK, and Run is enabled only when it holds a target
    ''' adapter, so btnRun_Click never reaches an empty adapter.
    ''' </summary>
    Private m_Adapter As AdapterInstance

    Public Sub New()
        Text = "Adapter Tester"
        Size = New Size(640, 480)
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        bar.Controls.AddRange(New Control() {rbSource, rbTarget, btnNew, btnOpen, btnRun})
        Controls.Add(txtResult)
        ' The bar is added after the Fill text box so that its Top docking is laid out first and
        ' the text box fills only the space below it.
        Controls.Add(bar)
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        Dim frm As New frmConfiguration
        AddHandler frm.ErrorOccured, AddressOf ShowError
        ' The radio buttons decide whether the wizard lists source or target adapters.
        frm.FillAdapterList(If(rbSource.Checked, ETypeOfAdapter.Source, ETypeOfAdapter.Target))
        ShowResult(frm)
    End Sub

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        Dim dlg As New OpenFileDialog With {.Filter = "XML Adapter Configuration (*.xac)|*.xac"}
        If dlg.ShowDialog() <> DialogResult.OK Then Return
        Dim frm As New frmConfiguration
        AddHandler frm.ErrorOccured, AddressOf ShowError
        frm.LoadConfiguration(dlg.FileName)
        ' The wizard opens only when FillExistingAdapter returns True; a failed load has already
        ' been reported through ErrorOccured.
        If frm.FillExistingAdapter() Then ShowResult(frm)
    End Sub

    ' Finish saves the .xac, runs the adapter with Nothing and leaves its XML in XMLResult.
    Private Sub ShowResult(ByVal frm As frmConfiguration)
        ' Cancel leaves the previous adapter, text and Run button unchanged.
        If frm.ShowDialog() = DialogResult.OK Then
            m_Adapter = frm.m_CurrentAdapter
            txtResult.Text = frm.XMLResult.OuterXml
            ' Only a target adapter takes a document to write, so Run stays off for source
            ' adapters.
            btnRun.Enabled = m_Adapter.instance.isTarget
        End If
    End Sub

    Private Sub btnRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRun.Click
        Dim dlg As New OpenFileDialog With {.Filter = "XML Document (*.xml)|*.xml|All files (*.*)|*.*"}
        If dlg.ShowDialog() <> DialogResult.OK Then Return
        Try
            Dim doc As New XmlDocument
            doc.Load(dlg.FileName)
            ' The returned document is ignored, and the status line replaces the XML shown. A
            ' malformed file or an adapter exception is reported by ShowError instead.
            m_Adapter.instance.PerformAction(doc)
            txtResult.Text = m_Adapter.instance.Name & " ran on " & dlg.FileName
        Catch ex As Exception
            ShowError("frmAdapterTester", "btnRun_Click", ex)
        End Try
    End Sub

    Private Sub ShowError(ByVal sModuleName As String, ByVal sFunctionName As String, ByVal ex As Exception)
        ' AppendText keeps earlier messages, so errors from the wizard and from runs build up in
        ' the box.
        txtResult.AppendText(sModuleName & "." & sFunctionName & ": " & ex.Message & vbNewLine)
    End Sub

End Class
