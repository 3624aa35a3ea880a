''' <summary>
''' The small jobs of the main window and of the result windows, as a user runs them.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub PastePutsClipboardTextInTheBoxAndCClearsIt()
        Dim f As New frmReadLight
        Try
            Clipboard.SetDataObject("I like cats.", True)
            f.cmdPaste.PerformClick()
            Assert.Equal("I like cats.", f.txtData.Text)
            f.cmdCls.PerformClick()
            Assert.Equal("", f.txtData.Text)
            f.txtData.Text = "old"
            Clipboard.SetDataObject(New Bitmap(4, 4), True)
            f.cmdPaste.PerformClick()
            Assert.Equal("", f.txtData.Text)
        Finally
            f.Dispose()
        End Try
    End Sub

    Private Sub CloseAll(ByVal f As frmReadLight)
        If g_frmResultGrid2 IsNot Nothing Then g_frmResultGrid2.Dispose()
        If g_frmResultGraph IsNot Nothing Then g_frmResultGraph.Dispose()
        f.Dispose()
    End Sub

    Private Function Analyse(ByVal f As frmReadLight, ByVal text As String) As frmResultGrid2
        f.txtData.Text = text
        f.cmdAnalysis.PerformClick()
        Return g_frmResultGrid2
    End Function

    <Fact>
    Public Sub GridCopiesAllAsTabSeparatedTextOrTheSelectedRectangle()
        Dim f As New frmReadLight
        Try
            Dim g As frmResultGrid2 = Analyse(f, "I like cats. It is a big dog.")
            g.M_E_Acopy.PerformClick()
            Dim lines() As String = Split(Clipboard.GetText(), vbCrLf)
            Assert.Equal(vbTab & "Diff" & vbTab & "Words/S" & vbTab & "Syll/W" & vbTab & "WDiff/W" & vbTab & "IDif/S" & vbTab & "Sentences", lines(0))
            Assert.StartsWith("2" & vbTab & g.grdData.Item(0, 1).Value & vbTab & "5" & vbTab, lines(2))
            Assert.EndsWith(vbTab & "It is a big dog.", lines(2))
            Assert.StartsWith("Y.Level" & vbTab, lines(4))
            Assert.Equal(dgv_gridtotext(g.grdData), Clipboard.GetText())

            ' The first and last selected cells are opposite corners of what is copied.
            g.grdData.ClearSelection()
            g.grdData.Item(2, 1).Selected = True
            g.grdData.Item(1, 0).Selected = True
            g.M_E_Copy.PerformClick()
            Assert.Equal("3" & vbTab & "1.00" & vbCrLf & "5" & vbTab & "1.00" & vbCrLf, Clipboard.GetText())

            ' A click on a row header after a column header copies just that row, and the other way round.
            ClickHeader(g.grdData, 1, -1)
            ClickHeader(g.grdData, -1, 1)
            g.M_E_Copy.PerformClick()
            Assert.Equal(g.grdData.Item(0, 1).Value & vbTab & "5" & vbTab & "1.00" & vbTab & "1.00" & vbTab & "0.00" & vbTab & "It is a big dog." & vbCrLf, Clipboard.GetText())
            ClickHeader(g.grdData, 1, -1)
            g.M_E_Copy.PerformClick()
            Assert.Equal("3" & vbCrLf & "5" & vbCrLf & "4.00" & vbCrLf & vbCrLf, Clipboard.GetText())

            ' A narrow window keeps the last column at its minimum width.
            g.Width = 250
            ' Transposing turns the 4 rows of 6 columns into 6 rows of 4 columns, below the menu.
            Dim diff2 As Object = g.grdData.Item(0, 1).Value
            g.M_E_eXchange_Click(Nothing, Nothing)
            Assert.Equal(4, g.grdData.ColumnCount)
            Assert.Equal(6, g.grdData.RowCount)
            Assert.Equal("2", g.grdData.Columns(1).HeaderCell.Value)
            Assert.Equal("Words/S", g.grdData.Rows(1).HeaderCell.Value)
            Assert.Equal("5", g.grdData.Item(1, 1).Value)
            Assert.Equal(diff2, g.grdData.Item(1, 0).Value)
            Assert.Equal(g.MenuStrip1.Height, g.grdData.Top)
            g.Width = 400
        Finally
            CloseAll(f)
        End Try
    End Sub

    ''' <summary>A left click on the header of a column (row -1) or of a row (column -1).</summary>
    Private Sub ClickHeader(ByVal grid As DataGridView, ByVal col As Integer, ByVal row As Integer)
        Dim r As Rectangle = grid.GetCellDisplayRectangle(col, row, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        For Each name As String In New String() {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            GetType(DataGridView).GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {e})
        Next
    End Sub

    <Fact>
    Public Sub GraphYearStaysBetweenOneAndSixAndCopiesItsPicture()
        Dim f As New frmReadLight
        Try
            Analyse(f, "I like cats. It is a big dog.")
            Dim gr As frmResultGraph = g_frmResultGraph
            Assert.Equal(1, g_histyear)
            gr.M_YDown.PerformClick()
            Assert.StartsWith("Histogram Year:1 (", gr.Text)
            For i As Integer = 1 To 7
                gr.M_YUp.PerformClick()
            Next
            Assert.StartsWith("Histogram Year:6 (", gr.Text)
            gr.M_YDown.PerformClick()
            Assert.StartsWith("Histogram Year:5 (", gr.Text)
            gr.M_E_Copy.PerformClick()
            ' Copy draws the graph into a bitmap of the picture's size and hands that on; Mono's
            ' clipboard takes it but does not give an image back, so the bitmap is checked.
            Dim pic As Bitmap = gr.pctGraph.Image
            Assert.Equal(gr.pctGraph.Size, pic.Size)
            Assert.NotEqual(Color.White.ToArgb(), pic.GetPixel(CInt(pic.Width * 0.1), CInt(pic.Height * 0.9)).ToArgb())
        Finally
            CloseAll(f)
        End Try
    End Sub

    <Fact>
    Public Sub TextWindowCopiesCutsAndPastes()
        g_restextcaption = "Result Text"
        g_restextdata = "hello world"
        Dim t As New frmResultText
        Try
            Assert.Equal("", g_restextdata)
            t.M_E_Acopy.PerformClick()
            Assert.Equal("hello world", Clipboard.GetText())
            t.txtData.Select(0, 6)
            t.M_E_cuT.PerformClick()
            Assert.Equal("hello ", Clipboard.GetText())
            Assert.Equal("world", t.txtData.Text)
            t.txtData.Select(5, 0)
            t.M_E_Paste.PerformClick()
            Assert.Equal("worldhello ", t.txtData.Text)
        Finally
            t.Dispose()
        End Try
        Assert.Null(g_frmResultText)
    End Sub

End Class
