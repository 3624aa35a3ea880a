' Shows a block of result text in a resizable text box and lets the user copy, cut, paste, print
' and save it. On load the caption and text are read from g_restextcaption and g_restextdata, and
' the text global is then cleared. Printing copies the text into StrPrint, which the PrintPage
' handler uses up page by page. Save writes to a file chosen in a dialog, while Overwrite writes
' to the path in g_selfilename3. Closing or disposing the form clears g_selfilename3 and
' g_frmResultText.
Option Strict Off
Option Explicit On

Friend Class frmResultText
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the text not yet printed; each PrintPage call cuts off the part it drew.
    ''' </summary>
    Private StrPrint As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Calling Show here makes the form appear as soon as it is constructed, which raises Load,
        ' so the globals read in Load must already be set.
        MyBase.Show()
    End Sub

    Private Sub frmResultText_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = g_restextcaption
        txtData.Text = ""
        txtData.Text = g_restextdata
        ' Puts the caret at the start with nothing selected, so the view opens at the top of the
        ' text.
        txtData.Select(0, 0)
        ' The text now lives only in the box; a later form sees only text assigned to the global
        ' after this point.
        g_restextdata = ""

    End Sub

    ''' <summary>
    ''' Keeps the text box filling the whole client area at every size.
    ''' </summary>
    Private Sub frmResultText_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        txtData.Top = 0
        txtData.Left = 0
        txtData.Width = Me.ClientRectangle.Width
        txtData.Height = Me.ClientRectangle.Height


    End Sub


    Private Sub frmResultText_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' Disposed repeats these steps, so the globals are reset by whichever of the two events
        ' runs.
        g_selfilename3 = ""
        g_frmResultText = Nothing
    End Sub


    'ファイル|解析結果表示|表示室編集|すべてコピー
    Public Sub M_E_Acopy_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Acopy.Popup
        ' Each Popup handler here only forwards to the matching Click handler.
        M_E_Acopy_Click(eventSender, eventArgs)
    End Sub
    Public Sub M_E_Acopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Acopy.Click

        System.Windows.Forms.Clipboard.SetDataObject(txtData.Text)

    End Sub
    'ファイル|解析結果表示|表示室編集|コピー
    Public Sub M_E_Copy_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Popup
        M_E_Copy_Click(eventSender, eventArgs)
    End Sub
    Public Sub M_E_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Click

        System.Windows.Forms.Clipboard.SetDataObject(txtData.SelectedText)

    End Sub
    'ファイル|解析結果表示|表示室編集|切り取り
    Public Sub M_E_Cut_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_cuT.Popup
        M_E_Cut_Click(eventSender, eventArgs)
    End Sub
    Public Sub M_E_Cut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_cuT.Click

        System.Windows.Forms.Clipboard.SetDataObject(txtData.SelectedText)
        ' Replacing the selection with an empty string removes it from the box, finishing the cut.
        txtData.SelectedText = ""

    End Sub
    'ファイル|解析結果表示|表示室編集|貼り付
    Public Sub M_E_Paste_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Paste.Popup
        M_E_Paste_Click(eventSender, eventArgs)
    End Sub
    Public Sub M_E_Paste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Paste.Click
        Dim str As String
        Dim obj As System.Windows.Forms.IDataObject

        str = ""
        obj = System.Windows.Forms.Clipboard.GetDataObject()
        ' With no text on the clipboard, str stays empty, so pasting just deletes the current
        ' selection.
        If obj.GetDataPresent(System.Windows.Forms.DataFormats.Text) = True Then
            str = obj.GetData(System.Windows.Forms.DataFormats.Text).ToString
        End If

        txtData.SelectedText = str

    End Sub

    'ファイル|解析結果表示|終了
    Public Sub M_F_eXit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Popup
        M_F_eXit_Click(eventSender, eventArgs)
    End Sub
    Public Sub M_F_eXit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Click

        Me.Close()

    End Sub
    Public Sub M_F_Print_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_Print.Popup
        M_F_Print_Click(eventSender, eventArgs)
    End Sub
    'ファイル|解析結果表示|印刷
    Private Sub M_F_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Print.Click
        Try
            ' Applies the margins from page setup before printing.
            PrintDocument1.DefaultPageSettings = PageSetting
            ' The full text is copied here so that printing restarts from the beginning each time.
            StrPrint = txtData.Text
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
            Else
                ' A cancelled dialog prints nothing.
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim printFont As Font = New Font("ＭＳ ゴシック", 10.5)
        Dim iTextLen As Integer
        Dim iTextLines As Integer
        Dim strPrintText As String

        Dim sfFormat As StringFormat = New StringFormat()
        Dim rcLayout As RectangleF = New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, e.MarginBounds.Width, e.MarginBounds.Height)
        ' The text is measured in an area one line shorter than the drawing rectangle, so every
        ' character counted in iTextLen fits on the page with a line to spare.
        Dim szLayout As SizeF = New SizeF(e.MarginBounds.Width, e.MarginBounds.Height - printFont.GetHeight(e.Graphics))
        e.Graphics.MeasureString(StrPrint, printFont, szLayout, sfFormat, iTextLen, iTextLines)
        ' Example: with 5000 characters of which 1800 fit, this page draws characters 0 to 1799,
        ' StrPrint keeps the other 3200, and HasMorePages raises PrintPage again.
        strPrintText = StrPrint.Substring(0, iTextLen)
        e.Graphics.DrawString(strPrintText, printFont, Brushes.Black, rcLayout, sfFormat)
        If iTextLen < StrPrint.Length Then
            '次ページ有り
            StrPrint = StrPrint.Substring(iTextLen)
            e.HasMorePages = True
        Else
            '次ページ無し[単一ページ印刷]
            e.HasMorePages = False
            ' After the last page StrPrint goes back to the full text.
            StrPrint = txtData.Text
        End If
        ' The font and format are created for each page, so they are disposed before the handler
        ' returns.
        printFont.Dispose()
        sfFormat.Dispose()
    End Sub

    Private Sub M_F_PSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click
        ' The dialog edits PageSetting directly, so the old margins are saved first and put back
        ' if the user cancels.
        Dim marginw(3) As Double
        marginw(0) = PageSetting.Margins.Left
        marginw(1) = PageSetting.Margins.Right
        marginw(2) = PageSetting.Margins.Top
        marginw(3) = PageSetting.Margins.Bottom
        ' The dialog shows the margins, kept in hundredths of an inch, in the units of the region.
        PageSetupDialog1.PageSettings = PageSetting
        If PageSetupDialog1.ShowDialog() <> DialogResult.OK Then
            PageSetting.Margins.Left = marginw(0)
            PageSetting.Margins.Right = marginw(1)
            PageSetting.Margins.Top = marginw(2)
            PageSetting.Margins.Bottom = marginw(3)
        End If
    End Sub

    Private Sub frmResultText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()
    End Sub

    Private Sub txtData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtData.Click
        Me.Focus()
    End Sub

    Private Sub M_F_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Save.Click
        ' Any error jumps to ErrSave, which closes file number 1 and reports the file name.
        On Error GoTo ErrSave
        Dim sf As String
        SaveFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            sf = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        If sf <> "" Then
            ' Output mode creates or truncates the file, and Print writes the text without adding
            ' a line ending.
            FileOpen(1, sf, OpenMode.Output)
            Print(1, txtData.Text)
            FileClose(1)
        End If
        Exit Sub
ErrSave:
        ' FileClose also runs when the error happened before the file was opened.
        FileClose(1)
        MsgBox(sf & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub


    Private Sub M_F_Overwrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Overwrite.Click
        On Error GoTo ErrSave
        Dim ans As Integer
        If g_selfilename3 = "" Then
            MsgBox("We Can't Overwrite.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ans = MsgBox("Overwrite OK?", MsgBoxStyle.OkCancel)
        If ans = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' Writes only when the path does not end in a backslash; a path that does end in one does
        ' nothing without a message.
        If g_selfilename3 <> "" And Mid(g_selfilename3, Len(g_selfilename3), 1) <> "\" Then
            FileOpen(1, g_selfilename3, OpenMode.Output)
            Print(1, txtData.Text)
            FileClose(1)
        End If
        Exit Sub
ErrSave:
        FileClose(1)
        MsgBox("We can't write to " & g_selfilename3, MsgBoxStyle.Exclamation)
    End Sub


    ''' <summary>
    ''' Repeats the cleanup from Closed, so the globals are cleared even when the form is disposed
    ''' without being closed.
    ''' </summary>
    Private Sub frmResultText_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        g_selfilename3 = ""
        g_frmResultText = Nothing
    End Sub
End Class
