' Shared state and helpers for a report program built around a print-range form. The module holds
' settings, function-key and selection-item constants, master-data objects, cached DataTables and
' the parameter arrays that the forms read and write. Small wrappers forward name lookups and
' message display to the single print-range form instance. SubSyohn_Get resolves a product by
' store and JAN through the cache table gdtbSyohn_H, falling back to the product master object. It
' returns the name, UKIN and DKIN through three module fields, so callers read those fields right
' after the call.
Imports System.Data.OracleClient
Imports clsCommDB.mclsCommDB
Imports clsTENPO.mclsTENPO
Imports clsBUNRI.mclsBUNRI
Imports clsBUMON.mclsBUMON
Imports clsSYSTM.mclsSYSTM
Imports clsTANTO.mclsTANTO
Imports clsSIIRE.mclsSIIRE
Imports clsMAKER.mclsMAKER
Imports clsSYOHN.mclsSYOHN
Imports clsSYOHN_H.mclsSYOHN_H
Imports clsSNAME.mclsSNAME
Imports cls共通.mFrmPassWord
Imports cls共通.mCls日付管理
Imports Frm集計明細.mFrm集計明細
Imports Frmプリント範囲.mFrmプリント範囲
Imports Frmプリント範囲.mFrmプリント範囲.Command項目
Imports Frm集計明細.mFrm集計明細.基本項目
Imports Frm集計明細.mFrm集計明細.ソート項目
Imports Frm集計明細.mFrm集計明細.取得項目
Imports Frm集計明細.mFrm集計明細.明細項目
Imports Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
Imports Frmプリント範囲.mFrmプリント範囲.項目
Imports System.Drawing.Color
Imports frmMASTER_GET.mfrmMASTER_GET

Module ModYD6001_Main
    ''' <summary>
    ''' Each public field here is a process-wide value for every form using this module; gintIni会社
    ''' is the company key SubSyohn_Get puts on each product master lookup.
    ''' </summary>
    Public gintIni会社 As Integer           '会社CD
    Public gintIni店舗 As Integer           '店舗CD
    Public gstrIni名称 As String            '会社名
    Public gintIni端末 As Integer           '端末Level
    Public gstrIni端末名称 As String        '端末名
    Public glngIni担当者 As Long            '担当者CD
    Public gintInt複数起動 As Integer       '複数起動チェック

    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String        'PDF出力先フォルダ
    Public gstrIniLOG_PATH As String        'LOG出力先フォルダ
    Public gstrIniLOG As String        'LOG可不可
    Public gintIni端末Level As Integer     '端末レベル
    Public gintIni担当Level As Integer     '担当者レベル


    '*------- メンテナンスモード中
    Public gintIniメンテMode As Integer    'メンテナンスモード（０:メンテナンス中以外 １:メンテナンス中)
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer  'スーパーパスワード
    Public gintIniPrintNo As Integer        '帳票Fix＝0　仮システム管理トン数Form =1 日次在庫報告　=34
    Public gintIni検索 As Integer             '店舗検索 ＝０ 部門検索 ＝ １
    Public gintIni処理店舗 As Integer         '店舗検索 ＝０ 部門検索 ＝ １
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer   '総ページ

    Public gintSyohnTenpoLock As Integer
    Public gstrAPL_PATH As String           'アプリケーション カレント
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    Public gint期首 As Integer '期首
    Public gint締日 As Integer '締め日

    Public gintPrintType As Integer 'プリント済みフラグ

    Public gblnBusyo As Boolean
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean

    ''' <summary>
    ''' One batch record of the Data structure declared below, held as a single shared instance.
    ''' </summary>
    Public gItemData As Data

    Public gHeaderTitle As String 'ヘッダータイトル
    Public gHeaderTitle1 As String 'ヘッダータイトル１
    Public gHeaderTitle2 As String 'ヘッダータイトル２

    Public gintRbnFlag As Integer 'チェック１　ラジオボタンFlag

    Public gstrPrinterNm As String 'プリンター名

    ''' <summary>
    ''' Holds a window handle as a raw IntPtr; nothing in this module sets it.
    ''' </summary>
    Public gHandle As System.IntPtr 'ハンドル

    '**********

    Public gintRbn1_Type As Integer '　0ならすべて 1なら一部
    ''' <summary>
    ''' Radio button states kept as integers, so any value other than the 0 or 1 noted beside each
    ''' field is not described by these comments.
    ''' </summary>
    Public gintRbn2_Type As Integer '　0なら昇順   １なら降順
    Public gintRbn3_Type As Integer  '　0ならすべて１なら一部

    ''' <summary>
    ''' Stock bounds kept as Integer, so fractional quantities cannot be stored here.
    ''' </summary>
    Public gintZaiko_Min As Integer
    Public gintZaiko_Max As Integer

    Public mblnFromTo As Boolean  '条件指定（True）検索条件（False）

    ''' <summary>
    ''' Function-key numbers, compared against the key number the function panel reports; the gaps
    ''' between values leave those key numbers unassigned.
    ''' </summary>
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13

    Public Const C_F設定 As Integer = 17

    '***************

    Public Const C_店舗 As Integer = 1
    ''' <summary>
    ''' Item codes for range selection; C_担当者変更 is 91 and sits outside the 1 to 23 run, so it has no
    ''' From/To pair below.
    ''' </summary>
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6

    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15

    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23

    '    '  集計コード表示　Open 
    Public Const C_店舗F As Integer = 1
    ''' <summary>
    ''' Each From code is 2n-1 and each To code is 2n, where n is the item code above; for example
    ''' C_仕入先 is 7, giving 13 and 14, and C_年月日４ is 23, giving 45 and 46.
    ''' </summary>
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5


    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11

    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29

    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37

    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45

    '****************************************************************
    '  集計コード表示　To 
    Public Const C_店舗T As Integer = 2
    ''' <summary>
    ''' The To codes are always the matching From code plus one, so a new item needs both constants
    ''' kept in step.
    ''' </summary>
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6

    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12

    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30

    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46
    '****************************************************************
    '   チェックボックス
    Public Const C_チェック1 As Integer = 1
    ''' <summary>
    ''' Check box and radio numbers start at 1, while the arrays that hold their settings start at
    ''' index 0.
    ''' </summary>
    Public Const C_チェック2 As Integer = 2

    '   ラジオボタン
    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3

    ''   ヘッダータイトル
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4
    '****************************************************************
    '------------------------------------------------------------------------------
    '   参照種類
    Public Const C_基本 As Integer = 0
    ''' <summary>
    ''' Reference kinds, held in an integer where 0 and 1 are the only defined values.
    ''' </summary>
    Public Const C_バラ As Integer = 1

    '------------------------------------------------------------------------------
    Public gint処理タイプ As Integer

    '    '******************************************************************************************************

    Public glngDate_S As Long
    Public glngDate_E As Long

    Public gstrJAN_Name As String
    Public gdecJAN_Ukin As Decimal
    Public gdecJAN_Dkin As Decimal

    ''' <summary>
    ''' Thirty header-name slots for one report heading; any slot not assigned stays Nothing.
    ''' </summary>
    Public Structure 帳票ヘッダー項目     '
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' Row of batch data; intSUB is declared Long while the store and section fields are Integer.
    ''' </summary>
    Public Structure Data             'バッチデータ
        Public intTenpo As Integer
        Public intBusyo As Integer
        Public intSUB As Long
        Public lngITEM As Long
        Public decKosu As Decimal
        Public decURkei As Decimal
        Public decDkei As Decimal
    End Structure

    ''' <summary>
    ''' Created at module load but not opened here; whoever uses it must open and close it.
    ''' </summary>
    Public mcnnMate As New OracleConnection

    Public gstrName As String = "NNS_MATE"

    Public gstrVER As String = ""
    Public gstrPGMID As String = "YD6001"

    ''' <summary>
    ''' Each object below is created once when the module is first used, and every caller shares it,
    ''' so values left in its fields persist between calls.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB      '    '共通DBオブジェクト

    Public gobjTenpo As New clsTENPO.mclsTENPO         '_　店舗
    Public gobjBunri As New clsBUNRI.mclsBUNRI         '_　分類
    Public gobjBumon As New clsBUMON.mclsBUMON         '_　部門
    Public gobjSystm As New clsSYSTM.mclsSYSTM         '_　システム
    Public gobjTanto As New clsTANTO.mclsTANTO         '_　担当者
    Public gobjSiire As New clsSIIRE.mclsSIIRE         '_　仕入先
    Public gobjMaker As New clsMAKER.mclsMAKER         '_　メーカー
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjSyohn_h As New clsSYOHN_H.mclsSYOHN_H
    Public gobjSNAME As New clsSNAME.mclsSNAME
    Public gobjPassWord As New cls共通.mFrmPassWord         'パスワード
    Public gobj日付管理 As New cls共通.mCls日付管理
    ''' <summary>
    ''' Single instances of the helper forms; the name wrappers and message helpers below all work
    ''' through gFrmプリント範囲.
    ''' </summary>
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲


    ''' <summary>
    ''' Paired colors per output mode: the saturated value is the F (foreground) color and the pale
    ''' value is the B (background) color of the same mode.
    ''' </summary>
    Public gcolF表示 As System.Drawing.Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Drawing.Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As System.Drawing.Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As System.Drawing.Color = Color.FromArgb(0, 130, 255)
    Public gcolB表示 As System.Drawing.Color = Color.FromArgb(190, 255, 190)     '背景色(3D)
    Public gcolB即印字 As System.Drawing.Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As System.Drawing.Color = Color.FromArgb(255, 190, 255)     '背景色(3D)
    Public gcolBＣＳＶ As System.Drawing.Color = Color.FromArgb(190, 255, 255)     '背景色(3D)

    ''' <summary>
    ''' gdtbSyohn_H is the product cache for SubSyohn_Get and needs TENPO, JAN, NAME, DKIN and UKIN
    ''' columns plus a primary key on TENPO then JAN, otherwise Rows.Find throws.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbSyohn_H As New DataTable
    Public gdtbBumon_H As New DataTable
    Public gdtbTenpoTotal As New DataTable
    '*****ファンクション・ポジション
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel

    ''  チェックボタンFlag
    Public gblnChk1_Flag1 As Boolean = False
    Public gblnChk1_Flag2 As Boolean = False
    Public gblnChk1_Flag3 As Boolean = False
    Public gblnChk1_Flag4 As Boolean = False
    Public gblnChk1_Flag5 As Boolean = False
    Public gblnChk1_Flag6 As Boolean = False
    Public gblnChk1_Flag7 As Boolean = False
    Public gblnChk1_Flag8 As Boolean = False

    Public gblnChk2_Flag1 As Boolean = False
    Public gblnChk2_Flag2 As Boolean = False
    Public gblnChk2_Flag3 As Boolean = False
    Public gblnChk2_Flag4 As Boolean = False
    Public gblnChk2_Flag5 As Boolean = False
    Public gblnChk2_Flag6 As Boolean = False
    Public gblnChk2_Flag7 As Boolean = False
    Public gblnChk2_Flag8 As Boolean = False

    ''*****マスターハンドル
    Public gdtbTenpo As New DataTable '/* 店舗
    Public gdtbDbnri As New DataTable '/* 分類
    Public gdtbBunri As New DataTable '/* 分類
    Public gdtbBumon As New DataTable '/* 部門
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbTanto As New DataTable ' /* 担当者
    Public gdtbSyohn As New DataTable '// 商品
    Public gdtbKmf As New DataTable
    Public gdtbClass As New DataTable '// class
    Public gdtbSNAME As New DataTable
    '***基本明細群の定義

    Public gPara基本明細(20) As 基本項目
    Public gpara明細明細(12) As 明細項目

    '***ここで、取得項目の定義
    Public gpara取得明細(50) As 取得項目
    '****** ソート
    Public gparaソート明細(5) As ソート項目

    '******************************************************************************************************
    'パラメータ設定
    Public gudtCommandData(5) As Command項目
    ''' <summary>
    ''' Five header sets, indexes 0 to 4, so C_ヘッダー1 to C_ヘッダー4 can index directly and index 0 is
    ''' spare.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目

    Public gudtチェックボックス項目Data(2) As チェックボックス項目
    Public gudtラジオボックス項目Data(3) As チェックボックス項目

    ''' <summary>
    ''' 24 item slots, indexes 0 to 23, enough for item codes 1 to 23 used as direct indexes.
    ''' </summary>
    Public gudt項目Data(23) As 項目

    ''' <summary>
    ''' A second New instance, separate from gobj日付管理, so state set on one is not seen through the
    ''' other unless the class shares it.
    ''' </summary>
    Public g日付管理 As New cls共通.mCls日付管理

    ''' <summary>
    ''' Each wrapper returns the print-range form's own lookup result unchanged, so code without a
    ''' form reference can still get names by code.
    ''' </summary>
    Public Function fncTenpo_Nm_Get(ByVal intCd As Integer) As String
        Return gFrmプリント範囲.fncTenpo_Nm_Get(intCd)

    End Function

    Public Function fncBunri_Nm_Get(ByVal intCd As Integer) As String
        Return gFrmプリント範囲.fncBunri_Nm_Get(intCd)

    End Function


    Public Function fncBumon_Nm_Get(ByVal intCd As Integer) As String
        Return gFrmプリント範囲.fncBumon_Nm_Get(intCd)

    End Function


    Public Function fncSiire_Nm_Get(ByVal intCd As Integer) As String
        Return gFrmプリント範囲.fncSiire_Nm_Get(intCd)

    End Function
    Public Function fncMaker_Nm_Get(ByVal intCd As Integer) As String
        Return gFrmプリント範囲.fncmaker_Nm_Get(intCd)

    End Function


    Public Function fncColor_Nm_Get(ByVal intCd As Integer) As String
        '2008/07/18 Numeric型に変更
        Return gFrmプリント範囲.fncColor_Nm_Get(intCd)

    End Function

    ''' <summary>
    ''' Looks up the message for the two numbers; on success the panel text is replaced, on failure
    ''' the panel keeps its previous text, and in both cases the panel is redrawn with mode 5.
    ''' </summary>
    Public Sub SubMSG_Display_1(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer)

        If gobjCommDB.FncGET_MSG(intMsg1, intMsg2) = True Then
            gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
        End If

        Call gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()

    End Sub

    ''' <summary>
    ''' Same lookup as SubMSG_Display_1, but it also shows mstrMsg_1 in a modal box before redrawing
    ''' the panel; on a failed lookup the box shows whatever mstrMsg_1 already held.
    ''' </summary>
    Public Sub SubMSG_Display_2(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer)

        If gobjCommDB.FncGET_MSG(intMsg1, intMsg2) = True Then
            gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
        End If

        MsgBox(gobjCommDB.mstrMsg_1)

        Call gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()

    End Sub

    Public Sub SubSyohn_Get(ByVal intTenpo As Integer, ByVal lngJAN As Long)
        ' Key order must match the primary key column order of gdtbSyohn_H: store first, then JAN.
        Dim objKey As Object() = New Object(1) {}
        Dim drRow As DataRow

        ' Reset first so a failed master lookup leaves an empty name and zero prices rather than
        ' the previous product's values.
        gstrJAN_Name = ""
        gdecJAN_Ukin = 0
        gdecJAN_Dkin = 0

        objKey(0) = intTenpo
        objKey(1) = lngJAN
        ' A hit on the exact store and JAN pair skips the master and reads the cached row in the
        ' Else branch.
        drRow = gdtbSyohn_H.Rows.Find(objKey)

        '検索　パスがない
        If drRow Is Nothing Then
            With gobjSyohn

                ' Clearing the product object first keeps values from an earlier lookup out of
                ' this one, since the object is shared by every caller.
                Call .sub商品_Clear_All()

                .mudtSYOHN(0).mintKAISYA = gintIni会社
                .mudtSYOHN(0).mintTENPO = intTenpo
                .mudtSYOHN(0).mlngCD = lngJAN

                ' When the master lookup fails nothing is cached, so the next call for the same
                ' pair queries the master again.
                If .fnc商品_get = True Then

                    ' Makes sure a row keyed by 99999 exists for this JAN; an existing row is kept
                    ' as is and is not refreshed with the newly fetched values.
                    objKey(0) = 99999
                    objKey(1) = lngJAN
                    drRow = gdtbSyohn_H.Rows.Find(objKey)

                    If drRow Is Nothing Then
                        drRow = gdtbSyohn_H.NewRow
                        drRow.Item("TENPO") = 99999
                        drRow.Item("JAN") = lngJAN
                        drRow.Item("NAME") = .mudtSYOHN(0).mstrNM
                        drRow.Item("DKIN") = .mudtSYOHN(0).mdecDKIN
                        drRow.Item("UKIN") = .mudtSYOHN(0).mdecUKIN
                        gdtbSyohn_H.Rows.Add(drRow)
                    End If

                    ' For a store below 99999 the pair row is added too, so later calls hit the
                    ' cache. Example: store 12 misses, the master succeeds, and rows (99999, J)
                    ' and (12, J) are added. A later call for store 30 misses again, refetches,
                    ' leaves (99999, J) untouched and adds (30, J).
                    If intTenpo < 99999 Then
                        objKey(0) = intTenpo
                        objKey(1) = lngJAN
                        drRow = gdtbSyohn_H.Rows.Find(objKey)

                        If drRow Is Nothing Then
                            drRow = gdtbSyohn_H.NewRow
                            drRow.Item("TENPO") = intTenpo
                            drRow.Item("JAN") = lngJAN
                            drRow.Item("NAME") = .mudtSYOHN(0).mstrNM
                            drRow.Item("DKIN") = .mudtSYOHN(0).mdecDKIN
                            drRow.Item("UKIN") = .mudtSYOHN(0).mdecUKIN
                            gdtbSyohn_H.Rows.Add(drRow)
                        End If
                    End If

                    ' drRow is the store row when intTenpo is below 99999, otherwise the 99999
                    ' row; either way it carries the values this call just fetched.
                    gstrJAN_Name = CStr(drRow("NAME"))
                    gdecJAN_Ukin = CDec(drRow("UKIN"))
                    gdecJAN_Dkin = CDec(drRow("DKIN"))

                End If
            End With
        Else
            ' Cached values are returned as stored, with no check against the product master.
            gstrJAN_Name = CStr(drRow("NAME"))
            gdecJAN_Ukin = CDec(drRow("UKIN"))
            gdecJAN_Dkin = CDec(drRow("DKIN"))
        End If

    End Sub

End Module
