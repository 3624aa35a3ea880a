' Shows the table held in the shared g_rgriddata array in a DataGridView. Row 0 of the array holds
' the column headers and column 0 holds the row headers, so each grid cell sits one row and one
' column lower than its array slot. Constructing the form shows it at once, and Load fills the
' grid and sizes the form from g_rgridrow and g_rgridcol. Menu handlers copy the whole grid or a
' selected rectangle to the clipboard as tab-separated text, transpose the array and grid
' together, print the grid text over as many pages as needed, and save the array to a text file.
' set_format rewrites the displayed text of numeric cells and leaves the array unchanged. Closing
' or disposing the form clears the shared g_frmResultGrid2 reference.
Option Strict Off
Option Explicit On
Friend Class frmResultGrid2
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Text still to be printed: M_F_Print_Click fills it, and each PrintPage call cuts off the
    ''' part it drew.
    ''' </summary>
    Private StrPrint As String

    Public Sub New()
        InitializeComponent()
        ' Show raises Load, so the grid is filled from the shared array before New returns, and
        ' the shared values must be set before the form is created.
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Lays the grid out again after its shape changes, as after a transpose: each column gets 72
    ''' pixels, the row headers fit their text, and the grid fills the client area below the menu.
    ''' Any error jumps to L0 and skips the remaining steps.
    ''' </summary>
    Sub set_grsize(ByVal mode As Integer)
        On Error GoTo L0
        Dim col, row As Integer
        Dim w As Integer = 72
        For col = 0 To ModReadLight.g_rgridcol - 1
            grdData.Columns(col).Width = w
        Next
        grdData.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
        Dim W2 As Integer = grdData.RowHeadersWidth
        For col = 0 To ModReadLight.g_rgridcol - 1
            W2 = W2 + grdData.Columns(col).Width
        Next col
        Dim h2 As Integer
        If mode = 0 Then
            Dim h1 As Integer = grdData.ColumnHeadersHeight
            Dim h As Integer = grdData.Rows(0).Height
            h2 = h1
            For row = 0 To ModReadLight.g_rgridrow - 1
                h2 = h2 + grdData.Rows(row).Height
            Next row
        End If
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' ColumnHeaderSelect, which a header click switches to, is refused while any column sorts
        ' automatically, so every column is made Programmatic.
        For col = 0 To grdData.ColumnCount - 1
            grdData.Columns(col).SortMode = DataGridViewColumnSortMode.Programmatic
        Next
        grdData.Top = MenuStrip1.Height
        grdData.Left = 0
        grdData.Width = Me.ClientRectangle.Width
        grdData.Height = Me.ClientRectangle.Height - MenuStrip1.Height
L0:
    End Sub
    
    Private Sub frmResultGrid_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim col, row As Integer
        On Error GoTo L0
        Me.Text = g_rgridcaption
        Me.Left = 0
        Me.Top = 300
        Me.Height = 300
        Me.Width = 620

        grdData.ColumnCount = g_rgridcol
        grdData.RowCount = g_rgridrow
        ' The grid is hidden while it is filled, and L0 shows it again even when an error stopped
        ' the fill.
        grdData.Hide()

        For col = 0 To g_rgridcol - 1
            ' Grid column col takes array column col + 1, and grid row row takes array row row +
            ' 1. With g_rgridcol 3, grid columns 0 to 2 come from array columns 1 to 3.
            grdData.Columns(col).HeaderCell.Value = g_rgriddata(0, col + 1)
        Next col
        For row = 0 To g_rgridrow - 1
            grdData.Rows(row).HeaderCell.Value = g_rgriddata(row + 1, 0)
            For col = 0 To g_rgridcol - 1
                grdData.Item(col, row).Value = g_rgriddata(row + 1, col + 1)
            Next col
        Next row

        ' The form height follows the content up to a cap. With header 20, menu 26 and 5 rows of
        ' 22, H1 is 156 and the form height is 194. When H1 passes 262, the height stays at 300.
        Dim H1 As Integer = grdData.ColumnHeadersHeight + MenuStrip1.Height
        For row = 0 To g_rgridrow - 1
            H1 = H1 + grdData.Rows(row).Height
        Next row

        If H1 > 262 Then
            Me.Height = 300
        Else
            Me.Height = H1 + 38
        End If
        grdData.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' Needed here as in set_grsize, so that the header clicks handled below can switch to
        ' ColumnHeaderSelect.
        For col = 0 To grdData.ColumnCount - 1
            grdData.Columns(col).SortMode = DataGridViewColumnSortMode.Programmatic
        Next
        g_loadedit = 1 'frmeditの変数なので使用許可をだす
        Me.Focus()
L0:     grdData.Show()
    End Sub

    Private Sub frmResultGrid_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Dim H As Integer
        grdData.Left = 0
        grdData.Top = MenuStrip1.Height
        grdData.Width = Me.ClientRectangle.Width
        grdData.Height = Me.ClientRectangle.Height - MenuStrip1.Height
        ' The grid always fills the client area below the menu, but the last column is stretched
        ' only once g_loadedit is 1.
        If g_loadedit = 1 Then
            'ウィンドウ条件モーダル
            H = grdData.RowHeadersWidth
            ' H sums the row header width and every column but the last. With row headers 50 wide
            ' and two columns of 72, H is 194, and in a grid 600 wide the last column gets 600 -
            ' 214 = 386.
            For i As Integer = 0 To grdData.ColumnCount - 2
                H = H + grdData.Columns(i).Width
            Next
            ' The last column takes whatever width is left after the row headers and the other
            ' columns, less 20 pixels, but no less than its minimum width.
            With grdData.Columns(grdData.ColumnCount - 1)
                .Width = Math.Max(.MinimumWidth, (grdData.Width) - (H + 20))
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies the whole grid as shown, not the array, so text formatted by set_format is kept. The
    ''' first line starts with a tab for the empty corner, and each later line starts with its row
    ''' header. Headers A and B and one row r holding 1 and 2 give tab A tab B, then r tab 1 tab 2,
    ''' with each line ending in CRLF.
    ''' </summary>
    Public Sub M_E_Acopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Acopy.Click
        Dim row, col As Integer
        Dim st As String = ""
        Dim st1 As String = ""

        g_rowcoldisp = 0

        grdData.Hide()

        For col = 0 To grdData.ColumnCount - 1
            st1 = st1 & vbTab & CStr(grdData.Columns(col).HeaderCell.Value)
        Next
        st = st & st1 & vbCrLf
        For row = 0 To grdData.RowCount - 1
            st1 = grdData.Rows(row).HeaderCell.Value
            For col = 0 To grdData.ColumnCount - 1
                st1 = st1 & vbTab & CStr(grdData.Item(col, row).Value)
            Next col
            st = st & st1 & vbCrLf
        Next row
        Clipboard.SetDataObject(st)
        grdData.Show()
    End Sub
    ''' <summary>
    ''' Copies, without headers, every cell in the rectangle spanned by the first and last entries
    ''' of SelectedCells, whether or not each cell is selected. Each row is tab-separated and ends
    ''' in CRLF.
    ''' </summary>
    Public Sub M_E_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Click
        On Error GoTo L0
        Dim r1, c1, r2, c2 As Integer
        Dim ra, rb, ca, cb As Integer
        Dim row, col As Integer
        Dim S As String
        Dim st, st1 As String
        g_rowcoldisp = 0
        ra = grdData.SelectedCells(grdData.SelectedCells.Count - 1).RowIndex
        rb = grdData.SelectedCells(0).RowIndex
        ca = grdData.SelectedCells(grdData.SelectedCells.Count - 1).ColumnIndex
        cb = grdData.SelectedCells(0).ColumnIndex
        ' The two corners may come in either order; smaller and larger set r1, r2, c1 and c2 for
        ' the loops below, which count upward.
        r1 = smaller(ra, rb) : r2 = larger(ra, rb)
        c1 = smaller(ca, cb) : c2 = larger(ca, cb)
        S = ""
        grdData.Hide()
        For row = r1 To r2
            st1 = ""
            For col = c1 To c2
                st = grdData.Item(col, row).Value
                If col = c1 Then
                    st1 = st
                Else
                    st1 = st1 & vbTab & st
                End If
            Next col
            S = S & st1 & vbCrLf
        Next row
        Clipboard.SetDataObject(S)
' Also reached on error, such as an empty selection: the grid is shown again, g_rowcoldisp goes
' back to 1, and the current cell moves to (c1, r1).
L0:
        grdData.Show()
        g_rowcoldisp = 1
        grdData.CurrentCell = grdData.Item(c1, r1)
    End Sub

    Public Sub M_E_eXchange_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        M_E_eXchange_Click(eventSender, eventArgs)
    End Sub
    ''' <summary>
    ''' Swaps rows and columns in both the array and the grid, headers included. x1 keeps the raw
    ''' array values and x2 the displayed text, so a format applied by set_format survives the swap.
    ''' </summary>
    Public Sub M_E_eXchange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error GoTo L0
        Dim row, col As Integer
        Dim m, n As Integer
        Dim x1(,) As Object
        Dim x2(,) As String
        m = g_rgridrow
        n = g_rgridcol
        ' Both copies are (m+1) by (n+1) because index 0 holds the headers.
        ReDim x1(m, n) : ReDim x2(m, n)
        For row = 0 To m
            For col = 0 To n
                x1(row, col) = g_rgriddata(row, col)
            Next col
        Next row
        grdData.Hide()
        For col = 1 To n
            x2(0, col) = grdData.Columns(col - 1).HeaderCell.Value
        Next col
        For row = 1 To m
            x2(row, 0) = grdData.Rows(row - 1).HeaderCell.Value
            For col = 1 To n
                x2(row, col) = grdData.Item(col - 1, row - 1).Value
            Next col
        Next row

        g_rgridrow = n
        g_rgridcol = m
        grdData.RowCount = n
        grdData.ColumnCount = m
        ' ReDim without Preserve clears the array, which is why x1 was copied first. With 2 rows
        ' and 3 columns, the array becomes slots 0 to 3 by 0 to 2.
        ReDim g_rgriddata(n, m)

        For row = 0 To m
            For col = 0 To n
                ' The corner (0, 0) is skipped, so it stays empty after the ReDim.
                If row <> 0 Or col <> 0 Then
                    g_rgriddata(col, row) = x1(row, col)
                End If
            Next col
        Next row
        For col = 1 To m
            ' Old row headers x1(col, 0) become column headers, and old column headers x1(0, row)
            ' become row headers.
            grdData.Columns(col - 1).HeaderCell.Value = x1(col, 0)
        Next col
        For row = 1 To n
            grdData.Rows(row - 1).HeaderCell.Value = x1(0, row)
            For col = 1 To m
                grdData.Item(col - 1, row - 1).Value = x2(col, row)
            Next col
        Next row
        ' Column widths go back to 72 and the grid is laid out for its new shape.
        set_grsize(0)
L0:     grdData.Show()
    End Sub

	Public Sub M_F_eXit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Click
		' Dispose raises Disposed, whose handler clears g_frmResultGrid2.
		Me.Dispose()
	End Sub
    ''' <summary>
    ''' Prints the text that dgv_gridtotext builds from the grid, using the shared PageSetting.
    ''' PrintDocument1_PrintPage produces the pages, and any exception is shown in a message box.
    ''' </summary>
    Private Sub M_F_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Print.Click

        Try


            PrintDocument1.DefaultPageSettings = PageSetting
            StrPrint = dgv_gridtotext(grdData)

            PrintDialog1.Document = PrintDocument1

            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.PrintDocument1.Print()
            Else
                Exit Sub
            End If


        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Runs once per page: it measures how many characters of StrPrint fit inside the margins,
    ''' draws them, and keeps the rest for the next call.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim PrintFont As New Font("ＭＳ ゴシック", 10.5)

        Dim strForme As New StringFormat()

        Dim rectTrans As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, _
                                        e.MarginBounds.Width, _
                                        e.MarginBounds.Height)

        ' One line's height is taken off the measuring area, so the measured text has a spare line
        ' inside the drawing rectangle.
        Dim sizeTrans As New SizeF(e.MarginBounds.Width, _
                                   e.MarginBounds.Height - _
                                   PrintFont.GetHeight(e.Graphics))

        Dim intChars As Integer
        Dim intLines As Integer

        e.Graphics.MeasureString(StrPrint, PrintFont, sizeTrans, _
                                strForme, intChars, intLines)

        Dim strPrintNow As String = StrPrint.Substring(0, intChars)

        e.Graphics.DrawString(strPrintNow, PrintFont, Brushes.Black, _
                              rectTrans, strForme)

        ' With 1200 characters left and 500 fitting, this page draws the first 500, and the next
        ' call starts from the remaining 700.
        If intChars < StrPrint.Length Then

            StrPrint = StrPrint.Substring(intChars)

            e.HasMorePages = True
        Else
            e.HasMorePages = False

            ' After the last page, StrPrint is rebuilt from the grid so that a later print starts
            ' from the beginning.
            StrPrint = dgv_gridtotext(grdData)

        End If
        PrintFont.Dispose()
        strForme.Dispose()

    End Sub

    Private Sub M_F_PSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click

        Dim Save_Margin(3) As Double


        ' PageSetupDialog edits PageSetting itself, so the margins are copied out first and
        ' written back if the dialog is not confirmed. Other settings are not restored.
        Save_Margin(0) = PageSetting.Margins.Left
        Save_Margin(1) = PageSetting.Margins.Right
        Save_Margin(2) = PageSetting.Margins.Top
        Save_Margin(3) = PageSetting.Margins.Bottom
        ' The dialog shows the margins, kept in hundredths of an inch, in the units of the region.

        PageSetupDialog1.PageSettings = PageSetting

        If PageSetupDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            PageSetting.Margins.Left = Save_Margin(0)
            PageSetting.Margins.Right = Save_Margin(1)
            PageSetting.Margins.Top = Save_Margin(2)
            PageSetting.Margins.Bottom = Save_Margin(3)
        End If

    End Sub

    Private Sub M_F_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Save.Click

        Dim fileName As String
        Dim row As Integer
        Dim col As Integer
        Dim rec As String

        On Error GoTo L0

        SaveFileDialog1.Filter = _
            "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = _
            Windows.Forms.DialogResult.OK Then
            fileName = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        If (fileName <> "") Then
            ' File number 1 is fixed, and the error path at L0 closes it.
            FileOpen(1, fileName, OpenMode.Output)

            PrintLine(1, "1" & "," & Format(g_rgridrow, "") & "," & Format(g_rgridcol, ""))
            PrintLine(1, Format(g_rgridrow, "") & "," & Format(g_rgridcol, ""))

            For row = 0 To g_rgridrow
                rec = ""
                For col = 0 To g_rgridcol
                    If col = 0 Then
                        rec = g_rgriddata(row, col)
                    Else
                        rec = rec & "," & g_rgriddata(row, col)
                    End If
                Next
                PrintLine(1, rec)
            Next
            PrintLine(1, "")
            PrintLine(1, "")
            FileClose(1)
        End If
        grdData.CurrentCell = grdData(0, 0)
        Exit Sub

' Any error while writing lands here: the file is closed and a message box names the file that
' could not be written.
L0:
        FileClose(1)
        MsgBox(fileName & "に書き込めません", MsgBoxStyle.Exclamation)

    End Sub

    Private Sub frmResultGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Focus()

    End Sub
    Private Sub grdData_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Focus()

    End Sub
    ''' <summary>
    ''' Disposed and Closed both clear g_frmResultGrid2, so the shared reference stops pointing at
    ''' this form whichever way it ends.
    ''' </summary>
    Private Sub frmResultGrid_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        g_frmResultGrid2 = Nothing
    End Sub
    ''' <summary>
    ''' Rewrites, with format string st, the displayed text of the numeric cells in a rectangle
    ''' given in array coordinates. grx values are array rows and gry values are array columns, so
    ''' each grid index is one less. Non-numeric cells and the array itself are left unchanged; with
    ''' st 0.00, the value 3.14159 is shown as 3.14.
    ''' </summary>
    Public Sub set_format(ByVal grx1 As Integer, ByVal gry1 As Integer, ByVal grx2 As Integer, ByVal gry2 As Integer, ByRef st As String)
        On Error GoTo L0
        Dim Xrow, Xcol, H, W As Integer
        Dim R1, C1, R2, C2 As Integer
        R1 = smaller(grx1, grx2) : R2 = larger(grx1, grx2)
        C1 = smaller(gry1, gry2) : C2 = larger(gry1, gry2)
        ' The current cell is saved here and restored at L0, even after an error.
        H = grdData.CurrentCell.RowIndex : W = grdData.CurrentCell.ColumnIndex
        For Xrow = R1 To R2
            For Xcol = C1 To C2
                If IsNumeric(g_rgriddata(Xrow, Xcol)) = True Then
                    ' The value G_DATAERROR is shown as an empty cell.
                    If CDbl(g_rgriddata(Xrow, Xcol)) = G_DATAERROR Then
                        grdData.Item(Xcol - 1, Xrow - 1).Value = ""
                    Else
                        grdData.Item(Xcol - 1, Xrow - 1).Value = Format(CDbl(g_rgriddata(Xrow, Xcol)), st)
                    End If
                End If
            Next
        Next
L0:     grdData.CurrentCell = grdData.Item(W, H)
    End Sub

    Private Sub frmResultGrid_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        g_frmResultGrid2 = Nothing
    End Sub

    Private Sub grdData_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdData.CellClick
        ' Column index -1 means the row header column, and row index -1 means the column header
        ' row. A click on a cell keeps the current mode.
        If e.ColumnIndex = -1 Then
            grdData.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        ElseIf e.RowIndex = -1 Then
            grdData.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
        End If
    End Sub

    ' Mono raises no CellClick for a click on a header, so its hit test switches the mode here.
    ' Mono keeps the cells selected under the old mode, so a switch drops them first.
    Private Sub grdData_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdData.MouseDown
        Dim mode As DataGridViewSelectionMode = grdData.SelectionMode
        Select Case grdData.HitTest(e.X, e.Y).Type
            Case DataGridViewHitTestType.RowHeader
                mode = DataGridViewSelectionMode.RowHeaderSelect
            Case DataGridViewHitTestType.ColumnHeader
                mode = DataGridViewSelectionMode.ColumnHeaderSelect
        End Select
        If grdData.SelectionMode <> mode Then
            grdData.ClearSelection()
            grdData.SelectionMode = mode
        End If
    End Sub
End Class
