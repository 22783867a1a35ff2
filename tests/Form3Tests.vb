<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The jobs of Form3 from the start to Close, on the shipped DB file.</summary>
Public Class Form3Tests
    ''' <summary>
    ''' Category values are indexes into CheckedListBox1 and mode values are indexes into
    ''' CheckedListBox2, so Pick can assign them straight to SelectedIndex.
    ''' </summary>
    Public Const Multi = 0, Mini = 1, DiSdi = 2, Cool = 0, Heat = 1

    ''' <summary>Opens Form3 and picks a category and a mode, as a user clicks them.</summary>
    Public Shared Function Pick(ByVal category As Integer, ByVal mode As Integer, Optional ByVal path As String = Nothing) As Form3
        ' Open sets dbfile before Form3 is built, so a non-null path makes this form read another
        ' DB file instead of the shipped one.
        Dim form = Open(path)
        form.CheckedListBox1.SelectedIndex = category
        ' The index must be set before the click, because the category handler reads the
        ' selection: with nothing selected it only shows a message, as
        ' CategoryChecksOnlyTheSelectedItemAndSetsItsType shows.
        ClickOn(form.CheckedListBox1)
        ' The mode list needs no click: setting SelectedIndex alone checks the item and sets
        ' selectedmodedata and filetype, as ModeMakesMiniSmmsType1InCoolAndType4InHeat shows.
        form.CheckedListBox2.SelectedIndex = mode
        Return form
    End Function

    ''' <summary>Types the two model names and clicks Display Data.</summary>
    Public Shared Function Display(ByVal form As Form3, ByVal outdoor As String, ByVal indoor As String) As List(Of String)
        ' The typing goes inside Messages too, so a message box opened by a change in a combo box
        ' is answered and returned with the one from the click.
        Return Messages(Sub()
                            form.ComboBox1.Text = outdoor
                            form.ComboBox2.Text = indoor
                            form.Button1.PerformClick()
                        End Sub)
    End Function

    <Fact>
    Sub StartShowsTheVersionLineOfTheDbFile()
        Dim version As String = Nothing
        ' Main blocks in Application.Run until the form closes, so the timer ticks inside that
        ' message loop, reads Label1 and closes the form to let Main return.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each form In Application.OpenForms.OfType(Of Form3).ToList()
                                           version = form.Label1.Text
                                           form.Close()
                                       Next
                                   End Sub
            timer.Start()
            Module1.Main({ShippedDb})
        End Using
        ' Label1 shows the line that Main found in the DB file, unchanged.
        Assert.Equal("Part load DB Version 1.02 2012/02/06", version)
    End Sub

    <Fact>
    Sub CategoryChecksOnlyTheSelectedItemAndSetsItsType()
        Using form = Open()
            ' Each pair holds a category and the filetype it sets; clicking the pairs in turn
            ' checks that an earlier check is dropped.
            For Each item In {({"DFS", "type2"}), ({"Multi(S-MMS/S-HRM)", "type1"}), ({"Daiseikai", "type2"})}
                form.CheckedListBox1.SelectedIndex = form.CheckedListBox1.Items.IndexOf(item(0))
                ClickOn(form.CheckedListBox1)
                ' After every click only the item just clicked is checked.
                Assert.Equal({item(0)}, form.CheckedListBox1.CheckedItems.Cast(Of String))
                Assert.Equal(item(0), selectedcategory)
                Assert.Equal(item(1), filetype)
            Next
            form.CheckedListBox1.ClearSelected()
            ' With no item selected, the click shows this message and unchecks everything.
            Assert.Equal({"Please Check One Correct Category "}, Messages(Sub() ClickOn(form.CheckedListBox1)))
            Assert.Empty(form.CheckedListBox1.CheckedItems)
        End Using
    End Sub

    <Fact>
    Sub ModeMakesMiniSmmsType1InCoolAndType4InHeat()
        ' Mini gives type1 in cool but type4 in heat, so filetype depends on the mode as well as
        ' on the category.
        Using form = Pick(Mini, Cool)
            Assert.Equal({"COOL "}, form.CheckedListBox2.CheckedItems.Cast(Of String))
            Assert.Equal("type1", filetype)
            form.CheckedListBox2.SelectedIndex = Heat
            Assert.Equal({"HEAT "}, form.CheckedListBox2.CheckedItems.Cast(Of String))
            Assert.Equal("HEAT", selectedmodedata)
            Assert.Equal("type4", filetype)
        End Using
    End Sub

    <Fact>
    Sub SearchAllListsEachModelOfTheCategoryAndMode()
        Using form = Open()
            ' Before a category and a mode are chosen, Button15 refuses with a message and fills
            ' nothing.
            Assert.Equal({"Please Select  One Correct Categoty and  Mode Data !!"}, Messages(Sub() form.Button15.PerformClick()))
            form.CheckedListBox1.SelectedIndex = Multi
            ClickOn(form.CheckedListBox1)
            form.CheckedListBox2.SelectedIndex = Cool
            Assert.Empty(Messages(Sub() form.Button15.PerformClick()))
            ' ComboBox1 gets the outdoor models and ComboBox2 the indoor models of the chosen
            ' category and mode.
            Assert.Equal({"SMMS-224", "SMMS-280"}, form.ComboBox1.Items.Cast(Of String))
            Assert.Equal({"IDU-112", "IDU-140"}, form.ComboBox2.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Sub SearchCombinationListsTheIndoorsOfOneOutdoor()
        Using form = Pick(Multi, Cool)
            Assert.Equal({"Please Select One Outdoor!!"}, Messages(Sub() form.Button14.PerformClick()))
            ' Setting the text can open a message box, so it is wrapped; what it returns is not
            ' checked here.
            Messages(Sub() form.ComboBox1.Text = "SMMS-280")
            Assert.Empty(Messages(Sub() form.Button14.PerformClick()))
            ' Only the indoor model paired with SMMS-280 in the DB file is listed.
            Assert.Equal({"IDU-140"}, form.ComboBox2.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Sub ChosenModelNamesAreFilteredAndDisplayed()
        Using form = Pick(Multi, Cool)
            ' The lists are filled first, so that index 1 below picks the second model of each.
            Messages(Sub() form.Button15.PerformClick())
            Assert.Equal({"Outdoor Models Filtered"}, Messages(Sub() form.ComboBox1.SelectedIndex = 1))
            Assert.Equal("SMMS-280", outdoormodel)
            Assert.Equal({"Indoor Models Filtered"}, Messages(Sub() form.ComboBox2.SelectedIndex = 1))
            Assert.Empty(Messages(Sub() form.Button1.PerformClick()))
            ' Column 2 is the 100% load and row 0 the first temperature; the saved file in
            ' TsvFileOutAppendsTitlesHeadersAndRows shows that row as 43, 28.0, 9.27.
            Assert.Equal("9.27", form.DataGridView1.Item(2, 0).Value)
        End Using
    End Sub

    <Fact>
    Sub DisplayShowsTheMatchingTableThenAnother()
        Using form = Pick(Multi, Cool)
            Assert.Empty(Display(form, "SMMS-224", "IDU-112"))
            Dim grid = form.DataGridView1
            Assert.Equal({"Od DB deg C", "Capacity", "100%", "90%", "80%", "70%", "60%", "50%"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            ' Five data rows, 43 down to 20 deg C, plus the grid's empty new row at index 5.
            Assert.Equal(6, grid.RowCount)
            Assert.Equal({"20", "22.4", "4.53", "4.02", "3.52", "3.05", "2.59", "2.16"}, grid.Rows(4).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
            ' Label7 gives kW here; the DI/SDI table in Type2BlockKeepsItsQAndWRows gives W.
            Assert.StartsWith("UNIT :KW", form.Label7.Text)
            ' A click on the grid's new row first must not cost the next table its last row.
            grid.CurrentCell = grid.Item(2, 5)
            ' The second table replaces the first: the grid still has 8 columns and 6 rows, with
            ' 20 deg C at row 4.
            Assert.Empty(Display(form, "SMMS-280", "IDU-140"))
            Assert.Equal(8, grid.ColumnCount)
            Assert.Equal({6, "20"}, {grid.RowCount, grid.Item(0, 4).Value})
            Assert.Equal("8.10", grid.Item(2, 1).Value)
        End Using
    End Sub

    <Fact>
    Sub DisplayShowsNothingForAMissingOrDuplicatedTable()
        ' The copied file holds the shipped text twice, so every table in it is found twice.
        Dim twice = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".tsv")
        Dim text = IO.File.ReadAllText(ShippedDb)
        IO.File.WriteAllText(twice, text & text)
        Using form = Pick(Multi, Cool, twice)
            ' An indoor model that no table has gives the not-found message.
            Assert.Equal({"The Model You Need  Cannot been Found!!"}, Display(form, "SMMS-224", "IDU-999"))
            ' A table found twice gives the duplicate message and leaves the grid with no columns.
            Assert.Equal({"Abnormal Error:Same Data Exist in the  Db File,Please Modifiy Db File!!"}, Display(form, "SMMS-224", "IDU-112"))
            Assert.Equal(0, form.DataGridView1.ColumnCount)
        End Using
        IO.File.Delete(twice)
    End Sub

    <Fact>
    Sub TsvFileOutAppendsTitlesHeadersAndRows()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".tsv")
        Using form = Pick(Multi, Cool)
            Display(form, "SMMS-280", "IDU-140")
            ' With the name preset and OverwritePrompt off, the Messages timer accepts the save
            ' dialog through its AcceptButton and no overwrite prompt appears.
            form.SaveFileDialog1.FileName = path
            form.SaveFileDialog1.OverwritePrompt = False
            Assert.Empty(Messages(Sub() form.Button13.PerformClick()))
            ' The second save appends to the file instead of replacing it.
            Assert.Empty(Messages(Sub() form.Button13.PerformClick()))
        End Using
        ' Each saved block is a blank line, an outdoor and category line, an indoor and mode line,
        ' the header and the data rows, each cell followed by a tab.
        Dim block = {"", "SMMS-280" & vbTab & "Multi(S-MMS/S-HRM)" & vbTab, "IDU-140" & vbTab & "COOL" & vbTab,
                     "Od DB deg C" & vbTab & "Capacity" & vbTab & "100%" & vbTab & "90%" & vbTab & "80%" & vbTab & "70%" & vbTab & "60%" & vbTab & "50%" & vbTab,
                     "43" & vbTab & "28.0" & vbTab & "9.27" & vbTab & "8.22" & vbTab & "7.21" & vbTab & "6.24" & vbTab & "5.31" & vbTab & "4.42" & vbTab}
        Dim lines = IO.File.ReadAllLines(path)
        IO.File.Delete(path)
        ' 18 lines are two blocks of nine: blank, two titles, header and five data rows, so the
        ' second block starts at index 9.
        Assert.Equal(18, lines.Length)
        Assert.Equal(block, lines.Take(5))
        Assert.Equal(block, lines.Skip(9).Take(5))
    End Sub

    <Fact>
    Sub OnlyTheGridsNewRowRefusesEditing()
        Using form = Pick(Multi, Cool)
            Display(form, "SMMS-224", "IDU-112")
            Dim grid = form.DataGridView1
            grid.CurrentCell = grid.Item(2, 5)
            ' Row 5 is the grid's new row, where editing is refused; row 4 holds data and can be
            ' edited.
            Assert.False(grid.BeginEdit(False))
            grid.CurrentCell = grid.Item(2, 4)
            Assert.True(grid.BeginEdit(False))
        End Using
    End Sub

    <Fact>
    Sub CloseEndsTheWindow()
        Dim form = Open()
        form.Button8.PerformClick()
        ' Button8 disposes the form and removes it from OpenForms.
        Assert.True(form.IsDisposed)
        Assert.Empty(Application.OpenForms.OfType(Of Form3))
    End Sub
End Class
