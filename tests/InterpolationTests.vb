''' <summary>Interpolate Selected Range on a displayed table, and the rules under it.</summary>
Public Class InterpolationTests
    ''' <summary>
    ''' After any earlier selection is cleared, only the two named cells are selected; the tests
    ''' pass opposite corners of the block they mean.
    ''' </summary>
    Private Shared Sub SelectBlock(ByVal grid As DataGridView, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        grid.ClearSelection()
        grid.Item(x1, y1).Selected = True
        grid.Item(x2, y2).Selected = True
    End Sub

    Private Shared Function Cells(ByVal grid As DataGridView, ParamArray ByVal at() As Integer) As String()
        ' at holds (column, row) pairs, so Cells(grid, 2, 0, 12, 0) reads two cells; values are
        ' trimmed before comparing.
        Return Enumerable.Range(0, at.Length \ 2).Select(Function(i) CStr(grid.Item(at(2 * i), at(2 * i + 1)).Value).Trim()).ToArray()
    End Function

    <Fact>
    Sub Type1BlockBecomesAColumnAPercentAndARowADegree()
        Using form = Form3Tests.Pick(Form3Tests.Multi, Form3Tests.Cool)
            Form3Tests.Display(form, "SMMS-224", "IDU-112")
            Dim grid = form.DataGridView1
            ' Two load columns, 100% and 90%, and two temperature rows, 35 and 30 deg C.
            SelectBlock(grid, 2, 1, 3, 2)
            Assert.Empty(Messages(Sub() form.Button2.PerformClick()))
            ' 100% down to 90% in steps of one is 11 columns; with the two leading columns that
            ' gives 13, and the loads outside the block are dropped.
            Assert.Equal(13, grid.ColumnCount)
            Assert.Equal({"100%", "99%", "90%"}, {grid.Columns(2).HeaderText, grid.Columns(3).HeaderText, grid.Columns(12).HeaderText})
            ' 35 down to 30 in steps of one degree is 6 rows, plus the new row gives 7.
            Assert.Equal(7, grid.RowCount)
            Assert.Equal({"35", "30"}, Cells(grid, 0, 0, 0, 5))
            ' The corners come back as the table values with three decimals: 6.20 at 35 deg C and
            ' 100% becomes 6.200.
            Assert.Equal({"6.200", "5.500", "5.640", "5.010"}, Cells(grid, 2, 0, 12, 0, 2, 5, 12, 5))
        End Using
    End Sub

    <Fact>
    Sub Type2BlockKeepsItsQAndWRows()
        Using form = Form3Tests.Pick(Form3Tests.DiSdi, Form3Tests.Cool)
            Form3Tests.Display(form, "SDI-80", "CST-80")
            Assert.StartsWith("UNIT :W", form.Label7.Text)
            Dim grid = form.DataGridView1
            SelectBlock(grid, 2, 1, 3, 4)
            ' A type2 block needs four rows, two temperatures with a Q row and a W row each; rows
            ' 1 to 4 are still refused, so where the block starts matters.
            Assert.Equal({"Incorrect Range. Please Select  2 Columns and 4 Rows!!"}, Messages(Sub() form.Button2.PerformClick()))
            SelectBlock(grid, 2, 2, 3, 5)
            Assert.Empty(Messages(Sub() form.Button2.PerformClick()))
            Assert.Equal(13, grid.ColumnCount)
            ' Six degrees from 35 to 30, two rows each, makes 12 rows, plus the new row.
            Assert.Equal(13, grid.RowCount)
            ' Column 1 labels each row Q or W, and only the Q row carries the temperature.
            Assert.Equal({"35", "Q", "", "W", "30", "Q", "W"}, Cells(grid, 0, 0, 1, 0, 0, 1, 1, 1, 0, 10, 1, 10, 1, 11))
            Assert.Equal({"7100", "6390", "7313", "6582"}, Cells(grid, 2, 0, 12, 0, 2, 10, 12, 10))
            Assert.Equal({"2150", "1908", "1956", "1736"}, Cells(grid, 2, 1, 12, 1, 2, 11, 12, 11))
        End Using
    End Sub

    <Fact>
    Sub InterpolateNeedsATableAndTwoByTwoCells()
        Using form = Form3Tests.Pick(Form3Tests.Multi, Form3Tests.Cool)
            ' With no table shown, the click opens no message and the grid stays empty.
            Assert.Empty(Messages(Sub() form.Button2.PerformClick()))
            Assert.Equal(0, form.DataGridView1.ColumnCount)
            Form3Tests.Display(form, "SMMS-224", "IDU-112")
            SelectBlock(form.DataGridView1, 2, 1, 4, 2)
            ' A block three columns wide is refused, and the table is left as it was, with two
            ' decimals.
            Assert.Equal({"Incorrect Range.Please Select 2 Columns and  2 Rows!!"}, Messages(Sub() form.Button2.PerformClick()))
            Assert.Equal(8, form.DataGridView1.ColumnCount)
            Assert.Equal({"6.20", "4.83"}, Cells(form.DataGridView1, 2, 1, 4, 1))
            ' The last temperature with the grid's new row below it, clicked last; the next Display Data
            ' still shows every row.
            form.DataGridView1.CurrentCell = form.DataGridView1.Item(3, 5)
            SelectBlock(form.DataGridView1, 2, 4, 3, 5)
            ' A block that reaches the new row is refused with this message.
            Assert.Equal({" Please Select Proper Range!!"}, Messages(Sub() form.Button2.PerformClick()))
            Form3Tests.Display(form, "SMMS-224", "IDU-112")
            ' All six rows still appear after the next Display Data.
            Assert.Equal(6, form.DataGridView1.RowCount)
        End Using
    End Sub

    <Fact>
    Sub InterpolateRefusesTooFewLoadColumnsAndStepsOfOne()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".tsv")
        ' Each block has a heading line with category, outdoor, indoor A and mode, a header with
        ' the given loads, and four rows at 40 down to 10 deg C whose load values equal the load
        ' numbers.
        Dim table = Function(outdoor As String, loads As String) "<^Multi(S-MMS/S-HRM)^" & outdoor & "^A^COOL>" & vbLf &
            "T" & vbTab & "C" & vbTab & loads.Replace(" ", vbTab) & vbTab & vbLf &
            String.Concat({40, 30, 20, 10}.Select(Function(t) "0" & vbTab & t & vbTab & "1" & vbTab & loads.Replace("%", "").Replace(" ", vbTab) & vbLf))
        ' FEW has only three load columns, and ONE has four whose loads are one percent apart.
        IO.File.WriteAllText(path, table("FEW", "100% 90% 80%") & table("ONE", "100% 99% 98% 97%"))
        Using form = Form3Tests.Pick(Form3Tests.Multi, Form3Tests.Cool, path)
            Form3Tests.Display(form, "FEW", "A")
            SelectBlock(form.DataGridView1, 2, 1, 3, 2)
            ' Three load columns are too few for the interpolation.
            Assert.StartsWith("Minimum 4  Data Points", Messages(Sub() form.Button2.PerformClick()).Single())
            Form3Tests.Display(form, "ONE", "A")
            SelectBlock(form.DataGridView1, 2, 1, 3, 2)
            ' Loads one percent apart are refused with this message.
            Assert.Equal({"Cannot Interpolate !!"}, Messages(Sub() form.Button2.PerformClick()))
        End Using
        IO.File.Delete(path)
    End Sub
End Class
