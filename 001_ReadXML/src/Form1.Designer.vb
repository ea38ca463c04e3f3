Namespace ReadXML
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.cmdSelectReportingScheme = New System.Windows.Forms.ComboBox()
        Me.cntSelectedElementName = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser_Image = New System.Windows.Forms.WebBrowser()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cntSelectedExemplar = New System.Windows.Forms.LinkLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cntExemplarsLink = New System.Windows.Forms.LinkLabel()
        Me.cntTemplatesLink = New System.Windows.Forms.LinkLabel()
        Me.cntExemplarsListView = New System.Windows.Forms.ListView()
        Me.Identifier = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.EntityName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Generator2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Instance2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Level2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Network2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Rendering2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cntListViewTemplates = New System.Windows.Forms.ListView()
        Me.Title = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Link = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.cntRadioButtonTree = New System.Windows.Forms.RadioButton()
        Me.cntRadioButtonList = New System.Windows.Forms.RadioButton()
        Me.cntGroupBoxView = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cntGroupBoxView.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(320, 68)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(43, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Load"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TreeView
        '
        Me.TreeView.Location = New System.Drawing.Point(6, 92)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.Size = New System.Drawing.Size(357, 663)
        Me.TreeView.TabIndex = 2
        '
        'cmdSelectReportingScheme
        '
        Me.cmdSelectReportingScheme.FormattingEnabled = True
        Me.cmdSelectReportingScheme.Items.AddRange(New Object() {"US GAAP", "IFRS", "IFRS (Abridged)", "XASB"})
        Me.cmdSelectReportingScheme.Location = New System.Drawing.Point(173, 68)
        Me.cmdSelectReportingScheme.Name = "cmdSelectReportingScheme"
        Me.cmdSelectReportingScheme.Size = New System.Drawing.Size(143, 21)
        Me.cmdSelectReportingScheme.TabIndex = 3
        Me.cmdSelectReportingScheme.Text = "XASB"
        Me.ToolTip1.SetToolTip(Me.cmdSelectReportingScheme, resources.GetString("cmdSelectReportingScheme.ToolTip"))
        '
        'cntSelectedElementName
        '
        Me.cntSelectedElementName.Location = New System.Drawing.Point(6, 761)
        Me.cntSelectedElementName.Name = "cntSelectedElementName"
        Me.cntSelectedElementName.Size = New System.Drawing.Size(357, 20)
        Me.cntSelectedElementName.TabIndex = 4
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(173, 42)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(190, 20)
        Me.TextBox1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(99, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Search/filter:"
        '
        'WebBrowser
        '
        Me.WebBrowser.Location = New System.Drawing.Point(865, 92)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(904, 689)
        Me.WebBrowser.TabIndex = 9
        '
        'WebBrowser_Image
        '
        Me.WebBrowser_Image.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser_Image.Location = New System.Drawing.Point(369, 208)
        Me.WebBrowser_Image.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser_Image.Name = "WebBrowser_Image"
        Me.WebBrowser_Image.Size = New System.Drawing.Size(483, 328)
        Me.WebBrowser_Image.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(369, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Templates for selected disclosure:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(877, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Exemplar rendering of selected exemplar:"
        '
        'cntSelectedExemplar
        '
        Me.cntSelectedExemplar.AutoSize = True
        Me.cntSelectedExemplar.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.cntSelectedExemplar.LinkColor = System.Drawing.Color.Silver
        Me.cntSelectedExemplar.Location = New System.Drawing.Point(877, 58)
        Me.cntSelectedExemplar.Name = "cntSelectedExemplar"
        Me.cntSelectedExemplar.Size = New System.Drawing.Size(130, 13)
        Me.cntSelectedExemplar.TabIndex = 13
        Me.cntSelectedExemplar.TabStop = True
        Me.cntSelectedExemplar.Text = "Please select an exemplar"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(369, 578)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(166, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Exemplars for selected disclosure:"
        '
        'cntExemplarsLink
        '
        Me.cntExemplarsLink.AutoSize = True
        Me.cntExemplarsLink.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.cntExemplarsLink.LinkColor = System.Drawing.Color.Silver
        Me.cntExemplarsLink.Location = New System.Drawing.Point(369, 539)
        Me.cntExemplarsLink.MaximumSize = New System.Drawing.Size(475, 0)
        Me.cntExemplarsLink.Name = "cntExemplarsLink"
        Me.cntExemplarsLink.Size = New System.Drawing.Size(130, 13)
        Me.cntExemplarsLink.TabIndex = 18
        Me.cntExemplarsLink.TabStop = True
        Me.cntExemplarsLink.Text = "Please select an exemplar"
        '
        'cntTemplatesLink
        '
        Me.cntTemplatesLink.AutoSize = True
        Me.cntTemplatesLink.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.cntTemplatesLink.LinkColor = System.Drawing.Color.Silver
        Me.cntTemplatesLink.Location = New System.Drawing.Point(369, 42)
        Me.cntTemplatesLink.MaximumSize = New System.Drawing.Size(475, 0)
        Me.cntTemplatesLink.Name = "cntTemplatesLink"
        Me.cntTemplatesLink.Size = New System.Drawing.Size(122, 13)
        Me.cntTemplatesLink.TabIndex = 19
        Me.cntTemplatesLink.TabStop = True
        Me.cntTemplatesLink.Text = "Please select a template"
        '
        'cntExemplarsListView
        '
        Me.cntExemplarsListView.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cntExemplarsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Identifier, Me.EntityName, Me.Generator2, Me.Instance2, Me.Level2, Me.Network2, Me.Rendering2})
        Me.cntExemplarsListView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cntExemplarsListView.FullRowSelect = True
        Me.cntExemplarsListView.GridLines = True
        Me.cntExemplarsListView.Location = New System.Drawing.Point(369, 594)
        Me.cntExemplarsListView.Name = "cntExemplarsListView"
        Me.cntExemplarsListView.Size = New System.Drawing.Size(483, 187)
        Me.cntExemplarsListView.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.cntExemplarsListView, "Exemplars; click item in list to show the exemplar in the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "browser control.  Double c" & _
        "lick an item in the list" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to show all available fields of information.")
        Me.cntExemplarsListView.UseCompatibleStateImageBehavior = False
        Me.cntExemplarsListView.View = System.Windows.Forms.View.Details
        '
        'Identifier
        '
        Me.Identifier.Text = "Identifier"
        '
        'EntityName
        '
        Me.EntityName.Text = "Entity Name"
        Me.EntityName.Width = 180
        '
        'Generator2
        '
        Me.Generator2.Text = "Generator"
        Me.Generator2.Width = 180
        '
        'Instance2
        '
        Me.Instance2.Text = "Instance"
        Me.Instance2.Width = 180
        '
        'Level2
        '
        Me.Level2.Text = "Level"
        Me.Level2.Width = 30
        '
        'Network2
        '
        Me.Network2.Text = "Network"
        Me.Network2.Width = 180
        '
        'Rendering2
        '
        Me.Rendering2.Text = "Rendering"
        Me.Rendering2.Width = 180
        '
        'cntListViewTemplates
        '
        Me.cntListViewTemplates.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cntListViewTemplates.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Title, Me.Link})
        Me.cntListViewTemplates.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cntListViewTemplates.FullRowSelect = True
        Me.cntListViewTemplates.GridLines = True
        Me.cntListViewTemplates.Location = New System.Drawing.Point(369, 92)
        Me.cntListViewTemplates.MultiSelect = False
        Me.cntListViewTemplates.Name = "cntListViewTemplates"
        Me.cntListViewTemplates.Size = New System.Drawing.Size(483, 91)
        Me.cntListViewTemplates.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.cntListViewTemplates, "Templates; click an item in the list to show the image" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the template.  Double c" & _
        "lick to show values for all" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "available fields.")
        Me.cntListViewTemplates.UseCompatibleStateImageBehavior = False
        Me.cntListViewTemplates.View = System.Windows.Forms.View.Details
        '
        'Title
        '
        Me.Title.Text = "Title"
        Me.Title.Width = 180
        '
        'Link
        '
        Me.Link.Text = "Link"
        Me.Link.Width = 180
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(59, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Reporting scheme:"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 784)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1774, 22)
        Me.StatusStrip1.TabIndex = 23
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'cntRadioButtonTree
        '
        Me.cntRadioButtonTree.AutoSize = True
        Me.cntRadioButtonTree.Checked = True
        Me.cntRadioButtonTree.Location = New System.Drawing.Point(6, 19)
        Me.cntRadioButtonTree.Name = "cntRadioButtonTree"
        Me.cntRadioButtonTree.Size = New System.Drawing.Size(47, 17)
        Me.cntRadioButtonTree.TabIndex = 24
        Me.cntRadioButtonTree.TabStop = True
        Me.cntRadioButtonTree.Text = "Tree"
        Me.cntRadioButtonTree.UseVisualStyleBackColor = True
        '
        'cntRadioButtonList
        '
        Me.cntRadioButtonList.AutoSize = True
        Me.cntRadioButtonList.Location = New System.Drawing.Point(6, 42)
        Me.cntRadioButtonList.Name = "cntRadioButtonList"
        Me.cntRadioButtonList.Size = New System.Drawing.Size(41, 17)
        Me.cntRadioButtonList.TabIndex = 25
        Me.cntRadioButtonList.Text = "List"
        Me.cntRadioButtonList.UseVisualStyleBackColor = True
        '
        'cntGroupBoxView
        '
        Me.cntGroupBoxView.Controls.Add(Me.cntRadioButtonTree)
        Me.cntGroupBoxView.Controls.Add(Me.cntRadioButtonList)
        Me.cntGroupBoxView.Location = New System.Drawing.Point(6, 9)
        Me.cntGroupBoxView.Name = "cntGroupBoxView"
        Me.cntGroupBoxView.Size = New System.Drawing.Size(52, 72)
        Me.cntGroupBoxView.TabIndex = 26
        Me.cntGroupBoxView.TabStop = False
        Me.cntGroupBoxView.Text = "View"
        Me.ToolTip1.SetToolTip(Me.cntGroupBoxView, "Click to change between a TREE view of the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TOPICS and the DISCLOURES and a LIST" & _
        " view of only" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the DISCLOSURES.")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(369, 192)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Template image"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1774, 806)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.WebBrowser)
        Me.Controls.Add(Me.cntTemplatesLink)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cntListViewTemplates)
        Me.Controls.Add(Me.cntExemplarsLink)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cntExemplarsListView)
        Me.Controls.Add(Me.WebBrowser_Image)
        Me.Controls.Add(Me.TreeView)
        Me.Controls.Add(Me.cntSelectedExemplar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cntGroupBoxView)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.cntSelectedElementName)
        Me.Controls.Add(Me.cmdSelectReportingScheme)
        Me.Controls.Add(Me.Button1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1790, 845)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1790, 845)
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.Text = "Template and Exemplar Explorer"
        Me.cntGroupBoxView.ResumeLayout(False)
        Me.cntGroupBoxView.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents cmdSelectReportingScheme As System.Windows.Forms.ComboBox
    Friend WithEvents cntSelectedElementName As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser_Image As System.Windows.Forms.WebBrowser
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cntSelectedExemplar As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cntExemplarsLink As System.Windows.Forms.LinkLabel
    Friend WithEvents cntTemplatesLink As System.Windows.Forms.LinkLabel
    Friend WithEvents cntExemplarsListView As System.Windows.Forms.ListView
    Friend WithEvents Identifier As System.Windows.Forms.ColumnHeader
    Friend WithEvents EntityName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Generator2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Instance2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Level2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Network2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Rendering2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cntListViewTemplates As System.Windows.Forms.ListView
    Friend WithEvents Title As System.Windows.Forms.ColumnHeader
    Friend WithEvents Link As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents cntRadioButtonTree As System.Windows.Forms.RadioButton
    Friend WithEvents cntRadioButtonList As System.Windows.Forms.RadioButton
    Friend WithEvents cntGroupBoxView As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label6 As System.Windows.Forms.Label

End Class
End Namespace
