' Runs a step-by-step wizard: the user picks an XML adapter plugin, works through the
' configuration pages the adapter supplies, chooses a file to save the configuration to, and then
' runs the adapter once. FillAdapterList or FillExistingAdapter must be called first to fill the
' step list. ShowStep then swaps the matching control into pnlConfiguration, while pnlLeft shows
' one highlighted label row per step. The chosen adapter lives in m_CurrentAdapter, and its
' ToggleNextButton event lets each page enable or disable Next. On Finish the configuration is
' saved and passed back to the adapter's Init, and the XmlDocument from PerformAction is left in
' XMLResult with DialogResult OK.
Imports System.Reflection
Imports System.Resources
Imports SoftProject.XAF.Public
Imports System.Windows.Forms
Imports System.Xml
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Public Class frmConfiguration

    ''******************************************************************
    '' local names
    ''******************************************************************
    Private Const sModuleName As String = "frmConfiguration"


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''******************************************************************
    '' Events
    ''******************************************************************

    ''' -----------------------------------------------------------------------------
    ''' <exclude/>
    ''' -----------------------------------------------------------------------------
    Public Event ErrorOccured(ByVal sModuleName As String, ByVal sFunctionName As String, ByVal ex As Exception)

    ''******************************************************************
    '' local variables
    ''******************************************************************


    Private ActualStepNumber As Integer = 0
    ''' <summary>
    ''' Holds the document returned by the adapter's PerformAction after Finish; it stays an empty
    ''' document if the dialog ends any other way.
    ''' </summary>
    Public XMLResult As New System.Xml.XmlDocument

    ''' <summary>
    ''' Total number of wizard steps, counting the selection page when it is in use and the final
    ''' save page; 1-based like ActualStepNumber.
    ''' </summary>
    Private m_steps As Integer = 0
    ''' <summary>
    ''' 1-based Collection of step titles, where entry n labels step n in pnlLeft; InitDialog reads
    ''' entries 1 to m_steps, so it needs at least that many.
    ''' </summary>
    Private m_stepdescription As Collection = New Collection
    Private m_FoundPluginTypes As ArrayList
    ''' <summary>
    ''' Control shown for step 1 when the selection page is in use.
    ''' </summary>
    Private m_FirstStep As System.Windows.Forms.Control
    ''' <summary>
    ''' Control shown for the last step, the page where the save path is chosen.
    ''' </summary>
    Private m_LastStep As System.Windows.Forms.Control
    ''' <summary>
    ''' Set by InitFirstStep; makes ShowStep treat step 1 as the selection page and shift adapter
    ''' page numbers down by one.
    ''' </summary>
    Private m_IsFirstStep As Boolean = False


#Region " Private Methods "

    ''' <summary>
    ''' Resets the wizard to a single step, the adapter selection page, and disables Next until an
    ''' adapter is chosen; callers follow it with InitDialog to redraw the left panel.
    ''' </summary>
    Private Sub InitFirstStep()
        Try
            m_stepdescription = Nothing
            m_stepdescription = New Collection
            m_steps = 1
            m_stepdescription.Add("Select Adapter")
            m_FirstStep = pnlSelectAdapter
            m_IsFirstStep = True
            pnlSelectAdapter.Visible = True

            btnNext.Enabled = False
            AcceptButton = Nothing
            btnPrevious.Focus()
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "InitFirstStep", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the step list in pnlLeft from m_steps and m_stepdescription, then shows step 1.
    ''' Each step gets two labels tagged with its step number: a bold title at x=10 and a wider
    ''' blank label at x=0. The title is added first, so it stays in front, and ShowStep can colour
    ''' the whole row. Rows are 60 pixels apart starting at y=8, so step 3 sits at y=128.
    ''' </summary>
    Private Sub InitDialog()
        Try
            Dim counter As Integer
            Dim ypos As Integer = 8


            ' Takes the count first and always disposes index 0, because each Dispose removes it
            ' and shifts the remaining controls down. A header's own font goes with it.
            counter = pnlLeft.Controls.Count
            Do Until counter < 1
                If pnlLeft.Controls(0).Font IsNot pnlLeft.Font Then pnlLeft.Controls(0).Font.Dispose()
                pnlLeft.Controls(0).Dispose()
                counter = counter - 1
            Loop
            pnlLeft.Refresh()


            For counter = 1 To m_steps

                Dim lHeader As New Label
                lHeader.ForeColor = Color.White
                lHeader.Size = New Size(130, 56)
                lHeader.TextAlign = ContentAlignment.MiddleLeft

                lHeader.Font = New Font("Arial", 10, FontStyle.Bold)
                ' Indexing past the end of the Collection throws, and the error goes to
                ' ErrorOccured with the list only partly built.
                lHeader.Text = CStr(m_stepdescription(counter))
                lHeader.Tag = counter
                lHeader.Location = New System.Drawing.Point(10, ypos)
                pnlLeft.Controls.Add(lHeader)

                Dim lnext As New Label
                lnext.Size = New Size(152, 56)
                lnext.Text = ""
                lnext.Tag = counter
                lnext.Location = New System.Drawing.Point(0, ypos)
                pnlLeft.Controls.Add(lnext)

                ypos = ypos + 60
            Next
            ' With zero steps nothing is shown, and pnlConfiguration keeps whatever it held
            ' before.
            If m_steps > 0 Then
                ShowStep(1)
            End If
            lvwAdapters.Focus()
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "InitDialog", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a page's request to enable or disable Next. Before the last step it also restores
    ''' the Next caption and clears the Finish tag. Enter is mapped to Next only while Next is
    ''' enabled.
    ''' </summary>
    Private Sub NextButtonState(ByVal enabled As Boolean)
        Try
            If ActualStepNumber < m_steps Then
                btnNext.Text = "Next   >"
                btnNext.Tag = ""
            End If
            btnNext.Enabled = enabled
            If enabled Then
                AcceptButton = btnNext
                btnNext.Focus()
            Else
                AcceptButton = Nothing
            End If
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "NextButtonState", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes stepnumber current: colours its row in pnlLeft, empties pnlConfiguration and docks the
    ''' step's control there. With the selection page, an adapter with 3 pages gives m_steps 5: step
    ''' 1 is pnlSelectAdapter, steps 2 to 4 ask the adapter for pages 1 to 3, and step 5 is the save
    ''' panel. Without the selection page, m_steps is 4 and steps 1 to 3 map straight to pages 1 to
    ''' 3.
    ''' </summary>
    Private Sub ShowStep(ByVal stepnumber As Integer)
        Try
            Dim lCtrl As System.Windows.Forms.Control
            Dim lControl As System.Windows.Forms.Control
            Dim i As Integer
            ActualStepNumber = stepnumber

            If ActualStepNumber > 1 Then
                btnPrevious.Enabled = True
            Else
                btnPrevious.Enabled = False
            End If

            'Seems something was added in the meantime and befor the for loop broke the loop with a object reference error
            For Each lCtrl In pnlLeft.Controls
                If TypeOf lCtrl Is Label Then
                    lCtrl.BackColor = Color.Black
                    lCtrl.ForeColor = Color.White
                    ' Both labels of a row carry the same tag, so the title and its background
                    ' label are highlighted together.
                    If CInt(lCtrl.Tag) = stepnumber Then
                        lCtrl.BackColor = Color.WhiteSmoke
                        lCtrl.ForeColor = Color.Black
                    End If
                End If
            Next

            ' Controls are removed, not disposed, so adapter pages and the fixed panels can be
            ' shown again when the user returns to them.
            i = pnlConfiguration.Controls.Count
            Do Until i < 1
                pnlConfiguration.Controls.Remove(pnlConfiguration.Controls(0))
                i = i - 1
            Loop

            If m_IsFirstStep = True Then
                If ActualStepNumber = 1 Then

                    lControl = m_FirstStep
                    ' On the selection page, Next depends only on whether an adapter has been
                    ' chosen.
                    If m_CurrentAdapter.instance Is Nothing = False Then
                        btnNext.Enabled = True
                        AcceptButton = btnNext
                        btnNext.Focus()
                    Else
                        btnNext.Enabled = False
                        AcceptButton = Nothing
                    End If
                Else
                    If ActualStepNumber = m_steps Then
                        lControl = m_LastStep
                    Else
                        ' Adapter pages are numbered from 1, while step 1 here is the selection
                        ' page, hence the minus one.
                        lControl = m_CurrentAdapter.instance.GetConfigurationStep(stepnumber - 1)
                    End If
                End If
            Else
                If ActualStepNumber = m_steps Then
                    lControl = m_LastStep
                Else
                    lControl = m_CurrentAdapter.instance.GetConfigurationStep(stepnumber)
                End If
            End If
            pnlConfiguration.Controls.Add(lControl)
            lControl.Dock = DockStyle.Fill
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "ShowStep", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Steps back one page. Next is disabled first, so the earlier page must enable it again,
    ''' either through ToggleNextButton or through ShowStep's check on step 1.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Try
            If ActualStepNumber > 1 Then
                ActualStepNumber -= 1
                btnNext.Enabled = False
                AcceptButton = Nothing
                btnPrevious.Focus()
                ShowStep(ActualStepNumber)
                If ActualStepNumber = 1 Then
                    btnNext.Text = "Next   >"
                    btnNext.Tag = ""
                End If
            End If
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "btnPrevious_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Either advances one step or, when already on the last step with the Finish tag set, runs the
    ''' adapter. The current directory is captured before the Try so that both the success path and
    ''' the error path can restore it.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim currentDir As String = Directory.GetCurrentDirectory
        Try

            If ActualStepNumber < m_steps Then
                ActualStepNumber += 1
                btnNext.Enabled = False
                AcceptButton = Nothing
                btnPrevious.Focus()
                ShowStep(ActualStepNumber)

                ' On arriving at the save page, Finish is usable only once a save path exists, and
                ' the tag set here lets the next click take the run branch.
                If ActualStepNumber = m_steps Then
                    If lblPathToSave.Text = "" Then
                        btnNext.Enabled = False
                        btnPrevious.Focus()
                        AcceptButton = Nothing
                    Else
                        btnNext.Enabled = True
                        btnNext.Focus()
                        AcceptButton = btnNext
                    End If
                    btnNext.Text = "Finish"
                    btnNext.Tag = "Finish"
                End If
            Else
                ' Reached only when ActualStepNumber already equals m_steps; the tag check means
                ' the run starts only after the save page has set it.
                If CStr(btnNext.Tag) = "Finish" Then
                    'Configuration is done.
                    'change to saves directory
                    ' The current directory is the save file's folder while the adapter is
                    ' configured and run.
                    Directory.SetCurrentDirectory(Path.GetDirectoryName(lblPathToSave.Text))

                    Dim Config As Object
                    ' The same configuration object is first saved and then handed to Init, so the
                    ' run uses what was written.
                    Config = m_CurrentAdapter.instance.GetConfiguration
                    ' OpenFile opens the file named in FileName, so the path shown on the save
                    ' page is the one written to.
                    SaveFileDialog1.FileName = lblPathToSave.Text
                    SaveConfiguration(m_CurrentAdapter.AssemblyName, m_CurrentAdapter.ClassName, Config, SaveFileDialog1.OpenFile)
                    m_CurrentAdapter.instance.Init(Config)

                    ' PerformAction is called with Nothing, and its XmlDocument becomes the
                    ' dialog's result.
                    XMLResult = m_CurrentAdapter.instance.PerformAction(Nothing)
                    DialogResult = DialogResult.OK
                    Close()
                    Directory.SetCurrentDirectory(currentDir)
                End If
            End If
        Catch ex As Exception
            ' Errors here are shown to the user and the dialog is closed, instead of raising
            ' ErrorOccured. The current directory is set back first.
            Directory.SetCurrentDirectory(currentDir)
            MsgBox("Error executing target adapter. Message: " + vbNewLine + ex.Message, MsgBoxStyle.Critical, "xsl:easy")
            Close()
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Sets up the wizard for the adapter already held in m_CurrentAdapter, without the selection
    ''' page: its pages become steps 1 to n and the save page step n+1, so 3 pages give m_steps 4.
    ''' It expects m_IsFirstStep to be False, so that ShowStep does not offset page numbers. After
    ''' an error it raises ErrorOccured and returns the Boolean default, False.
    ''' </summary>
    Public Function FillExistingAdapter() As Boolean
        Try
            Dim i As Integer
            ' Subscribes the form to this adapter's ToggleNextButton so its pages can drive the
            ' Next button.
            AddHandler m_CurrentAdapter.instance.ToggleNextButton, AddressOf Adapter_ChangeNextButton

            m_steps = m_CurrentAdapter.instance.ConfigurationSteps

            m_stepdescription = New Collection
            For i = 1 To m_steps
                m_stepdescription.Add(m_CurrentAdapter.instance.GetStepDescription(i))
            Next
            m_stepdescription.Add("Save Configuration")
            m_LastStep = pnlSaveConfiguration
            m_steps += 1

            InitDialog()
            Return True
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "FillExistingAdapter", ex)
        End Try
    End Function

    ''' <summary>
    ''' Lists the plugins found in the application's startup folder: non-target adapters for Source,
    ''' target adapters for Target, and none for any other value. Every found type is instantiated
    ''' before the filter is applied, and each kept instance is stored in its list item's Tag. The
    ''' wizard is then reset to the selection page alone.
    ''' </summary>
    Public Sub FillAdapterList(ByVal TypeOfAdapter As ETypeOfAdapter)
        Try
            Dim lItem As ListViewItem

            lvwAdapters.Items.Clear()

            Dim PluginFinder As PlugginFinder
            PluginFinder = New PlugginFinder()


            m_FoundPluginTypes = PluginFinder.SearchPath(Application.StartupPath)


            Dim AssemblyType As ValidImpl
            For Each AssemblyType In m_FoundPluginTypes
                Dim AdapterInst As AdapterInstance
                AdapterInst = New AdapterInstance

                ' Activator.CreateInstance needs a public parameterless constructor; a type
                ' without one throws, which ends the whole scan through ErrorOccured.
                AdapterInst.instance = CType(Activator.CreateInstance(AssemblyType.Type), IXmlAdapter)
                AdapterInst.AssemblyName = AssemblyType.AssemblyFileName
                AdapterInst.ClassName = AssemblyType.ClassName

                If TypeOfAdapter = ETypeOfAdapter.Source Then
                    If AdapterInst.instance.isTarget = False Then
                        'ok
                    Else
                        Continue For
                    End If
                ElseIf TypeOfAdapter = ETypeOfAdapter.Target Then
                    If AdapterInst.instance.isTarget = True Then
                        'ok
                    Else
                        Continue For
                    End If
                Else
                    Continue For
                End If

                ' Every listed adapter is wired up, not only the one later selected, so any of
                ' them raising ToggleNextButton changes Next.
                AddHandler AdapterInst.instance.ToggleNextButton, AddressOf Adapter_ChangeNextButton

                lItem = New ListViewItem
                lItem.Tag = AdapterInst
                lItem.Text = AdapterInst.instance.Name
                lvwAdapters.Items.Add(lItem)
            Next
            InitFirstStep()
            InitDialog()
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "FillAdapterList", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to the list selection. ListView also raises this event when the selection is cleared,
    ''' for example when moving from one item to another, and that case takes the else branch.
    ''' </summary>
    Private Sub lvwAdapters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwAdapters.SelectedIndexChanged
        Try
            Dim i As Integer
            If lvwAdapters.SelectedItems.Count > 0 Then
                ' Clearing the save path keeps Finish disabled until a file is chosen for this
                ' adapter.
                lblPathToSave.Text = ""
                InitFirstStep()

                ' Fields are copied from the item's AdapterInstance into m_CurrentAdapter, which
                ' ShowStep and btnNext_Click read.
                m_CurrentAdapter.instance = CType(lvwAdapters.SelectedItems(0).Tag, AdapterInstance).instance
                m_CurrentAdapter.AssemblyName = CType(lvwAdapters.SelectedItems(0).Tag, AdapterInstance).AssemblyName
                m_CurrentAdapter.ClassName = CType(lvwAdapters.SelectedItems(0).Tag, AdapterInstance).ClassName


                m_steps = m_CurrentAdapter.instance.ConfigurationSteps

                ' InitFirstStep left "Select Adapter" as entry 1, so adapter titles start at entry
                ' 2; with 3 pages the Collection ends up with 5 entries.
                For i = 1 To m_steps
                    m_stepdescription.Add(m_CurrentAdapter.instance.GetStepDescription(i))
                Next
                m_stepdescription.Add("Save Configuration")
                m_LastStep = pnlSaveConfiguration

                ' Adds 2 for the selection page and the save page, so 3 adapter pages give m_steps
                ' 5.
                m_steps += 2

                InitDialog()
                btnNext.Enabled = True
                btnNext.Focus()
                AcceptButton = btnNext

                lblDescription.Text = m_CurrentAdapter.instance.Description
            Else
                btnNext.Enabled = False
                btnPrevious.Focus()
                AcceptButton = Nothing
                ' With no adapter set, ShowStep's step 1 check keeps Next disabled.
                m_CurrentAdapter.instance = Nothing
                InitFirstStep()
                InitDialog()
                lblDescription.Text = ""
            End If
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "lvwAdapters_SelectedIndexChanged", ex)
        End Try

    End Sub

#End Region

#Region " Event Methods "

    ''******************************************************************
    '' Event Handlers
    ''******************************************************************

    ' Handles events from current adapter instance
    Private Sub Adapter_ChangeNextButton(ByVal enabled As Boolean)
        Try
            NextButtonState(enabled)

        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "Adapter_ChangeNextButton", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the save file. A chosen path enables Finish at once; cancelling the dialog leaves the
    ''' earlier path and button state unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                lblPathToSave.Text = SaveFileDialog1.FileName

                btnNext.Enabled = True
                btnNext.Focus()
                AcceptButton = btnNext
            End If


        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "btnBrowse_Click", ex)
        End Try
    End Sub


#Region " Keyboard handling "

    ' Wählt automatisch den ausgewählten Button 
    Private Sub lvwAdapters_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwAdapters.DoubleClick
        Try
            ' PerformClick does nothing while Next is disabled, so a double-click advances only
            ' when the current step allows it.
            If lvwAdapters.SelectedItems.Count > 0 Then
                btnNext.PerformClick()
            End If

        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "lvwAdapters_DoubleClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' While a wizard button has focus, N or F presses Next and B presses Previous; the three
    ''' button handlers behave the same.
    ''' </summary>
    Private Sub btnNext_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnNext.KeyDown
        Select Case e.KeyCode
            Case Keys.N, Keys.F
                btnNext.PerformClick()
            Case Keys.B
                btnPrevious.PerformClick()
        End Select
    End Sub
    Private Sub btnPrevious_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnPrevious.KeyDown
        Select Case e.KeyCode
            Case Keys.N, Keys.F
                btnNext.PerformClick()
            Case Keys.B
                btnPrevious.PerformClick()
        End Select
    End Sub
    Private Sub btnCancel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnCancel.KeyDown
        Select Case e.KeyCode
            Case Keys.N, Keys.F
                btnNext.PerformClick()
            Case Keys.B
                btnPrevious.PerformClick()
        End Select
    End Sub

    ''' <summary>
    ''' In the list only N and B are handled, and only while an item is selected.
    ''' </summary>
    Private Sub lvwAdapters_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwAdapters.KeyDown
        If lvwAdapters.SelectedItems.Count > 0 Then
            Select Case e.KeyCode
                Case Keys.N
                    btnNext.PerformClick()
                Case Keys.B
                    btnPrevious.PerformClick()
            End Select
        End If
    End Sub
#End Region

    Private Sub frmConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region

End Class
