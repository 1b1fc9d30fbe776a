' Builds an ActiveReports report that prints one detail line per row of the shared table gdtbMain.
' It has a page header, a group header showing the chosen print conditions and column captions,
' and a group footer with two ratios. The constructor captures the row count and calls
' InitializeReport, which loads the layout and binds each control field by section name and
' control position. When the run starts, DataInitialize sets the page-number options, fills the
' condition and caption labels through sub検索条件設定処理, declares the report fields and chooses visible
' columns by gintRbn1_Type. FetchData then feeds rows one at a time until the captured count is
' used up, Detail_Format bookmarks and bands each line, and GrpFKey_Format recomputes the footer
' percentages from the footer totals.
Option Explicit On

''' <summary>
''' Reads its rows, options and captions from shared globals rather than from parameters. gdtbMain
''' must be filled before construction, and the form and option globals must be set before the run
''' starts.
''' </summary>
Public Class RptYD6001_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "  メンバー宣言       "
    ''' <summary>
    ''' Counts the detail lines formatted so far; DataInitialize resets it to 0 and Detail_Format
    ''' uses it to alternate row colors.
    ''' </summary>
    Private i As Integer                                '明細行カウンタ
    ''' <summary>
    ''' Index of the next gdtbMain row for FetchData to copy; it starts at 0 in the constructor and
    ''' goes up by one for each row supplied.
    ''' </summary>
    Dim mintI As Integer                                '処理カウンタ
    ''' <summary>
    ''' Row count of gdtbMain taken once in the constructor, so FetchData does not see rows added to
    ''' the table after the report is created.
    ''' </summary>
    Private mintDetailMax As Integer

    ''' <summary>
    ''' The gdtbMain row that FetchData is currently copying into the report fields.
    ''' </summary>
    Private Row As DataRow

    ''' <summary>
    ''' Store and department numbers from the current row; FetchData reads them only for
    ''' gintRbn1_Type 3 to 5 and combines them into KEY.
    ''' </summary>
    Private intTENPO As Integer
    Private intBUSYO As Integer

#End Region
#Region "  Report 定義  "
    ''' <summary>
    ''' Takes the row count and then binds the layout; no rows are read here, so gdtbMain only needs
    ''' its final row count at this point.
    ''' </summary>
    Public Sub New()
        mintI = 0
        ' An empty gdtbMain gives 0 here, so the first FetchData call compares 0 > -1 and ends the
        ' data at once.
        mintDetailMax = gdtbMain.Rows.Count

        ' Each section field is cleared and then reassigned from the loaded layout in
        ' InitializeReport; because the fields are WithEvents, the Handles clauses of
        ' Detail_Format and GrpFKey_Format attach when that reassignment happens.
        Me.PageHeader = Nothing
        Me.GrpHKey = Nothing
        Me.Detail = Nothing
        Me.GrpFKey = Nothing
        Me.PageFooter = Nothing

        Me.InitializeReport()
    End Sub
    ''' <summary>
    ''' The Handles clauses in this class depend on these WithEvents declarations, so removing
    ''' WithEvents from Detail or GrpFKey would silently stop banding, bookmarks and footer ratios.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GrpHKey As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GrpFKey As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter

    '----- ﾍｯﾀﾞｰ/ﾌｯﾀｰNo13 -----
    Private Label1 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Page header controls, bound to positions 0 to 11; DataInitialize may move Label6 and hide
    ''' txtPage and Label5 when a single total page count is wanted.
    ''' </summary>
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label

    '----- ｸﾞﾙｰﾌﾟﾍｯﾀﾞｰ(一覧データ最上段) -----
    Private Line1 As DataDynamics.ActiveReports.Line     '、罫線1 
    ''' <summary>
    ''' lblBUSYO, lblBUSYOCD and lblBUSYONM carry the department caption, code and name; they are
    ''' shown for gintRbn1_Type 3 to 5 and hidden for 1 and 2.
    ''' </summary>
    Private lblBUSYO As DataDynamics.ActiveReports.Label    '項目名_ヘッダー①   
    Private lblBUSYOCD As DataDynamics.ActiveReports.Label    '項目名_ヘッダー①   
    Private lblBUSYONM As DataDynamics.ActiveReports.Label    '項目名_ヘッダー①   
    ''' <summary>
    ''' Condition slots 1 to 10: slot n uses lbln for the item name, lblnFrom for the start value,
    ''' and lblnKara with lblnTo for the range end; Sub検索条件設定 fills them from the sorted condition
    ''' table.
    ''' </summary>
    Private lbl1 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー②  
    Private lbl2 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー③  
    Private lbl3 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー④  
    Private lbl4 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー⑤
    Private lbl5 As DataDynamics.ActiveReports.Label    '項目名_コード範囲①（から)''add 2002 10 21
    Private lbl6 As DataDynamics.ActiveReports.Label    '項目名_コード範囲②（から)''add 2002 10 21
    Private lbl1Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲①（から)''add 2002 10 21
    Private lbl2Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲②（から)''add 2002 10 21
    Private lbl4Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲①（から)''add 2002 10 21
    Private lbl3Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲②（から)''add 2002 10 21

    Private lbl1From As DataDynamics.ActiveReports.Label    'จากコード①''add 2002 10 21
    Private lbl1To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21
    Private lbl2From As DataDynamics.ActiveReports.Label    'จากコード①''add 2002 10 21
    Private lbl2To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21
    Private lbl3From As DataDynamics.ActiveReports.Label    'จากコード①''add 2002 10 21
    Private lbl4From As DataDynamics.ActiveReports.Label    'จากコード③''add 2002 10 21
    Private lbl3To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21
    Private lbl4To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21
    Private lbl5Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲①（から)''add 2002 10 21
    Private lbl6Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲②（から)''add 2002 10 21

    Private lbl5From As DataDynamics.ActiveReports.Label    'จากコード①''add 2002 10 21
    Private lbl6From As DataDynamics.ActiveReports.Label    'จากコード②''add 2002 10 21
    Private lbl5To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21
    Private lbl6To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21


    Private lbl7 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー⑥  
    Private lbl8 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー⑦  
    Private lbl7Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲①（から)''add 2002 10 21
    Private lbl8Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲②（から)''add 2002 10 21

    Private lbl7From As DataDynamics.ActiveReports.Label    'จากコード①''add 2002 10 21
    Private lbl8From As DataDynamics.ActiveReports.Label    'จากコード②''add 2002 10 21
    Private lbl7To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21
    Private lbl8To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21

    Private lbl9 As DataDynamics.ActiveReports.Label   '項目名_ヘッダー⑧  
    Private lbl10 As DataDynamics.ActiveReports.Label   '項目名_ヘッダー⑨  
    Private lbl9Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲①（から)''add 2002 10 21
    Private lbl9From As DataDynamics.ActiveReports.Label    'จากコード①''add 2002 10 21
    Private lbl10From As DataDynamics.ActiveReports.Label    'จากコード②''add 2002 10 21
    Private lbl9To As DataDynamics.ActiveReports.Label    'จนถึงコード①''add 2002 10 21
    Private lbl10To As DataDynamics.ActiveReports.Label    'จนถึงコード②''add 2002 10 21
    Private lbl10Kara As DataDynamics.ActiveReports.Label    '項目名_コード範囲②（から)''add 2002 10 21
    '----- 詳細No13 -----
    Private LineHead As DataDynamics.ActiveReports.Line    '、罫線2
    ''' <summary>
    ''' lbl12, lbl11 and lbl13 show the chosen option of the radio groups C_ラジオ1, C_ラジオ2 and C_ラジオ3;
    ''' each is made visible only when its group's mintFlag is 1.
    ''' </summary>
    Private lbl12 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー⑩ ''add 2002 10 16
    Private lbl11 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー⑪ ''add 2002 10 16
    Private lbl13 As DataDynamics.ActiveReports.Label    '項目名_ヘッダー⑪ ''add 2002 10 16

    ''' <summary>
    ''' Store caption, code and name labels; hidden with the department labels for types 1 and 2,
    ''' and the code label is hidden on a row whose store is 99999.
    ''' </summary>
    Private lblTENPO As DataDynamics.ActiveReports.Label    '項目名_店
    Private lblTenpoCD As DataDynamics.ActiveReports.Label    '店CD
    Private lblTENPONM As DataDynamics.ActiveReports.Label    '店名
    '2002.10.01 項目名12、追加　工事中
    Private lblH02 As DataDynamics.ActiveReports.Label    '項目名02　'項目名は１と２
    ''' <summary>
    ''' Column captions: lblH01 gets a type-dependent name from C_ヘッダー2, lblH02 to lblH13 get the
    ''' same-numbered names from C_ヘッダー1, and lblH11 to lblH13 are visible only for gintRbn1_Type 1
    ''' and 2.
    ''' </summary>
    Private lblH03 As DataDynamics.ActiveReports.Label    '項目名03
    Private lblH04 As DataDynamics.ActiveReports.Label    '項目名04
    Private lblH05 As DataDynamics.ActiveReports.Label    '項目名05
    Private lblH06 As DataDynamics.ActiveReports.Label    '項目名06
    Private lblH07 As DataDynamics.ActiveReports.Label    '項目名07
    Private lblH08 As DataDynamics.ActiveReports.Label    '項目名08
    Private lblH09 As DataDynamics.ActiveReports.Label    '項目名09
    Private lblH12 As DataDynamics.ActiveReports.Label    '項目名12　''add 2002 10 16
    Private lblH13 As DataDynamics.ActiveReports.Label    '項目名13　''add 2002 10 16

    Private lblH10 As DataDynamics.ActiveReports.Label    '項目名10
    Private lblH11 As DataDynamics.ActiveReports.Label    '項目名11

    Private lblH01 As DataDynamics.ActiveReports.Label    '項目名01

    '----- 詳細No13 -----                                
    Private lblURKEI As DataDynamics.ActiveReports.Label    '売上個
    ''' <summary>
    ''' Detail controls bound to positions 0 to 13; Detail_Format reads the Text of lblITEM and
    ''' lblName (and of the store and department labels) when building bookmarks.
    ''' </summary>
    Private lblSZAIKO As DataDynamics.ActiveReports.Label    '期首在庫金額
    Private lblSIIRE As DataDynamics.ActiveReports.Label    '仕入個額
    Private lblFURI As DataDynamics.ActiveReports.Label    '振替個額
    Private lblEZAIKO As DataDynamics.ActiveReports.Label    '期末在庫金額
    Private lblUDKEI As DataDynamics.ActiveReports.Label    '売上売上原価金額
    Private lblGENKAR As DataDynamics.ActiveReports.Label    '原価率
    Private lblSORI As DataDynamics.ActiveReports.Label    '粗利額
    Private lblKANRI As DataDynamics.ActiveReports.Label    '金額
    Private lblERIEKI As DataDynamics.ActiveReports.Label    '金額
    Private lblSORIR As DataDynamics.ActiveReports.Label    '粗利率
    ''' <summary>
    ''' lblHANBAI, lblKANRI and lblERIEKI with their footer text boxes form the three extra columns,
    ''' shown only for gintRbn1_Type 1 and 2.
    ''' </summary>
    Private lblHANBAI As DataDynamics.ActiveReports.Label    '販売管理原価額
    Private lblName As DataDynamics.ActiveReports.Label    '名称
    Private lblITEM As DataDynamics.ActiveReports.Label    '管理項目
    '----- グループフッター(詳細データ最下段) -----
    Private txtURKEI As DataDynamics.ActiveReports.TextBox   '売上個
    ''' <summary>
    ''' Group footer totals; GrpFKey_Format parses txtURKEI, txtUDKEI and txtSORI into Dec売上高,
    ''' DecUDKEI and Dec粗利額 and writes txtGENKAR and txtSORIR from them.
    ''' </summary>
    Private TextBox1 As DataDynamics.ActiveReports.TextBox   '売上個
    Private TextBox2 As DataDynamics.ActiveReports.TextBox   '売上個
    Private TextBox3 As DataDynamics.ActiveReports.TextBox   '売上個
    Private TextBox4 As DataDynamics.ActiveReports.TextBox   '売上個
    Private txtUDKEI As DataDynamics.ActiveReports.TextBox   '売上金額
    Private txtGENKAR As DataDynamics.ActiveReports.TextBox   '原価率
    Private txtSORI As DataDynamics.ActiveReports.TextBox   '粗利額
    Private txtSORIR As DataDynamics.ActiveReports.TextBox   '粗利率
    Private txtHANBAI As DataDynamics.ActiveReports.TextBox  '販売管理額
    Private txtKANRI As DataDynamics.ActiveReports.TextBox   '管理原価額
    Private txtERIEKI As DataDynamics.ActiveReports.TextBox   '粗利額

    Private Line As DataDynamics.ActiveReports.Line     '罫線
    Private Label As DataDynamics.ActiveReports.Label    '項目名22（地から）＃１

#End Region


    ''' <summary>
    ''' Runs once before any data is fetched: it adjusts page-number display, fills the condition
    ''' and caption labels, declares every field FetchData writes, sets the header values and picks
    ''' the visible columns. FetchData indexes Fields by name, so any name it writes must be added
    ''' here first, and i must be reset here so banding starts from white.
    ''' </summary>
    Private Sub RptYD6001_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        ' With gintIniTotalPage equal to 1 the total-page box sums over the whole report instead
        ' of per section, and the per-page number with its label is hidden so only the total
        ' remains, with Label6 shifted to left 9.66.
        If gintIniTotalPage = 1 Then
            '--- Update Start 2002.11.16 ---
            ''ページ切り替わりの為、変更
            Me.Label6.Left = 9.66

            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All

            Me.txtPage.Visible = False
            Me.Label5.Visible = False
            '--- Update End ---
        End If

        '検索条件設定処理
        sub検索条件設定処理()

        'フィールドの定義
        Me.Fields.Add("PGMID")                              'プログラムID
        ' These header fields are set once below and FetchData never changes them, so every page
        ' shows the same program, version, sequence, time and title.
        Me.Fields.Add("VER")                                'バージョンNo
        Me.Fields.Add("SEQ")                                'シーケンスNo
        Me.Fields.Add("DATE")                               '印字日時
        Me.Fields.Add("TITLE")                              '帳票タイトル

        ' Store and department fields are written by FetchData only for gintRbn1_Type 3 to 5; for
        ' types 1 and 2 they stay unset.
        Me.Fields.Add("TENPO_CD")                           '店コード
        Me.Fields.Add("TENPO_NM")                           '店名
        Me.Fields.Add("BUSYO_CD")                           '部門コード
        Me.Fields.Add("BUSYO_NM")                           '部門名称

        ' KEY holds the combined store and department number and, like the store fields, is
        ' assigned only for types 3 to 5.
        Me.Fields.Add("KEY")
        Me.Fields.Add("ITEM")                               '項目名称
        Me.Fields.Add("NAME")                               '製品名

        ' Amount and ratio fields receive strings already formatted by FetchData, with separators
        ' and percent signs, rather than raw numbers.
        Me.Fields.Add("URKEI")                              '売上個
        Me.Fields.Add("SZAIKO")                             '期首在庫金額
        Me.Fields.Add("SIIRE")                              '仕入高額
        Me.Fields.Add("FURI")                               '振替高額
        Me.Fields.Add("EZAIKO")                             '期末在庫金額
        Me.Fields.Add("UDKEI")                              '売上原価金額
        Me.Fields.Add("GENKAR")                             '原価率
        Me.Fields.Add("SORI")                               '粗利額
        Me.Fields.Add("SORIR")                              '粗利率

        ' Filled only for gintRbn1_Type 1 and 2, matching the extra columns made visible further
        ' down.
        Me.Fields.Add("HANBAI")
        Me.Fields.Add("KANRI")
        Me.Fields.Add("ERIEKI")

        '処理カウンタ初期化
        i = 0

        'フィールド値の設定

        Me.Fields("PGMID").Value = gstrPGMID                    'プログラムID
        Me.Fields("VER").Value = gstrVER                        'バージョン№
        ' "#######0" forces at least one digit without padding, so a sequence of 0 prints 0 and
        ' 1234 prints 1234.
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")  'シーケンシャルNO
        ' The literal text in the pattern is printed around the timestamp; Now is read once here,
        ' so every page shows the time the run started.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' The title is the first entry of mcntHP_NAME on gFrmプリント範囲.CntHP, so the range form must
        ' still be available when the report starts.
        Me.Fields("TITLE").Value = gFrmプリント範囲.CntHP.mcntHP_NAME(0)

        '2002.10.09 追加
        lblTENPO.Visible = True
        lblTenpoCD.Visible = True
        lblTENPONM.Visible = True
        lblBUSYO.Visible = True
        lblBUSYOCD.Visible = True
        lblBUSYONM.Visible = True

        lblH11.Visible = False
        lblH12.Visible = False
        lblH13.Visible = False

        lblHANBAI.Visible = False
        lblKANRI.Visible = False
        lblERIEKI.Visible = False

        txtHANBAI.Visible = False
        txtKANRI.Visible = False
        txtERIEKI.Visible = False


        Select Case gintRbn1_Type
            Case 1, 2
                lblTENPO.Visible = False
                lblTenpoCD.Visible = False
                lblTENPONM.Visible = False
                lblBUSYO.Visible = False
                lblBUSYOCD.Visible = False
                lblBUSYONM.Visible = False

                lblH11.Visible = True
                lblH12.Visible = True
                lblH13.Visible = True
                lblHANBAI.Visible = True
                lblKANRI.Visible = True
                lblERIEKI.Visible = True

                txtHANBAI.Visible = True
                txtKANRI.Visible = True
                txtERIEKI.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' Called by the engine once per record. It copies gdtbMain row mintI into the fields, advances
    ''' mintI and sets EOF False, or sets EOF True once mintI has passed the last index. Example:
    ''' with 3 rows, calls one to three supply rows 0, 1 and 2 and the fourth call ends the data.
    ''' </summary>
    Private Sub RptYD6001_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        If mintI > mintDetailMax - 1 Then
            '行数が出力件数を超えた場合
            eArgs.EOF = True
        Else
            ' Each column read below must exist in gdtbMain; numeric columns pass through CDec,
            ' which fails on DBNull or text that is not a number.
            Row = gdtbMain.Rows(mintI)


            Select Case gintRbn1_Type
                Case 3 To 5
                    ' TENPO and BUSYO are read only in this branch, so tables for types 1 and 2
                    ' need not contain them; the values are converted to Integer on assignment.
                    intTENPO = Row("TENPO")
                    intBUSYO = Row("BUSYO")


                    ' Store times 10000 plus department gives one number per pair: store 12 with
                    ' department 345 gives 120345.
                    Fields("KEY").Value = (intTENPO * 10000) + intBUSYO

                    ' 99999 marks a total row: the code label is hidden, the raw number is still
                    ' stored in BUSYO_CD, and a fixed caption replaces the looked-up name.
                    If intBUSYO = 99999 Then
                        lblBUSYOCD.Visible = False
                        Me.Fields("BUSYO_CD").Value = intBUSYO
                        Me.Fields("BUSYO_NM").Value = "店舗合計"
                    Else
                        lblBUSYOCD.Visible = True
                        ' "#0" prints the number without padding or separators: 7 prints as 7,
                        ' 1234 as 1234.
                        Me.Fields("BUSYO_CD").Value = Format(intBUSYO, "#0")
                        Me.Fields("BUSYO_NM").Value = fncTenpo_Nm_Get(intBUSYO)
                    End If

                    ' Same total-row rule for the store: 99999 hides lblTenpoCD and prints a fixed
                    ' caption instead of a looked-up name.
                    If intTENPO = 99999 Then
                        lblTenpoCD.Visible = False
                        Me.Fields("TENPO_CD").Value = intTENPO
                        Me.Fields("TENPO_NM").Value = "全店合計"
                    Else
                        lblTenpoCD.Visible = True
                        Me.Fields("TENPO_CD").Value = Format(intTENPO, "#0")
                        Me.Fields("TENPO_NM").Value = fncColor_Nm_Get(intTENPO)
                    End If

            End Select

            'フィールド値の設定
            Me.Fields("ITEM").Value = Format(CDec(Row("ITEM")), "#0") '項目名称
            ' ITEM must be numeric because it goes through CDec and "#0", while NAME is copied as
            ' text.
            Me.Fields("NAME").Value = CStr(Row("NAME"))           '製品名
            ' "#,##0" rounds to whole units and adds group separators: 1234567.6 prints as
            ' 1,234,568.
            Me.Fields("URKEI").Value = Format(CDec(Row("URKEI")), "#,##0")         '売上個
            Me.Fields("SZAIKO").Value = Format(CDec(Row("SZAIKO")), "#,##0")       '期首在庫金額
            Me.Fields("SIIRE").Value = Format(CDec(Row("SIIRE")), "#,##0")         '仕入高額
            Me.Fields("FURI").Value = Format(CDec(Row("FURI")), "#,##0")           '振替高額
            Me.Fields("EZAIKO").Value = Format(CDec(Row("EZAIKO")), "#,##0")       '期末在庫金額
            Me.Fields("UDKEI").Value = Format(CDec(Row("UDKEI")), "#,##0")         '売上高金額
            ' A ratio of exactly 0 prints blank instead of 0.0%; other values print as stored with
            ' one decimal and a literal percent sign, not multiplied by 100, so 42 prints 42.0%.
            If (CDec(Row("GENKAR"))) = 0 Then
                Me.Fields("GENKAR").Value = ""                  '原価率
            Else
                Me.Fields("GENKAR").Value = Format(CDec(Row("GENKAR")), "#,##0.0") & "%"
            End If
            Me.Fields("SORI").Value = Format(CDec(Row("SORI")), "#,##0")           '粗利額

            ' Same blank-on-zero rule for the gross-profit ratio; negative values still print, so
            ' -3.5 gives -3.5%.
            If CDec(Row("SORIR")) = 0 Then
                Me.Fields("SORIR").Value = ""                   '粗利率
            Else
                Me.Fields("SORIR").Value = Format(CDec(Row("SORIR")), "#,##0.0") & "%"
            End If


            ' HANBAI, KANRI and ERIEKI are read only for types 1 and 2, so other types do not need
            ' those columns in gdtbMain.
            Select Case gintRbn1_Type
                Case 1, 2
                    Me.Fields("HANBAI").Value = Format(CDec(Row("HANBAI")), "#,##0")
                    Me.Fields("KANRI").Value = Format(CDec(Row("KANRI")), "#,##0")
                    Me.Fields("ERIEKI").Value = Format(CDec(Row("ERIEKI")), "#,##0")
            End Select
            'カウントアップ
            mintI = mintI + 1

            'ＥＯＦ判定
            eArgs.EOF = False
        End If

    End Sub
    ''' <summary>
    ''' Runs as each detail line is laid out. It adds a bookmark made from caption names in
    ''' gudt帳票ヘッダー項目Data(C_ヘッダー2) and the current label texts, then sets the band color. Types 1 and
    ''' 2 bookmark only the item; types 3 to 5 prefix store and department, so the entry reads as
    ''' three "(caption：code)name" parts. Any other type value adds no bookmark.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Select Case gintRbn1_Type
            Case 1
                ' Type 1 uses header name 1 and type 2 uses name 3 as the caption before the item
                ' code.
                Me.Detail.AddBookmark("(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1 & "：" & Me.lblITEM.Text & ")" & Me.lblName.Text)

            Case 2
                Me.Detail.AddBookmark("(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3 & "：" & Me.lblITEM.Text & ")" & Me.lblName.Text)

            Case 3
                ' For types 3 to 5 the item caption is header name 5, 7 or 9, while the store and
                ' department parts always use names 1 and 3.
                Me.Detail.AddBookmark("(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1 & "：" & Me.lblTenpoCD.Text & ")" & Me.lblTENPONM.Text & _
                                      "(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3 & "：" & Me.lblBUSYOCD.Text & ")" & Me.lblBUSYONM.Text & _
                                      "(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5 & "：" & Me.lblITEM.Text & ")" & Me.lblName.Text)

            Case 4
                Me.Detail.AddBookmark("(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1 & "：" & Me.lblTenpoCD.Text & ")" & Me.lblTENPONM.Text & _
                                      "(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3 & "：" & Me.lblBUSYOCD.Text & ")" & Me.lblBUSYONM.Text & _
                                      "(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7 & "：" & Me.lblITEM.Text & ")" & Me.lblName.Text)

            Case 5
                Me.Detail.AddBookmark("(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1 & "：" & Me.lblTenpoCD.Text & ")" & Me.lblTENPONM.Text & _
                                      "(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3 & "：" & Me.lblBUSYOCD.Text & ")" & Me.lblBUSYONM.Text & _
                                      "(" & ModYD6001_Main.gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9 & "：" & Me.lblITEM.Text & ")" & Me.lblName.Text)

        End Select

        If i Mod 2 = 0 Then
            Me.Detail.BackColor = System.Drawing.Color.White
        Else
            Me.Detail.BackColor = System.Drawing.Color.WhiteSmoke
        End If

        i = i + 1
    End Sub


    ''' <summary>
    ''' Recomputes the footer ratios from the footer totals instead of taking them from the detail
    ''' rows. Each total is parsed from its text box with CDec, so the boxes must hold numeric text
    ''' when this runs.
    ''' </summary>
    Private Sub GrpFKey_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFKey.Format
        Dim Dec粗利額 As Decimal
        Dim Dec売上高 As Decimal
        Dim DecUDKEI As Decimal

        Dec売上高 = CDec(Me.txtURKEI.Text)
        DecUDKEI = CDec(Me.txtUDKEI.Text)
        Dec粗利額 = CDec(Me.txtSORI.Text)

        '原価率
        If Dec売上高 < 1 Or _
           DecUDKEI < 1 Then
            ' Either total below 1 (zero, negative or a fraction) leaves the cost ratio blank,
            ' which also keeps the division away from zero.
            Me.txtGENKAR.Text = ""
        Else
            ' The % in the pattern multiplies by 100: DecUDKEI 600 over Dec売上高 1000 gives 0.6,
            ' printed as 60.0%.
            Me.txtGENKAR.Text = Format(DecUDKEI / Dec売上高, "#,##0.0%")
        End If

        '粗利率
        If Dec売上高 < 1 Or _
           Dec粗利額 < 1 Then
            ' Same guard for the gross-profit ratio: a loss or a profit below 1 prints blank.
            Me.txtSORIR.Text = ""
        Else
            ' Dec粗利額 500 over Dec売上高 2000 gives 0.25, printed as 25.0%.
            Me.txtSORIR.Text = Format(Dec粗利額 / Dec売上高, "#,##0.0%")

        End If
    End Sub


#Region " Active Reportsデザイナー管理コード "

    ''' <summary>
    ''' Loads the layout from the embedded resource named below and binds each field to a section
    ''' found by name and a control found by position. The indexes must match the control order in
    ''' that layout: inserting or reordering a control there shifts each later binding, and an
    ''' assignment fails when the control at an index has a different type.
    ''' </summary>
    Public Sub InitializeReport()

        Me.LoadLayout(Me.GetType, "YD6001.RptYD6001_Out.rpx")

        ' These section names must match the names in the loaded layout; the assignments also hook
        ' up the WithEvents handlers.
        Me.PageHeader = Me.Sections.Item("PageHeader")
        Me.GrpHKey = Me.Sections.Item("GrpHKey")
        Me.Detail = Me.Sections.Item("Detail")
        Me.GrpFKey = Me.Sections.Item("GrpFKey")
        Me.PageFooter = Me.Sections.Item("PageFooter")

        'ヘッダー・フッター定義：No13
        Me.Label1 = Me.PageHeader.Controls(0)
        ' Page header positions 0 to 11 in layout order.
        Me.Label3 = Me.PageHeader.Controls(1)
        Me.Label4 = Me.PageHeader.Controls(2)
        Me.txtSEQ = Me.PageHeader.Controls(3)
        Me.txtVer = Me.PageHeader.Controls(4)
        Me.txtPGMID = Me.PageHeader.Controls(5)
        Me.txtHead = Me.PageHeader.Controls(6)
        Me.lblDATE = Me.PageHeader.Controls(7)
        Me.txtPage = Me.PageHeader.Controls(8)
        Me.txtTotalPage = Me.PageHeader.Controls(9)
        Me.Label5 = Me.PageHeader.Controls(10)
        Me.Label6 = Me.PageHeader.Controls(11)


        '「グループヘッダー」部のオブジェクト定義
        Me.Line1 = Me.GrpHKey.Controls(0)     ''2002.08.08 死活フラグ追加により、罫線移動

        ' Group header positions 0 to 63 hold, in order, a rule, the department labels, the ten
        ' condition slots, a second rule, the three radio captions, the store labels and the
        ' column captions.
        Me.lblBUSYO = Me.GrpHKey.Controls(1)
        Me.lblBUSYOCD = Me.GrpHKey.Controls(2)
        Me.lblBUSYONM = Me.GrpHKey.Controls(3)

        Me.lbl1 = Me.GrpHKey.Controls(4)
        Me.lbl2 = Me.GrpHKey.Controls(5)
        Me.lbl3 = Me.GrpHKey.Controls(6)
        Me.lbl4 = Me.GrpHKey.Controls(7)
        Me.lbl5 = Me.GrpHKey.Controls(8)
        Me.lbl6 = Me.GrpHKey.Controls(9)

        'add 2002 10 16
        Me.lbl1Kara = Me.GrpHKey.Controls(10)
        ' Slot controls do not sit in slot order (lbl4Kara is at 12 before lbl3Kara at 13,
        ' lbl4From before lbl3To), so each name must be matched to its own index.
        Me.lbl2Kara = Me.GrpHKey.Controls(11)
        Me.lbl4Kara = Me.GrpHKey.Controls(12)
        Me.lbl3Kara = Me.GrpHKey.Controls(13)
        Me.lbl1From = Me.GrpHKey.Controls(14)
        Me.lbl1To = Me.GrpHKey.Controls(15)
        Me.lbl2From = Me.GrpHKey.Controls(16)
        Me.lbl2To = Me.GrpHKey.Controls(17)
        Me.lbl3From = Me.GrpHKey.Controls(18)
        Me.lbl4From = Me.GrpHKey.Controls(19)
        Me.lbl3To = Me.GrpHKey.Controls(20)
        Me.lbl4To = Me.GrpHKey.Controls(21)

        Me.lbl5Kara = Me.GrpHKey.Controls(22)
        Me.lbl6Kara = Me.GrpHKey.Controls(23)

        Me.lbl5From = Me.GrpHKey.Controls(24)
        Me.lbl6From = Me.GrpHKey.Controls(25)
        Me.lbl5To = Me.GrpHKey.Controls(26)
        Me.lbl6To = Me.GrpHKey.Controls(27)


        Me.lbl7 = Me.GrpHKey.Controls(28)
        Me.lbl8 = Me.GrpHKey.Controls(29)
        Me.lbl7Kara = Me.GrpHKey.Controls(30)
        Me.lbl8Kara = Me.GrpHKey.Controls(31)
        Me.lbl7From = Me.GrpHKey.Controls(32)
        Me.lbl8From = Me.GrpHKey.Controls(33)
        Me.lbl7To = Me.GrpHKey.Controls(34)
        Me.lbl8To = Me.GrpHKey.Controls(35)

        Me.lbl9 = Me.GrpHKey.Controls(36)
        Me.lbl10 = Me.GrpHKey.Controls(37)
        Me.lbl9Kara = Me.GrpHKey.Controls(38)
        Me.lbl9From = Me.GrpHKey.Controls(39)
        Me.lbl10From = Me.GrpHKey.Controls(40)
        Me.lbl9To = Me.GrpHKey.Controls(41)
        Me.lbl10To = Me.GrpHKey.Controls(42)
        Me.lbl10Kara = Me.GrpHKey.Controls(43)

        Me.LineHead = Me.GrpHKey.Controls(44)

        'add 2002 10 16
        Me.lbl12 = Me.GrpHKey.Controls(45)
        ' lbl12 comes before lbl11 in the layout, at 45 and 46.
        Me.lbl11 = Me.GrpHKey.Controls(46)
        Me.lbl13 = Me.GrpHKey.Controls(47)

        '各条件 2002.08.08 死活フラグ追加のため、ラベル名変更
        Me.lblTENPO = Me.GrpHKey.Controls(48)
        Me.lblTenpoCD = Me.GrpHKey.Controls(49)
        Me.lblTENPONM = Me.GrpHKey.Controls(50)


        '2002.10.01 項目名１は１と２を両方記載、項目名２００２、追加　工事中
        Me.lblH02 = Me.GrpHKey.Controls(51)
        Me.lblH03 = Me.GrpHKey.Controls(52)
        Me.lblH04 = Me.GrpHKey.Controls(53)
        Me.lblH05 = Me.GrpHKey.Controls(54)
        Me.lblH06 = Me.GrpHKey.Controls(55)
        Me.lblH07 = Me.GrpHKey.Controls(56)
        Me.lblH08 = Me.GrpHKey.Controls(57)
        Me.lblH09 = Me.GrpHKey.Controls(58)
        '2002.10.01 追加
        Me.lblH12 = Me.GrpHKey.Controls(59)
        Me.lblH13 = Me.GrpHKey.Controls(60)

        ' lblH10 and lblH11 follow lblH12 and lblH13, and lblH01 is the last control at 63.
        Me.lblH10 = Me.GrpHKey.Controls(61)
        Me.lblH11 = Me.GrpHKey.Controls(62)

        Me.lblH01 = Me.GrpHKey.Controls(63)

        ''Detail切り分け
        Me.lblURKEI = Me.Detail.Controls(0)
        ' Detail positions 0 to 13; lblKANRI, lblERIEKI, lblSORIR and lblHANBAI sit at 8 to 11,
        ' before lblName and lblITEM.
        Me.lblSZAIKO = Me.Detail.Controls(1)
        Me.lblSIIRE = Me.Detail.Controls(2)
        Me.lblFURI = Me.Detail.Controls(3)
        Me.lblEZAIKO = Me.Detail.Controls(4)
        Me.lblUDKEI = Me.Detail.Controls(5)
        Me.lblGENKAR = Me.Detail.Controls(6)
        Me.lblSORI = Me.Detail.Controls(7)

        '2002.10.09 追加
        Me.lblKANRI = Me.Detail.Controls(8)
        Me.lblERIEKI = Me.Detail.Controls(9)
        Me.lblSORIR = Me.Detail.Controls(10)

        Me.lblHANBAI = Me.Detail.Controls(11)


        Me.lblName = Me.Detail.Controls(12)
        Me.lblITEM = Me.Detail.Controls(13)

        '----- グループフッター(詳細データ最下段) -----
        Me.txtURKEI = Me.GrpFKey.Controls(0)
        ' Footer positions 0 to 13, with the three extra-column totals at 9 to 11.
        Me.TextBox1 = Me.GrpFKey.Controls(1)
        Me.TextBox2 = Me.GrpFKey.Controls(2)
        Me.TextBox3 = Me.GrpFKey.Controls(3)
        Me.TextBox4 = Me.GrpFKey.Controls(4)
        Me.txtUDKEI = Me.GrpFKey.Controls(5)
        Me.txtGENKAR = Me.GrpFKey.Controls(6)
        Me.txtSORI = Me.GrpFKey.Controls(7)
        Me.txtSORIR = Me.GrpFKey.Controls(8)

        Me.txtHANBAI = Me.GrpFKey.Controls(9)
        Me.txtKANRI = Me.GrpFKey.Controls(10)
        Me.txtERIEKI = Me.GrpFKey.Controls(11)

        Me.Line = Me.GrpFKey.Controls(12)
        Me.Label = Me.GrpFKey.Controls(13)
    End Sub
#End Region


    ''' <summary>
    ''' Fills the group header from the range form and shared settings. It collects the active print
    ''' conditions into a table, sorts them by print position POSY, writes them into the numbered
    ''' slots, then sets the three radio captions and the column captions. DataInitialize calls it
    ''' before setting column visibility, so the captions are in place before lblH11 to lblH13 are
    ''' shown or hidden.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        Dim dtbTitle As New DataTable
        Dim dtbTitleSort As DataTable
        Dim dvwTitle As DataView
        Dim intTitleMax As Integer

        ' Sort expression for the DataView; with no direction given it sorts POSY ascending.
        Dim strDATASORT As String       'ORDER BY句

        'ソート順番指定
        strDATASORT = " POSY "

        'タイトル設定用データーテーブル作成
        Call subdtbTitle_New_Set(dtbTitle)
        ' intTitleMax starts at -1 and Sub検索条件格納 adds one per row it adds, so it ends as the index
        ' of the last row; with no active conditions it stays -1 and no slot is filled.
        intTitleMax = -1

        'バインドデータ作成
        Call Sub検索条件格納(dtbTitle, intTitleMax)

        '並び順番設定
        dvwTitle = dtbTitle.DefaultView
        ' Clone copies columns and defaults without rows; importing rows through the sorted view
        ' gives a table whose row order follows POSY.
        dtbTitleSort = dtbTitle.Clone
        dvwTitle.Sort = strDATASORT
        ' Rows added with POSY 3, 1, 2 are imported as 1, 2, 3, so the condition with POSY 1 lands
        ' in slot lbl1.
        For Each drvTitle As DataRowView In dvwTitle
            dtbTitleSort.ImportRow(drvTitle.Row)
        Next
        ' The unsorted table is emptied and replaced by the sorted copy before the slot labels are
        ' written.
        dtbTitle.Clear()
        dtbTitle = dtbTitleSort
        Call Sub検索条件設定(dtbTitle, intTitleMax)   '検索条件設定処理
        dtbTitle = Nothing

        ' Each radio block works the same way: when the group's mintFlag is 1 its label is shown
        ' with the group name, two spaces and the caption of the chosen option; an option number
        ' outside 1 to 8 leaves the label visible with its layout text.
        Select Case gudtラジオボックス項目Data(C_ラジオ2).mintFlag
            Case = 1
                Me.lbl11.Visible = True
                Select Case gintRbn2_Type
                    Case 1
                        ' A group name X with option caption Y prints as "X  Y", with two spaces
                        ' between.
                        lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm1
                    Case 2
                        lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm2
                    Case 3
                        lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm3
                    Case 4
                        lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm4
                    Case 5
                        lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm5
                    Case 6
                        lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm6
                    Case 7
                        lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm7
                    Case 8
                        lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm8
                End Select
        End Select

        Select Case gudtラジオボックス項目Data(C_ラジオ1).mintFlag
            Case = 1
                Me.lbl12.Visible = True
                ' The first group's option number is gintRbn1_Type, the same value that picks
                ' columns, fields and bookmarks elsewhere in this report.
                Select Case gintRbn1_Type
                    Case 1
                        lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm1
                    Case 2
                        lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm2
                    Case 3
                        lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm3
                    Case 4
                        lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm4
                    Case 5
                        lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm5
                    Case 6
                        lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm6
                    Case 7
                        lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm7
                    Case 8
                        lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm8
                End Select
        End Select

        Select Case gudtラジオボックス項目Data(C_ラジオ3).mintFlag
            Case = 1
                Me.lbl13.Visible = True

                ' The third group's chosen option comes from gintRbn3_Type.
                Select Case gintRbn3_Type
                    Case 1
                        lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm1
                    Case 2
                        lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm2
                    Case 3
                        lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm3
                    Case 4
                        lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm4
                    Case 5
                        lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm5
                    Case 6
                        lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm6
                    Case 7
                        lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm7
                    Case 8
                        lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm8
                End Select
        End Select

        'ヘッダーNo設定

        ' 帳票ヘッダー情報名称-------------------------------
        Me.lblTENPO.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        ' Store and department captions come from header names 1 and 3 of C_ヘッダー2, the same names
        ' Detail_Format puts into its bookmarks.
        Me.lblBUSYO.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3

        ' lblH01 takes an even-numbered name from C_ヘッダー2: type 1 uses name 2, type 2 name 4, type
        ' 3 name 6, type 4 name 8, type 5 name 10; any other type leaves the layout text.
        Select Case gintRbn1_Type
            Case 1
                Me.lblH01.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2

                '2002.11.25 Add Start
            Case 2
                Me.lblH01.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
                '2002.11.25 Add End

            Case 3
                Me.lblH01.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6

            Case 4
                Me.lblH01.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
            Case 5
                Me.lblH01.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm10
        End Select
        ' Captions 2 to 13 use the same-numbered names from C_ヘッダー1 for every type; whether lblH11
        ' to lblH13 show is settled afterwards in DataInitialize.
        Me.lblH02.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm2
        Me.lblH03.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm3
        Me.lblH04.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm4
        Me.lblH05.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm5
        Me.lblH06.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm6
        Me.lblH07.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm7
        Me.lblH08.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm8
        Me.lblH09.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm9
        Me.lblH10.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm10
        Me.lblH11.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm11
        Me.lblH12.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm12
        Me.lblH13.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm13

        'ここまで -------------------------------------------

    End Sub
    ''' <summary>
    ''' Defines the five columns of the condition table with defaults, so a row that sets only POSY,
    ''' NAME and FROM still has an empty TO and TOFLAG 0, which keeps its range end hidden. Because
    ''' it adds columns, it must run once on a table that does not have them yet; adding a column
    ''' name twice raises an error.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)
        dtbtitle.Clear()                                              'データテーブルのクリア
        dtbtitle.Columns.Add("NAME", GetType(System.String))
        dtbtitle.Columns.Add("POSY", GetType(System.Int32))
        dtbtitle.Columns.Add("FROM", GetType(System.String))
        ' The column is named To while the other methods write TO; DataRow lookups fall back to a
        ' case-insensitive match, so both reach this column.
        dtbtitle.Columns.Add("To", GetType(System.String))            'タイトル検索条件 印字位置To分追加
        dtbtitle.Columns.Add("TOFLAG", GetType(System.Int32))
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""                'タイトル検索条件 印字位置To分追加
        dtbtitle.Columns("TOFLAG").DefaultValue = 0
    End Sub
    ''' <summary>
    ''' Walks condition items 1 to 23 of gFrmプリント範囲.gudt項目Data and adds a row for each active one,
    ''' holding its print position, its name with each asterisk removed, the From text and, where
    ''' the item has one, the To text with its mintToTxtFlag. intJ is ByRef and raised once per
    ''' added row, so the caller learns the index of the last row. Items 1, 6, 7, 8 and 19 also add
    ''' a row with a fixed From caption, empty To and TOFLAG 0 when mintFlag is 10 or 11.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim tmpDataRow As DataRow
        Dim intI As Integer

        ' Item numbers are fixed, so gudt項目Data must hold at least indexes 1 to 23.
        For intI = 1 To 23
            With gFrmプリント範囲

                Select Case intI
                    Case 1
                        ' Item 1 is added when its flag is 1 or when gintIni処理店舗 is not 99999; its
                        ' To text and flag are filled only when gintIni処理店舗 is 99999, otherwise
                        ' the defaults leave just the From value.
                        If .gudt項目Data(intI).mintFlag = 1 Or Not gintIni処理店舗 = 99999 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            ' Replace drops each asterisk from the item name, so "*X*" prints as
                            ' "X".
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt店舗From.Text
                            If gintIni処理店舗 = 99999 Then
                                tmpDataRow.Item("TO") = gFrmプリント範囲.txt店舗To.Text
                                tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                        ' Flags 10 and 11 add a row whose From is a fixed caption and whose range
                        ' end stays hidden because TOFLAG is 0.
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = "自由選択"
                            tmpDataRow.Item("TO") = ""
                            tmpDataRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 2
                        ' Item 2 is picked by whether lbl年月 is visible on the range form, not by
                        ' its mintFlag.
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            '２・・・年月指定
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt年月From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt年月To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 3
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' Item 3 fills its range end only when txt日付To is visible; otherwise
                            ' TO and TOFLAG keep their defaults and only the From date prints.
                            If gFrmプリント範囲.txt日付To.Visible Then
                                tmpDataRow.Item("TO") = gFrmプリント範囲.txt日付To.Text
                                tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            End If

                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    ' Items 4 to 23 with flag 1 follow one pattern: From and To texts from the
                    ' matching pair of text boxes on gFrmプリント範囲, TOFLAG from the item's
                    ' mintToTxtFlag.
                    Case 4
                        '４・・・大分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt大分類From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt大分類To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 5
                        '５・・・分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt分類From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt分類To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 6
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt部門From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt部門To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                        ' Item 6, like items 1, 7, 8 and 19, also handles flags 10 and 11 with the
                        ' fixed caption row.
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = "自由選択"
                            tmpDataRow.Item("TO") = ""
                            tmpDataRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 7
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt仕入先To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            tmpDataRow.Item("FROM") = "自由選択"
                            tmpDataRow.Item("TO") = ""
                            tmpDataRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 8
                        '８・・・メーカー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = "自由選択"
                            tmpDataRow.Item("TO") = ""
                            tmpDataRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                        '--- Create Start 2002.09.16 
                    Case 9
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt商品From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt商品To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                        '--- Create End 2002.09.16

                        ''add 2002 10 21
                    Case 10
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt得意先From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt得意先To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 11
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt担当者From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt担当者To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 12
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txtクラスTo.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                    Case 13
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt委託From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt委託To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 14
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txtレポートTo.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 15
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txtレジTo.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 16
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt品番From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt品番to.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 17
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txtカラーTo.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 18
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txtサイズTo.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 19
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt季節From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt季節To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If

                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'タイトル検索条件 印字位置To分追加
                            tmpDataRow.Item("FROM") = "自由選択"
                            tmpDataRow.Item("TO") = ""
                            tmpDataRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 20
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt年月日From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt年月日To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 21
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt年月日２To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    Case 22
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt年月日３To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                    ' Item 23 is the last one read; the loop bound, not the array size, limits
                    ' which items can appear.
                    Case 23
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            tmpDataRow = dtbTitle.NewRow()
                            tmpDataRow.Item("POSY") = .gudt項目Data(intI).mintPosY
                            tmpDataRow.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            tmpDataRow.Item("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            tmpDataRow.Item("TO") = gFrmプリント範囲.txt年月日４To.Text
                            tmpDataRow.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(tmpDataRow)
                        End If
                        '--- Create End

                End Select
            End With
        Next
    End Sub

    '--- Create Start 01.04.2006 検索条件設定処理
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        ' Copies rows 0 to intmax of the sorted table into slots lbl1 to lbl10: row n goes to slot
        ' n+1 with its name and From value, and its range arrow and To value show only when TOFLAG
        ' is 1. Rows past index 9 match no Case and are not printed, and unused slots keep their
        ' layout visibility. Example: three rows give intmax 2 and fill lbl1, lbl2 and lbl3.
        Dim tmpDataRow As DataRow
        Dim intI As Integer
        '検索条件設定
        With dtbTitle
            ' intmax must not exceed the table's last index, since .Rows(intI) is read before the
            ' Select.
            For intI = 0 To intmax
                tmpDataRow = .Rows(intI)
                Select Case intI
                    Case 0                                  ' 項目 0
                        ' CInt on TOFLAG relies on the column default 0 for items that set no
                        ' flag; an item with TOFLAG 0 shows only its name and From value.
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl1Kara.Visible = True   '->
                            Me.lbl1To.Visible = True

                            ' TO holds the empty default when the item supplied no To text, but it
                            ' is written only when TOFLAG is 1.
                            Me.lbl1To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加

                        End If
                        ' Name and From are shown for each filled slot whatever its TOFLAG, so a
                        ' single-value condition still prints its start value.
                        Me.lbl1.Visible = True
                        Me.lbl1From.Visible = True
                        Me.lbl1.Text = tmpDataRow.Item("NAME")
                        Me.lbl1From.Text = tmpDataRow.Item("FROM")
                    Case 1                                  ' 項目 1
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl2Kara.Visible = True   '->
                            Me.lbl2To.Visible = True
                            Me.lbl2To.Text = tmpDataRow.Item("TO")
                        End If
                        Me.lbl2.Visible = True
                        Me.lbl2From.Visible = True
                        Me.lbl2.Text = tmpDataRow.Item("NAME")
                        Me.lbl2From.Text = tmpDataRow.Item("FROM")
                    Case 2                                  ' 項目 2
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl3Kara.Visible = True   '->
                            Me.lbl3To.Visible = True
                            Me.lbl3To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加
                        End If
                        Me.lbl3.Visible = True
                        Me.lbl3From.Visible = True
                        Me.lbl3.Text = tmpDataRow.Item("NAME")
                        Me.lbl3From.Text = tmpDataRow.Item("FROM")

                    Case 3                                  ' 項目 3
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl4Kara.Visible = True   '->
                            Me.lbl4To.Visible = True
                            Me.lbl4To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加
                        End If
                        Me.lbl4.Visible = True
                        Me.lbl4From.Visible = True
                        Me.lbl4.Text = tmpDataRow.Item("NAME")
                        Me.lbl4From.Text = tmpDataRow.Item("FROM")
                    Case 4                                  ' 項目 4
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl5Kara.Visible = True   '->
                            Me.lbl5To.Visible = True
                            Me.lbl5To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加
                        End If
                        Me.lbl5.Visible = True
                        Me.lbl5From.Visible = True
                        Me.lbl5.Text = tmpDataRow.Item("NAME")
                        Me.lbl5From.Text = tmpDataRow.Item("FROM")
                    Case 5                                  ' 項目 5
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl6Kara.Visible = True   '->
                            Me.lbl6To.Visible = True
                            Me.lbl6To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加
                        End If
                        Me.lbl6.Visible = True
                        Me.lbl6From.Visible = True
                        Me.lbl6.Text = tmpDataRow.Item("NAME")
                        Me.lbl6From.Text = tmpDataRow.Item("FROM")

                        'add 2002 10 21
                    Case 6                                  ' 項目 6
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl7Kara.Visible = True   '->
                            Me.lbl7To.Visible = True
                            Me.lbl7To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加
                        End If
                        Me.lbl7.Visible = True
                        Me.lbl7From.Visible = True
                        Me.lbl7.Text = tmpDataRow.Item("NAME")
                        Me.lbl7From.Text = tmpDataRow.Item("FROM")
                    Case 7                                  ' 項目 7
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl8Kara.Visible = True   '->
                            Me.lbl8To.Visible = True
                            Me.lbl8To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加
                        End If
                        Me.lbl8.Visible = True
                        Me.lbl8From.Visible = True
                        Me.lbl8.Text = tmpDataRow.Item("NAME")
                        Me.lbl8From.Text = tmpDataRow.Item("FROM")
                    Case 8                                  ' 項目 8
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl9Kara.Visible = True   '->
                            Me.lbl9To.Visible = True
                            Me.lbl9To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加
                        End If
                        Me.lbl9.Visible = True
                        Me.lbl9From.Visible = True
                        Me.lbl9.Text = tmpDataRow.Item("NAME")
                        Me.lbl9From.Text = tmpDataRow.Item("FROM")
                    Case 9                                  ' 項目 9
                        If CInt(tmpDataRow.Item("TOFLAG")) = 1 Then
                            Me.lbl10Kara.Visible = True   '->
                            Me.lbl10To.Visible = True
                            Me.lbl10To.Text = tmpDataRow.Item("TO")                'タイトル検索条件 印字位置To分追加
                        End If
                        Me.lbl10.Visible = True
                        Me.lbl10From.Visible = True
                        Me.lbl10.Text = tmpDataRow.Item("NAME")
                        Me.lbl10From.Text = tmpDataRow.Item("FROM")
                End Select
            Next
        End With
    End Sub
    '--- Create End 01.04.2006

End Class
