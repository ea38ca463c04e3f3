' Builds a browser for a disclosure model. Button1_Click loads the model-structure XML for the
' scheme chosen in cmdSelectReportingScheme and fills TreeView in one of two ways: flat, with
' every disclosure concept under one root, or as the full hierarchy through the recursive
' LoadChildren. Each tree node keeps its XmlNode in Tag, so selecting a node puts its @name into
' cntSelectedElementName. GetTemplates, GetExemplarsList and GetExemplarsForDisclosure then read
' that name, with colons turned into underscores, to find matching referenceLink elements in
' further XML files. Their rows fill two list views, clicking rows drives the two web browser
' controls, and the link labels open http or https addresses outside the form.
Namespace ReadXML
Public Class Form1
    ''' <summary>
    ''' Holds the model-structure document from the last load; each Button1_Click replaces it, and
    ''' the tree nodes built from it keep its nodes through Tag.
    ''' </summary>
    Public oDocument As Xml.XmlDocument
    ''' <summary>
    ''' Root of the tree built by the last load; in flat mode every disclosure node is added
    ''' directly beneath it.
    ''' </summary>
    Public oTreeViewNode As TreeNode
    ''' <summary>
    ''' Nodes.Clear comes after the load, so a load that throws leaves the previous tree in place;
    ''' any exception ends the rebuild and is shown in a message box.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            WebBrowser.Navigate("http://reporting-models-app.example/TemplateExplorer.html")
            ' Image positions matter: index 0 is used for the root, headings and topics, and index
            ' 1 for disclosures.
            Dim ImageList1 As New ImageList()
            ImageList1.ImageSize = New Size(12, 12)
            ImageList1.Images.Add(New System.Drawing.Icon(SystemIcons.Shield, New Size(16, 16)))
            ImageList1.Images.Add(New System.Drawing.Icon(SystemIcons.Information, New Size(16, 16)))
            ImageList1.Images.Add(New System.Drawing.Icon(SystemIcons.Exclamation, New Size(16, 16)))
            oDocument = New Xml.XmlDocument
            ' A scheme text matching no Case leaves oDocument empty, so the root lookup below
            ' returns Nothing and reading its label throws into the Catch after the tree has been
            ' cleared.
            Select Case cmdSelectReportingScheme.Text
                Case "US GAAP"
                    oDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/us-gaap/Disclosures/disclosures_ModelStructure.xml")
                Case "IFRS"
                    oDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/Disclosures/disclosures_ModelStructure.xml")
                Case "IFRS (Abridged)"
                    oDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/Disclosures/disclosures_ModelStructure2.xml")
                Case "XASB"
                    oDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/xasb/Disclosures/disclosures_ModelStructure.xml")
            End Select
            TreeView.Nodes.Clear()
            TreeView.FullRowSelect = True
            TreeView.ItemHeight = 18
            TreeView.ImageList = ImageList1
            ' The root is the concept named topics:FinancialReport; its label becomes the root
            ' text, and the XmlNode itself goes into Tag for TreeView_AfterSelect.
            Dim oNode As Xml.XmlNode = oDocument.SelectSingleNode("//Concept[@name='topics:FinancialReport']")
            oTreeViewNode = New System.Windows.Forms.TreeNode
            oTreeViewNode.ImageIndex = 0
            oTreeViewNode.Text = oNode.SelectSingleNode("./@label").InnerText
            oTreeViewNode.BackColor = Color.LightBlue
            oTreeViewNode.NodeFont = New Font("Arial", 8, FontStyle.Regular)
            oTreeViewNode.Expand()
            oTreeViewNode.Tag = oNode
            TreeView.Nodes.Add(oTreeViewNode)
            ' When unchecked, the tree is a flat list of concepts whose dataType is the disclosure
            ' item type, taken from anywhere in the document in document order. When checked, the
            ' XML children are walked so the tree mirrors the model's nesting.
            Select Case cntRadioButtonTree.Checked
                Case False
                    Dim oDisclosureNodes As Xml.XmlNodeList = oDocument.SelectNodes("//Concept[@dataType='disclosures:disclosureItemType']")
                    For Each oDisclosureNode As Xml.XmlNode In oDisclosureNodes
                        Dim oTreeViewSubNode As TreeNode = New TreeNode
                        ' A disclosure concept without a label attribute makes SelectSingleNode
                        ' return Nothing and throws, which ends the whole loop in the outer Catch.
                        oTreeViewSubNode.Text = oDisclosureNode.SelectSingleNode("@label").InnerText
                        oTreeViewSubNode.ImageIndex = 1
                        oTreeViewSubNode.NodeFont = New Font("Arial", 8, FontStyle.Regular)
                        TreeView.Refresh()
                        oTreeViewSubNode.Tag = oDisclosureNode
                        oTreeViewNode.Nodes.Add(oTreeViewSubNode)
                    Next
                    oTreeViewNode.Expand()
                Case True
                    LoadChildren(oNode, oTreeViewNode)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Works depth-first: each child XML node becomes a tree node under oParentTreeviewNode, and
    ''' its own children are added before the next sibling. A child without a label throws; this
    ''' call's Catch reports it and skips the remaining siblings at this level, while the calling
    ''' level carries on with its own next child.
    ''' </summary>
    Private Sub LoadChildren(ByRef oParentNode As Xml.XmlNode, ByRef oParentTreeviewNode As TreeNode)
        Try
            Dim oSubNodes As Xml.XmlNodeList = oParentNode.ChildNodes
            For Each oSubNode As Xml.XmlNode In oSubNodes
                Dim oTreeViewSubNode As TreeNode = New TreeNode
                oTreeViewSubNode.Text = oSubNode.SelectSingleNode("@label").InnerText
                Try
                    ' The inner Try covers only styling. A missing @dataType throws here and is
                    ' swallowed, so the node is still added without a set image or font, while an
                    ' unlisted dataType is tinted pale green.
                    Dim strDataType As String = oSubNode.SelectSingleNode("@dataType").InnerText
                    Select Case strDataType
                        Case "topics:headingItemType"
                            oTreeViewSubNode.ImageIndex = 0
                            oTreeViewSubNode.NodeFont = New Font("Arial", 8, FontStyle.Regular)
                            TreeView.Refresh()
                            ' Only heading children expand their parent node; topic and disclosure
                            ' children leave the parent as it is.
                            oParentTreeviewNode.Expand()
                        Case "topics:topicItemType"
                            oTreeViewSubNode.ImageIndex = 0
                            oTreeViewSubNode.NodeFont = New Font("Arial", 8, FontStyle.Regular)
                            TreeView.Refresh()
                        Case "disclosures:disclosureItemType"
                            oTreeViewSubNode.ImageIndex = 1
                            oTreeViewSubNode.NodeFont = New Font("Arial", 8, FontStyle.Regular)
                            TreeView.Refresh()
                        Case Else
                            oTreeViewSubNode.BackColor = Color.PaleGreen
                    End Select
                Catch

                End Try
                oTreeViewSubNode.Tag = oSubNode
                oParentTreeviewNode.Nodes.Add(oTreeViewSubNode)
                ' Recursion stops at nodes with no children, so the depth of the tree equals the
                ' nesting depth of the XML.
                If oSubNode.HasChildNodes = True Then
                    LoadChildren(oSubNode, oTreeViewSubNode)
                End If
            Next
        Catch E As Exception
            MsgBox(E.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Tag holds the XmlNode stored during loading, and the concept name must be written to
    ''' cntSelectedElementName before both lookups because each one reads it from there. Templates
    ''' load first and exemplars second; an exception in either skips the rest and shows a message.
    ''' </summary>
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect
        Try
            Dim oCurrentNode As Xml.XmlNode = e.Node.Tag
            cntSelectedElementName.Text = oCurrentNode.SelectSingleNode("@name").InnerText
            ' Blanking the image first means a concept with no templates shows no image left over
            ' from the previous selection.
            WebBrowser_Image.Navigate("about:blank")
            GetTemplates()
            GetExemplarsList()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the template reference file for the current scheme and lists each referenceLink whose
    ''' loc points at the selected concept. Both IFRS choices use the same file.
    ''' </summary>
    Private Sub GetTemplates()
        Dim WebDocument As New Xml.XmlDocument
        WebDocument.PreserveWhitespace = True
        Select Case cmdSelectReportingScheme.Text
            Case "US GAAP"
                WebDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/us-gaap/Disclosures/disclosures-templates-ref.xml")
                cntTemplatesLink.Text = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/us-gaap/Disclosures/disclosures-templates-ref.xml"
            Case "IFRS"
                WebDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/disclosures/disclosures-templates-ref.xml")
                cntTemplatesLink.Text = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/disclosures/disclosures-templates-ref.xml"
            Case "IFRS (Abridged)"
                WebDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/disclosures/disclosures-templates-ref.xml")
                cntTemplatesLink.Text = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/disclosures/disclosures-templates-ref.xml"
            Case "XASB"
                WebDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/xasb/disclosures/disclosures-templates-ref.xml")
                cntTemplatesLink.Text = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/xasb/disclosures/disclosures-templates-ref.xml"
        End Select
        Dim nsmgr As New Xml.XmlNamespaceManager(WebDocument.NameTable)
        nsmgr.AddNamespace("link", "http://www.xbrl.org/2003/linkbase")
        nsmgr.AddNamespace("xlink", "http://www.w3.org/1999/xlink")
        nsmgr.AddNamespace("rpart", "http://reporting-models.example/2016/conceptual-model/rparts")
        ' The fragment uses an underscore where the concept name has a colon; for example, a
        ' selected name disclosures:Foo is matched against href disclosures.xsd#disclosures_Foo.
        Dim strXpath As String = "//link:referenceLink[link:loc/@xlink:href='disclosures.xsd#" & Replace(cntSelectedElementName.Text, ":", "_") & "']"
        Dim oReferenceNodes As Xml.XmlNodeList = WebDocument.SelectNodes(strXpath, nsmgr)
        cntListViewTemplates.Items.Clear()
        For Each oReferenceNode As Xml.XmlNode In oReferenceNodes
            ' New String(2) makes three slots, but only two columns are filled: the title and the
            ' template instance address.
            Dim items As String() = New String(2) {}
            items(0) = oReferenceNode.SelectSingleNode("link:reference/rpart:Title", nsmgr).InnerText
            items(1) = oReferenceNode.SelectSingleNode("link:reference/rpart:TemplateForDisclosure", nsmgr).InnerText
            Dim series As ListViewItem
            series = New ListViewItem(items)
            cntListViewTemplates.Items.Add(series)
            ' The preview address is made by replacing Instance.xml with Template_Small.jpg. Each
            ' later match navigates again, so with several matches the browser ends on the last
            ' one's image.
            WebBrowser_Image.Navigate(Replace(oReferenceNode.SelectSingleNode("link:reference/rpart:TemplateForDisclosure", nsmgr).InnerText, "Instance.xml", "Template_Small.jpg"))
        Next
        cntListViewTemplates.Focus()
        ' Selecting the first row only highlights it and raises no Click, so the preview stays the
        ' one set in the loop.
        If cntListViewTemplates.Items.Count > 0 Then
            cntListViewTemplates.Items(0).Selected = True
            cntListViewTemplates.Select()
        End If
    End Sub
    ''' <summary>
    ''' Finds the selected concept's entries in the scheme's exemplars-list reference file. Each
    ''' entry's rpart:Link names another XML file, which GetExemplarsForDisclosure loads to get the
    ''' actual rows.
    ''' </summary>
    Private Sub GetExemplarsList()
        Dim WebDocument As New Xml.XmlDocument
        WebDocument.PreserveWhitespace = True
        Select Case cmdSelectReportingScheme.Text
            Case "US GAAP"
                WebDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/us-gaap/Disclosures/disclosures-exemplarsList-ref.xml")
                ' If nothing matches, the label keeps this list-file address. OpenWebLink trims
                ' the trailing line break before opening it.
                cntExemplarsLink.Text = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/us-gaap/Disclosures/disclosures-exemplarsList-ref.xml" & vbCrLf
            Case "IFRS"
                WebDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/disclosures/disclosures-exemplarsList-ref.xml")
                cntExemplarsLink.Text = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/disclosures/disclosures-exemplarsList-ref.xml" & vbCrLf
            Case "IFRS (Abridged)"
                WebDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/disclosures/disclosures-exemplarsList-ref.xml")
                cntExemplarsLink.Text = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/ifrs/disclosures/disclosures-exemplarsList-ref.xml" & vbCrLf
            Case "XASB"
                WebDocument.Load("http://reporting-models.example/2016/conceptual-model/reporting-scheme/xasb/disclosures/disclosures-exemplarsList-ref.xml")
                cntExemplarsLink.Text = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/xasb/disclosures/disclosures-exemplarsList-ref.xml" & vbCrLf
        End Select
        Dim nsmgr As New Xml.XmlNamespaceManager(WebDocument.NameTable)
        nsmgr.AddNamespace("link", "http://www.xbrl.org/2003/linkbase")
        nsmgr.AddNamespace("xlink", "http://www.w3.org/1999/xlink")
        nsmgr.AddNamespace("rpart", "http://reporting-models.example/2016/conceptual-model/rparts")
        Dim strXpath As String = "//link:referenceLink[link:loc/@xlink:href='disclosures.xsd#" & Replace(cntSelectedElementName.Text, ":", "_") & "']"
        Dim oReferenceNodes As Xml.XmlNodeList = WebDocument.SelectNodes(strXpath, nsmgr)
        ' A disclosure with no exemplars shows none, not the previous disclosure's.
        cntExemplarsListView.Items.Clear()
        WebBrowser.Navigate("about:blank")
        For Each oReferenceNode As Xml.XmlNode In oReferenceNodes
            ' With several matches, the label shows the last entry's link. The list also ends up
            ' holding only the last file's rows, because GetExemplarsForDisclosure clears it on
            ' each call.
            cntExemplarsLink.Text = oReferenceNode.SelectSingleNode("link:reference/rpart:Link", nsmgr).InnerText & vbCrLf & vbCrLf
            GetExemplarsForDisclosure(oReferenceNode.SelectSingleNode("link:reference/rpart:Link", nsmgr).InnerText)
        Next
    End Sub
    ''' <summary>
    ''' Loads one exemplar file and adds a seven-column row for each referenceLink that matches the
    ''' selected concept, using the same href filter as the other lookups.
    ''' </summary>
    Private Sub GetExemplarsForDisclosure(ByVal strURL As String)
        Dim WebDocument As New Xml.XmlDocument
        WebDocument.PreserveWhitespace = True
        WebDocument.Load(strURL)
        Dim nsmgr As New Xml.XmlNamespaceManager(WebDocument.NameTable)
        nsmgr.AddNamespace("link", "http://www.xbrl.org/2003/linkbase")
        nsmgr.AddNamespace("xlink", "http://www.w3.org/1999/xlink")
        nsmgr.AddNamespace("rpart", "http://reporting-models.example/2016/conceptual-model/rparts")
        Dim strXpath As String = "//link:referenceLink[link:loc/@xlink:href='disclosures.xsd#" & Replace(cntSelectedElementName.Text, ":", "_") & "']"
        Dim oReferenceNodes As Xml.XmlNodeList = WebDocument.SelectNodes(strXpath, nsmgr)
        cntExemplarsListView.Items.Clear()
        ' A row missing any of the queried elements throws partway through; the Catch reports it
        ' and adds no further rows, while rows already added stay.
        Try
            For Each oReferenceNode As Xml.XmlNode In oReferenceNodes
                WebBrowser.Navigate("about:blank")
                ' New String(7) gives eight slots, of which columns 0 to 6 are filled. Column 6,
                ' the rendering address, is the one the click handlers read.
                Dim items As String() = New String(7) {}
                ' The union takes whichever of LEI or CIK is present, and the first in document
                ' order if both are.
                items(0) = oReferenceNode.SelectSingleNode("link:reference/rpart:LEI | link:reference/rpart:CIK", nsmgr).InnerText
                items(1) = oReferenceNode.SelectSingleNode("link:reference/rpart:EntityRegistrantName", nsmgr).InnerText
                items(2) = oReferenceNode.SelectSingleNode("link:reference/rpart:Generator", nsmgr).InnerText
                items(3) = oReferenceNode.SelectSingleNode("link:reference/rpart:Instance", nsmgr).InnerText
                items(4) = oReferenceNode.SelectSingleNode("link:reference/rpart:Level", nsmgr).InnerText
                items(5) = oReferenceNode.SelectSingleNode("link:reference/rpart:Network", nsmgr).InnerText
                items(6) = oReferenceNode.SelectSingleNode("link:reference/rpart:Rendering", nsmgr).InnerText
                Dim series As ListViewItem
                series = New ListViewItem(items)
                cntExemplarsListView.Items.Add(series)
            Next
        Catch E As Exception
            MsgBox(E.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only absolute http or https addresses are handed to Process.Start; anything else is ignored
    ''' without a message. The text is trimmed first, so padding such as the line breaks on
    ''' cntExemplarsLink does not stop it from parsing.
    ''' </summary>
    Private Shared Sub OpenWebLink(ByVal strLink As String)
        Dim oUri As Uri = Nothing
        If Uri.TryCreate(strLink.Trim(), UriKind.Absolute, oUri) AndAlso (oUri.Scheme = Uri.UriSchemeHttp OrElse oUri.Scheme = Uri.UriSchemeHttps) Then
            System.Diagnostics.Process.Start(oUri.AbsoluteUri)
        End If
    End Sub
    ''' <summary>
    ''' Each link label passes its own text as the address, so what opens is exactly what the label
    ''' shows; an exception from Process.Start is swallowed.
    ''' </summary>
    Private Sub ExemplarLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cntSelectedExemplar.LinkClicked
        Try
            OpenWebLink(cntSelectedExemplar.Text)
        Catch ex As Exception
            ' Process failed to start.
        End Try
    End Sub
    Private Sub cntExemplarsLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cntExemplarsLink.LinkClicked
        Try
            OpenWebLink(cntExemplarsLink.Text)
        Catch ex As Exception
            ' Process failed to start.
        End Try
    End Sub

    Private Sub cntTemplatesLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cntTemplatesLink.LinkClicked
        Try
            OpenWebLink(cntTemplatesLink.Text)
        Catch ex As Exception
            ' Process failed to start.
        End Try
    End Sub
    ''' <summary>
    ''' Column 6 holds the rendering address; it becomes the exemplar link text and is loaded into
    ''' the main browser.
    ''' </summary>
    Private Sub cntExemplarsListView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntExemplarsListView.Click
        cntSelectedExemplar.Text = cntExemplarsListView.FocusedItem.SubItems(6).Text
        WebBrowser.Navigate(cntExemplarsListView.FocusedItem.SubItems(6).Text)
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MinimizeBox = False
        Me.MaximizeBox = False
    End Sub


    ''' <summary>
    ''' Applies the same swap of Instance.xml for Template_Small.jpg as GetTemplates, this time for
    ''' the clicked row.
    ''' </summary>
    Private Sub cntListViewTemplates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntListViewTemplates.Click
        WebBrowser_Image.Navigate(Replace(cntListViewTemplates.FocusedItem.SubItems(1).Text, "Instance.xml", "Template_Small.jpg"))
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so every switch of view mode reloads
    ''' the model over the network and rebuilds the tree.
    ''' </summary>
    Private Sub cntRadioButtonTree_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cntRadioButtonTree.CheckedChanged
        Button1.PerformClick()
    End Sub

    ''' <summary>
    ''' Column 0 is the template title and column 1 its instance address, as filled by GetTemplates.
    ''' </summary>
    Private Sub cntListViewTemplates_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntListViewTemplates.DoubleClick
        Dim strMessage As String
        strMessage = "Title: " & cntListViewTemplates.SelectedItems(0).SubItems(0).Text & vbCrLf & "Link: " & cntListViewTemplates.FocusedItem.SubItems(1).Text
        MsgBox(strMessage, MsgBoxStyle.OkOnly, "Template information")
    End Sub

    ''' <summary>
    ''' Labels the seven columns in the order GetExemplarsForDisclosure fills them.
    ''' </summary>
    Private Sub cntExemplarsListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntExemplarsListView.DoubleClick
        Dim strMessage As String
        strMessage = ""
        strMessage = strMessage & "Identifier: " & cntExemplarsListView.SelectedItems(0).SubItems(0).Text & vbCrLf
        strMessage = strMessage & "Entity name: " & cntExemplarsListView.SelectedItems(0).SubItems(1).Text & vbCrLf
        strMessage = strMessage & "Generator: " & cntExemplarsListView.SelectedItems(0).SubItems(2).Text & vbCrLf
        strMessage = strMessage & "Instance: " & cntExemplarsListView.SelectedItems(0).SubItems(3).Text & vbCrLf
        strMessage = strMessage & "Level: " & cntExemplarsListView.SelectedItems(0).SubItems(4).Text & vbCrLf
        strMessage = strMessage & "Network: " & cntExemplarsListView.SelectedItems(0).SubItems(5).Text & vbCrLf
        strMessage = strMessage & "Rendering: " & cntExemplarsListView.SelectedItems(0).SubItems(6).Text
        MsgBox(strMessage, MsgBoxStyle.OkOnly, "Exemplar information")
    End Sub

    ''' <summary>
    ''' Any change of scheme reloads the model-structure file for the new scheme and rebuilds the
    ''' tree through Button1.
    ''' </summary>
    Private Sub cmdSelectReportingScheme_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectReportingScheme.SelectedIndexChanged
        Button1.PerformClick()
    End Sub


End Class
End Namespace
