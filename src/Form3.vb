''' <summary>
''' Loads one performance table from the tab-separated data file into a grid, picked by category,
''' heat/cool mode, outdoor model and indoor model, and fills in the whole steps between table
''' points by cubic-spline interpolation. The category and mode list handlers set the shared flags
''' together with selectedcategory, selectedmodedata and filetype, and the search, display and
''' calculation handlers read them. The search buttons fill the model combo boxes from the same
''' file. Button1 must run first to show a table and set displayflag; Button2 then builds spline
''' coefficients from that table with holddata, rebuilds the grid for the selected block and fills
''' it with calculation.
''' </summary>
Public Class Form3
    ' Part load Display 
    '20111021 Lift check  Method Modification
    '20111025 Searching Function added
    '20111111 DB file -> tsv file
    '20111114 Interlation  Max Row Count Process modified
    '20111121 Can Open the tsv data ,Searching for indoor, 
    '20111124 Interpolation  Decimal  Error Modification
    '20111216 Daiseikai-S  Added
    '20121203 Inverter-S-MMS Added
    '20120131 S-Multi-HRM Added
    '20120206 S-MMS Heat Added
    Private Structure Coef
        ''' <summary>
        ''' One cubic segment as spline fills it: pp is the value at the segment start, qq the
        ''' linear term, rr the square term and ss the cube term. The value at offset t from the
        ''' segment start is pp + qq*t + rr*t^2 + ss*t^3. calculation evaluates it with negative t
        ''' because the scales fall from left to right and from top to bottom.
        ''' </summary>
        Dim rr As Single
        Dim pp As Single
        Dim qq As Single
        Dim ss As Single
    End Structure
    ''' <summary>
    ''' One table point: scale is its header position (a load header or a row label number) and
    ''' datavalue is the cell value; spline takes consecutive points as its knots.
    ''' </summary>
    Private Structure Actualdata
        Dim scale As Single
        Dim datavalue As Single
    End Structure
    ''' <summary>
    ''' ss receives the whole data file text; ws gathers the tab-separated lines of the one block
    ''' Button1 matches, each ended by a line feed.
    ''' </summary>
    Dim ss, ws As String
    Dim readtextdbfile As System.IO.StreamReader
    ''' <summary>
    ''' Textarray holds the file split into lines; Linearray is reused, first for the '^' fields of
    ''' a header line and later for the lines of ws; Columnarray holds the tab fields of the table's
    ''' first line.
    ''' </summary>
    Dim Textarray(), Linearray(), Columnarray() As String
    Dim numberfinddb, numbercolumn, numberrow As Integer
    ''' <summary>
    ''' Mincolum is the index of the first grid column whose header contains '%', and Maxraw is the
    ''' last data row in table terms. ccount and rcount are the grid size when Button2 starts. x1,y1
    ''' and x2,y2 are the top-left and bottom-right corners of the selection's bounding box; y1 and
    ''' y2 are later turned into table rows for the two- and three-row layouts.
    ''' </summary>
    Dim Mincolum, Maxraw, ccount, rcount, x1, y1, x2, y2, nn As Integer
    ''' <summary>
    ''' Set once the user has clicked the category or mode list; Button1, Button14 and Button15 do
    ''' not search until both are set.
    ''' </summary>
    Dim categoryselectedflag, selectedmodeflag As Boolean
    Dim checkedcount, selectedItemnumber As Integer
    ''' <summary>
    ''' Numeric header values: yokoscale holds one per load column from Mincolum on, and tatescale
    ''' holds one per table row. Button2 fills both before holddata and calculation use them as
    ''' spline positions.
    ''' </summary>
    Dim yokoscale(), tatescale() As Integer
    ''' <summary>
    ''' True once Button1 has shown a matched table; Button2 does nothing while it is False.
    ''' </summary>
    Dim displayflag As Boolean
    ''' <summary>
    ''' Spline segments built by holddata. rowcoefs(column gap, row) interpolates along a row across
    ''' the load columns. columncoefs(column, row gap) interpolates down a column across rows. The
    ''' 3,3 sizes are replaced by ReDim in Button2 to fit the table.
    ''' </summary>
    Dim rowcoefs(3, 3) As Coef
    Dim columncoefs(3, 3) As Coef
    ''' <summary>
    ''' Same layout for the second row of each row group (n = 1). calculation reads only rowcoefs
    ''' and columncoefs, so Button2 copies these over before the second calculation call.
    ''' </summary>
    Dim rowcoefs1(3, 3) As Coef
    Dim columncoefs1(3, 3) As Coef
    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts with no category or mode chosen and no table shown; Label1 shows dbversion until
        ' Button1 finds a line containing 'Version' in the file.
        ComboBox1.Text = ""
        ComboBox2.Text = ""
        categoryselectedflag = False
        selectedmodeflag = False
        Label1.Text = dbversion
        displayflag = False
        DataGridView1.Font = New Font("Black", 12, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Finds the single block in the data file whose header matches the chosen category, outdoor
    ''' model, indoor model and mode, then shows its tab-separated lines in the grid. Header lines
    ''' are those holding '^', '&lt;' and '&gt;'. Tab lines after a matching header belong to it
    ''' until the next header line. Exactly one match is required: none gives a not-found message,
    ''' and a second one stops the scan with an error and nothing is shown.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        displayflag = False
        DataGridView1.CurrentCell = Nothing
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        DataGridView1.Columns.Clear()
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.LightBlue
        checkedcount = 0
        selectedItemnumber = 0
        numbercolumn = 0
        numberrow = 0
        outdoormodel = ""
        indoormodel = ""
        ' These warnings do not end the handler; the models are still read, and the search below
        ' is skipped unless both flags are set.
        If categoryselectedflag = False Then MsgBox("Please Check One Correct Category ")
        If selectedmodeflag = False Then MsgBox("Please Check One Correct Heat/Cool ")
        outdoormodel = ComboBox1.Text.Trim
        indoormodel = ComboBox2.Text.Trim
        If categoryselectedflag And selectedmodeflag Then
            numberfinddb = 0
            numbercolumn = 0
            ss = ""
            ws = ""
            Dim i As Integer
            Dim detectflag As Boolean = False
            Dim tmp As String
            Dim ex As Exception
            Dim row As DataGridViewRow
            Dim j As Integer
            Dim row1 As DataGridViewRow
            Dim rowtemp() As String
            Dim ex1 As Exception
            ' Drops the previous header fields so that nothing of the last table carries over into
            ' a failed search.
            Erase Columnarray
            Try
                ' The whole file is read at once in the system default encoding. A failure before
                ' any match goes to the Catch below with numberfinddb still 0, so the not-found
                ' message follows.
                readtextdbfile = New System.IO.StreamReader(dbfile, System.Text.Encoding.Default)
                ss = readtextdbfile.ReadToEnd()
                readtextdbfile.Close()
                ' Line endings are unified to line feeds, so Split(vbLf) gives one element per
                ' line whatever endings the file uses.
                ss = ss.Replace(vbCrLf, vbLf)
                ss = ss.Replace(vbCr, vbLf)
                ss.TrimEnd(vbLf)
                If Not ss Is Nothing Then
                    Textarray = ss.Split(vbLf)
                    For Each tmp In Textarray
                        ' Each line containing 'Version' replaces the label text, so the last such
                        ' line in the file is the one shown.
                        If tmp.Contains("Version") Then Label1.Text = tmp
                        If (tmp.Contains("^") And (tmp.Contains("<")) And (tmp.Contains(">"))) Then
                            Linearray = tmp.Split("^")
                            ' Drops the last character of the mode field before it is compared
                            ' with selectedmodedata; field 1 is the category, 2 the outdoor model
                            ' and 3 the indoor model. A header line with fewer than five '^'
                            ' fields throws here, and the Catch ends the scan.
                            Linearray(4) = Strings.Left(Linearray(4), Linearray(4).Length - 1)
                            If (Linearray(1).Trim = selectedcategory) And (Linearray(2).Trim = outdoormodel) And (Linearray(3).Trim = indoormodel) And (((selectedmodedata.Trim) = (Linearray(4).Trim))) Then
                                detectflag = True
                                numberfinddb += 1
                                ' A second match means the same key exists twice in the file; the
                                ' scan stops with numberfinddb at 2, so the display step below is
                                ' skipped.
                                If numberfinddb > 1 Then
                                    MsgBox("Abnormal Error:Same Data Exist in the  Db File,Please Modifiy Db File!!")
                                    Exit For
                                End If
                            Else
                                ' Any header that does not match ends the collection of the
                                ' previous block, so tab lines after it are not gathered.
                                detectflag = False
                            End If
                        ElseIf (detectflag = True) And (tmp.Contains(vbTab)) Then
                            ws = ws + tmp + vbLf
                        End If
                    Next
                End If
            Catch ex
                MsgBox("An Exception Occurred at Calling DB Function:" & vbCrLf & ex.Message)
            End Try
            '--------Fetch the Selected Data and Display them on the DataGrid-----------
            If numberfinddb = 1 Then
                ' ws ends with a line feed, so the split has a trailing empty element. With the
                ' first line taken as column headers, that is why numberrow is Length - 2. A
                ' header line plus five data lines gives seven elements and five rows.
                Linearray = ws.Split(vbLf)
                Columnarray = Linearray(0).Split(vbTab)
                '----------Get the number of column,Raw From System Array------------------------
                numbercolumn = Columnarray.Length
                numberrow = Linearray.Length - 2
                '-----------Create the Grid With Defined raw and Column, then Add the Data From the Array into its----------
                For i = 0 To numbercolumn - 2
                    DataGridView1.Columns.Add("", Columnarray(i))
                    DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                ' All rows are created empty first and filled in a second pass, so a short data
                ' line leaves blank cells instead of a missing row.
                For i = 0 To numberrow - 1
                    row = New DataGridViewRow()
                    row.CreateCells(DataGridView1)
                    For j = 0 To numbercolumn - 2
                        With row
                            .Cells(j).Value = ""
                        End With
                    Next
                    DataGridView1.Rows.Add(row)
                Next
                For i = 1 To numberrow
                    row1 = DataGridView1.Rows(i - 1)
                    rowtemp = Linearray(i).Split(vbTab)
                    Try
                        For j = 1 To rowtemp.Length - 1
                            With row1
                                ' Every '.' is replaced by the string GetSDecimal returns;
                                ' holddata later reads these cells back with Convert.ToSingle.
                                .Cells(j - 1).Value = (Replace(rowtemp(j), ".", GetSDecimal))
                            End With
                        Next
                    Catch ex1
                        Exit For
                    End Try
                Next
                DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                ' type1 and type4 tables are labelled in kW, all others in W.
                If (filetype = "type1" Or filetype = "type4") Then
                    Label7.Text = "UNIT :KW   Compressor/Fan Motor Power Comsumption " + vbLf + "Vertical:Outdoor Temperature Degrees Celsius"
                Else
                    Label7.Text = "UNIT :W   Compressor/Fan Motor Power Comsumption " + vbLf + "Vertical:Outdoor Temperature Degrees Celsius"
                End If
                displayflag = True
            End If
            If numberfinddb = 0 Then MsgBox("The Model You Need  Cannot been Found!!")
        End If
    End Sub
    ''' <summary>
    ''' Removes the bottom border of the label cell in column 0 inside each row group, so a group
    ''' reads as one label. For type2 the border goes under even rows, pairing rows 0-1, 2-3 and so
    ''' on. For type3 it goes under the first two rows of each triple and stays under the third.
    ''' Header cells (index -1) are left alone.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If (e.RowIndex < 0) Or (e.ColumnIndex < 0) Then Exit Sub
        If filetype = "type2" And e.ColumnIndex = 0 And e.RowIndex Mod 2 = 0 Then
            e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
        ElseIf filetype = "type3" And e.ColumnIndex = 0 And (e.RowIndex Mod 3 = 0 Or e.RowIndex Mod 3 = 1 Or e.RowIndex = 0 Or e.RowIndex = 1) Then
            e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
        End If
    End Sub
    ''' <summary>
    ''' Closes and disposes the form without saving anything.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Me.Close()
        Me.Dispose()
    End Sub
    '-------------Save Data To TSV Format TXT File---------------------------------------------------
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Appends to the chosen file, since the writer is opened with append True. It writes an
        ' empty line, then outdoor model and category, then indoor model and mode, then the column
        ' headers, then every row except the grid's last. Every field is followed by a tab, so
        ' each written line ends with one.
        Dim m As Integer
        Dim filenameTSV As String
        Dim writetsvfile As IO.StreamWriter
        Dim ex, ex1 As Exception
        Dim n As Integer
        Dim i As Integer
        Dim firstcolumn() As String
        Dim firstline() As String
        Dim tmpstr As String
        outdoormodel = ComboBox1.Text.Trim
        indoormodel = ComboBox2.Text.Trim
        tmpstr = ""
        m = 0
        firstcolumn = {outdoormodel, selectedcategory}
        firstline = {indoormodel, selectedmodedata}
        SaveFileDialog1.Filter = "tsv(*.tsv)|*.tsv|all files(*.*)|*.*"
        SaveFileDialog1.DefaultExt = "tsv"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            filenameTSV = SaveFileDialog1.FileName
            Try
                ' An open failure is reported and ends the handler before anything is written;
                ' write failures are reported below, and Finally still closes the writer.
                writetsvfile = New IO.StreamWriter((filenameTSV), True, System.Text.Encoding.Default)
            Catch ex
                MessageBox.Show("File for Saving/Opening Failure: " & ex.Message)
                Exit Sub
            End Try
            Try
                writetsvfile.WriteLine(tmpstr)
                For n = 0 To 1
                    tmpstr = tmpstr & firstcolumn(n) + vbTab
                Next
                writetsvfile.WriteLine(tmpstr)
                tmpstr = ""
                For n = 0 To 1
                    tmpstr = tmpstr & firstline(n) + vbTab
                Next
                writetsvfile.WriteLine(tmpstr)
                tmpstr = ""
                For m = 0 To (DataGridView1.ColumnCount - 1)
                    tmpstr = tmpstr & DataGridView1.Columns(m).HeaderText + vbTab
                Next
                writetsvfile.WriteLine(tmpstr)
                tmpstr = ""
                ' RowCount - 2 leaves out the grid's last row, the same row CellBeginEdit keeps
                ' from being edited.
                For i = 0 To (DataGridView1.RowCount - 2)
                    For m = 0 To (DataGridView1.ColumnCount - 1)
                        ' Values are written as the grid holds them, so the decimal separator and
                        ' the number formats set by calculation reach the file unchanged.
                        tmpstr = tmpstr & DataGridView1.Item(m, i).Value & vbTab
                    Next
                    writetsvfile.WriteLine(tmpstr)
                    tmpstr = ""
                Next
            Catch ex1
                MessageBox.Show("Saving Error: " & ex1.Message)
            Finally
                writetsvfile.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Makes the checked state follow the selection among the first six items, then sets
    ''' selectedcategory and filetype. categoryselectedflag is set on every click, before the count
    ''' of checked items is tested.
    ''' </summary>
    Private Sub CheckedListBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.Click
        Dim index As Integer
        categoryselectedflag = True
        checkedcount = 0
        selectedItemnumber = 0
        For index = 0 To 5
            If CheckedListBox1.GetSelected(index) Then
                CheckedListBox1.SetItemChecked(index, True)
                selectedItemnumber = index
                checkedcount = 1 + checkedcount
            Else
                CheckedListBox1.SetItemChecked(index, False)
            End If
        Next
        ' When the count is not one, selectedcategory keeps its previous value, and filetype below
        ' is still recomputed from it.
        If checkedcount <> 1 Then
            MsgBox("Please Check One Correct Category ")
        Else
            selectedcategory = CheckedListBox1.Items(selectedItemnumber)
        End If
        '------Set File Type----------------------------------
        selectedcategory = selectedcategory.Trim
        ' And binds tighter than Or, so this reads as Multi(S-MMS/S-HRM) with any mode, or
        ' MINI-S-MMS with COOL. MINI-S-MMS with HEAT reaches the last branch and gets type4. A
        ' category matching no branch leaves filetype as it was.
        If selectedcategory = "Multi(S-MMS/S-HRM)" Or selectedcategory = "MINI-S-MMS" And selectedmodedata = "COOL" Then
            filetype = "type1"
        ElseIf selectedcategory = "DI/SDI" Or selectedcategory = "InveterMulti" Or selectedcategory = "DFS" Then
            filetype = "type2"
        ElseIf selectedcategory = "Daiseikai" Then
            filetype = "type2"
        ElseIf selectedcategory = "MINI-S-MMS" And selectedmodedata = "HEAT" Then
            filetype = "type4"
        End If
    End Sub
    ''' <summary>
    ''' Applies the same single-check rule to the first two items of the mode list and stores the
    ''' chosen mode, trimmed, in selectedmodedata.
    ''' </summary>
    Private Sub CheckedListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox2.SelectedIndexChanged
        Dim index As Integer
        selectedmodeflag = True
        checkedcount = 0
        selectedItemnumber = 0
        For index = 0 To 1
            If CheckedListBox2.GetSelected(index) Then
                CheckedListBox2.SetItemChecked(index, True)
                selectedItemnumber = index
                checkedcount = 1 + checkedcount
            Else
                CheckedListBox2.SetItemChecked(index, False)
            End If
        Next
        If checkedcount <> 1 Then
            MsgBox("Please Check One Correct Mode Data ")
        Else
            selectedmodedata = CheckedListBox2.Items(selectedItemnumber)
            selectedmodedata = selectedmodedata.Trim
        End If
        '------Set FileType for MINI-S-MMS-----------------------
        If selectedcategory = "MINI-S-MMS" And selectedmodedata = "COOL" Then
            filetype = "type1"
        ElseIf selectedcategory = "MINI-S-MMS" And selectedmodedata = "HEAT" Then
            filetype = "type4"
        End If
    End Sub
    ''' <summary>
    ''' outdoormodel always takes the trimmed text. If that text exactly matches an item (searching
    ''' from index -1 means from the start), only a message is shown; otherwise the text is added as
    ''' a new item.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim at As Integer
        outdoormodel = ComboBox1.Text.Trim
        at = -1
        If outdoormodel <> "" Then
            at = ComboBox1.FindStringExact(outdoormodel, at)
            If at <> -1 Then
                MessageBox.Show("Outdoor Models Filtered")
            Else
                ComboBox1.Items.Add(outdoormodel)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Acts only when an outdoor model is chosen. An exact, non-blank indoor match only shows a
    ''' message; any other text, blank included, is added as an item and becomes indoormodel.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim at As Integer
        at = -1
        If ComboBox1.Text.Trim <> "" Then
            at = ComboBox2.FindStringExact(ComboBox2.Text, at)
            If at <> -1 And ComboBox2.Text.Trim <> "" Then
                MessageBox.Show("Indoor Models Filtered")
            Else
                ComboBox2.Items.Add(ComboBox2.Text)
                indoormodel = ComboBox2.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refills both model lists from the data file with the outdoor and indoor models of each
    ''' header line whose category and mode match the current choices. Each model is listed once,
    ''' because FindStringExact returns -1 only when it is absent. Both lists and their texts are
    ''' cleared first, so models from an earlier search do not remain.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim tmp As String
        Dim index As Integer
        Dim ex As Exception
        If categoryselectedflag And selectedmodeflag Then
            Try
                readtextdbfile = New System.IO.StreamReader(dbfile, System.Text.Encoding.Default)
                ss = readtextdbfile.ReadToEnd()
                readtextdbfile.Close()
                ss = ss.Replace(vbCrLf, vbLf)
                ss = ss.Replace(vbCr, vbLf)
                ss.TrimEnd(vbLf)
                ComboBox1.Items.Clear()
                ComboBox2.Items.Clear()
                ComboBox1.Text = ""
                ComboBox2.Text = ""
                If Not ss Is Nothing Then
                    Textarray = ss.Split(vbLf)
                    For Each tmp In Textarray
                        If (tmp.Contains("^") And (tmp.Contains("<")) And (tmp.Contains(">"))) Then
                            Linearray = tmp.Split("^")
                            ' Drops the mode field's last character as Button1 does, so the same
                            ' header lines match in both.
                            Linearray(4) = Strings.Left(Linearray(4), Linearray(4).Length - 1)
                            If (Linearray(1).Trim = selectedcategory) And (Linearray(4).Trim = selectedmodedata) Then
                                index = -1
                                index = ComboBox1.FindStringExact((Linearray(2)).Trim, index)
                                If index = -1 Then ComboBox1.Items.Add((Linearray(2)).Trim)
                                index = -1
                                index = ComboBox2.FindStringExact((Linearray(3)).Trim, index)
                                If index = -1 Then ComboBox2.Items.Add((Linearray(3)).Trim)
                            End If
                        End If
                    Next
                    ' A prompt is put in the outdoor text only when something was found; the
                    ' indoor text stays empty.
                    If ComboBox1.Items.Count > 0 Then
                        ComboBox1.Text = "Select From the List."
                    End If
                    If ComboBox2.Items.Count > 0 Then
                    End If
                End If
            Catch ex
                MsgBox("An Exception Occurred at Db Searching:" & vbCrLf & ex.Message)
            End Try
        Else
            MsgBox("Please Select  One Correct Categoty and  Mode Data !!")
        End If
    End Sub
    ''' <summary>
    ''' Narrows the indoor list to the models paired with the outdoor model in ComboBox1's text, for
    ''' the chosen category and mode. Only ComboBox2 is cleared, so the outdoor choice stays.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim tmp As String
        Dim index As Integer
        Dim ex As Exception
        If categoryselectedflag And selectedmodeflag And ComboBox1.Text.Trim <> "" Then
            Try
                readtextdbfile = New System.IO.StreamReader(dbfile, System.Text.Encoding.Default)
                ss = readtextdbfile.ReadToEnd()
                readtextdbfile.Close()
                ss = ss.Replace(vbCrLf, vbLf)
                ss = ss.Replace(vbCr, vbLf)
                ss.TrimEnd(vbLf)
                ComboBox2.Items.Clear()
                ComboBox2.Text = ""
                If Not ss Is Nothing Then
                    Textarray = ss.Split(vbLf)
                    For Each tmp In Textarray
                        If (tmp.Contains("^") And (tmp.Contains("<")) And (tmp.Contains(">"))) Then
                            Linearray = tmp.Split("^")
                            Linearray(4) = Strings.Left(Linearray(4), Linearray(4).Length - 1)
                            If (Linearray(1).Trim = selectedcategory) And (Linearray(4).Trim = selectedmodedata) And (Linearray(2).Trim = ComboBox1.Text.Trim) Then
                                index = -1
                                index = ComboBox2.FindStringExact((Linearray(3)).Trim, index)
                                If index = -1 Then ComboBox2.Items.Add((Linearray(3)).Trim)
                            End If
                        End If
                    Next
                    ' For Multi(S-MMS/S-HRM) and MINI-S-MMS the indoor text stays empty; other
                    ' categories get a prompt.
                    If ComboBox2.Items.Count > 0 Then
                        If selectedcategory = "Multi(S-MMS/S-HRM)" Or selectedcategory = "MINI-S-MMS" Then
                        Else
                            ComboBox2.Text = "Select From the List"
                        End If
                    End If
                End If
            Catch ex
                MsgBox("An Exception Occurred at Indoor Db Searching:" & vbCrLf & ex.Message)
            End Try
        ElseIf categoryselectedflag = False Or selectedmodeflag = False Then
            MsgBox("Please Select  One Correct Categoty and  Mode Data !!")
        ElseIf ComboBox1.Text.Trim = "" Then
            MsgBox("Please Select One Outdoor!!")
        End If
    End Sub
    ''' <summary>
    ''' Interpolates the shown table at every whole step inside the selected block. It finds the
    ''' selection's bounding box, the first load column and the last data row, and checks the row
    ''' labels. It reads the numeric headers into yokoscale and tatescale and builds spline
    ''' coefficients from the still-shown table with holddata. It then replaces the grid with an
    ''' empty one sized for the block and fills it with calculation. holddata has to run before the
    ''' grid is cleared, because it reads the original cells.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim tempdata As String
        Dim j As Integer
        Dim i As Integer
        Dim row1, row2, row3, row4, row5, row6 As DataGridViewRow
        Dim CollectionElement As DataGridViewCell
        Dim dataflag As Boolean = False
        Dim num As Integer
        Dim tmpval As Integer = 0
        Dim clickedcellcount As Integer
        Dim tmpdupdata As Integer = 0
        Dim nn As Integer = 0
        If displayflag = True Then
            ccount = DataGridView1.ColumnCount
            rcount = DataGridView1.RowCount
            clickedcellcount = 0
            x1 = 0
            x2 = 0
            y1 = 0
            y2 = 0
            ' Bounding box of all selected cells, so the cells need not be contiguous and only the
            ' extremes matter. Selecting cells (column 3, row 2) and (column 4, row 3) gives x1 =
            ' 3, x2 = 4, y1 = 2 and y2 = 3.
            For Each CollectionElement In DataGridView1.SelectedCells
                If x2 <= CollectionElement.ColumnIndex Then x2 = CollectionElement.ColumnIndex
                If y2 <= CollectionElement.RowIndex Then y2 = CollectionElement.RowIndex
                If clickedcellcount = 0 Then
                    x1 = CollectionElement.ColumnIndex
                    y1 = CollectionElement.RowIndex
                Else
                    If x1 >= CollectionElement.ColumnIndex Then x1 = CollectionElement.ColumnIndex
                    If y1 >= CollectionElement.RowIndex Then y1 = CollectionElement.RowIndex
                End If
                clickedcellcount = 1 + clickedcellcount
            Next

            '-----------------------------------------------------------------------------------------
            Mincolum = 0
            ' Load columns start at the first header containing '%', and the columns before it are
            ' labels. A '%' in the very first column gives Mincolum 0, which is rejected the same
            ' way as having no such header.
            For i = 0 To ccount - 1
                If DataGridView1.Columns(i).HeaderText.Contains("%") Then
                    Mincolum = i
                    Exit For
                End If
            Next
            If Mincolum = 0 Then
                MsgBox("ColumnHeaders Are Abnormal !!")
                Exit Sub
            End If
            ' type1/type4 tables have one grid row per table row. Maxraw is the row before the
            ' first label that does not parse as an integer after extractnumber, or the last row
            ' if all of them parse. Labels 35, 30 and 25 followed by an empty row give Maxraw 2.
            If filetype = "type1" Or filetype = "type4" Then
                For j = 0 To rcount - 1
                    tempdata = DataGridView1.Item(0, j).Value
                    tempdata = extractnumber(tempdata)
                    Try
                        Integer.Parse(tempdata)
                    Catch
                        Maxraw = j - 1
                        dataflag = True
                        Exit For
                    End Try
                Next
                If dataflag = False Then Maxraw = rcount - 1
                ' Counts rows whose label keeps any digit, '-' or '.'. A labelled row after the
                ' first unparsable one makes this count differ from Maxraw + 1.
                For j = 0 To rcount - 1
                    tempdata = DataGridView1.Item(0, j).Value
                    tempdata = extractnumber(tempdata)
                    Try
                        If tempdata.Trim <> "" Then
                            nn = nn + 1
                        End If
                    Catch
                    End Try
                Next
                ' The ':' places both the message and Exit Sub under the If.
                If nn <> Maxraw + 1 Then MsgBox("RowHeaders Are Abnormal !!") : Exit Sub
            End If
            ' type2 tables have pairs of rows with the label only on the first, so a single blank
            ' label is expected, and two blanks in a row mark the end. With labels 35, blank, 30,
            ' blank, blank, the failure at row 4 follows the one at row 3, so Maxraw = 4/2 - 1 =
            ' 1, two table rows.
            If filetype = "type2" Then
                For j = 0 To rcount - 1
                    tempdata = DataGridView1.Item(0, j).Value
                    tempdata = extractnumber(tempdata)
                    Try
                        Integer.Parse(tempdata)
                    Catch
                        If j - tmpdupdata = 1 And tmpdupdata <> 0 Then
                            Maxraw = CInt(j / 2 - 1)
                            dataflag = True
                            Exit For
                        Else
                            tmpdupdata = j
                            tmpval = tmpval + 1
                        End If
                    End Try
                Next
                If dataflag = False Then Maxraw = tmpval
                For j = 0 To rcount - 1
                    tempdata = DataGridView1.Item(0, j).Value
                    tempdata = extractnumber(tempdata)
                    Try
                        If tempdata.Trim <> "" Then
                            nn = nn + 1
                        End If
                    Catch
                    End Try
                Next
                If nn <> Maxraw + 1 Then MsgBox("RowHeaders1 Are Abnormal !!") : Exit Sub
            End If
            ' type3 tables have groups of three rows with the label on the first, so two blanks in
            ' a row are normal. The end is a third blank in a row, tracked with firstdupflag.
            ' Labels 35, blank, blank, 30, blank, blank, blank end at row 6 with Maxraw = 6/3 - 1
            ' = 1.
            If filetype = "type3" Then
                Dim firstdupflag As Boolean = False
                For j = 0 To rcount - 1
                    tempdata = DataGridView1.Item(0, j).Value
                    tempdata = extractnumber(tempdata)
                    Try
                        Integer.Parse(tempdata)
                        firstdupflag = False
                    Catch
                        If j - tmpdupdata = 1 And tmpdupdata <> 0 Then
                            If firstdupflag = True Then
                                Maxraw = CInt(j / 3 - 1)
                                dataflag = True
                                Exit For
                            Else
                                firstdupflag = True
                            End If
                        End If
                        tmpval = tmpval + 1
                        tmpdupdata = j
                    End Try
                Next
                If dataflag = False Then Maxraw = tmpval / 2 - 1
                For j = 0 To rcount - 1
                    tempdata = DataGridView1.Item(0, j).Value
                    tempdata = extractnumber(tempdata)
                    Try
                        If tempdata.Trim <> "" Then
                            nn = nn + 1
                        End If
                    Catch
                    End Try
                Next
                If nn <> Maxraw + 1 Then MsgBox("RowHeaders Are Abnormal !!") : Exit Sub
            End If
            ' Both the load columns and the table rows must number at least four. spline writes
            ' f(1), and the array it allocates for three points has only f(0).
            If (ccount - Mincolum < 4) Or (Maxraw + 1 < 4) Then
                MsgBox("Minimum 4  Data Points　On the Table  are Required for the Caluculation. Please Add More Data!!")
                Exit Sub
            End If
            ' A segment array has one entry fewer than the points along its direction. ccount -
            ' Mincolum load points give row segments 0 to ccount - Mincolum - 2, and Maxraw + 1
            ' rows give column segments 0 to Maxraw - 1.
            ReDim rowcoefs(ccount - Mincolum - 2, Maxraw)
            ReDim columncoefs(ccount - Mincolum - 1, Maxraw - 1)
            ReDim rowcoefs1(ccount - Mincolum - 2, Maxraw)
            ReDim columncoefs1(ccount - Mincolum - 1, Maxraw - 1)
            ReDim yokoscale(ccount - Mincolum - 1)
            ReDim tatescale(Maxraw)
            For i = Mincolum To ccount - 1
                Try
                    ' Val reads the leading number of a header, so '100%' gives 100. Two
                    ' neighbouring headers whose difference is exactly -1 stop the calculation.
                    yokoscale(i - Mincolum) = Val(DataGridView1.Columns(i).HeaderText)
                    If i > Mincolum Then
                        If (yokoscale(i - Mincolum) - yokoscale(i - Mincolum - 1)) = -1 Then MsgBox("Cannot Interpolate !!") : Exit Sub
                    End If
                Catch
                    MsgBox("ColumnHeaders Are Abnormal !!")
                    Exit Sub
                End Try
            Next
            If filetype = "type1" Or filetype = "type4" Then
                ' Row labels are read in table order into tatescale; neighbouring labels differing
                ' by exactly -1 stop the calculation as for the columns.
                For j = 0 To Maxraw
                    Try
                        tempdata = DataGridView1.Item(0, j).Value
                        tatescale(j) = Val(extractnumber(tempdata))
                        If j > 0 Then
                            If (tatescale(j) - tatescale(j - 1)) = -1 Then MsgBox("Cannot Interpolate !!") : Exit Sub
                        End If
                    Catch
                        MsgBox("RowHeaders Are Abnormal !!")
                        Exit Sub
                    End Try
                Next
            End If
            If filetype = "type2" Then
                i = 0
                ReDim tatescale(Maxraw)
                ' Walks every grid row of the Maxraw + 1 pairs. Blank labels fail Integer.Parse
                ' and are skipped, and so is a repeat of the last stored label, so tatescale gets
                ' one value per pair.
                For j = 0 To 2 * (Maxraw + 1) - 1
                    tempdata = DataGridView1.Item(0, j).Value
                    tempdata = extractnumber(tempdata)
                    Try
                        num = Integer.Parse(tempdata)
                        ' The first parsed label always starts tatescale; later labels are stored
                        ' only when they differ from the last one stored.
                        If i = 0 Then
                            tatescale(i) = num
                            i = i + 1
                        ElseIf i > 0 And num <> tatescale(i - 1) Then
                            tatescale(i) = num
                            i = i + 1
                            If i > 1 Then
                                If (tatescale(i - 1) - tatescale(i - 2)) = -1 Then
                                    MsgBox("Cannot Interpolate !!")
                                    Exit Sub
                                End If
                            End If
                        End If
                    Catch
                    End Try
                Next
            End If
            If filetype = "type3" Then
                i = 0
                ReDim tatescale(Maxraw)
                ' Same walk as for type2, over the rows of Maxraw + 1 triples.
                For j = 0 To 3 * (Maxraw + 1) - 1
                    tempdata = DataGridView1.Item(0, j).Value
                    tempdata = extractnumber(tempdata)
                    Try
                        num = Integer.Parse(tempdata)
                        If i = 0 Then
                            tatescale(i) = num
                            i = i + 1
                        ElseIf i > 0 And num <> tatescale(i - 1) Then
                            tatescale(i) = num
                            i = i + 1
                            If i > 1 Then
                                If (tatescale(i - 1) - tatescale(i - 2)) = -1 Then
                                    MsgBox("Cannot Interpolate !!")
                                    Exit Sub
                                End If
                            End If
                        End If
                    Catch
                    End Try
                Next
            End If
            '-----------------------------------------------------------------------------------
            If filetype = "type1" Or filetype = "type4" Then
                ' m is the number of grid rows per table row and n the row within that group.
                ' type2 and type3 also spline the second row of each group into rowcoefs1 and
                ' columncoefs1; the third type3 row is not splined.
                holddata(1, 0)
            ElseIf filetype = "type2" Then
                holddata(2, 0)
                holddata(2, 1)
            ElseIf filetype = "type3" Then
                holddata(3, 0)
                holddata(3, 1)
            End If
            '---------------------------------------------------------------------
            DataGridView1.CurrentCell = Nothing
            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            ' type1/type4 need a block of two columns by two rows. The new grid has the
            ' temperature column, a Capacity column and one column per whole load step from the
            ' left header down to the right one. Headers 100 and 90 give 11 load columns, so grid
            ' columns 0 to 12.
            If ((filetype = "type1" Or filetype = "type4") And (y2 - y1 = 1) And x2 - x1 = 1) Then
                'create new columns and Rows 
                DataGridView1.Columns.Clear()
                DataGridView1.Font = New Font("Black", 12, FontStyle.Bold)
                DataGridView1.Columns.Add("Od DB Temp", "Od DB deg C")
                DataGridView1.Columns.Add("Capacity", "Capacity")
                ' Rejects blocks that reach into the label columns or go below the last table row.
                If (x1 - Mincolum) < 0 Or (x2 - Mincolum) < 0 Or y2 > Maxraw Then
                    DataGridView1.Columns.Clear()
                    MsgBox(" Please Select Proper Range!!")
                    Exit Sub
                End If
                For i = yokoscale(x1 - Mincolum) To yokoscale(x2 - Mincolum) Step -1
                    DataGridView1.Columns.Add("Load %", CStr(i) + "%")
                Next
                For i = 0 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                    DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                ' Labels must fall from the top selected row to the bottom one. Labels 20 and 15
                ' give six new rows, labelled 20 down to 15.
                If tatescale(y1) - tatescale(y2) <= 0 Then MsgBox(" Row Scale is Abnormal!!") : Exit Sub
                For j = 0 To tatescale(y1) - tatescale(y2)
                    row3 = New DataGridViewRow()
                    row3.CreateCells(DataGridView1)
                    For i = 0 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                        With row3
                            .Cells(i).Value = ""
                        End With
                    Next
                    DataGridView1.Rows.Add(row3)
                Next
                For j = 0 To tatescale(y1) - tatescale(y2)
                    DataGridView1.Item(0, j).Value = tatescale(y1) - j
                Next
            ElseIf ((filetype = "type1" Or filetype = "type4") And ((y2 - y1 <> 1) Or (x2 - x1 <> 1))) Then
                MsgBox("Incorrect Range.Please Select 2 Columns and  2 Rows!!")
                Exit Sub
            End If
            '--------------------------------------
            If filetype = "type2" And (y2 - y1 = 3) And (x2 - x1 = 1) And (y1 Mod 2 = 0) And (y2 Mod 2 = 1) Then
                DataGridView1.Columns.Clear()
                DataGridView1.Font = New Font("Black", 12, FontStyle.Bold)
                DataGridView1.Columns.Add("Od DB Temp", "Od DB deg C")
                DataGridView1.Columns.Add("QW", "")
                If (x1 - Mincolum) < 0 Or (x2 - Mincolum) < 0 Then
                    DataGridView1.Columns.Clear()
                    MsgBox(" Please Select Proper Range!!")
                    Exit Sub
                End If
                For i = yokoscale(x1 - Mincolum) To yokoscale(x2 - Mincolum) Step -1
                    DataGridView1.Columns.Add("Load %", CStr(i) + "%")
                Next
                For i = 0 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                    DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next


                ' CInt(y1 / 2) and CInt((y2 + 1) / 2 - 1) turn grid rows into table rows; y1 = 4
                ' and y2 = 7 give 2 and 3.
                If tatescale(CInt(y1 / 2)) - tatescale(CInt((y2 + 1) / 2 - 1)) <= 0 Then MsgBox(" Row Scale is Abnormal!!") : Exit Sub
                For j = 0 To tatescale(CInt(y1 / 2)) - tatescale(CInt((y2 + 1) / 2 - 1))
                    row1 = New DataGridViewRow()
                    row1.CreateCells(DataGridView1)
                    With row1
                        .Cells(0).Value = ""
                        .Cells(1).Value = "Q"
                    End With
                    For i = 2 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                        With row1
                            .Cells(i).Value = ""
                        End With
                    Next
                    DataGridView1.Rows.Add(row1)
                    DataGridView1.Item(0, 2 * j).Value = tatescale(CInt(y1 / 2)) - j
                    row2 = New DataGridViewRow()
                    row2.CreateCells(DataGridView1)
                    row2.Cells(0).Value = ""
                    row2.Cells(1).Value = "W"
                    For i = 2 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                        With row2
                            .Cells(i).Value = ""
                        End With
                    Next
                    DataGridView1.Rows.Add(row2)
                Next
            ElseIf filetype = "type2" And ((y2 - y1 <> 3) Or (x2 - x1 <> 1) Or (y1 Mod 2 = 1) Or (y2 Mod 2 = 0)) Then
                MsgBox("Incorrect Range. Please Select  2 Columns and 4 Rows!!")
                Exit Sub
            End If
            '+++++
            If filetype = "type3" And (y2 - y1 = 5) And (x2 - x1 = 1) And (y1 Mod 3 = 0) And ((y2 + 1) Mod 3 = 0) Then
                DataGridView1.Columns.Clear()
                DataGridView1.Font = New Font("Black", 12, FontStyle.Bold)
                DataGridView1.Columns.Add("Od DB Temp", "Od DB deg C")
                DataGridView1.Columns.Add("QW", "")
                If (x1 - Mincolum) < 0 Or (x2 - Mincolum) < 0 Then
                    DataGridView1.Columns.Clear()
                    MsgBox(" Please Select Proper Range!!")
                    Exit Sub
                End If
                For i = yokoscale(x1 - Mincolum) To yokoscale(x2 - Mincolum) Step -1
                    DataGridView1.Columns.Add("Load %", CStr(i) + "%")
                Next
                For i = 0 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                    DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next


                ' y1 = 3 and y2 = 8 give table rows 1 and 2.
                If tatescale(CInt(y1 / 3)) - tatescale(CInt((y2 + 1) / 3 - 1)) <= 0 Then MsgBox(" Row Scale is Abnormal!!") : Exit Sub
                For j = 0 To tatescale(CInt(y1 / 3)) - tatescale(CInt((y2 + 1) / 3 - 1))
                    row4 = New DataGridViewRow()
                    row4.CreateCells(DataGridView1)
                    With row4
                        .Cells(0).Value = ""
                        .Cells(1).Value = "Q"
                    End With
                    For i = 2 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                        With row4
                            .Cells(i).Value = ""
                        End With
                    Next
                    DataGridView1.Rows.Add(row4)
                    DataGridView1.Item(0, 3 * j).Value = tatescale(CInt(y1 / 3)) - j
                    row5 = New DataGridViewRow()
                    row5.CreateCells(DataGridView1)
                    row5.Cells(0).Value = ""
                    row5.Cells(1).Value = "W"
                    For i = 2 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                        With row5
                            .Cells(i).Value = ""
                        End With
                    Next
                    DataGridView1.Rows.Add(row5)
                    row6 = New DataGridViewRow()
                    row6.CreateCells(DataGridView1)
                    row6.Cells(0).Value = ""
                    row6.Cells(1).Value = "COP"
                    For i = 2 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum) + 2
                        With row5
                            .Cells(i).Value = ""
                        End With
                    Next
                    DataGridView1.Rows.Add(row6)
                Next
            ElseIf filetype = "type3" And ((y2 - y1 <> 5) Or (x2 - x1 <> 1) Or (y1 Mod 3 <> 0) Or (((y2 + 1) Mod 3) <> 0)) Then
                MsgBox("Incorrect Range. Please Select 2 Columns and 6 Rows!!")
                Exit Sub
            End If
            '++++++
            If filetype = "type1" Or filetype = "type4" Then
                calculation(1, 0)
            ElseIf filetype = "type2" Then
                ' From here on, calculation uses y1 and y2 as table rows, the same index as
                ' tatescale and the coefficient arrays.
                y1 = CInt(y1 / 2)
                y2 = CInt((y2 + 1) / 2 - 1)
                calculation(2, 0)
                ' calculation reads only rowcoefs and columncoefs, so the second-row coefficients
                ' are put there before the call that fills the W rows.
                rowcoefs = rowcoefs1.Clone
                columncoefs = columncoefs1.Clone
                calculation(2, 1)
            ElseIf filetype = "type3" Then
                y1 = CInt(y1 / 3)
                y2 = CInt((y2 + 1) / 3 - 1)
                calculation(3, 0)
                rowcoefs = rowcoefs1.Clone
                columncoefs = columncoefs1.Clone
                calculation(3, 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds spline coefficients from the shown table, using grid row i*m + n for table row i (the
    ''' n-th row of each m-row group). indata and tempdata1 pair each cell with its load header, for
    ''' splines across a row. indata1 and tempdata2 pair the same cells with their row label, for
    ''' splines down a column. n = 0 fills rowcoefs and columncoefs; n = 1 fills rowcoefs1 and
    ''' columncoefs1.
    ''' </summary>
    Private Sub holddata(ByVal m As Integer, ByVal n As Integer)
        Dim crossdata(ccount - Mincolum - 1) As Actualdata
        Dim crosscoeflist(ccount - Mincolum - 1) As Coef
        Dim columndata(Maxraw) As Actualdata
        Dim columncoeflist(Maxraw - 1) As Coef
        Dim tempdata As String
        Dim indata(ccount - Mincolum - 1, Maxraw) As Actualdata
        Dim tempdata1(ccount - Mincolum - 1, Maxraw) As Actualdata
        Dim i As Integer
        Dim j As Integer
        Dim crossdata1(ccount - Mincolum - 1) As Actualdata
        Dim crosscoeflist1(ccount - Mincolum - 1) As Coef
        Dim columndata1(Maxraw) As Actualdata
        Dim columncoeflist1(Maxraw - 1) As Coef
        Dim indata1(ccount - Mincolum - 1, Maxraw) As Actualdata
        Dim tempdata2(ccount - Mincolum - 1, Maxraw) As Actualdata

        For i = 0 To Maxraw
            For j = Mincolum To ccount - 1
                ' For m = 2, n = 1 and table row i = 3, this reads grid row 7, the second row of
                ' the fourth pair.
                tempdata = DataGridView1.Item(j, i * m + n).Value
                ' If Convert.ToSingle throws, both fields of that point stay zero.
                Try
                    If n = 0 Then
                        indata(j - Mincolum, i).datavalue = Convert.ToSingle(tempdata)
                        indata(j - Mincolum, i).scale = yokoscale(j - Mincolum)
                    End If
                    If n = 1 Then
                        tempdata1(j - Mincolum, i).datavalue = Convert.ToSingle(tempdata)
                        tempdata1(j - Mincolum, i).scale = yokoscale(j - Mincolum)

                    End If
                Catch
                End Try
            Next
        Next
        For j = Mincolum To ccount - 1
            For i = 0 To Maxraw
                tempdata = DataGridView1.Item(j, i * m + n).Value
                Try
                    If n = 0 Then
                        indata1(j - Mincolum, i).datavalue = Convert.ToSingle(tempdata)
                        indata1(j - Mincolum, i).scale = tatescale(i)
                    End If
                    If n = 1 Then
                        tempdata2(j - Mincolum, i).datavalue = Convert.ToSingle(tempdata)
                        tempdata2(j - Mincolum, i).scale = tatescale(i)

                    End If
                Catch
                End Try
            Next
        Next
        For i = 0 To Maxraw
            If n = 0 Then
                For j = 0 To ccount - Mincolum - 1
                    crossdata(j) = indata(j, i)
                Next
                ' Each row spline gives ccount - Mincolum - 1 segments, one per gap between load
                ' columns.
                crosscoeflist = spline(crossdata)
                For j = 0 To ccount - Mincolum - 2
                    rowcoefs(j, i) = crosscoeflist(j)
                Next
            End If
            If n = 1 Then
                For j = 0 To ccount - Mincolum - 1
                    crossdata1(j) = tempdata1(j, i)
                Next
                crosscoeflist1 = spline(crossdata1)
                For j = 0 To ccount - Mincolum - 2
                    rowcoefs1(j, i) = crosscoeflist1(j)
                Next

            End If
        Next
        For j = 0 To ccount - Mincolum - 1
            If n = 0 Then
                For i = 0 To Maxraw
                    columndata(i) = indata1(j, i)
                Next
                ' Each column spline gives Maxraw segments, one per gap between table rows.
                columncoeflist = spline(columndata)
                For i = 0 To Maxraw - 1
                    columncoefs(j, i) = columncoeflist(i)
                Next
            End If
            If n = 1 Then
                For i = 0 To Maxraw
                    columndata1(i) = tempdata2(j, i)
                Next
                columncoeflist1 = spline(columndata1)
                For i = 0 To Maxraw - 1
                    columncoefs1(j, i) = columncoeflist1(i)
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Fills the rebuilt block twice and shows the mean. First pass: each whole load step strictly
    ''' between the selected columns is evaluated on every row's x1 segment. Those values are
    ''' splined down the rows, and the y1 segment is evaluated at each whole row step; the two edge
    ''' columns use columncoefs directly. Second pass: the same is done rows first, then across
    ''' loads. Needs holddata's coefficients and the rebuilt grid.
    ''' </summary>
    Private Sub calculation(ByVal m As Integer, ByVal n As Integer)
        Dim crossarray1() As Actualdata
        Dim i As Integer
        Dim j As Integer
        Dim crosscoeflist1() As Coef
        Dim meanvalue As Single
        ' One entry per load step strictly between the selected columns: headers 100 and 90 give
        ' indices 0 to 8, which are loads 99 down to 91.
        Dim actualdata1((yokoscale(x1 - Mincolum) - 2) - yokoscale(x2 - Mincolum), Maxraw) As Actualdata
        Dim resultdata(yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum), (tatescale(y1) - tatescale(y2))) As Actualdata
        Dim crossarray2() As Actualdata
        Dim crosscoeflist2() As Coef
        Dim v As Single
        Dim actualdata3(,) As Actualdata
        Dim coefresult(,) As Coef

        For j = 0 To (yokoscale(x1 - Mincolum) - 2) - yokoscale(x2 - Mincolum)
            For i = 0 To Maxraw
                ' Evaluates the x1 row segment at offset t = -(j + 1). Because the headers fall
                ' from left to right, j = 0 with a left header of 100 is load 99.
                actualdata1(j, i).datavalue = rowcoefs(x1 - Mincolum, i).pp + rowcoefs(x1 - Mincolum, i).qq * (0 - (j + 1)) + rowcoefs(x1 - Mincolum, i).rr * (j + 1) * (j + 1) + rowcoefs(x1 - Mincolum, i).ss * (j + 1) * (j + 1) * (j + 1) * (-1)
                actualdata1(j, i).scale = tatescale(i)
            Next
        Next

        ReDim coefresult(yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum), Maxraw - 1)
        ReDim crossarray1(Maxraw)
        ReDim crosscoeflist1(Maxraw - 1)
        ReDim crosscoeflist2(ccount - Mincolum - 3)

        For j = 0 To (yokoscale(x1 - Mincolum) - 2) - yokoscale(x2 - Mincolum)
            For i = 0 To Maxraw
                crossarray1(i) = actualdata1(j, i)
            Next
            ' Only the segment between table rows y1 and y2 is kept, as coefficient column j + 1;
            ' columns 0 and the last one come from the selected columns' own splines.
            crosscoeflist1 = spline(crossarray1)
            coefresult(j + 1, y1) = crosscoeflist1(y1)
        Next

        coefresult(0, y1) = columncoefs(x1 - Mincolum, y1)
        coefresult(yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum), y1) = columncoefs(x2 - Mincolum, y1)

        '-----------新しい数を求める----------
        For j = 0 To (yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum))
            For i = 0 To tatescale(y1) - tatescale(y2)
                ' Evaluates the segment at t = -i, which is row label tatescale(y1) - i; for
                ' labels 20 and 15, i runs from 0 to 5.
                resultdata(j, i).datavalue = coefresult(j, y1).pp - coefresult(j, y1).qq * (i) + coefresult(j, y1).rr * (i) * (i) - coefresult(j, y1).ss * (i) * (i) * (i)
                resultdata(j, i).scale = tatescale(y1) - i
            Next
        Next

        For j = 0 To (yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum))
            For i = 0 To (tatescale(y1) - tatescale(y2))
                ' Column j + 2 follows the temperature and label columns. Row i*m + n is the Q (n
                ' = 0) or W (n = 1) row of group i. These first-pass values are compared with the
                ' second pass below.
                DataGridView1.Item(j + 2, i * m + n).Value = resultdata(j, i).datavalue
            Next
        Next

        ' Second pass: each original load column's y1 segment is evaluated at the rows strictly
        ' between y1 and y2 (labels 19 to 16 for 20 and 15). Those values are splined across all
        ' load columns, and the x1 segment is kept for each row; rows y1 and y2 reuse rowcoefs
        ' directly.
        ReDim actualdata3(ccount - Mincolum - 1, tatescale(y1) - 2 - tatescale(y2))
        ReDim crossarray2(ccount - Mincolum - 1)
        ReDim coefresult(ccount - Mincolum - 1, tatescale(y1) - tatescale(y2))
        For j = 0 To (ccount - Mincolum - 1)
            For i = 0 To (tatescale(y1) - 2 - tatescale(y2))
                actualdata3(j, i).datavalue = columncoefs(j, y1).pp + columncoefs(j, y1).qq * (0 - (i + 1)) + columncoefs(j, y1).rr * (i + 1) * (i + 1) + columncoefs(j, y1).ss * (i + 1) * (i + 1) * (i + 1) * (-1)
                actualdata3(j, i).scale = yokoscale(j)
            Next
        Next
        For i = 0 To tatescale(y1) - 2 - tatescale(y2)
            For j = 0 To ccount - Mincolum - 1
                crossarray2(j) = actualdata3(j, i)
            Next
            crosscoeflist2 = spline(crossarray2)
            coefresult(x1 - Mincolum, i + 1) = crosscoeflist2(x1 - Mincolum)
        Next
        coefresult(x1 - Mincolum, 0) = rowcoefs(x1 - Mincolum, y1)
        coefresult(x1 - Mincolum, tatescale(y1) - tatescale(y2)) = rowcoefs(x1 - Mincolum, y2)
        '-----------新しい数を求める-------------------
        For i = 0 To (tatescale(y1) - tatescale(y2))
            For j = 0 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum)
                ' Evaluates the kept segment across loads at t = -j, which is load yokoscale(x1 -
                ' Mincolum) - j.
                resultdata(j, i).datavalue = coefresult(x1 - Mincolum, i).pp - coefresult(x1 - Mincolum, i).qq * (j) + coefresult(x1 - Mincolum, i).rr * (j) * (j) - coefresult(x1 - Mincolum, i).ss * (j) * (j) * (j)
                resultdata(j, i).scale = yokoscale(x1 - Mincolum) - j
                ' v is the difference between the first-pass value in the grid and the second-pass
                ' value, relative to the first. The cell gets their mean either way.
                ' Multi(S-MMS/S-HRM) and MINI-S-MMS show three decimals, other categories whole
                ' numbers. First 100 and second 98 give v = 0.02, which is 2%, so 99 is shown in
                ' red.
                v = (DataGridView1.Item(j + 2, i * m + n).Value - resultdata(j, i).datavalue) / DataGridView1.Item(j + 2, i * m + n).Value
                meanvalue = (DataGridView1.Item(j + 2, i * m + n).Value + resultdata(j, i).datavalue) / 2
                If Math.Abs(v * 100) > 1.0 Then
                    If selectedcategory = "Multi(S-MMS/S-HRM)" Or selectedcategory = "MINI-S-MMS" Then
                        DataGridView1.Item(j + 2, i * m + n).Value = String.Format("{0,6:#0.000}", meanvalue)
                    Else
                        DataGridView1.Item(j + 2, i * m + n).Value = String.Format("{0,6:####0}", meanvalue)
                    End If
                    DataGridView1.Item(j + 2, i * m + n).Style.ForeColor = Color.Red

                ElseIf selectedcategory = "Multi(S-MMS/S-HRM)" Or selectedcategory = "MINI-S-MMS" Then
                    DataGridView1.Item(j + 2, i * m + n).Value = String.Format("{0,6:#0.000}", meanvalue)
                Else
                    DataGridView1.Item(j + 2, i * m + n).Value = String.Format("{0,6:####0}", meanvalue)
                End If
            Next
        Next
        ' For type3, once the W rows are done, the third row of each group gets Q divided by W,
        ' shown with two decimals.
        If (n = 1) And (filetype = "type3") Then
            For i = 0 To tatescale(y1) - tatescale(y2)
                For j = 0 To yokoscale(x1 - Mincolum) - yokoscale(x2 - Mincolum)
                    DataGridView1.Item(j + 2, i * m + n + 1).Value = DataGridView1.Item(j + 2, i * m).Value / DataGridView1.Item(j + 2, i * m + n).Value
                    DataGridView1.Item(j + 2, i * m + n + 1).Value = String.Format("{0,4:#.00}", DataGridView1.Item(j + 2, i * m + n + 1).Value)
                Next
            Next
        End If
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
    End Sub
    ''' <summary>
    ''' Natural cubic spline through the points in their given order, returning one Coef per gap.
    ''' The second-order terms are zero at both ends. It solves the tridiagonal system for the inner
    ''' second-order terms k(1) to k(num - 1) by forward elimination (f, g) and back substitution.
    ''' It then derives each segment's linear and cubic terms.
    ''' </summary>
    Private Function spline(ByRef crossdata() As Actualdata) As Coef()
        Dim h() As Integer
        Dim num As Integer
        Dim alpha() As Integer
        Dim n() As Single
        Dim f() As Single
        Dim g(), k(), b(), c(), d() As Single
        Dim i As Integer
        ' num is the number of gaps; four points give num = 3.
        num = crossdata.Length - 1
        ReDim h(num - 1)
        ReDim alpha(num - 1)
        ReDim n(num - 1)
        ReDim f(num - 2)
        ReDim g(num - 1)
        ReDim k(num)
        ReDim b(num - 1)
        ReDim c(num - 1)
        ReDim d(num - 1)
        ' Assigning to spline sizes the return value. coefs refers to the same array, so filling
        ' coefs fills the result.
        ReDim spline(num - 1)
        Dim coefs() As Coef = spline
        For i = 0 To num - 1
            ' The gap between neighbouring scales; falling headers make it negative. Scales 100,
            ' 90, 80 and 70 give h = -10 for every gap.
            h(i) = crossdata(1 + i).scale - crossdata(i).scale
        Next
        For i = 1 To num - 1
            ' Diagonal and right-hand side for inner point i. With every h at -10, alpha(i) =
            ' 2*(-10 + -10) = -40.
            alpha(i) = 2 * (h(i) + h(i - 1))
            n(i) = 3 * ((crossdata(i + 1).datavalue - crossdata(i).datavalue) / (h(i)) - (crossdata(i).datavalue - crossdata(i - 1).datavalue) / (h(i - 1)))
        Next
        ' Forward elimination: f holds the ratio that removes the lower diagonal, and g holds the
        ' transformed right-hand side.
        f(1) = h(1) / alpha(1)
        For i = 2 To num - 2
            f(i) = h(i) / (alpha(i) - h(i - 1) * f(i - 1))
        Next
        g(1) = n(1) / alpha(1)
        For i = 2 To num - 1
            g(i) = (n(i) - h(i - 1) * (g(i - 1))) / (alpha(i) - (h(i - 1)) * f(i - 1))
        Next
        ' Back substitution starts at the last inner point. k(0) is set to zero here, and k(num)
        ' is never assigned, so it stays zero; together they give the natural end conditions.
        k(num - 1) = g(num - 1)
        k(0) = 0
        For i = num - 2 To 1 Step -1
            k(i) = g(i) - f(i) * k(1 + i)
        Next
        For i = 0 To num - 1
            b(i) = crossdata(i).datavalue
            ' qq is the slope at the segment start and ss = (k(i+1) - k(i)) / (3*h), so
            ' neighbouring segments meet with the same value, slope and curvature.
            c(i) = (crossdata(1 + i).datavalue - crossdata(i).datavalue) / h(i) - h(i) * (k(i + 1) + 2 * k(i)) / 3
            d(i) = (k(1 + i) - k(i)) / (3 * h(i))
            coefs(i).rr = k(i)
            coefs(i).pp = b(i)
            coefs(i).qq = c(i)
            coefs(i).ss = d(i)
        Next
    End Function
    ''' <summary>
    ''' Keeps only digits, '-' and '.', in their order, so ' 35 deg' gives '35' and '-5C' gives
    ''' '-5'. Empty input gives an empty string; Nothing also gives one, because the Catch absorbs
    ''' the exception Trim throws.
    ''' </summary>
    Private Function extractnumber(ByVal character As String) As String
        Dim ex As Exception
        Dim item As String
        Dim tmpitem As String = ""
        Dim onechar As String
        Dim i, len As Integer
        Try
            item = character.Trim()
            len = item.Length
            If len > 0 Then
                For i = 1 To len
                    '------string Split------------------------------------
                    onechar = Mid(item, i, 1)
                    If onechar Like "0" Or onechar Like "1" Or onechar Like "2" Or onechar Like "3" Or onechar Like "4" Or onechar Like "5" Or onechar Like "6" Or onechar Like "7" Or onechar Like "8" Or onechar Like "9" Or onechar Like "-" Or onechar Like "." Then
                        tmpitem = tmpitem + onechar
                    End If
                Next
            End If
        Catch ex
        End Try
        Return tmpitem
    End Function
    ''' <summary>
    ''' Cancels editing in the grid's last row, the row Button13 leaves out of the saved file.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        If e.RowIndex > DataGridView1.RowCount - 2 Then e.Cancel = True
    End Sub
End Class
