''' <summary>
''' Keeps the shared state of a statistics feature and the routines that turn a text grid into
''' numeric tables and summary figures; in g_rgriddata, row 0 holds the headers and column 0 the
''' record names. stat_makedata copies the chosen grid columns from gs_pvardata into gs_vardata. It
''' then calls stat_setdata, in a mode picked from its own mode and gs_missing, to fill gs_data,
''' gs_recnumber, gs_varname and gs_recname1; for some modes it also calls stat_resetdata to split
''' the other variables by the values of the first one. stat_primary, stat_mean and stat_correl then
''' read each gs_data column up to its gs_recnumber and write gs_prim, gs_no/gs_mean/gs_var and
''' gs_covar/gs_correl, with stat_correl needing aligned records of equal count. stat_setcategory1
''' and stat_getcategory build sorted category lists and counts, while stat_scale and stat_histscale
''' derive axis steps into gs_init, gs_div and gs_end. Errors caught by the On Error handlers come
''' back as a return of 1 with a text in g_message.
''' </summary>
Module Stat

#Region " 宣言 "

    ''' <summary>
    ''' var1 and std1 divide by n, while var2 and std2 divide by n - 1. G_DATAERROR marks a
    ''' value that could not be computed.
    ''' </summary>
    Public Structure StatPrim
        ''' <summary>
        ''' Set by stat_primary to gs_recnumber of the variable, the count of values the figures
        ''' below were computed from.
        ''' </summary>
        Dim no As Integer                           'ｻﾝﾌﾟﾙ数
        Dim max As Double                           '最大値
        Dim min As Double                           '最小値
        Dim mean As Double                          '平均
        Dim median As Double                        '中央値
        ''' <summary>
        ''' max minus min; for the values 1, 2 and 3 this is 2.
        ''' </summary>
        Dim range As Double                         '範囲
        Dim var1 As Double                          '標本分散
        Dim var2 As Double                          '不偏分散
        Dim std1 As Double                          '標本標準偏差
        Dim std2 As Double                          '不偏標準偏差
        ''' <summary>
        ''' Mean of the cubed deviations, each divided by std1 (the n-divisor deviation); symmetric
        ''' data such as 1, 2, 3 gives 0.
        ''' </summary>
        Dim skew As Double                          '歪度
        ''' <summary>
        ''' Mean of the fourth powers of the same standardized deviations, with no 3 subtracted, so
        ''' 1, 2, 3 gives 1.5.
        ''' </summary>
        Dim kurt As Double                          '尖度
    End Structure

    '①欠損値の設定
    Public gs_missing As Integer                    '0:レコードのデータが全て含まれている場合のみ,1:ńm別,2:変数別
    '②有意水準の設定
    Public gs_signif As Integer                     '0:F分布に入っている場合,1:t分布に入っている場合,2:z分布に入っている場合
    Public gs_sigvalue As Double                    '有意水準の設定

    '①ﾃﾞｰﾀｾｯﾄの構造（3次元の可変データ属性のｾｯﾄ
    '（１）表の変数
    Public gs_varnumber As Integer                      '（変数の数）
    ''' <summary>
    ''' Count of selected variables; stat_makedata copies it into gs_varnumber before each load
    ''' because stat_resetdata and mode 10 change gs_varnumber afterwards.
    ''' </summary>
    Public gs_pvarnumber As Integer
    ''' <summary>
    ''' Grid column index of each loaded variable; stat_setdata reads g_rgriddata(row,
    ''' gs_vardata(j)) and takes the header in row 0 of that column as the name.
    ''' </summary>
    Public gs_vardata() As Integer                      'gs_varの項目が入る
    Public gs_pvardata() As Integer                     'gs_pvarの項目が入る
    ''' <summary>
    ''' One name per column of gs_data: the grid header, or "var" and the column number when the
    ''' header is blank, or after stat_resetdata a group-variable pair such as "A-x".
    ''' </summary>
    Public gs_varname() As Object                       'gs_varnameがいくつ必要かは、ｶﾃｺﾞﾘｰの数*分析対象の変数
    ''' <summary>
    ''' Number of filled rows at the top of each gs_data column; rows beyond it in that column hold
    ''' nothing loaded and are not read by the statistics.
    ''' </summary>
    Public gs_recnumber() As Integer                    '変数ごとの観測個数
    Public gs_recname2(,) As Object
    ''' <summary>
    ''' Record name from grid column 0 for each loaded row; stat_setdata sizes it to g_rgridrow and
    ''' stat_resetdata does not rebuild it.
    ''' </summary>
    Public gs_recname1() As Object                       'レコード番号をつけた時に表示するレコードの名前　　　gs_recname2(分析変数の個数)nameプロパティ用変数
    '（２）データ
    Public gs_data(,) As Object                        '読み込まれた1行目の変数のデータ
    Public gs_data3(,,) As Object
    '①クロス集計（散布図）のとき
    Public gs_estnumber As Integer                          '②重回帰の時に目的変数と説明変数と欠損値の数の合計
    Public gs_estdata(,) As Object                          '推定したい方の変数の推定値を入れる配列とその他の変数が入る（変数ごとにｶﾃｺﾞﾘｰ分けして入る）
    Public gs_estrecname() As String                        '目的変数、説明変数の名前が入る

    '④カテゴリーのときだけ
    Public gs_category As Integer                     '度数分布表の行数　カテゴリの数
    ''' <summary>
    ''' Reused with two meanings: stat_setcategory1 keeps two sizes here, while stat_resetdata
    ''' resizes it to hold the frequency of each sorted category.
    ''' </summary>
    Public gs_cat() As Integer                        'gs_cat(0)=カテゴリの列数、　gs_cat(1)=カテゴリの行数
    ''' <summary>
    ''' Sorted distinct category names, written by stat_resetdata and stat_getcategory, with
    ''' gs_category holding their count.
    ''' </summary>
    Public gs_catname1() As Object                    'カテゴリーの名前を配列にして持つ（行名入れる配列
    ''' <summary>
    ''' Row 0 holds variable names and row 1 the sorted distinct values, with 101 fixed slots in
    ''' each row.
    ''' </summary>
    Public gs_catname(,) As Object                    'カテゴリーの名前を入れる
    Public gs_catdata1() As Object                    '4次曲線で使う項目（初期化とデータの出力の時のカウントに使ってた）
    ''' <summary>
    ''' Counts per variable (first index) and per distinct value of gs_catname row 1 (second index).
    ''' </summary>
    Public gs_catdata(,) As Object                    'カテゴリーごとにデータ入れる配列
    Public gs_maxcatdata As Integer                   '（使用してない）

    '②基礎統計量　
    Public gs_prim() As StatPrim                     'gs_varごとに初期化　最大、最小、中央値、範囲、不偏分散、不偏標準偏差、標本分散、標本標準偏差、歪度、尖度

    '③平均・分散・共分散・相関係数
    Public gs_no() As Integer                            'サンプル数配列
    Public gs_no2(,) As Integer                          'ペア数　　　（分散・相関係数のとき）
    ''' <summary>
    ''' Written by stat_mean with missing entries skipped and overwritten by stat_correl from the
    ''' first gs_recnumber(0) rows, so it holds whichever ran last.
    ''' </summary>
    Public gs_mean() As Double                           '平均配列
    Public gs_mean2(,) As Double
    ''' <summary>
    ''' Unbiased variance per variable from stat_mean, or G_DATAERROR when fewer than two values
    ''' were found.
    ''' </summary>
    Public gs_var() As Double                            '分散配列（gs_estdataの分散を入れる）
    Public gs_var2(,) As Double
    ''' <summary>
    ''' Unbiased covariance matrix from stat_correl, with the variances on its diagonal.
    ''' </summary>
    Public gs_covar(,) As Double                         '共分散
    Public gs_covar3(,,) As Double                       '共分散
    Public gs_correl(,) As Double                        '相関係数（偏相関の時に使うこともある
    Public gs_pcorrel(,) As Double                       '偏相関係数

    ''' <summary>
    ''' Axis start, step and end written by stat_scale; stat_histscale writes only the start and the
    ''' step.
    ''' </summary>
    Public gs_init As Double                            'ヒストグラムのスタート
    Public gs_div As Double                             'ヒストグラムの刻み
    Public gs_end As Double                             'ヒストグラムのエンド
    Public gs_first() As Double
    Public gs_last() As Double
    Public gs_width() As Double
    Public gs_axismode As Integer

    '整数値
    Public gs_Yates As Integer                        'カイ二乗検定使ってない
    Public gs_sethidden As Integer                      '試験の名残、使わない

    Public gs_send() As Object

#End Region

#Region " 初期化 "

    'ＳＴＡＴデータの初期化
    'ステータスバーにデータの初期設定をした時
    Sub stat_init()

        On Error GoTo ErrorHandler

        ' Puts the options back to their first choices and forgets the selection; gs_varnumber 0
        ' means nothing is chosen until a new selection is stored.
        gs_missing = 0
        gs_signif = 0           'F検定
        gs_sigvalue = 0.05      'F検定
        gs_varnumber = 0        '変数の数
        ReDim gs_vardata(0)
        ReDim gs_varname(0)

        Exit Sub

ErrorHandler:

    End Sub

#End Region


#Region " データの読込 "

    '分類ｂｙデータ（散布図・クロス表）
    '分類ｂｙデータ（データを揃えて）欠損値ごと
    'データリセットで、レコード数とか変数の名前とか再設定＋データを再設定
    'ステータスバーで初期化
    Function stat_setdata(ByRef mode As Integer) As Integer
        Dim exist As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim col As Integer
        On Error GoTo ErrorHandler

        ' All four arrays are rebuilt without Preserve, so each call discards the previous load;
        ' gs_varnumber and gs_vardata must already describe the selection.
        ReDim gs_varname(gs_varnumber - 1)              'gs_varの値をgridの列番号に入れる　　（変数の中身）　相関係数のとき
        ReDim gs_recnumber(gs_varnumber - 1)         '   相関係数のとき
        ' Data rows of the grid are 1 to g_rgridrow, since row 0 holds headers, so at most
        ' g_rgridrow records can be stored.
        ReDim gs_recname1(g_rgridrow - 1)             'g_rgridrow行　ｚ軸用変数
        ReDim gs_data(g_rgridrow - 1, gs_varnumber - 1)

        ' flag(j) is the next free row of column j of gs_data and ends as that column's value
        ' count.
        Dim flag(gs_varnumber - 1) As Integer            '変数の数（gs_varで）,行数番号
        For i = 0 To gs_varnumber - 1
            flag(i) = 0
        Next

        'ｇｒidの1列目の文字で精査、行ごとにﾙｰﾌﾟを回して、１行のデータをストックする
        Dim grid_row As Integer

        ' Mode 1 keeps a record only when every selected column has a value, mode 2 stores each
        ' value on its own, mode 3 keeps every grid row at its own position, and mode 4 needs a
        ' value only in the first selected column.
        Select Case mode

            'ステータスバーで初期化した時
            Case 1  'ｖarの値がグリッドのどの列にあるか探して、g_rgriddata[i行目, col列目]のカウントをｶｳﾝﾄアップ
                    '行数分ループ
                grid_row = g_rgridrow
                ' Rows whose record name starts with "@" are left out in modes 1, 2 and 4.
                For i = 1 To grid_row
                    'レコード指定が記号でない場合
                    If SLeft(g_rgriddata(i, 0), 1) <> "@" Then
                        exist = True
                        '変数の数ﾙｰﾌﾟ
                        For j = 0 To gs_varnumber - 1
                            col = gs_vardata(j)
                            ' A value counts as missing when the cell is blank or "*", and the
                            ' whole row does when the record name in column 0 is blank; cells "3"
                            ' and "*" therefore drop the record.
                            If g_rgriddata(i, col) = "" Or _
                               g_rgriddata(i, col) = "*" Or _
                               g_rgriddata(i, 0) = "" Then
                                exist = False
                            End If
                        Next

                        If exist = True Then
                            '変数の個数分ループ
                            For j = 0 To gs_varnumber - 1
                                col = gs_vardata(j)
                                ' All columns advance together in this mode, so row flag(j) holds
                                ' the same record in every column.
                                gs_data(flag(j), j) = g_rgriddata(i, col)
                                flag(j) = flag(j) + 1
                            Next
                            ' flag(0) - 1 is the row just written, which keeps the record name
                            ' aligned with its data row.
                            gs_recname1(flag(0) - 1) = g_rgriddata(i, 0)
                        End If
                    End If
                Next

            Case 2
                grid_row = g_rgridrow
                For i = 1 To grid_row
                    If SLeft(g_rgriddata(i, 0), 1) <> "@" Then
                        '__________________
                        '変数の数分ループ
                        For j = 0 To gs_varnumber - 1
                            col = gs_vardata(j)
                            '何かセットされてる場合
                            If g_rgriddata(i, col) <> "" And _
                               g_rgriddata(i, col) <> "*" And _
                               g_rgriddata(i, 0) <> "" Then

                                ' Each column advances on its own, so a gap shifts later values up
                                ' in that column only: cells "3","*" then "5","7" give column 0 =
                                ' 3, 5 and column 1 = 7, and rows no longer pair across columns.
                                gs_data(flag(j), j) = g_rgriddata(i, col)
                                flag(j) = flag(j) + 1

                            End If
                        Next
                    End If
                Next

            Case 3
                grid_row = g_rgridrow
                For i = 1 To grid_row
                    '変数の数分ループ
                    For j = 0 To gs_varnumber - 1
                        col = gs_vardata(j)
                        '何かセットされてる場合

                        If g_rgriddata(i, col) <> "" And _
                           g_rgriddata(i, col) <> "*" And _
                           g_rgriddata(i, 0) <> "" Then
                            ' Grid row i goes to row i - 1 whatever it holds, and "@" rows are not
                            ' skipped in this mode.
                            gs_data(i - 1, j) = g_rgriddata(i, col)
                        Else
                            ' A missing value is stored as an empty string, which stat_mean and
                            ' stat_resetdata skip through their "" and "*" checks while
                            ' stat_primary and stat_correl do not.
                            gs_data(i - 1, j) = ""
                        End If

                        ' Every row is counted, so gs_recnumber ends as g_rgridrow for each
                        ' column.
                        flag(j) = flag(j) + 1
                    Next
                    gs_recname1(i - 1) = g_rgriddata(i, 0)

                Next

            Case 4  'ｖarの値がグリッドのどの列にあるか探して、g_rgriddata[i行目, col列目]のカウントをｶｳﾝﾄアップ
                    '行数分ループ
                grid_row = g_rgridrow
                For i = 1 To grid_row
                    'レコード指定が記号でない場合
                    If SLeft(g_rgriddata(i, 0), 1) <> "@" Then
                        exist = True
                        '変数の数ﾙｰﾌﾟ
                        col = gs_vardata(0)
                        ' Only the first selected column, the grouping one for stat_resetdata,
                        ' decides; the other columns are copied even when blank or "*".
                        If g_rgriddata(i, col) = "" Or _
                           g_rgriddata(i, col) = "*" Or _
                           g_rgriddata(i, 0) = "" Then

                            exist = False
                        End If

                        If exist = True Then
                            '変数の個数分ループ
                            For j = 0 To gs_varnumber - 1
                                col = gs_vardata(j)
                                gs_data(flag(j), j) = g_rgriddata(i, col)
                                flag(j) = flag(j) + 1
                            Next
                            gs_recname1(flag(0) - 1) = g_rgriddata(i, 0)
                        End If
                    End If
                Next

        End Select

        'ステータスバーで設定
        For i = 0 To gs_varnumber - 1
            ' The fill counts become the per-column record counts that every later routine reads.
            gs_recnumber(i) = flag(i)
            ' A blank header gives a made-up name, so grid column 5 becomes "var5".
            If g_rgriddata(0, gs_vardata(i)) = "" Then
                gs_varname(i) = "var" & gs_vardata(i)
            Else
                gs_varname(i) = g_rgriddata(0, gs_vardata(i))
            End If
        Next

        Return 0

' Reached only through On Error, because the normal path returns 0 above.
ErrorHandler:
        g_message = "Warning! (stat_setdata)"
        Return 1

    End Function

    '推定データを作る
    Function stat_setestdata() As Integer
        Return 0


    End Function


#End Region


#Region "初期化"

    ''度数分布表を作る（分割表を作る）（散布図のとき）
    '④カテゴリーのときだけ
    Function stat_setcategory1() As Integer
        On Error GoTo ErrorHandler

        ' gs_cat(0) is the number of table rows (one per variable) and gs_cat(1) the number of
        ' distinct values found so far.
        ReDim gs_cat(1)
        ' Only 101 value slots and 101 variable slots exist; one more makes the index fail and the
        ' handler return 1.
        ReDim gs_catname(1, 100)    '骨格統計量のときは、分割表は使わない
        gs_cat(0) = gs_varnumber    'ｶﾃｺﾞﾘｰの行数に変数の数
        gs_cat(1) = 0               'ｶﾃｺﾞﾘｰの列数　初期化

        Dim col As Integer
        Dim row As Integer
        Dim i As Integer
        Dim flag As Integer
        Dim temp() As Object        'gs_catname[]に入れるための一時配列　　　　　配列番号
        Dim ind() As Integer

        'ｶﾃｺﾞﾘの行数　度数分布表の行数（行数ルート変数の個数）
        'カテゴリ名を変数ごとに入れる
        For col = 0 To gs_varnumber - 1
            For row = 0 To gs_recnumber(col) - 1
                ' The very first value seeds the list without a search; every later value is added
                ' only when no earlier entry equals it, so the list holds each value once in
                ' first-seen order.
                If col = 0 And row = 0 Then
                    gs_catname(1, gs_cat(1)) = gs_data(row, col)
                    gs_cat(1) = gs_cat(1) + 1
                Else
                    flag = 0
                    For i = 0 To gs_cat(1) - 1
                        If gs_data(row, col) = gs_catname(1, i) Then
                            flag = 1
                        End If
                    Next

                    If flag = 0 Then
                        gs_catname(1, gs_cat(1)) = gs_data(row, col)
                        gs_cat(1) = gs_cat(1) + 1
                    End If
                End If
            Next
            'カテゴリー名の行の正解面にｒｕートｈ変数を入れる
            gs_catname(0, col) = gs_varname(col)
        Next

        'cat1をソートして入れなおす
        ReDim temp(gs_cat(1) - 1)
        ReDim ind(gs_cat(1) - 1)

        For i = 0 To gs_cat(1) - 1
            temp(i) = gs_catname(1, i)
        Next

        ' A return of 1 from the sort is treated as failure of the whole table.
        flag = str_bubble_sort(gs_cat(1), temp, ind, 0)
        If flag = 1 Then
            GoTo ErrorHandler
        End If

        For i = 0 To gs_cat(1) - 1  'gs_cat項目の数分＝カテゴリー名の数
            ' Names are written back in sorted order before counting, so the count columns follow
            ' that order.
            gs_catname(1, i) = temp(i)  'カテゴリーの名前をgroupﾃﾞｰﾀ>nameに入れる
        Next


        ' A table of gs_varnumber rows by distinct-value columns, set to zero below because ReDim
        ' of Object leaves Nothing in each cell.
        ReDim gs_catdata(gs_cat(0) - 1, gs_cat(1) - 1)     'ｶﾃｺﾞﾘｰの行数、カテゴリー列数の表ができる　　（分割表）
        'データを初期化：　変数ごとにカテゴリの行数分回して、初期化　　　　度数分布表のデータ初期化
        For row = 0 To gs_cat(0) - 1    'ｶﾃｺﾞﾘｰの行数
            For col = 0 To gs_cat(1) - 1    'ｶﾃｺﾞﾘｰの列数
                gs_catdata(row, col) = 0
            Next
        Next

        '変数全体のカテゴリー名に対するカウント　度数分布表作る
        '表の項目を全部のカテゴリ名の中からデータを選ぶ。カテゴリーにあったデータをデータの行の数分ループして合わせる
        'データの配列の列のレコード数分ループして、カテゴリーの列数分ループして、カテゴリー名(カテゴリーの列数分ループ)とデータが一致したらgs_catdataに1を足す。
        For col = 0 To gs_varnumber - 1     '度数分布表の列方向を変数の数分ループ
            ' Each value adds 1 to the column of the name it equals; variable 0 holding a, b, a
            ' and variable 1 holding b give row 0 = 2, 1 and row 1 = 0, 1.
            For row = 0 To gs_recnumber(col) - 1    '度数分布表の行方向をすべてのデータを数えるようにデータの行の数分ループ
                For i = 0 To gs_cat(1) - 1      'カテゴリーの列数分ループ
                    'ｶﾃｺﾞﾘの行名が度数表の一番上の行　１行目
                    '度数分布表のカテゴリー名（列）が、データの配列の中にラインを走らせ、データの配列のデータと同じなら

                    If gs_catname(1, i) = gs_data(row, col) Then
                        'カウントをアップして、カテゴリーの位置を記録する
                        gs_catdata(col, i) = gs_catdata(col, i) + 1
                    End If
                Next
            Next
        Next

        Return 0

' The result is set to 1 by assignment, since execution runs off the end after the message.
ErrorHandler:
        stat_setcategory1 = 1
        g_message = "分割表の作成に問題があります。(stat_setcategory1)"

    End Function

    '分割表にもとづいてデータを再構成する。
    Function stat_resetdata() As Integer
        'gs_recnumber(0)＝レコード数　度数表データ配列　ソートしていないのと、ソートしたもの
        'レコード数分繰り返して行く。
        Dim flag As Integer
        ' Regroups the loaded data by the values of variable 0, splitting each other variable into
        ' one column per group: with variables group, x and y and groups B and A, the result has
        ' columns A-x, A-y, B-x and B-y, each holding that variable's values for records of that
        ' group.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim col As Integer
        Dim number As Integer
        Dim temp1() As Object
        Dim sort() As Integer

        On Error GoTo ErrorHandler

        ' Fixed room for 201 distinct groups; one more raises an index error handled below.
        Dim temp(200) As Object
        Dim ind(200) As Integer
        For i = 0 To 200
            ind(i) = 0
        Next
        ReDim gs_cat(1)            'gs_cat(0)=行数の合計になる
        number = 0              'gs_catnameの列数をカウント

        ' Counts how often each distinct value of variable 0 appears among its gs_recnumber(0)
        ' values; temp holds the names and ind their counts in first-seen order.
        For k = 0 To gs_recnumber(0) - 1
            If k = 0 Then       '度数分布表のカテゴリー名の最初のデータを2次元ではなく1次元に入れる
                temp(number) = gs_data(k, 0)
                ind(number) = ind(number) + 1   '表のindex?　
                number = number + 1             'カウントをアップしておく
            Else    '２回目以降
                flag = 0
                For i = 0 To number - 1
                    ' Entries in temp are distinct, so at most one matches and flag tells whether
                    ' the value is new.
                    If gs_data(k, 0) = temp(i) Then 'gs_cat(0)とtemp(i)が同じだったら、index(度数）カウントアップ
                        ind(i) = ind(i) + 1         'カテゴリーの個数カウントアップ（列数カウントアップ
                        flag = 1                    'フラッグ
                    End If
                Next

                If flag = 0 Then    'データが異なるもの（カテゴリー名）を発見したとき
                    temp(number) = gs_data(k, 0)    'tempはgs_data(k)は同じなので、1次元に入れている。
                    ind(number) = ind(number) + 1
                    number = number + 1
                End If
            End If
        Next

        gs_cat(0) = number                                      'ｶﾃｺﾞﾘーの行数

        Dim temp2 As Integer                                    '表の行数 （レコードの数、最大度数と同数）
        '又は、度数の変化の数（揃ってないとき、ガタガタになる。）
        temp2 = 0

        '表の行数はindexであるが、度数分布表の行数と同じ値である度数分布表の行数は、カテゴリーの個数である。
        For i = 0 To number - 1     'tempの項目数、カテゴリーの列数
            ' temp2 becomes the largest group frequency, which bounds every new column because a
            ' group column holds at most one value per record of that group.
            If ind(i) > temp2 Then  'ind(i)　度数保持
                temp2 = ind(i)      '表の行数
            End If
        Next

        ReDim temp1(number - 1)
        ReDim sort(number - 1)

        For i = 0 To number - 1
            temp1(i) = temp(i)
        Next

        ' The code reads sort(i) as the pre-sort position of the i-th sorted name, so ind(sort(i))
        ' below pairs each sorted name with its own count.
        flag = str_bubble_sort(number, temp1, sort, 0)  'ソートしていく
        If flag = 1 Then
            GoTo ErrorHandler
        End If

        For i = 0 To number - 1     'tempの項目数、カテゴリーの列数
            temp(i) = temp1(i)      'ソートしたデータを戻す
        Next

        gs_category = number    '度数分布表の行数　カテゴリーの個数
        ReDim gs_catname1(gs_category - 1)      'gs_catname(カテゴリの数)度数分布表の行数と同じ度数分布表の行数は、カテゴリーの個数である。
        ' gs_cat now holds one frequency per sorted category instead of the two sizes set by
        ' stat_setcategory1.
        ReDim gs_cat(gs_category - 1)           'カテゴリの度数を入れる

        For i = 0 To gs_category - 1
            gs_catname1(i) = temp(i)    'カテゴリーの名前をgs_catname[]に入れる
            gs_cat(i) = ind(sort(i))    'ソートした順に度数を格納する
        Next

        Dim catdata(,) As Object
        Dim temp4 As Integer                                    '列数  '変数の数じゃなくてカテゴリの数かけて変数の数ひくその他変数の数

        ' One new column per group and per non-group variable: 3 groups and 4 variables give 3 * 3
        ' = 9.
        temp4 = number * (gs_varnumber - 1)                     'カテゴリの数*変数の数
        gs_category = number

        'もう一回度数分布表を作り直し
        'ﾚｺｰﾄの数と度数の大きい方、レコード数より多くなることはない
        ReDim catdata(temp2 - 1, temp4 - 1)
        ' sort is reused from here as the next free row of each new column.
        ReDim sort(temp4 - 1)

        For i = 0 To temp4 - 1
            sort(i) = 0
        Next

        '度数分布表作る。数値をセットする。
        'ﾚｺｰﾄの数分ループ
        '度数分布表の列数は、カテゴリー数、行数はレコード数
        For k = 0 To gs_recnumber(0) - 1     'gs_recnumber：行数　カテゴリーのレコード数分ループ
            '度数分布表作る
            For i = 0 To gs_category - 1    'カテゴリーの個数分ループ
                '度数分布表のカテゴリ名が一番上のカテゴリー名　もともとの表の一番左のデータ
                If gs_catname1(i) = gs_data(k, 0) Then
                    For j = 1 To gs_varnumber - 1   'もとの表の列（カテゴリーやカテゴリー名でも左上は項目名
                        ' The columns of group i are consecutive: with 3 variables, group 1 and
                        ' variable j = 2 go to column 1 * 2 + 1 = 3.
                        col = i * (gs_varnumber - 1) + j - 1    '度数分布表の列数を変数ごとの組み合わせで表す
                        '表に何か数字があるなら
                        If CStr(gs_data(k, j)) <> "" And CStr(gs_data(k, j)) <> "*" Then
                            '度数分布表　行数＝カテゴリー数（行数は度数の大きいもの）のデータと、列数＝変数別カテゴリーのデータ配列（列数は変数の数*カテゴリーの数）に度数分布表の行数=変数の数ひくその他の変数とカテゴリー数をかけた変数の個数のデータを入れる。　
                            catdata(sort(col), col) = gs_data(k, j)
                            ' Blank and "*" values never reach this line, so a column can end
                            ' shorter than its group's frequency.
                            sort(col) = sort(col) + 1       'indexをアップ
                        End If
                    Next j
                End If
            Next i
        Next

        'data再構築
        Dim temp_var(gs_varnumber - 1) As String    '変数の名前の文字列

        ' Old names are copied first because gs_varname is resized below; number now holds the old
        ' variable count.
        number = gs_varnumber       '組み合わせの数分ループ
        For i = 0 To number - 1
            temp_var(i) = gs_varname(i)
        Next

        ' From here on gs_varnumber counts the new columns, so later statistics work on the split
        ' table.
        gs_varnumber = temp4
        ReDim gs_varname(gs_varnumber - 1)
        ReDim gs_recnumber(gs_varnumber - 1)
        ReDim gs_data(temp2 - 1, gs_varnumber - 1)

        'データの配列に、度数表の値を入れる
        '変数の番号を作っていっている　gs_recnumber()はカテゴリーの変数の数　ナンバー初期化　　度数分布表を作る
        For i = 0 To gs_varnumber - 1
            ' Int(i / (number - 1)) picks the group and i Mod (number - 1) + 1 the original
            ' variable; with 3 old variables, i = 3 gives group 1 and variable 2.
            gs_varname(i) = gs_catname1(Int(i / (number - 1))) & "-" & temp_var(i Mod (number - 1) + 1)
            gs_recnumber(i) = sort(i)
            'gs_data[][]はカテゴリーの個数＊その他の変数の数　　　ソート値でカテゴリー別の数はindexに入っている。
            For k = 0 To sort(i) - 1
                gs_data(k, i) = catdata(k, i)        '度数分布表に新しい変数の名前をつけてデータを入れる
            Next
        Next

        Return 0


' The result is set to 1 by assignment and the message is left for the caller.
ErrorHandler:
        stat_resetdata = 1
        g_message = "データの再構築に問題があります。(stat_resetdata)"

    End Function

    Function stat_setgdata1() As Integer

    End Function

    Function stat_setgdata2() As Integer


    End Function

    Function stat_getcategory(ByRef obs As Integer) As Integer
        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim j As Integer
        Dim flag As Integer
        Dim temp(100) As Object
        Dim temp2 As String
        Dim row As Integer
        Dim number As Integer
        Dim ind() As Integer

        ' Reads grid rows 1 to g_rgridrow of column obs. Blank and "*" values are not counted as
        ' categories. There are 101 slots at most.
        row = g_rgridrow
        number = 0
        ' Collects the distinct values in first-seen order; Exit For stops the search at the first
        ' match.
        For i = 0 To row - 1
            flag = 0
            temp2 = g_rgriddata(i + 1, obs)
            For j = 0 To number - 1
                If temp2 = temp(j) Then
                    flag = 1
                    Exit For
                End If
            Next

            If flag = 0 And temp2 <> "" And temp2 <> "*" Then
                temp(number) = temp2
                number = number + 1
            End If
        Next

        ' With no values, number is 0 and the arrays become empty, leaving gs_category at 0.
        ReDim ind(number - 1)

        ' Only the first number entries of temp are sorted and copied out.
        flag = str_bubble_sort(number, temp, ind, 0)
        If flag = 1 Then
            GoTo ErrorHandler
        End If

        gs_category = number       'gs_catname()ひとつ
        ReDim gs_catname1(gs_category - 1)

        For i = 0 To gs_category - 1
            gs_catname1(i) = temp(i)
        Next

        Return 0

ErrorHandler:
        stat_getcategory = 1
        g_message = "カテゴリ名の取得に問題があります。(stat_getcategory)"

    End Function

#End Region

#Region " データの再設定 "


#End Region

#Region " ランクに基づく信頼区間 "

    Function stat_setsigrank(ByRef med As Double, ByVal no As Integer) As Integer


    End Function

    Function stat_setrank() As Integer

    End Function

    Function stat_totalrank(ByRef ret() As Double) As Integer


    End Function

    Function stat_rank(ByRef no As Integer, ByRef data() As Double, ByRef r() As Double) As Integer


    End Function

#End Region


    '主データの作成　分割表の作成の下位ルーチン
    'レコード番号がついているとき＊だった場合はスキップ連結
    Function stat_makedata(ByRef mode As Integer) As Integer
        Dim flag As Integer
        Dim col As Integer
        Dim row As Integer
        Dim i As Integer
        Dim j As Integer
        Dim temp As Double
        On Error GoTo ErrorHandler

        ' Restores the selection from gs_pvarnumber and gs_pvardata, since stat_resetdata and mode
        ' 10 overwrite gs_varnumber and gs_varname.
        gs_varnumber = gs_pvarnumber
        ReDim gs_vardata(gs_varnumber - 1)

        For i = 0 To gs_varnumber - 1
            gs_vardata(i) = gs_pvardata(i)
        Next

        ' Any mode not listed below only restores the selection and returns 0 without loading
        ' data.
        Select Case mode

            Case 0
                ' With gs_missing 0 or 2 only the group column must be present, and stat_resetdata
                ' then drops blank values per column; otherwise whole records are required.
                If gs_missing = 0 Or gs_missing = 2 Then
                    'レコードのデータが全て含まれている場合のみの設定で､
                    '取り組む場合と、レコード指定が＊の場合
                    flag = stat_setdata(4)    '初期化のとき
                Else    'データの主なカテゴリー以外に入っている場合、それを拾っている
                    flag = stat_setdata(1)    '初期化の時
                End If
                If flag = 1 Then
                    GoTo SetError
                End If
                '更に分割表の設定をしておく。
                flag = stat_resetdata()
                If flag = 1 Then
                    GoTo SetError
                End If

            ' gs_missing 0 or 1 loads whole records only, while 2 loads each variable on its own.
            Case 2  '検定用のデータ、ステータスバー
                'レコードのデータ状況によってデータを拾う

                If gs_missing = 1 Or gs_missing = 0 Then
                    '主なカテゴリー以外に入っている場合、それを拾っている
                    flag = stat_setdata(1)

                ElseIf gs_missing = 2 Then
                    '何かセットされてる場合と、レコード指定が＊の場合　と一致するもの
                    flag = stat_setdata(2)

                End If
                If flag = 1 Then
                    GoTo SetError
                End If

            ' Here gs_missing 1 loads whole records, while 0 and 2 load each variable on its own.
            Case 3
                'レコードのデータ状況によってデータを拾い、データをすべて再構築する
                'leftlistに選択項目を入れる＆グリッドのデータも再構築
                If gs_missing = 1 Then
                    '主なカテゴリー以外に入っている場合、それを拾っている
                    'gs_recnumberをセットする
                    flag = stat_setdata(1)
                ElseIf gs_missing = 2 Or gs_missing = 0 Then
                    '何かセットされてる場合と、レコード指定が＊の場合　と一致するもの
                    flag = stat_setdata(2)
                End If
                If flag = 1 Then
                    GoTo SetError
                End If

            Case 4  '散布図でデータを拾う
                ' Forces whole-record loading and also leaves gs_missing at 0 for later calls.
                gs_missing = 0
                flag = stat_setdata(1)
                If flag = 1 Then
                    GoTo SetError
                End If

            Case 10 '行内のデータで行平均を引き算する

                gs_missing = 0
                flag = stat_setdata(1)
                If flag = 1 Then
                    GoTo SetError
                End If

                '各行の平均を求める
                For col = 0 To gs_recnumber(0) - 1
                    ' col runs over records and row over variables: each record's mean across the
                    ' variables is subtracted, so values 4 and 6 become -1 and 1.
                    temp = 0
                    For row = 0 To gs_varnumber - 1
                        temp = temp + gs_data(col, row)
                    Next
                    temp = temp / gs_varnumber
                    '平均を引き算する
                    For row = 0 To gs_varnumber - 1
                        gs_data(col, row) = gs_data(col, row) - temp
                    Next
                Next

                'gs_varnameに行平均をつけておく
                If gs_varnumber = 2 Then   'ペア
                    ' With two variables only the first column is kept, which after centring is
                    ' half the difference: 4 and 6 leave -1 = (4 - 6) / 2, named like "a-b".
                    gs_varnumber = 1
                    gs_varname(0) = gs_varname(0) & "-" & gs_varname(1)
                Else
                    For j = 0 To gs_varnumber - 1
                        gs_varname(j) = gs_varname(j) & "-" & "行平均"
                    Next
                End If

            Case 100
                ' Mode 3 keeps row positions and stores missing values as empty strings.
                flag = stat_setdata(3)
                If flag = 1 Then
                    GoTo SetError
                End If
            Case 101
                flag = stat_setdata(3)
                If flag = 1 Then
                    GoTo SetError
                End If
                flag = stat_resetdata()
                If flag = 1 Then
                    GoTo SetError
                End If

        End Select

        Return 0

' Reached when a called routine returned 1; its g_message is kept.
SetError:
        Return 1

ErrorHandler:
        stat_makedata = 1
        g_message = "データの読込みに問題があります。(stat_makedata)"

    End Function

    Function stat_dispmean() As Integer

    End Function

    '基礎統計量
    Function stat_primary() As Integer
        Dim max0 As Double
        Dim min0 As Double
        On Error GoTo ErrorHandler

        Dim flag As Integer
        Dim i As Integer
        Dim j As Integer
        Dim temp As Integer
        Dim mean As Double
        Dim median As Double
        Dim var1 As Double
        Dim var2 As Double
        Dim std1 As Double
        Dim std2 As Double
        Dim skew As Double
        Dim kurt As Double
        Dim temp1 As Double
        Dim temp2 As Double
        Dim temp0() As Double

        ' Sized gs_varnumber + 1, so the last entry stays unset.
        ReDim gs_prim(gs_varnumber) '構造体配列、変数の数
        For j = 0 To gs_varnumber - 1
            ' temp0 is a numeric copy used only for sorting, so the median does not reorder
            ' gs_data.
            ReDim temp0(gs_recnumber(j) - 1)
            temp1 = 0
            temp2 = 0
            For i = 0 To gs_recnumber(j) - 1
                If i = 0 Then
                    ' Values are converted to Double on use, so an empty entry such as mode 3
                    ' leaves ends in the handler.
                    max0 = gs_data(i, j)
                    min0 = gs_data(i, j)
                Else
                    If max0 < gs_data(i, j) Then max0 = gs_data(i, j)
                    If min0 > gs_data(i, j) Then min0 = gs_data(i, j)
                End If
                temp1 = temp1 + gs_data(i, j)
                temp2 = temp2 + gs_data(i, j) ^ 2
                temp0(i) = Val(gs_data(i, j))
            Next

            temp = gs_recnumber(j)
            mean = temp1 / temp
            ' var1 is the mean of squares minus the squared mean: for 1, 2, 3 this is 14 / 3 - 4 =
            ' 0.667, std1 = 0.816 and var2 = 0.667 * 3 / 2 = 1.
            var1 = temp2 / temp - mean ^ 2
            std1 = var1 ^ 0.5
            ' With one value the unbiased variance has no meaning, so G_DATAERROR is stored as
            ' the "not computable" value that the other routines also use.
            If temp = 1 Then
                var2 = G_DATAERROR
                std2 = G_DATAERROR
            Else
                var2 = var1 * temp / (temp - 1)
                std2 = var2 ^ 0.5
            End If

            ' The sorted copy gives the median, the middle value for odd counts (2 for 1, 2, 3)
            ' and the mean of the two middle ones for even counts ((2 + 3) / 2 = 2.5 for 1, 2, 3,
            ' 4); a column with no values indexes -1 there and ends in the handler.
            flag = quick_sort(0, temp - 1, temp0)
            If temp Mod 2 = 1 Then  '奇数なら
                median = temp0(Int(temp / 2))
            Else
                median = (temp0(Int(temp / 2) - 1) + temp0(Int(temp / 2))) / 2
            End If

            temp1 = 0
            temp2 = 0
            ' Constant data makes std1 zero, so skewness and kurtosis are marked G_DATAERROR
            ' instead of dividing by zero.
            If std1 = 0 Then
                skew = G_DATAERROR
                kurt = G_DATAERROR
            Else
                For i = 0 To gs_recnumber(j) - 1
                    temp1 = temp1 + ((gs_data(i, j) - mean) / std1) ^ 3
                    temp2 = temp2 + ((gs_data(i, j) - mean) / std1) ^ 4
                Next
                skew = temp1 / temp
                kurt = temp2 / temp
            End If
            gs_prim(j).no = temp
            gs_prim(j).max = max0
            gs_prim(j).min = min0
            gs_prim(j).mean = mean
            gs_prim(j).median = median
            gs_prim(j).range = max0 - min0
            gs_prim(j).var1 = var1
            gs_prim(j).var2 = var2
            gs_prim(j).std1 = std1
            gs_prim(j).std2 = std2
            gs_prim(j).skew = skew
            gs_prim(j).kurt = kurt
        Next

        Return 0

ErrorHandler:
        stat_primary = 1
        g_message = "計算に問題があります。(stat_primary)"

    End Function

    '平均・分散
    Function stat_mean() As Integer
        On Error GoTo ErrorHandler
        'gs_recnumberは何か書き込まれているデータのレコード数　gs_recname[]でどのレコードにデータがあるかが見れる。

        Dim j As Integer    'カテゴリーの列数
        Dim i As Integer    'カテゴリーの行数
        Dim temp0 As Double     '合計値　カテゴリーｊに何があったかの判断用
        Dim temp1 As Double     'カテゴリーっｊの値の二乗の合計値
        Dim temp2 As Integer    '数値が入っているレコードの数
        Dim temp3 As Double     '個数１つでも表示可能：　平均値
        Dim temp4 As Double     '分散


        ReDim gs_no(gs_varnumber - 1)           'サンプル数　データのないところは省く
        ReDim gs_mean(gs_varnumber - 1)         '平均配列
        ReDim gs_var(gs_varnumber - 1)          '分散配列（gs_estdataの分散を入れる）

        '各カテゴリー（変数）ごとに、カテゴリーｊに何かレコードがある時だけ平均と個数を表示
        'データの数分ループして、＝testﾃﾞｰﾀのとき countに１をたして、平均と分散は値が１つのとき、計算出来ないのでエラーになるのを防ぐためにすでに計算した値を代入なら飛ばす

        For j = 0 To gs_varnumber - 1
            temp0 = 0
            temp1 = 0
            temp2 = 0

            ' Blank and "*" entries are skipped, so this also works on mode 3 data with gaps, and
            ' gs_no counts only the values used.
            For i = 0 To gs_recnumber(j) - 1
                '文字がはいっていない
                If CStr(gs_data(i, j)) <> "" And CStr(gs_data(i, j)) <> "*" Then
                    temp0 = temp0 + gs_data(i, j)
                    temp1 = temp1 + (gs_data(i, j)) ^ 2
                    temp2 = temp2 + 1
                End If
            Next

            ' With no usable values this is 0 / 0, which Double division leaves as NaN instead of
            ' raising.
            temp3 = temp0 / temp2
            If temp2 >= 2 Then
                ' Unbiased variance as (sum of squares - n * mean^2) / (n - 1): for 1, 2, 3 it is
                ' 14 / 2 - 4 * 3 / 2 = 1.
                temp4 = temp1 / (temp2 - 1) - (temp3 ^ 2) * temp2 / (temp2 - 1)
            Else
                temp4 = G_DATAERROR
            End If

            '平均と分散は配列の中に入っている　表示は前もって選択する
            gs_no(j) = temp2
            gs_mean(j) = temp3  '平均
            gs_var(j) = temp4   '分散

        Next
        Return 0

ErrorHandler:
        stat_mean = 1
        g_message = "Warning! (stat_mean)"

    End Function

    '共分散・相関係数
    '要素の外枠をとった分散共分散行列を作る　　２つ同時ではできない　表示欄１つ
    '分散・共分散（相関）行列
    'gs_covar,gs_corre(不偏推定量)
    Function stat_correl() As Integer
        'gs_covar(gs_varnumber,gs_varnumber)　分散共分散行列　　正直に正方行列で作る。
        'gs_correl(gs_varnumber,gs_varnumber)　相関係数

        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim temp1 As Double

        '変数の数分の配列を作る　分散共分散行列の外枠をとったもの
        ReDim gs_covar(gs_varnumber - 1, gs_varnumber - 1)
        ReDim gs_correl(gs_varnumber - 1, gs_varnumber - 1)
        ReDim gs_mean(gs_varnumber - 1)


        Dim temp4 As Integer    '数値が入っているレコードの数
        ' Every column is read for gs_recnumber(0) rows, so the data must hold aligned records of
        ' equal count, as whole-record loading gives; per-variable loading can pair values from
        ' different records.
        temp4 = gs_recnumber(0)         'ペア（相関係数のとき）は、全体のレコード数は一致している

        '平均を求める
        'このプログラムは変数ごとにレコード数は一緒じゃないとだめ
        For j = 0 To gs_varnumber - 1    '変数の個数分（1行目）
            temp1 = 0
            For k = 0 To temp4 - 1      'すべてのレコード
                temp1 = temp1 + gs_data(k, j)
            Next
            gs_mean(j) = temp1 / temp4  '変数ごとの平均の配列に平均を入れている
        Next

        'もう一度レコード数分ループして、それぞれの変数に分散・共分散を入れる
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                temp1 = 0
                For i = 0 To temp4 - 1

                    ' Feeds the unbiased covariance (sum of products - n * mean_j * mean_k) / (n -
                    ' 1); x = 1, 2, 3 and y = 2, 4, 6 give (28 - 24) / 2 = 2.
                    temp1 = temp1 + gs_data(i, j) * gs_data(i, k)
                Next
                '共分散行列をセット
                gs_covar(j, k) = temp1 / (temp4 - 1) - gs_mean(j) * gs_mean(k) * temp4 / (temp4 - 1)
            Next
        Next

        '相関係数
        For j = 0 To gs_varnumber - 1
            For k = 0 To gs_varnumber - 1
                ' Covariance over the square root of both variances: with the example above 2 / (1
                ' * 4)^0.5 = 1, and the diagonal comes out as 1.
                gs_correl(j, k) = gs_covar(j, k) / (gs_covar(j, j) * gs_covar(k, k)) ^ (0.5)
            Next k
        Next j

        Return 0
ErrorHandler:
        stat_correl = 1
        g_message = "Warning! (stat_correl)"

    End Function

    Function stat_rcorrel() As Integer


    End Function

    Function stat_pcorrel() As Integer

    End Function

    'グラフのスケール設定
    Function stat_scale(ByRef dmin As Double, ByRef dmax As Double) As Integer
        Dim temp As Double
        Dim er As Double
        Dim em As Double
        On Error GoTo ErrorHandler

        ' Takes the exponent em so that range / 10^em is at most about 1, then picks a step of
        ' 0.02, 0.05 or 0.1 times 10^em; a range of 1E-12 or less uses em = 1 and so a step of 1.
        temp = dmax - dmin
        If temp <= (10 ^ -12) Then
            em = 1
            er = 1
        Else
            em = Int(System.Math.Log(temp) / System.Math.Log(10) - g_err0) + 1
            er = temp / (10 ^ em)
        End If

        ' Leaving g_err0 out, dmin 3 and dmax 47 give range 44, em = Int(1.64) + 1 = 2, er = 0.44
        ' and a step of 5; dmin -7 and dmax 12 give range 19, er = 0.19 and a step of 2.
        If er <= 0.2 Then
            gs_div = 0.02 * (10 ^ em)
        ElseIf er <= 0.5 Then
            gs_div = 0.05 * (10 ^ em)
        Else
            gs_div = 0.1 * (10 ^ em)
        End If

        temp = System.Math.Abs(dmin)
        er = 0
        ' er climbs in whole steps until it passes |dmin|; the start is one step below that for
        ' non-negative dmin (3 gives 0 with step 5) and its negative otherwise (-7 gives -8 with
        ' step 2).
        Do While temp - er + g_err0 > 0
            er = er + gs_div
        Loop
        If dmin >= 0 Then
            gs_init = er - gs_div
        Else
            gs_init = -er
        End If

        temp = gs_init
        ' The end is the first step at or above dmax: from 0 in steps of 5 up to 47 gives 50, and
        ' from -8 in steps of 2 up to 12 gives 12.
        Do While temp < dmax
            temp = temp + gs_div
        Loop
        gs_end = temp
        Return 0

ErrorHandler:
        stat_scale = 1
        g_message = "Graph Scale Warning! (stat_scale)"

    End Function


    Function stat_histscale(ByVal dmin As Double, ByVal dmax As Double, ByVal dnum As Integer) As Integer
        Dim temp As Double
        Dim er As Double
        Dim em As Double

        On Error GoTo ErrorHandler

        ' One value or a zero range skips the branch and falls into the handler, so the function
        ' returns 1 and sets the warning; gs_end is not written in either case.
        If dnum = 1 Or dmax = dmin Then
        Else

            temp = System.Math.Abs(dmax - dmin)
            ' Aims at about sqrt(dnum) bins, at most 30, and takes em from the target bin width;
            ' the step is half of 10^em when range / 10^em is at most 2, and 10^em otherwise.
            er = dnum ^ 0.5
            If er > 30 Then er = 30
            er = temp / er
            ' Leaving g_err0 out, dmin 3, dmax 83 and dnum 100 give 10 bins of width 8, em =
            ' Int(0.90) + 1 = 1, er = 8 and a step of 10, and the start loop below then gives 0.
            em = Int(System.Math.Log(er) / System.Math.Log(10) - g_err0) + 1
            er = temp / (10 ^ em)
            If er <= 2 Then
                gs_div = 0.5 * (10 ^ em)
            Else
                gs_div = 10 ^ em
            End If

            temp = System.Math.Abs(dmin)
            er = 0
            Do While temp - er + g_err0 > 0
                er = er + gs_div
            Loop
            If dmin >= 0 Then
                gs_init = er - gs_div
            Else
                gs_init = -er
            End If

            Return 0
        End If

ErrorHandler:
        stat_histscale = 1
        g_message = "Graph Scale Warning! (stat_histscale)"

    End Function

#Region "相関係数"
    Function set_correl(ByRef mode As Integer) As Integer
    End Function

#End Region


End Module
