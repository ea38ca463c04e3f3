' Drives the explorer's window as a user does, against the stand-in web server (stubs/),
' which the test command starts and points Mono's web requests at.
Public Class ExplorerTests
    Private Const Scheme As String = "http://reporting-models.example/2016/conceptual-model/reporting-scheme/us-gaap/"

    ''' <summary>
    ''' Searches the whole control tree by name and takes the first match, so a missing name throws
    ''' IndexOutOfRangeException and a control of another type throws InvalidCastException at this
    ''' line.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' The form is shown before the scheme is picked, so choosing "US GAAP" is handled by a live
    ''' window; the caller's Using block disposes the form.
    ''' </summary>
    Private Shared Function OpenUsGaap() As ReadXML.Form1
        Dim form As New ReadXML.Form1()
        form.Show()
        ' Setting SelectedItem raises the combo box's selection change, and the tests expect the
        ' tree to be filled after this step alone.
        Find(Of ComboBox)(form, "cmdSelectReportingScheme").SelectedItem = "US GAAP"
        Return form
    End Function

    Private Shared Function Texts(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>
    ''' Goes root, first topic, first heading, first disclosure, which in tree mode is "Balance
    ''' sheet, classified", and returns the exemplars list that this selection fills.
    ''' </summary>
    Private Shared Function SelectBalanceSheet(ByVal form As ReadXML.Form1) As ListView
        Dim tree = Find(Of TreeView)(form, "TreeView")
        tree.SelectedNode = tree.Nodes(0).Nodes(0).Nodes(0).Nodes(0)
        Return Find(Of ListView)(form, "cntExemplarsListView")
    End Function

    <Fact>
    Public Sub LoadNestsTopicsHeadingsAndDisclosures()
        Using form = OpenUsGaap()
            Dim root = Find(Of TreeView)(form, "TreeView").Nodes(0)
            Assert.Equal("Financial Report (US GAAP)", root.Text)
            Assert.Equal({"Primary Financial Statements", "Notes"}, Texts(root.Nodes))
            Dim balanceSheet = root.Nodes(0).Nodes(0)
            Assert.Equal({"Balance sheet, classified", "Balance sheet, unclassified"}, Texts(balanceSheet.Nodes))
            ' Headings use image 0 and disclosures use image 1, so the icon tells the two kinds
            ' apart.
            Assert.Equal(0, balanceSheet.ImageIndex)
            Assert.Equal(1, balanceSheet.Nodes(0).ImageIndex)
            Dim draft = root.Nodes(1).Nodes(1)
            Assert.Equal("Subsequent events (draft)", draft.Text)
            ' A disclosure marked as a draft is shown with a PaleGreen background.
            Assert.Equal(Color.PaleGreen, draft.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ListModeHangsEveryDisclosureUnderTheRoot()
        Using form = OpenUsGaap()
            ' Checking the list button rebuilds the tree flat: every disclosure, from every topic,
            ' becomes a direct child of the root with no children of its own.
            Find(Of RadioButton)(form, "cntRadioButtonList").Checked = True
            Dim root = Find(Of TreeView)(form, "TreeView").Nodes(0)
            Assert.Equal({"Balance sheet, classified", "Balance sheet, unclassified", "Income statement", "Inventory components"}, Texts(root.Nodes))
            Assert.All(root.Nodes.Cast(Of TreeNode)(), Sub(n) Assert.Empty(n.Nodes))
            ' Switching back to tree mode rebuilds the nested topics, so the toggle works both
            ' ways.
            Find(Of RadioButton)(form, "cntRadioButtonTree").Checked = True
            Assert.Equal({"Primary Financial Statements", "Notes"}, Texts(Find(Of TreeView)(form, "TreeView").Nodes(0).Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingADisclosureListsItsTemplatesAndExemplars()
        Using form = OpenUsGaap()
            Dim exemplars = SelectBalanceSheet(form)
            Assert.Equal("disclosures:BalanceSheetClassified", Find(Of TextBox)(form, "cntSelectedElementName").Text)
            Dim templates = Find(Of ListView)(form, "cntListViewTemplates")
            Assert.Equal({"Balance sheet, classified, by current and noncurrent", "Balance sheet, classified, with equity detail"}, templates.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
            Assert.True(templates.Items(0).Selected)
            Assert.Equal(Scheme & "Templates/BalanceSheetClassified_Instance.xml", templates.Items(0).SubItems(1).Text)
            Assert.Equal(Scheme & "Disclosures/disclosures-templates-ref.xml", Find(Of LinkLabel)(form, "cntTemplatesLink").Text)
            ' The exemplars link text ends in two CRLF pairs, and the assertion compares the exact
            ' text.
            Assert.Equal(Scheme & "exemplars/BalanceSheetClassified.xml" & vbCrLf & vbCrLf, Find(Of LinkLabel)(form, "cntExemplarsLink").Text)
            Assert.Equal(2, exemplars.Items.Count)
            ' Only the first seven subitems of the second row are compared, so any later columns
            ' can change without failing this test.
            Assert.Equal({"5493000EXAMPLE000001", "Northwind Retail Corp.", "Tagger 2.0", "http://filings.example/5493000EXAMPLE000001/instance.xml", "1",
                          "http://northwind.example/role/StatementOfFinancialPosition", "http://filings.example/5493000EXAMPLE000001/R2.htm"},
                         exemplars.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Take(7).Select(Function(s) s.Text))
            Dim tree = Find(Of TreeView)(form, "TreeView")
            ' The first disclosure under Notes has no exemplars, so the list must be emptied
            ' rather than kept from the earlier selection.
            tree.SelectedNode = tree.Nodes(0).Nodes(1).Nodes(0).Nodes(0)
            Assert.Equal("disclosures:InventoryComponents", Find(Of TextBox)(form, "cntSelectedElementName").Text)
            Assert.Empty(exemplars.Items)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingAnExemplarShowsItsRendering()
        Using form = OpenUsGaap()
            Dim exemplars = SelectBalanceSheet(form)
            exemplars.FocusedItem = exemplars.Items(0)
            ' ListView has no public way to raise Click, so reflection calls the protected
            ' Control.OnClick; FocusedItem is set first so the click has a row to act on.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(exemplars, {EventArgs.Empty})
            Assert.Equal("http://filings.example/0000900001/R2.htm", Find(Of LinkLabel)(form, "cntSelectedExemplar").Text)
        End Using
    End Sub
End Class
