''' <summary>
''' Reads six-field conversion records from csvPath when the form loads, lists every record after
''' the first in ListView1, and prints the same records as a ruled six-column table. Each print job
''' gets a new PrintDocument whose PrintPage handler draws the header and footer and then has
''' GetPrintPage place as many whole records as fit above the footer. Fit_Width wraps each cell's
''' text to its column, Rtn_point draws the wrapped lines in 20-unit rows, and Drawing_position
''' picks each line's X for its alignment. Progress across pages is kept in data_index and
''' printend_flg, which Print_Init resets on a job's first page and pdEndPrint re-arms for the next
''' job.
''' </summary>
Public Class ErrorDialog
#Region "変数"
    ''' <summary>
    ''' Path read only by the Load handler, so it has to be set before the form is shown.
    ''' </summary>
    Private _csvpath As String
    ''' <summary>
    ''' Only its file-name part, taken with Path.GetFileName, appears in each printed page header.
    ''' </summary>
    Private _filepath As String
    ''' <summary>エラーリスト配列用構造体</summary>
    Private Structure convList
        ''' <summary>NO.</summary>
        Dim no As String
        ''' <summary>変換前パラメータ</summary>
        Dim bconv_para As String
        ''' <summary>変換前データ</summary>
        Dim bconv_data As String
        ''' <summary>変換後パラメータ</summary>
        Dim aconv_para As String
        ''' <summary>変換後データ</summary>
        Dim aconv_data As String
        ''' <summary>エラーテキスト</summary>
        Dim conv_err As String
    End Structure
    ''' <summary>エラーリスト格納用構造体</summary>
    Private clist() As convList = Nothing
    ''' <summary>エラーリスト数</summary>
    Private max_data As Integer = 0
    ''' <summary>現在のページ</summary>
    Private _currentPage As Integer
    ''' <summary>印刷毎現在日時</summary>
    Private _printDate As String

    ''' <summary>
    ''' When True at the next QueryPageSettings, the job is cancelled and the flag cleared;
    ''' GetPrintSettings sets it to False for every new job.
    ''' </summary>
    Private cancelPrintFlg As Boolean = False
    ''' <summary>
    ''' True means the next PrintPage call begins a job and must reset the page count and paging
    ''' state; Print_Init clears it and pdEndPrint sets it again.
    ''' </summary>
    Private PrintInitialize As Boolean = True
    ''' <summary>
    ''' Set to 1 by GetPrintPage once the last record is drawn; PrintPage turns that into
    ''' HasMorePages = False.
    ''' </summary>
    Private printend_flg As Integer
    ''' <summary>
    ''' Index in clist of the next record to print; it lives across PrintPage calls so each page
    ''' resumes where the last stopped, and it starts at 1, so record 0 is never printed.
    ''' </summary>
    Private data_index As Integer

    ''フォント
    Private Font_DataArea As New System.Drawing.Font(Me.Font.Name, 10, FontStyle.Regular)
#End Region

    ''' <summary>
    ''' LOGパス
    ''' </summary>
    ''' <value>ファイルパス</value>
    ''' <returns>ファイルパス</returns>
    ''' <remarks></remarks>
    Public Property csvPath() As String
        Get
            Return _csvpath
        End Get
        Set(ByVal value As String)
            _csvpath = value
        End Set
    End Property
    ''' <summary>
    ''' エラーダイアログに表示するファイル名称
    ''' </summary>
    ''' <value>ファイルパス</value>
    ''' <returns>ファイルパス</returns>
    ''' <remarks></remarks>
    Public Property filePath() As String
        Get
            Return _filepath
        End Get
        Set(ByVal value As String)
            _filepath = value
        End Set
    End Property

    ''' <summary>
    ''' エラーダイアログ内OKボタンクリック処理
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        '終了判定
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' エラーダイアログロード処理（CSVファイル内容を表示）
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub ErrorDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim i As Integer = 0

        'ファイルOPEN
        Dim filenum As Integer
        ' FreeFile gives an unused file number so FileOpen, Input, EOF and FileClose all share one
        ' handle.
        filenum = FreeFile()
        Try
            FileOpen(filenum, csvPath, OpenMode.Input)
            Do Until EOF(filenum)
                ' The array grows one element per record, but max_data rises only after all six
                ' fields are read, so after a read error clist can hold a partly filled element
                ' past max_data.
                ReDim Preserve clist(max_data)
                Input(filenum, clist(max_data).no)              'NO.
                Input(filenum, clist(max_data).bconv_para)      '変換前パラメータ
                Input(filenum, clist(max_data).bconv_data)      '変換前データ
                Input(filenum, clist(max_data).aconv_para)      '変換後パラメータ
                Input(filenum, clist(max_data).aconv_data)      '変換後データ
                Input(filenum, clist(max_data).conv_err)        '変換エラー
                max_data += 1
            Loop
        Catch ex As Exception
            ' The error is shown but not rethrown, so the form still opens and lists whatever
            ' records were read before it.
            MessageBox.Show(ex.Message, "ErrorDialog_Load", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            'ファイルCLOSE
            FileClose(filenum)
        End Try
        'エラーリストの表示
        For i = 1 To max_data - 1
            ' Listing starts at record 1, so record 0 is not shown; item i - 1 is the row just
            ' added and gets the other five fields as subitems. With max_data = 4, records 1 to 3
            ' become rows 0 to 2.
            ListView1.Items.Add(clist(i).no)
            ListView1.Items(i - 1).SubItems.Add(clist(i).bconv_para)
            ListView1.Items(i - 1).SubItems.Add(clist(i).bconv_data)
            ListView1.Items(i - 1).SubItems.Add(clist(i).aconv_para)
            ListView1.Items(i - 1).SubItems.Add(clist(i).aconv_data)
            ListView1.Items(i - 1).SubItems.Add(clist(i).conv_err)
        Next i
    End Sub
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        Dim pDialog As New PrintDialog()
        Dim pdoc As Printing.PrintDocument = Nothing

        pDialog.AllowPrintToFile = False

        '印刷実行
        Call GetPrintSettings(pdoc)
        ' The document is created and wired before the dialog sees it, so the printer the user
        ' picks ends up in this document's PrinterSettings.
        pDialog.Document = pdoc

        If pDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Print raises QueryPageSettings and PrintPage for each page and then EndPrint.
            pdoc.Print()
        End If
    End Sub

    ''' <summary>
    ''' Replaces pdoc with a fresh PrintDocument, so the handlers below are attached once per
    ''' document and never stack up across jobs.
    ''' </summary>
    Private Sub GetPrintSettings(ByRef pdoc As Printing.PrintDocument)
        pdoc = New Printing.PrintDocument()

        'イベントと関連付ける
        AddHandler pdoc.QueryPageSettings, AddressOf QueryPageSettings
        AddHandler pdoc.PrintPage, AddressOf PrintPage
        AddHandler pdoc.EndPrint, AddressOf pdEndPrint

        ' Margins take left, right, top, bottom in hundredths of an inch; only the bottom is set,
        ' so for an 850 x 1100 page MarginBounds is 0, 0, 850, 1060.
        pdoc.DefaultPageSettings.Margins = New Printing.Margins(0, 0, 0, 40)

        '印刷開始時刻を保持（秒単位）
        _printDate = Format$(Now(), "yyyy/MM/dd  HH:mm:ss")

        '印刷方向
        pdoc.DefaultPageSettings.Landscape = False

        '現在のページを初期化（Printイベントで増やす）
        _currentPage = 0

        ' Clears any cancel request left over from an earlier job.
        cancelPrintFlg = False
    End Sub

    Private Sub pdEndPrint(ByVal sender As Object, ByVal e As System.EventArgs)
        ' EndPrint follows the job's last page, so the next job's first PrintPage runs Print_Init
        ' again.
        PrintInitialize = True
    End Sub

    Private Sub QueryPageSettings(ByVal sender As Object, _
                   ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs)
        ' Pending form events are processed between pages, so a cancel request can be seen before
        ' the next page is drawn.
        Application.DoEvents()
        If cancelPrintFlg = True Then
            cancelPrintFlg = False
            ' Cancelling here stops the job before the next page is printed.
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Called only on a job's first page: printing starts at record 1 and the end flag is cleared.
    ''' </summary>
    Private Sub Print_Init()
        PrintInitialize = False
        data_index = 1
        printend_flg = 0
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)

        ' headerEnd is the top and footerStart the bottom limit that PrintHeaderFooter returns for
        ' the table area.
        Dim headerEnd As Integer
        Dim footerStart As Integer

        ' True only for the first page after a new or finished job, since Print_Init clears it and
        ' only pdEndPrint sets it back.
        If PrintInitialize = True Then
            '現在のページを初期化（Printイベントで増やす）
            _currentPage = 0
            Print_Init()
        End If
        'タイトル・フッターの印字とヘッダー・フッター区分座標の取得
        PrintHeaderFooter(e, headerEnd, footerStart)

        'データの印字
        GetPrintPage(e, headerEnd, footerStart)

        'まだ印字するデータがあるか 
        If printend_flg = 1 Then
            ' 印刷するページ数がもうない場合
            e.HasMorePages = False

        Else
            ' ページがまだある場合
            e.HasMorePages = True
        End If

    End Sub
    ''' <summary>
    ''' Draws the header (tool name, page number, file name, ruled line) and footer (print time,
    ''' product line, ruled line), and returns through headerEnd and footerStart the band left for
    ''' the table.
    ''' </summary>
    Private Sub PrintHeaderFooter(ByVal e As Printing.PrintPageEventArgs, _
                                  ByRef headerEnd As Integer, _
                                  ByRef footerStart As Integer)
        'ページをインクリメント
        _currentPage += 1

        'ヘッダーとフッターはここで印刷する
        Dim pageNum As String                           'ページ数表示用
        Dim leftX As Integer                            '印刷開始位置(未サポート：e.PageSettings.Margins.Left)

        Dim hed_line1_YLine As Integer                  'ヘッダー区分線の表示位置
        Dim hed_line2_YLine As Integer                  'ヘッダーの印字開始位置（X座標）
        Dim hed_line3_YLine As Integer                  'ヘッダー1行目の表示位置
        Dim hed_line4_YLine As Integer                  'ヘッダー2行目の表示位置

        Dim fot_line2_YLine As Integer                  'フッター区分線の表示位置
        Dim fot_line1_YLine As Integer                  'フッター1行目の表示位置
        Dim fot_line3_YLine As Integer                  'フッター2行目の表示位置
        Dim fot_line0_YLine As Integer                  'フッター0行目の表示位置

        Dim rightX As Integer                           '印刷右ライン
        Dim ruledLine As System.Drawing.Pen             '区分線の設定

        Dim headerSize As Drawing.Size                  '文字列のサイズ(横、縦)取得

        Dim titleFont As Font                           'ヘッダー用フォント(印字エリア)
        Dim fotFont As Font                             'フッター用(日付、製品名)

        Dim pageString As String

        'イニシャライズ

        '印刷エリアを取得する
        leftX = e.MarginBounds.X + 40
        ' rightX sits 50 units inside the right edge of MarginBounds; GetPrintPage repeats this
        ' leftX and rightX arithmetic, so both must change together. With MarginBounds X 0 and
        ' Width 850, leftX is 40 and rightX 800.
        rightX = leftX + e.MarginBounds.Width - 90
        ruledLine = New System.Drawing.Pen(Color.Black, 3)

        '各項目用フォント
        titleFont = New Font(Me.Font.Name, 10, FontStyle.Bold)
        fotFont = New Font(Me.Font.Name, 8, FontStyle.Bold)

        'ヘッダー部の印字位置計算
        hed_line2_YLine = leftX                                                 'X座標保持
        ' hed_line2_YLine holds an X value (leftX) despite its name; the header Y values are
        ' counted down from the top of MarginBounds.
        hed_line1_YLine = e.MarginBounds.Y                                      'Y座標保持

        ' With MarginBounds.Y 0 and a titleFont Height of 16, the tool name and page number go at
        ' Y 48, the file name at 48 + 16 + 3 = 67, and the header rule at 64 + 18 = 82.
        hed_line3_YLine = hed_line1_YLine + (titleFont.Height * 3)
        hed_line4_YLine = hed_line3_YLine + (titleFont.Height * 1) + 3

        ' The top Y is overwritten here to become the header rule's Y, so this must stay after the
        ' two rows above, which still read the top value.
        hed_line1_YLine = hed_line1_YLine + titleFont.Height * 4 + 18           '３ 行目表示位置

        'フッター部の印刷位置計算
        fot_line0_YLine = e.MarginBounds.Y + e.MarginBounds.Height              'Y座標保持
        ' Footer rows are counted up from the bottom of MarginBounds. With bottom 1060 and a
        ' fotFont Height of 13, the rule is at 1008, the date at 1021 and the product line at
        ' 1034.
        fot_line2_YLine = fot_line0_YLine - fotFont.Height * 4
        fot_line1_YLine = fot_line0_YLine - fotFont.Height * 3
        fot_line3_YLine = fot_line0_YLine - fotFont.Height * 2


        'ヘッダー部描画 


        pageString = My.Resources.PRINT_HEDDER_TOOLNAME
        e.Graphics.DrawString(pageString, titleFont, Brushes.Black, hed_line2_YLine, hed_line3_YLine)
        Dim _select_pass As String
        _select_pass = System.IO.Path.GetFileName(filePath)
        pageString = My.Resources.PRINT_HEADER_FILE_NAME + _select_pass
        e.Graphics.DrawString(pageString, titleFont, Brushes.Black, hed_line2_YLine, hed_line4_YLine)

        'ページ数部分の文字列
        pageNum = My.Resources.PRINT_HEADER_PAGE + _currentPage.ToString()
        headerSize = TextRenderer.MeasureText(e.Graphics, pageNum, titleFont)
        ' X is rightX minus the measured width, which right-aligns the page number on rightX.
        e.Graphics.DrawString(pageNum, titleFont, Brushes.Black, hed_line2_YLine + rightX - leftX - headerSize.Width, hed_line3_YLine)

        ' The header and footer rules both span leftX to rightX, the same band as the table.
        e.Graphics.DrawLine(ruledLine, hed_line2_YLine, hed_line1_YLine, hed_line2_YLine + rightX - leftX, hed_line1_YLine)
        e.Graphics.DrawLine(ruledLine, leftX, fot_line2_YLine, leftX + rightX - leftX, fot_line2_YLine)

        e.Graphics.DrawString(_printDate, fotFont, Brushes.Black, leftX, fot_line1_YLine)
        e.Graphics.DrawString("Printed by " + My.Application.Info.ProductName + String.Format(" R{0}", Common.GetVersion3(My.Application.Info.Version)), fotFont, Brushes.Black, leftX, fot_line3_YLine)

        '印刷エリアの高さ:１行, 手前でline書き
        headerEnd = hed_line1_YLine + titleFont.Height
        ' The table may start one title-font height under the header rule and must end a
        ' footer-font height plus 5 above the footer rule: 82 + 16 = 98 and 1008 - 13 - 5 = 990.
        footerStart = fot_line2_YLine - fotFont.Height - 5


    End Sub

    ''' <summary>
    ''' Draws the heading row, then consecutive records from data_index until the next would cross
    ''' footerStart; advancing data_index and setting printend_flg is how it tells PrintPage where
    ''' it stopped.
    ''' </summary>
    Private Sub GetPrintPage(ByRef e As Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer)
        Dim BconvPara_1() As String                     'パラメータ文字列格納用（再分割）
        Dim BconvData_1() As String                     'データ文字列格納用（再分割）
        Dim AconvPara_1() As String                     'パラメータ文字列格納用（再分割）
        Dim AconvData_1() As String                     'データ文字列格納用（再分割）
        Dim ConvErr_1() As String                       'エラー文字列格納用（再分割）
        Dim NO_1() As String                            'NO.文字列格納用（再分割）
        Dim Hedder_varable As Integer                   '見出しの現在位置（X軸）
        Dim data_row_varable As Integer                 'データの現在位置（行）

        Dim _rowNum As Integer                          '行数の最大値を判定

        Dim pen As System.Drawing.Pen


        Dim titleFont As Font                           'ヘッダー用フォント(印字エリア)


        Dim leftX As Integer
        Dim rightX As Integer

        Dim bconv_para_Left_width As Integer
        Dim bconv_data_Left_width As Integer
        Dim aconv_data_Left_width As Integer
        Dim aconv_para_Left_width As Integer
        Dim conv_err_Left_width As Integer
        Dim pageWidth As Integer


        Dim data_len As Integer

        Dim line_lip As Integer
        Dim line_high As Integer
        Dim data_y As Integer

        Dim stringFont_size As Integer
        Dim stringLineYPosion As Integer

        ' 印字エリア
        leftX = e.MarginBounds.X + 40
        ' Same band as PrintHeaderFooter, so the table's outer lines meet the header and footer
        ' rules.
        rightX = leftX + e.MarginBounds.Width - 90


        '1行目と2行目がオーバーラップしないようにするためのposion調整
        ' データの行数のMax検索
        '各データのを最大行を検索し次のデータへ渡すため
        pen = New System.Drawing.Pen(Color.Black, 1)
        '各項目用フォント
        titleFont = New Font(Me.Font.Name, 10, FontStyle.Regular)

        'ポジションの現在位置(Header) 1行目を書くための処理
        stringLineYPosion = headerEnd


        '1行目用ポジションセットアップ
        stringFont_size = 20
        ' Each text line gets a 20-unit row; line_high is the offset that centres a titleFont line
        ' in it, e.g. a Height of 16 gives 10 - 8 = 2.
        line_high = CType((stringFont_size / 2) - (titleFont.Height / 2), Integer)
        line_lip = stringLineYPosion + line_high
        ' Column widths are fractions of one sixth of the band: 0.4, 1.1, 0.95, 1.1, 0.95 and the
        ' rest for the last. A band of 760 gives pageWidth 127 and column edges at leftX + 51,
        ' 191, 312, 452 and 573, leaving 187 for the last column.
        pageWidth = CType(((rightX - leftX) / 6), Integer)

        Hedder_varable = leftX
        bconv_para_Left_width = Hedder_varable + CType((pageWidth * 0.4), Integer)

        bconv_data_Left_width = bconv_para_Left_width + CType((pageWidth * 1.1), Integer)

        aconv_para_Left_width = bconv_data_Left_width + CType((pageWidth * 0.95), Integer)

        aconv_data_Left_width = aconv_para_Left_width + CType((pageWidth * 1.1), Integer)

        conv_err_Left_width = aconv_data_Left_width + CType((pageWidth * 0.95), Integer)

        'データのリセット
        BconvPara_1 = Nothing
        BconvData_1 = Nothing
        AconvPara_1 = Nothing
        AconvData_1 = Nothing
        ConvErr_1 = Nothing
        NO_1 = Nothing
        data_row_varable = 0
        '見出し横線と縦線(1行目)
        '一覧ごとに次の行の左横を取得
        Fit_Width(My.Resources.HEDDER_CONVFILE_0, bconv_para_Left_width - Hedder_varable, BconvPara_1, e)
        ' Each heading is wrapped to its column width and drawn centred, one column at a time from
        ' left to right.
        Rtn_point(e, BconvPara_1, Hedder_varable, bconv_para_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Center)

        Fit_Width(My.Resources.HEDDER_CONVFILE_1, bconv_data_Left_width - bconv_para_Left_width, BconvData_1, e)
        Rtn_point(e, BconvData_1, bconv_para_Left_width, bconv_data_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Center)

        Fit_Width(My.Resources.HEDDER_CONVFILE_2, aconv_para_Left_width - bconv_data_Left_width, AconvPara_1, e)
        Rtn_point(e, AconvPara_1, bconv_data_Left_width, aconv_para_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Center)

        Fit_Width(My.Resources.HEDDER_CONVFILE_3, aconv_data_Left_width - aconv_para_Left_width, AconvData_1, e)
        Rtn_point(e, AconvData_1, aconv_para_Left_width, aconv_data_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Center)

        Fit_Width(My.Resources.HEDDER_CONVFILE_4, conv_err_Left_width - aconv_data_Left_width, ConvErr_1, e)
        Rtn_point(e, ConvErr_1, aconv_data_Left_width, conv_err_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Center)

        Fit_Width(My.Resources.HEDDER_CONVFILE_5, rightX - conv_err_Left_width, NO_1, e)
        Rtn_point(e, NO_1, conv_err_Left_width, rightX, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Center)


        '各行のデータの最大数を見つける。
        Dim arr(5) As Integer
        ' Each upper bound is a column's wrapped line count minus one.
        arr(0) = UBound(BconvPara_1)            ' BconvPara_1   の行数を保持
        arr(1) = UBound(BconvData_1)            ' BconvData_1   の行数を保持
        arr(2) = UBound(AconvPara_1)            ' AconvPara_1   の行数を保持
        arr(3) = UBound(AconvData_1)            ' AconvData_1   の行数を保持
        arr(4) = UBound(ConvErr_1)              ' ConvErr_1     の行数を保持
        arr(5) = UBound(NO_1)                   ' NO_1          の行数を保持

        ' Sorting only brings the largest bound to the end, so _rowNum is the line count of the
        ' tallest heading.
        Array.Sort(arr)
        _rowNum = arr(UBound(arr)) + 1

        '線の描画
        e.Graphics.DrawLine(pen, bconv_para_Left_width, stringLineYPosion, bconv_para_Left_width, stringLineYPosion + (stringFont_size * _rowNum))
        e.Graphics.DrawLine(pen, bconv_data_Left_width, stringLineYPosion, bconv_data_Left_width, stringLineYPosion + (stringFont_size * _rowNum))
        e.Graphics.DrawLine(pen, aconv_para_Left_width, stringLineYPosion, aconv_para_Left_width, stringLineYPosion + (stringFont_size * _rowNum))
        e.Graphics.DrawLine(pen, aconv_data_Left_width, stringLineYPosion, aconv_data_Left_width, stringLineYPosion + (stringFont_size * _rowNum))
        e.Graphics.DrawLine(pen, conv_err_Left_width, stringLineYPosion, conv_err_Left_width, stringLineYPosion + (stringFont_size * _rowNum))

        '見出し縦線 項目ルールの横線・左右の縦線
        e.Graphics.DrawLine(pen, leftX, stringLineYPosion, rightX, stringLineYPosion)
        e.Graphics.DrawLine(pen, leftX, stringLineYPosion, leftX, stringLineYPosion + (stringFont_size * _rowNum))             '左縦線
        e.Graphics.DrawLine(pen, rightX, stringLineYPosion, rightX, stringLineYPosion + (stringFont_size * _rowNum))           '右縦線


        '2行目
        e.Graphics.DrawLine(pen, leftX, stringLineYPosion + (stringFont_size * _rowNum), rightX, stringLineYPosion + (stringFont_size * _rowNum))   '１行目の下のライン
        BconvPara_1 = Nothing
        BconvData_1 = Nothing
        AconvPara_1 = Nothing
        AconvData_1 = Nothing
        ConvErr_1 = Nothing
        NO_1 = Nothing
        ' Records start right under the heading row; this position, headerEnd + 20 * _rowNum, is
        ' what identifies the first record on a page.
        stringLineYPosion += stringFont_size * _rowNum
        line_lip = stringLineYPosion + line_high

        '２行目以降・基本
        For data_row_varable = data_index To max_data - 1                                                     '行数の最大値を求める
            ' Fields are wrapped left to right in the order NO, bconv_para, bconv_data,
            ' aconv_para, aconv_data, conv_err, so BconvPara_1 holds the NO text and NO_1 holds
            ' conv_err.
            Fit_Width(clist(data_row_varable).no, _
                        bconv_para_Left_width - Hedder_varable, _
                        BconvPara_1, _
                        e)                                                                                '項目毎の行数の最大値を求める
            Fit_Width(clist(data_row_varable).bconv_para, _
                        bconv_data_Left_width - bconv_para_Left_width, _
                        BconvData_1, _
                        e)                                                                                '項目毎の行数の最大値を求める
            Fit_Width(clist(data_row_varable).bconv_data, _
                        aconv_para_Left_width - bconv_data_Left_width, _
                        AconvPara_1, _
                        e)
            Fit_Width(clist(data_row_varable).aconv_para, _
                        aconv_data_Left_width - aconv_para_Left_width, _
                        AconvData_1, _
                        e)
            Fit_Width(clist(data_row_varable).aconv_data, _
                        conv_err_Left_width - aconv_data_Left_width, _
                        ConvErr_1, _
                        e)
            Fit_Width(clist(data_row_varable).conv_err, _
                        rightX - conv_err_Left_width, _
                        NO_1, _
                        e)


            Dim brr(5) As Integer
            brr(0) = UBound(BconvPara_1)
            brr(1) = UBound(BconvData_1)
            brr(2) = UBound(AconvPara_1)
            brr(3) = UBound(AconvData_1)
            brr(4) = UBound(ConvErr_1)
            brr(5) = UBound(NO_1)


            Array.Sort(brr)

            ' data_len is the line count of the record's tallest cell; cells wrapping to 1, 3 and
            ' 2 lines give 3 lines and a 60-unit block.
            data_len = brr(UBound(brr)) + 1                                                                                   '項目毎の行数の最大値を求める

            ' data_y is where this record's block would end.
            data_y = stringLineYPosion + (stringFont_size * data_len)

            ' A record is printed only if its whole block ends above footerStart, or if it is the
            ' first on the page, which no page would hold whole. Otherwise it is left, with
            ' data_index unchanged, for the next page.
            If footerStart > data_y Or stringLineYPosion = headerEnd + stringFont_size * _rowNum Then

                ' Alignment alternates by column: NO, bconv_data and aconv_data are right-aligned,
                ' the other three left-aligned.
                Rtn_point(e, BconvPara_1, Hedder_varable, bconv_para_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Far)
                Rtn_point(e, BconvData_1, bconv_para_Left_width, bconv_data_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Near)

                Rtn_point(e, AconvPara_1, bconv_data_Left_width, aconv_para_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Far)
                Rtn_point(e, AconvData_1, aconv_para_Left_width, aconv_data_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Near)

                Rtn_point(e, ConvErr_1, aconv_data_Left_width, conv_err_Left_width, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Far)
                Rtn_point(e, NO_1, conv_err_Left_width, rightX, titleFont, pen, stringLineYPosion, line_lip, StringAlignment.Near)

                ' Each record draws its own top line and dividers; its bottom edge comes from the
                ' next record's top line or from the closing lines after the loop.
                e.Graphics.DrawLine(pen, leftX, stringLineYPosion, rightX, stringLineYPosion)                                                                                               '上

                e.Graphics.DrawLine(pen, leftX, stringLineYPosion, leftX, stringLineYPosion + (stringFont_size * data_len))                                                                '左縦線
                e.Graphics.DrawLine(pen, bconv_para_Left_width, stringLineYPosion, bconv_para_Left_width, stringLineYPosion + (stringFont_size * data_len))
                e.Graphics.DrawLine(pen, bconv_data_Left_width, stringLineYPosion, bconv_data_Left_width, stringLineYPosion + (stringFont_size * data_len))
                e.Graphics.DrawLine(pen, aconv_para_Left_width, stringLineYPosion, aconv_para_Left_width, stringLineYPosion + (stringFont_size * data_len))
                e.Graphics.DrawLine(pen, aconv_data_Left_width, stringLineYPosion, aconv_data_Left_width, stringLineYPosion + (stringFont_size * data_len))
                e.Graphics.DrawLine(pen, conv_err_Left_width, stringLineYPosion, conv_err_Left_width, stringLineYPosion + (stringFont_size * data_len))
                e.Graphics.DrawLine(pen, rightX, stringLineYPosion, rightX, stringLineYPosion + (stringFont_size * data_len))                                                          '右縦線


                stringLineYPosion += stringFont_size * data_len
                line_lip = stringLineYPosion + line_high

                ' The field, not the loop variable, is advanced, which is what carries the
                ' position over to the next page.
                data_index += 1

            Else
                ' This closes the bottom of the last record drawn on this page before the loop
                ' stops.
                e.Graphics.DrawLine(pen, leftX, stringLineYPosion, rightX, stringLineYPosion)                                                                                               '上
                Exit For
            End If
        Next

        ' After the last record the table is closed and printend_flg set. With max_data 0 or 1 the
        ' loop never runs, 1 already exceeds max_data - 1, and the job ends after one page holding
        ' only the heading row.
        If data_index > max_data - 1 Then
            e.Graphics.DrawLine(pen, leftX, stringLineYPosion, rightX, stringLineYPosion)
            printend_flg = 1

        End If

    End Sub


    ''' <summary>
    ''' Returns the X for text at the left edge (Near), centred (Center) or flush right (Far) in the
    ''' span; any other pos_flg gives 0. The text is measured with TextRenderer, without the page's
    ''' Graphics.
    ''' </summary>
    Private Function Drawing_position(ByVal text As String, _
                                    ByVal left_x_line As Integer, _
                                    ByVal right_x_line As Integer, _
                                    ByVal fontSize As Drawing.Font, _
                                    ByVal pos_flg As Integer) As Single
        'Stringの戻り値(点の位置X・・・左端)
        Dim pos As Single = 0
        '文字列のサイズ(横、縦)取得
        Dim headerSize As Drawing.Size
        headerSize = TextRenderer.MeasureText(text, fontSize)

        If pos_flg = StringAlignment.Near Then
            pos = left_x_line
        ElseIf pos_flg = StringAlignment.Center Then
            ' A span of 40 to 91 with a measured width of 30 gives 40 + 25.5 - 15 = 50.5.
            pos = CSng(left_x_line + (right_x_line - left_x_line) / 2 - headerSize.Width / 2)
        ElseIf pos_flg = StringAlignment.Far Then
            pos = right_x_line - headerSize.Width
        End If

        Return pos
    End Function

    ''' <summary>
    ''' Draws each line at the X from Drawing_position, one 20-unit row per line; the first line
    ''' uses the caller's stringY, and later ones x_lineY plus 20 per row plus the centring offset.
    ''' x_lineY and stringY are ByVal, so the caller's positions do not move.
    ''' </summary>
    Private Sub Rtn_point(ByRef e As Printing.PrintPageEventArgs, _
                          ByVal text() As String, _
                          ByVal left_x_line As Integer, _
                          ByVal right_x_line As Integer, _
                          ByVal fontSize As Drawing.Font, _
                          ByVal penSize As Drawing.Pen, _
                          ByVal x_lineY As Integer, _
                          ByVal stringY As Integer, _
                          ByVal SAlignment As StringAlignment)
        Dim stringFont_size As Integer
        Dim stringLineYPosion As Integer
        Dim line_lip As Integer
        Dim stringX_local As Single

        stringFont_size = 20
        ' Same centring offset as line_high in GetPrintPage, recomputed from the font passed in.
        line_lip = CType((stringFont_size / 2) - (fontSize.Height / 2), Integer)

        stringLineYPosion = 0
        ' stringLineYPosion serves only as the line index here.
        For stringLineYPosion = 0 To UBound(text)

            stringX_local = Drawing_position(text(stringLineYPosion), left_x_line, right_x_line, fontSize, SAlignment)

            e.Graphics.DrawString(text(stringLineYPosion), fontSize, Brushes.Black, stringX_local, stringY)

            ' With x_lineY 100 and a font Height of 16, lines go at Y 102, 122 and 142.
            x_lineY = x_lineY + stringFont_size
            stringY = x_lineY + line_lip
        Next

    End Sub

    Private Function GetStrWidth(ByVal strArg As String, ByVal e As Printing.PrintPageEventArgs) As Single
        ' Measures with the page's Graphics and Font_DataArea, the same 10-point regular face
        ' GetPrintPage draws in.
        Return TextRenderer.MeasureText(e.Graphics, strArg, Me.Font_DataArea).Width
    End Function

    ''' <summary>
    ''' Breaks a string into lines no wider than 96% of intMAXWidth and returns them in strRowData
    ''' from index 0: it splits at LF first, then wraps any segment that is too wide one character
    ''' at a time, breaking after the last space when there is one.
    ''' </summary>
    Private Sub Fit_Width(ByVal strLongString As String, _
                          ByVal intMAXWidth As Integer, _
                          ByRef strRowData() As String, _
                          ByVal e As Printing.PrintPageEventArgs _
                          )
        Dim i As Integer
        Dim j As Integer
        Dim tempstr As String = String.Empty
        Dim strTemp As String
        Dim iLength As Integer
        Dim Pstr As String() = Split(strLongString, vbLf)
        Dim k As Integer

        For i = 0 To UBound(Pstr)
            j = 0
            ' A segment that fits is kept whole as a single line.
            iLength = CInt(GetStrWidth(Pstr(i), e))

            ' The 96% factor keeps text inside the cell; a 140-wide column allows 134.4.
            If iLength > (intMAXWidth * 0.96) Then

                Do
                    ' Reaching the segment's end flushes the rest as its last line, so every
                    ' segment adds at least one line.
                    If j > Pstr(i).Length - 1 Then                                                            'データの位置が最後まで行ったか
                        ' ReDim Preserve to k, which counts from 0 in each call, leaves the array
                        ' sized to exactly this call's lines and drops anything left from an
                        ' earlier call.
                        ReDim Preserve strRowData(k)
                        strRowData(k) = tempstr
                        tempstr = String.Empty
                        k = k + 1
                        Exit Do
                    End If
                    strTemp = tempstr & Pstr(i).Chars(j)
                    Dim textbox_size As Drawing.Size
                    textbox_size = TextRenderer.MeasureText(strTemp, Me.Font_DataArea)              'TextRenderer.MeasureText() で文字列の大きさを求める
                    Dim strWidth As Integer = textbox_size.Width                                    '文字列の所得
                    ' Adding character j would overflow, so the line built so far is emitted
                    ' before j is appended.
                    If strWidth > (intMAXWidth * 0.96) Then
                        ReDim Preserve strRowData(k)


                        For l As Integer = tempstr.Length - 1 To 0 Step -1
                            If tempstr.Chars(l).Equals(" "c) = True Then

                                ' In "ab cdef" with tempstr "ab cd" and j at 'e' (5), the space is
                                ' at 2, so j moves back to 3 and "ab " is emitted; 'c' then starts
                                ' the next line. With no space, all of tempstr is emitted and
                                ' character j starts the next line.
                                j = j - ((tempstr.Length - 1) - l)
                                tempstr = Microsoft.VisualBasic.Left(tempstr, l + 1)
                                Exit For
                            End If

                        Next

                        strRowData(k) = tempstr


                        tempstr = String.Empty
                        k = k + 1
                    End If
                    ' Runs on every pass, so after an emit the new line already begins with
                    ' character j.
                    tempstr = tempstr & Pstr(i).Chars(j)
                    j = j + 1

                Loop

            Else
                ReDim Preserve strRowData(k)
                strRowData(k) = Pstr(i)
                k = k + 1
            End If
        Next
    End Sub


End Class
