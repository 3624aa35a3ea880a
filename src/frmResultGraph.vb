Option Strict Off
Option Explicit On

''' <summary>
''' Results graph window. All drawing is done in a 1000 x 1000 virtual space that is scaled to the
''' picture box, so the graph follows the window size.
''' </summary>
Friend Class frmResultGraph
    Inherits System.Windows.Forms.Form
    '*******************************************************************************
    'E  progname    : frmResultGraph.frm
    'E  description : Histgram Graph form
    '*
    '* history       : 2004.12.07   ver 1.00
    '*
    '*******************************************************************************
    Dim gimage As System.Drawing.Graphics 'CreateGraphics Object
    ''' <summary>
    ''' 1 makes the next paint draw into a new bitmap in pctGraph.Image instead of onto the screen.
    ''' The paint handler resets it to 0. Copy, save and print set it before calling Refresh.
    ''' </summary>
    Dim copymode As Integer

    ''' <summary>
    ''' These hold the current shape in pixels, that is, virtual units times xratio or yratio.
    ''' </summary>
    Dim mygx1 As Single 'Draw Value of Graph
    Dim mygy1 As Single 'Draw Value of Graph
    Dim mygx2 As Single 'Draw Value of Graph
    Dim mygy2 As Single 'Draw Value of Graph
    Dim mygx As Single  'Draw Value of Graph
    Dim mygy As Single  'Draw Value of Graph
    Dim mygw As Single  'Draw Value of Graph
    Dim mygh As Single  'Draw Value of Graph
    Dim mygas As Single  'Draw arrow Value of Graph
    Dim mygaw As Single  'Draw arrow Value of Graph
    Dim mygsw As Single  'Draw Sizeing Value of Graph
    Dim mygsh As Single  'Draw Sizeing Value of Graph

    ''' <summary>
    ''' Legend position in virtual units. Each legend row is placed 50 units below the previous one.
    ''' </summary>
    Dim gexpx As Double  'Notes moji draw point of x
    Dim gexpy As Double  'Notes moji draw point of y

    ''' <summary>
    ''' These are shared by all drawing calls, so every block sets the colour and width it needs
    ''' before use.
    ''' </summary>
    Dim mypen As New System.Drawing.Pen(System.Drawing.Color.Black, 1) 'System Pen
    Dim mybrush As New System.Drawing.SolidBrush(g_color(0)) 'System SolidBrush
    Dim mysbrush As New System.Drawing.SolidBrush(g_color(0)) 'System String SolidBrush

    Dim myfont As System.Drawing.Font 'System Font
    Dim font_size As Single
    Dim font_name As String
    Dim font_style As System.Drawing.FontStyle

    Dim myrect As System.Drawing.RectangleF = New System.Drawing.RectangleF 'System Area Rectangle
    Dim mylength As Integer
    Dim myalignment As New System.Drawing.StringFormat

    Dim graph_percent As Integer 'Graph return of notes moji
    Dim graph_notes As Integer 'Graph return of notes moji
    Dim graph_label As Integer 'Graph return of label 
    Dim graph_point As Integer 'Graph return of datapoint
    Dim graph_regline As Integer 'Graph return of regression line
    Dim pgraph_regline As Integer 'Graph basic return of regression line
    Dim graph_dxy As Object '2-Dim array for save of graph return and size 
    Dim gr_mean() As Double 'Draw Graph of Mean
    Dim gr_var() As Double 'Draw Graph of Variance
    Dim gr_reg() As Double 'Draw Graph of Regression
    Dim xratio As Single   'Draw array ratio of x
    Dim yratio As Single   'Draw array ratio of y
    Dim xyratio As Single  'Draw array ratio of (x,y)

    Dim hvar() As Integer 'Draw array x for Histogram
    Dim varnumber As Integer 'variable Number
    Dim hmat(,) As Integer 'for Histogram data
    Dim dispmax As Integer
    Dim dmat(,) As Integer
    Dim repmax As Integer 'number of data of replicate
    Dim repno() As Integer 'number of data of replicate

    Dim yfirst As Double 'Histgram first value of y
    Dim ylast As Double  'Histgram lase value of y
    Dim ydiv As Double   'Histgram value of y devided
    Dim ynd As Integer   'number of day 

    ''' <summary>
    ''' Offset from g_histyear. The Y.Up and Y.Down handlers keep g_histyear + addyear between 1 and
    ''' 6.
    ''' </summary>
    Dim addyear As Integer 'Histgram number of addyear
    ''' <summary>
    ''' Show is called here, so the Load handler runs before the caller receives the instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        '初期化処理をInitializeComponent()呼び出しの後で追加します。
        Show()
    End Sub

#Region "Graph Functions"
    '***************************************************************************************
    'P Function    : disp_histgram()
    'P return value: Integer - Sucess(0) or Failed(1)
    'P description : 
    '  disp_histgram()
    '***************************************************************************************
    Private Function disp_histgram() As Integer
        ' Any runtime error, such as fewer than two data rows making ydata(2, 0) out of range,
        ' jumps to the handler and returns 1. The paint handler then stops drawing.
        On Error GoTo ErrorHandler
        g_message = "Warning! (disp_histgram)"
        Dim i, j, flag As Integer 'Temporary Integer
        Dim mint, maxt, xdiv, maxx As Double 'Temporary Real
        Dim fx, fy As Double 'Temporary Real
        Dim p0, p1 As Double 'Temporary Real
        Dim pdiv, pscale, pmax, pw As Double 'Temporary Real
        Dim pwidth, ndata, hyear As Integer 'Temporary Integer
        Dim ydata(g_resgraphrow, g_resgraphcol) As Object 'Temporary for storing db value
        Dim vx, vy, vx1, vy1, sratio As Double 'Temporary Real
        Dim px, py, px1, py1, px2, py2 As Double 'Temporary Real
        Dim p_sum As Double 'Temporary Real
        Dim formatflag As String 'Temporary String
        ' Row 0 holds the legend texts and column 0 the x values. Data are rows 1..g_resgraphrow,
        ' columns 1..g_resgraphcol. Percent mode applies only to a single column.
        If graph_percent = 1 And g_resgraphcol = 1 Then
            p_sum = 0.0#
            For i = 0 To g_resgraphrow
                For j = 0 To g_resgraphcol
                    ydata(i, j) = g_resgraphdata(i, j)
                Next j
            Next i
            ' Each value becomes its share of the column total. For example, 2, 3, 5 becomes 20,
            ' 30, 50.
            For i = 0 To g_resgraphrow - 1
                p_sum = p_sum + ydata(i + 1, 1)
            Next i
            For i = 0 To g_resgraphrow - 1
                ydata(i + 1, 1) = ydata(i + 1, 1) / p_sum * 100
            Next i
        Else
            For i = 0 To g_resgraphrow
                For j = 0 To g_resgraphcol
                    ydata(i, j) = g_resgraphdata(i, j)
                Next j
            Next i
        End If
        'Detect max value for y axis
        maxx = 0.0#
        ' The largest value over all columns sets the y axis, so every column uses one scale.
        For j = 0 To g_resgraphcol - 1
            For i = 0 To g_resgraphrow - 1
                If maxx < ydata(i + 1, j + 1) Then
                    maxx = ydata(i + 1, j + 1)
                End If
            Next i
        Next j
        'Range of x axis
        xdiv = ydata(2, 0) - ydata(1, 0)
        ' Bin width is taken from the first two x values. One bin width is added to the last x, so
        ' the last bar ends at maxt. For example, x = 10, 20, 30 gives mint 10 and maxt 40.
        mint = ydata(1, 0)
        maxt = ydata(g_resgraphrow, 0) + xdiv
        ndata = g_resgraphrow
        fx = 0.0#
        'Scale of y axis
        flag = stat_scale(0.0#, maxx)
        ' A result of 1 from stat_scale aborts the draw. gs_div is read right after it as the
        ' step.
        If flag = 1 Then
            disp_histgram = 1
            Exit Function
        End If
        pdiv = gs_div
        pmax = maxx
        ' In axis mode 1 the stored step and top are used. G_DATAERROR means not set.
        ' Subtracting 2 * g_err0 from the top keeps the loop below from going one step past it.
        If gs_axismode = 1 Then
            If gs_width(1) <> G_DATAERROR Then pdiv = gs_width(1)
            If gs_last(1) <> G_DATAERROR Then pmax = gs_last(1) - 2 * g_err0
        End If
        pwidth = 0
        p0 = 0.0#
        ' This counts steps from 0 until the top covers pmax. For example, pmax 23 with step 5
        ' gives p0 25 and pwidth 5. p1 becomes the value at the top of the plot.
        Do While p0 < (pmax + g_err0)
            p0 = p0 + pdiv
            pwidth = pwidth + 1
        Loop
        p1 = p0
        ' The actual top and step are stored back in the axis globals.
        gs_last(1) = p1
        gs_width(1) = pdiv
        pscale = 900.0#
        mypen.Color = g_color(0)
        'Draw Bars
        pw = (pscale - 100.0#) / ndata / g_resgraphcol
        For j = 0 To g_resgraphcol - 1
            For i = 0 To ndata - 1
                vx = mint + i * xdiv
                vy = ydata(i + 1, j + 1)
                ' This maps x into 100..900 and y into 900 (zero) up to 100 (p1).
                px = (vx - mint) / (maxt - mint) * (pscale - 100.0#) + 100.0#
                py = 900.0# - vy / p1 * 800.0#
                mygx = (px + j * pw) * xratio
                mygy = py * yratio
                mygw = pw * xratio
                mygh = (900.0# - py) * yratio
                ' This uses the same colour formula as the legend boxes, so each bar matches its
                ' legend entry.
                mybrush.Color = g_color((j + 9) Mod 16)
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
            Next i
        Next j
        'Draw Frequency Line
        If g_histdisp >= 1 Then
            ' Frequencies are multiplied by g_rgridrow - 2 so they can share the bar y scale.
            sratio = g_rgridrow - 2
            xdiv = 1.0#
            mypen.Color = g_color(3)
            mypen.Width = 2
            pw = (pscale - 100.0#) / ndata / g_resgraphcol
            ' Points sit at bin centres, with one unit per bin starting at Int(mint).
            vx1 = mint + 0.5
            ' The year is 1-based, so hyear - 1 is the first index. With the Y.Up and Y.Down
            ' limits it runs 0..5.
            vy1 = g_senfreq(g_histyear + addyear - 1, Int(mint)) * sratio
            hyear = g_histyear + addyear
            ' ndata - 1 segments join the ndata centre points. Each end point becomes the next
            ' start.
            For i = 1 To ndata - 1
                vx = mint + 0.5 + i
                vy = g_senfreq(hyear - 1, Int(mint) + i) * sratio
                px1 = (vx1 - mint) / (maxt - mint) * (pscale - 100.0#) + 100.0#
                py1 = 900.0# - vy1 / p1 * 800.0#
                px2 = (vx - mint) / (maxt - mint) * (pscale - 100.0#) + 100.0#
                py2 = 900.0# - vy / p1 * 800.0#
                mygx = px * xratio
                mygy = py * yratio
                mygx1 = px1 * xratio
                mygy1 = py1 * yratio
                mygx2 = px2 * xratio
                mygy2 = py2 * yratio
                gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
                vx1 = vx
                vy1 = vy
            Next i
            mypen.Width = 1
        End If
        'Draw Axis
        mypen.Color = g_color(0)
        ' The axes extend 50 units beyond the plot on both sides.
        mygx1 = 50 * xratio
        mygy1 = 900 * yratio
        mygx2 = (pscale + 50.0#) * xratio
        mygy2 = 900 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        mygx1 = 100 * xratio
        mygy1 = 50 * yratio
        mygx2 = 100 * xratio
        mygy2 = 950 * yratio
        gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
        'Scale of x axis
        formatflag = "0"
        ' ndata + 1 ticks mark both edges of every bin.
        For i = 0 To ndata
            px = 100.0# + i * (pscale - 100.0#) / ndata
            mygx1 = px * xratio
            mygy1 = 900 * yratio
            mygx2 = 900 * xratio
            mygy2 = 910 * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx1, mygy2)
            mygx = (px + 5.0#) * xratio
            mygy = 915 * yratio
            gimage.DrawString(Format(mint + xdiv * i, formatflag), myfont, mysbrush, mygx, mygy)
        Next i
        'Scale of y axis
        formatflag = "0"
        ' There is one tick per step counted above. Tick i sits at 900 - i * 800 / pwidth.
        For i = 1 To pwidth
            fy = 900.0# - i * 800 / pwidth
            mygx1 = 100 * xratio
            mygy1 = fy * yratio
            mygx2 = 90 * xratio
            mygy2 = fy * yratio
            gimage.DrawLine(mypen, mygx1, mygy1, mygx2, mygy2)
            If graph_percent = 1 And g_resgraphcol = 1 Then
                pw = gtextwidth(Format(fx + pdiv * i, formatflag) & "%", myfont.Size)
                ' Labels end at x = 78, using an estimated text width.
                mygx = 78 * xratio - pw
                mygy = fy * yratio - myfont.Height / 2.0#
                gimage.DrawString(Format(fx + pdiv * i, formatflag) & "%", myfont, mysbrush, mygx, mygy)
            Else
                pw = gtextwidth(Format(fx + pdiv * i, formatflag), myfont.Size)
                mygx = 78 * xratio - pw
                mygy = fy * yratio - myfont.Height / 2.0#
                gimage.DrawString(Format(fx + pdiv * i, formatflag), myfont, mysbrush, mygx, mygy)
            End If
            Select Case graph_percent
                Case 0
                Case 1
                    If g_resgraphcol = 1 Then gimage.DrawString(Format(fx + pdiv * i, formatflag) & "%", myfont, mysbrush, mygx, mygy)
            End Select
        Next i
        'Draw Notes
        If graph_notes = 1 Then
            ' One legend row per column, using the column header from row 0.
            For j = 0 To g_resgraphcol - 1
                mybrush.Color = g_color((j + 9) Mod 16)
                mygx = gexpx * xratio
                mygy = (gexpy + 50 * j) * yratio
                mygw = 35 * xratio
                mygh = 30 * yratio
                gimage.FillRectangle(mybrush, mygx, mygy, mygw, mygh)
                gimage.DrawRectangle(mypen, mygx, mygy, mygw, mygh)
                mygx = (gexpx + 45.0#) * xratio
                mygy = (gexpy + 50 * j) * yratio
                gimage.DrawString(CStr(ydata(0, j + 1)), myfont, mysbrush, mygx, mygy)
            Next j
        End If
        disp_histgram = 0
        Exit Function
' Any failure returns 1.
ErrorHandler:
        disp_histgram = 1
    End Function

#End Region

#Region "Event Procedures Form"

    '***************************************************************************************
    'E Event       : Menu File > Exit
    '***************************************************************************************
    Public Sub M_F_eXit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Click
        ' This closes the window. The Disposed handler then clears the globals.
        Me.Dispose()
    End Sub

    '***************************************************************************************
    'F Function    : gtextwidth()
    'F return value: Double - Text Length
    'F description : 
    '  gtextwidth()
    '***************************************************************************************
    Private Function gtextwidth(ByVal st As String, ByVal fs As Double) As Double
        ' The width is estimated as the LenGB count times half the font height. The font is
        ' disposed before return.
        Dim sgth As New System.Drawing.Font("ＭＳ ゴシック", fs)
        Dim lena As Integer
        lena = LenGB(st)
        gtextwidth = lena * sgth.Height / 2.0#
        sgth.Dispose()
    End Function
    '***************************************************************************************
    'E Control     : frmResultGraph_Load
    '                frmResultGraph Form Load Event
    'E description : Form Load Event 
    'E                       - To initialize all variable
    '***************************************************************************************
    Private Sub frmResultGraph_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo ErrorHandler

        copymode = 0
        ' The bounds (1) give indices 0..1, and axis mode 0 makes the next draw recompute the
        ' scale.
        ReDim gs_first(1)
        ReDim gs_last(1)
        ReDim gs_width(1)
        gs_axismode = 0
        'font
        font_name = "ＭＳ ゴシック"
        font_size = 9.0#
        font_style = System.Drawing.FontStyle.Regular
        myfont = New System.Drawing.Font(font_name, font_size, font_style)
        'area
        mylength = 200
        myrect.Width = mylength
        myrect.Height = myfont.Height
        myrect.X = 0
        myrect.Y = 0
        'formsize 
        Me.Left = 621
        Me.Top = 300
        Me.Width = 400
        Me.Height = 300

        'pctGraph
        pctGraph.Left = 0
        pctGraph.Top = Me.MenuStrip1.Height
        pctGraph.Width = Me.ClientRectangle.Width
        pctGraph.Height = Me.ClientRectangle.Height - Me.MenuStrip1.Height
        Me.Text = g_resgraphcaption & " Year:" & Format(g_histyear + addyear, "") & " (" & Format(pctGraph.Width, "") & "," & Format(pctGraph.Height, "") & ")"

        ' Virtual units to pixels. For example, a 400-pixel width gives 0.4, so virtual 900 maps
        ' to 360 pixels.
        xratio = pctGraph.Width / 1000.0#
        yratio = pctGraph.Height / 1000.0#
        xyratio = pctGraph.Height / pctGraph.Width

        graph_notes = 0
        graph_regline = 0
        addyear = 0

        Me.Focus()
        Exit Sub
ErrorHandler:
    End Sub
    '***************************************************************************************
    'E Control     : frmResultGraph_Resize
    '                Procedure called when form was Resize.
    'E description : Message action when this procedure is called
    '                Record actions are taken depending on these messages
    '***************************************************************************************
    Public Sub frmResultGraph_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        On Error GoTo ErrorHandler

        If Not IsNothing(myfont) Then myfont.Dispose()
        myfont = New System.Drawing.Font(font_name, font_size, font_style)
        'pctGraph
        pctGraph.Left = 0
        pctGraph.Top = Me.MenuStrip1.Height
        pctGraph.Width = Me.ClientRectangle.Width
        pctGraph.Height = Me.ClientRectangle.Height - Me.MenuStrip1.Height
        Me.Text = g_resgraphcaption & " Year:" & Format(g_histyear + addyear, "") & " (" & Format(pctGraph.Width, "") & "," & Format(pctGraph.Height, "") & ")"
        xratio = pctGraph.Width / 1000.0#
        yratio = pctGraph.Height / 1000.0#
        xyratio = pctGraph.Height / pctGraph.Width

        ' This redraws at the new size after the scale ratios change.
        Me.Refresh()
        Exit Sub

ErrorHandler:
    End Sub

    '***************************************************************************************
    'E Control     : pctGraph_Paint
    '                Procedure called when form was Paint.
    '***************************************************************************************
    Private Sub pctGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctGraph.Paint
        On Error GoTo ErrorHandler
        Dim ret As Integer 'Temporary Integer
        gimage = e.Graphics
        ' Drawing goes to a new bitmap kept in pctGraph.Image, so copy, save and print can read it
        ' after Refresh returns.
        If copymode = 1 Then
            Dim copybmp As New System.Drawing.Bitmap(pctGraph.Width, pctGraph.Height)
            pctGraph.Image = copybmp
            gimage = Graphics.FromImage(pctGraph.Image)
            copymode = 0

        End If
        ' This local brush hides the field of the same name. The white fill leaves the shared
        ' brush colour unchanged.
        Dim mybrush As New System.Drawing.SolidBrush(System.Drawing.Color.White)
        gimage.FillRectangle(mybrush, 0, 0, pctGraph.Width, pctGraph.Height)
        mybrush.Dispose()
        ret = disp_histgram() 'Draw Graph
        ' A Graphics made for the bitmap is released once the graph is drawn into it.
        If gimage IsNot e.Graphics Then gimage.Dispose()
        If ret = 1 Then
            Exit Sub
        End If
ErrorHandler:
    End Sub
    '***************************************************************************************
    'F Function    : M_E_Copy_Click()
    'F description : Copy Graph to Clipboard
    '***************************************************************************************
    Public Sub M_E_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Click
        ' The order matters. copymode must be set before Refresh so that pctGraph.Image holds the
        ' fresh bitmap when it is put on the clipboard.
        copymode = 1
        pctGraph.Refresh()
        System.Windows.Forms.Clipboard.SetDataObject(pctGraph.Image)
    End Sub

    '***************************************************************************************
    'E Control     : frmResultGraph_Disposed
    '                Procedure called when form was Disposed.
    'E description : Message action when this procedure is called
    '                Record actions are taken depending on these messages
    '***************************************************************************************
    Private Sub frmResultGraph_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' This clears the globals, so other code sees the window as gone and axis mode returns to
        ' 0.
        g_graphdxy = 0
        gs_axismode = 0
        g_frmResultGraph = Nothing
    End Sub

#End Region

    '***************************************************************************************
    'E Menu        : Menu File > Print
    'E description : Print Report Data
    '***************************************************************************************
    Private Sub M_F_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Print.Click
        Try
            ' PageSetting is shared, so margins chosen in Page Setup apply here.
            PrintDocument1.DefaultPageSettings = PageSetting
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    '***************************************************************************************
    'E Object      : PrintDocument1
    'E event       : PrintPage
    'E description : Print out Graph from PrintDocument1 
    '***************************************************************************************
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' This redraws into the bitmap, then places it at the page margins, which are in
        ' hundredths of an inch.
        copymode = 1
        pctGraph.Refresh()
        e.Graphics.DrawImage(pctGraph.Image, PageSetting.Margins.Left, PageSetting.Margins.Top)
    End Sub
    '***************************************************************************************
    'E Menu        : Menu File > Page Setup
    'E description : Show Page Setup Dialog
    '***************************************************************************************
    Private Sub M_F_PSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click
        Dim dmargin(3) As Double
        dmargin(0) = PageSetting.Margins.Left
        dmargin(1) = PageSetting.Margins.Right
        dmargin(2) = PageSetting.Margins.Top
        dmargin(3) = PageSetting.Margins.Bottom
        ' The dialog shows the margins, kept in hundredths of an inch, in the units of the region.
        PageSetupDialog1.PageSettings = PageSetting
        If PageSetupDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            ' On cancel the original margins are restored from dmargin.
            PageSetting.Margins.Left = dmargin(0)
            PageSetting.Margins.Right = dmargin(1)
            PageSetting.Margins.Top = dmargin(2)
            PageSetting.Margins.Bottom = dmargin(3)
        End If
    End Sub

    '***************************************************************************************
    'E Menu        : Menu File > Save
    'E description : Save into Bitmap file of Graph
    '***************************************************************************************
    Private Sub M_F_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Save.Click
        Dim fname As String 'Temporary String
        On Error GoTo ErrorHandler

        ' The bitmap is rendered before the dialog opens, so pctGraph.Image is set when it is
        ' saved.
        copymode = 1
        pctGraph.Refresh()

        SaveFileDialog1.Filter = "ビットマップファイル(*.bmp)|*.bmp|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            fname = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If

        If fname <> "" Then
            pctGraph.Image.Save(fname, System.Drawing.Imaging.ImageFormat.Bmp)
        End If

        Exit Sub
ErrorHandler:
        ' This reports that the file could not be written and keeps the window open.
        MsgBox(fname & "に書き込めません", MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub
    '***************************************************************************************
    'E Control     : pctGraph
    '                pctGraph_Click Procedure
    'E description : Graph 上のClick Event
    '***************************************************************************************
    Private Sub pctGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctGraph.Click

    End Sub
    '***************************************************************************************
    'E Menu        : Menu Y.Up
    'E description : Add number of y of histgram
    '***************************************************************************************
    Private Sub M_YUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_YUp.Click
        ' The year stops at 6.
        If g_histyear + addyear < 6 Then
            addyear = addyear + 1
            Me.Text = g_resgraphcaption & " Year:" & Format(g_histyear + addyear, "") & " (" & Format(pctGraph.Width, "") & "," & Format(pctGraph.Height, "") & ")"
            Me.Refresh()
        End If
    End Sub
    '***************************************************************************************
    'E Menu        : Menu Y.Down
    'E description : Subtract number of y of histgram
    '***************************************************************************************
    Private Sub M_YDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_YDown.Click
        ' The year stops at 1.
        If g_histyear + addyear > 1 Then
            addyear = addyear - 1
            Me.Text = g_resgraphcaption & " Year:" & Format(g_histyear + addyear, "") & " (" & Format(pctGraph.Width, "") & "," & Format(pctGraph.Height, "") & ")"
            Me.Refresh()
        End If
    End Sub
End Class
