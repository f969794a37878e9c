<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XMLEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XMLEditor))
        Me.CtrlXMLeditor1 = New XMLeditorControl.ctrlXMLeditor
        Me.SuspendLayout()
        '
        'CtrlXMLeditor1
        '
        Me.CtrlXMLeditor1.AutoIndent = False
        Me.CtrlXMLeditor1.Color_attributes = System.Drawing.Color.Red
        Me.CtrlXMLeditor1.Color_Bracket = System.Drawing.Color.Blue
        Me.CtrlXMLeditor1.Color_CData = System.Drawing.Color.Violet
        Me.CtrlXMLeditor1.Color_Comment = System.Drawing.Color.Gray
        Me.CtrlXMLeditor1.Color_DTDSection = System.Drawing.Color.CadetBlue
        Me.CtrlXMLeditor1.Color_elements = System.Drawing.Color.Olive
        Me.CtrlXMLeditor1.Color_InnerText = System.Drawing.Color.Black
        Me.CtrlXMLeditor1.Color_Instruction = System.Drawing.Color.Brown
        Me.CtrlXMLeditor1.Color_Quote = System.Drawing.Color.DarkBlue
        Me.CtrlXMLeditor1.Color_XSLInstruction = System.Drawing.Color.Purple
        Me.CtrlXMLeditor1.CursorPosition = 0
        Me.CtrlXMLeditor1.DisplayedTabWidth = 4
        Me.CtrlXMLeditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlXMLeditor1.Indentation = 1
        Me.CtrlXMLeditor1.IndentChar = XMLeditorControl.ctrlXMLeditor.E_IndentCharacters.eSpace
        Me.CtrlXMLeditor1.InputXML = ""
        Me.CtrlXMLeditor1.Language = "EN"
        Me.CtrlXMLeditor1.Language_File = ""
        Me.CtrlXMLeditor1.Location = New System.Drawing.Point(0, 0)
        Me.CtrlXMLeditor1.Name = "CtrlXMLeditor1"
        Me.CtrlXMLeditor1.RichTextBox_Font = New System.Drawing.Font("Courier New", 10.0!)
        Me.CtrlXMLeditor1.ShowOkMessage = True
        Me.CtrlXMLeditor1.Size = New System.Drawing.Size(612, 479)
        Me.CtrlXMLeditor1.Style = XMLeditorControl.modEditor.EditorStyle.BROWSE
        Me.CtrlXMLeditor1.TabIndex = 0
        Me.CtrlXMLeditor1.Text_ReadOnly = False
        Me.CtrlXMLeditor1.TextColouring = False
        Me.CtrlXMLeditor1.UsedProcessor = XMLeditorControl.ctrlXMLeditor.ProcessorType.Microsoft_MSXML
        Me.CtrlXMLeditor1.WaitForXALANTransform = 1500
        Me.CtrlXMLeditor1.WorkText = ""
        Me.CtrlXMLeditor1.XALAN_FullPath = Nothing
        Me.CtrlXMLeditor1.XSLFOprefix = "fo"
        Me.CtrlXMLeditor1.XSLFOSupport = False
        '
        'XMLEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(612, 479)
        Me.Controls.Add(Me.CtrlXMLeditor1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "XMLEditor"
        Me.Text = "new document.xml"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtrlXMLeditor1 As XMLeditorControl.ctrlXMLeditor

End Class
