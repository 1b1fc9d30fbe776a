' Stand-in for the company's aggregation screen Frm集計明細 (outside code that can't be had): the
' program sets its parameters, calls ShowDialog, and reads gudtOutTable_1. Only the members
' YD6001 uses.
'
' The measures (gPara取得(n).blnGetFlag), over the date filter gPara基本(1) From..To:
'   n      source                                                  output columns
'   41     zaiko: per 部署 and product the latest snapshot on or    TOT1_DKEI, TOT1_KOSU
'          before From (none: 0, rolled from the first movement),
'          plus the movements n = 1, 7, 8-12 below whose
'          intTotal41 <> 0, from the snapshot's day to From - 1,
'          times intTotal41 (the stock at the start of From)
'   1      sitzm purchases             (only as a part of 41)      -
'   7      idotz transfers, in + out - (only as a part of 41)      -
'   8-10   rosu loss of roskbn 1/2/3   (only as a part of 41)      -
'   11-12  urtzm cost of sales (dkei, kosu) of urkbn 1/2 (ditto)   -
'   51     sitzm purchases                                         SIRALL_DKEI, SIRALL_KOSU
'   53     idotz transfers                                         IDOALL_DKEI, IDOALL_KOSU
'   54     urtzm sales of every urkbn                              URIALL_URKEI, URIALL_DKEI, URIALL_KOSU
'   3      rosu loss of every roskbn (stored negative)             ZAI_R_DKEI, ZAI_R_KOSU
'   57     keihi expenses                                          KEIHI_UKEI
' Group columns (gPara基本(n).intGroup >= 0, in the order of the level): 37 GTENGYO (the tenpo
' master's tengyo), 3 GTENPO, 5 GBUNRI, 6 GBUMON, 7 GSIIRE, 10 GSYOHN (jan), 40 GFRKUBN (expense
' class); a column a table lacks is 0. Filters: 1 hiduke, 3 tenpo, 5 bunri, 6 bumon, 7 siire,
' 37 tengyo; the list mudt*_SET when mbln*Free. keihi has only hiduke, tenpo and tengyo, so the
' other filters leave it alone. gPara明細, gintBaraType, gintTanaDate and the MAKER/KISETU lists
' are kept but not used. gParaヒント 4 / 6 / 8 go into the SELECT on urtzm / sitzm / idotz.
Imports System.Data.OracleClient
Imports Npgsql

Namespace Frm集計明細
    Public Class mFrm集計明細
        Inherits Form

        Public Structure 基本項目
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            ''' <summary>Grouping level, 0 first; -1 not grouped.</summary>
            Public intGroup As Integer
        End Structure

        Public Structure 取得項目
            Public blnGetFlag As Boolean
            Public intTotal41 As Integer
        End Structure

        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure

        Public Structure ソート項目
            Public intSort As Integer
        End Structure

        Public Structure ヒント項目
            Public strHinto As String
        End Structure

        Public gcnnMate As OracleConnection
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnCancel As Boolean

        Public gPara基本(50) As 基本項目
        Public gPara取得(60) As 取得項目
        Public gPara明細(12) As 明細項目
        Public gParaヒント(10) As ヒント項目

        Public mblnTenpoFree As Boolean
        Public mudtTENPO_SET() As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtBUMON_SET() As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtSIIRE_SET() As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtMAKER_SET() As Long
        Public mintMAKER_Free_MAX As Integer
        Public mblnKisetuFree As Boolean
        Public mudtKISETU_SET() As Integer
        Public mintKISETU_Free_MAX As Integer

        Public gudtOutTable_1 As New DataTable

        ' group: gPara基本 number, column of the row sets, output column
        Private Shared ReadOnly mudtGroup(,) As String = {
            {"37", "tengyo", "GTENGYO"}, {"3", "tenpo", "GTENPO"}, {"5", "bunri", "GBUNRI"},
            {"6", "bumon", "GBUMON"}, {"7", "siire", "GSIIRE"}, {"10", "jan", "GSYOHN"}, {"40", "frkubn", "GFRKUBN"}}
        ' output: row set tag, value of the row sets, output column
        Private Shared ReadOnly mudtOut(,) As String = {
            {"TOT1", "dkei", "TOT1_DKEI"}, {"TOT1", "kosu", "TOT1_KOSU"},
            {"SIRALL", "dkei", "SIRALL_DKEI"}, {"SIRALL", "kosu", "SIRALL_KOSU"},
            {"IDOALL", "dkei", "IDOALL_DKEI"}, {"IDOALL", "kosu", "IDOALL_KOSU"},
            {"URIALL", "urkei", "URIALL_URKEI"}, {"URIALL", "dkei", "URIALL_DKEI"}, {"URIALL", "kosu", "URIALL_KOSU"},
            {"ZAI_R", "dkei", "ZAI_R_DKEI"}, {"ZAI_R", "kosu", "ZAI_R_KOSU"},
            {"KEIHI", "urkei", "KEIHI_UKEI"}}

        Private mlstArgs As List(Of Object)
        Private mcmdRun As NpgsqlCommand
        Private mthdRun As Threading.Thread
        Private mdtbResult As DataTable
        Private mexRun As Exception
        Private mlblMsg As Label
        Private WithEvents mbtnStop As Button
        Private WithEvents mtmrPoll As Timer

        Public Sub subPara_new()
            ReDim gPara基本(50)
            ReDim gPara取得(60)
            ReDim gPara明細(12)
            ReDim gParaヒント(10)
            For intI As Integer = 0 To gPara基本.Length - 1
                gPara基本(intI).intGroup = -1
            Next
            mblnTenpoFree = False : mblnBumonFree = False : mblnSiireFree = False
            mblnMakerFree = False : mblnKisetuFree = False
            mintTENPO_Free_MAX = 0 : mintBUMON_Free_MAX = 0 : mintSIIRE_Free_MAX = 0
            mintMAKER_Free_MAX = 0 : mintKISETU_Free_MAX = 0
            gudtOutTable_1 = New DataTable
            gblnCancel = False
        End Sub

        ''' <summary>
        ''' Runs the query through gcnnMate and fills gudtOutTable_1, in a small progress window
        ''' (every fetch of the program sets gblnFrmDisp) whose 中止 stops it (gblnCancel True,
        ''' gudtOutTable_1 empty).
        ''' A database error is thrown on.
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            gblnCancel = False
            mexRun = Nothing
            mdtbResult = Nothing
            mcmdRun = gcnnMate.Command(fncSQL(), mlstArgs.ToArray())
            Try
                subForm_Make()
                mthdRun = New Threading.Thread(AddressOf subRun)
                mthdRun.IsBackground = True
                mthdRun.Start()
                mtmrPoll.Start()
                MyBase.ShowDialog()
                mtmrPoll.Stop()
                mthdRun.Join()
            Finally
                mcmdRun.Dispose()
            End Try
            If gblnCancel Then
                gudtOutTable_1 = New DataTable
                Return DialogResult.Cancel
            End If
            If mexRun IsNot Nothing Then Throw New ApplicationException("集計明細: " & mexRun.Message, mexRun)
            gudtOutTable_1 = mdtbResult
            Return DialogResult.OK
        End Function

        Private Sub subRun()
            Try
                Dim dtb As New DataTable
                Using rdr = mcmdRun.ExecuteReader()
                    dtb.Load(rdr)
                End Using
                mdtbResult = dtb
            Catch ex As Exception
                mexRun = ex
            End Try
        End Sub

        Private Sub subForm_Make()
            If mbtnStop IsNot Nothing Then
                mbtnStop.Enabled = True
                Exit Sub
            End If
            Text = "集計明細"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
            ClientSize = New Size(300, 90)
            mlblMsg = New Label With {.Text = "データを集計しています・・・", .Location = New Point(20, 15), .AutoSize = True}
            mbtnStop = New Button With {.Text = "中止", .Location = New Point(110, 50), .Size = New Size(80, 26)}
            Controls.Add(mlblMsg)
            Controls.Add(mbtnStop)
            mtmrPoll = New Timer With {.Interval = 100}
        End Sub

        Private Sub mbtnStop_Click(sender As Object, e As EventArgs) Handles mbtnStop.Click
            subStop()
        End Sub

        Private Sub subStop()
            gblnCancel = True
            mbtnStop.Enabled = False
            If mthdRun Is Nothing OrElse Not mthdRun.IsAlive Then Exit Sub
            Try
                mcmdRun.Cancel()
            Catch ex As Exception
            End Try
        End Sub

        Private Sub mtmrPoll_Tick(sender As Object, e As EventArgs) Handles mtmrPoll.Tick
            If Visible AndAlso Not mthdRun.IsAlive Then
                mtmrPoll.Stop()
                Close()
            End If
        End Sub

        Private Sub mFrm集計明細_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' closing the window while the query runs is a 中止; it closes when the query has stopped
            If mthdRun IsNot Nothing AndAlso mthdRun.IsAlive Then
                subStop()
                e.Cancel = True
            End If
        End Sub

        ' -------- the query --------

        Private Function P(ByVal objValue As Object) As String
            mlstArgs.Add(objValue)
            Return "@p" & (mlstArgs.Count - 1)
        End Function

        Private Function fncHint(ByVal intN As Integer) As String
            Return If(gParaヒント(intN).strHinto, "")
        End Function

        ''' <summary>The filter on one key: the list when blnFree, else From..To when its flag is set.</summary>
        Private Function fncKey(ByVal intN As Integer, ByVal strCol As String, ByVal blnFree As Boolean,
                                ByVal intSET() As Integer, ByVal intMAX As Integer) As String
            If blnFree Then
                Dim lst As New List(Of Integer)
                For intI As Integer = 0 To intMAX - 1
                    lst.Add(intSET(intI))
                Next
                Return " AND " & strCol & " = ANY(" & P(lst.ToArray()) & ")"
            End If
            If gPara基本(intN).blnWhereFlag Then
                Return " AND " & strCol & " BETWEEN " & P(gPara基本(intN).lngFrom) & " AND " & P(gPara基本(intN).lngTo)
            End If
            Return ""
        End Function

        ''' <summary>One row set: tag, the seven key columns, kosu, dkei, urkei.</summary>
        Private Function fncRows(ByVal strTable As String, ByVal intHint As Integer, ByVal strTag As String,
                                 ByVal strKosu As String, ByVal strDkei As String, ByVal strUrkei As String,
                                 ByVal strJoin As String, ByVal strWhere As String) As String
            Dim strKeys As String = "t.bunri, t.bumon, t.siire, t.jan, 0 AS frkubn, "
            If strTable = "keihi" Then strKeys = "0 AS bunri, 0 AS bumon, 0 AS siire, 0::bigint AS jan, t.frkubn, "
            Return "SELECT " & If(intHint > 0, fncHint(intHint), "") & " '" & strTag & "'::text AS m, COALESCE(k.tengyo, 0) AS tengyo, t.tenpo, " &
                   strKeys & strKosu & " AS kosu, " & strDkei & " AS dkei, " & strUrkei & " AS urkei FROM " & strTable & " t LEFT JOIN k ON k.tenpo = t.tenpo" & strJoin &
                   " WHERE " & strWhere
        End Function

        Private Function fncSQL() As String
            mlstArgs = New List(Of Object)
            Dim lngFrom As Long = 0
            Dim lngTo As Long = 99999999
            If gPara基本(1).blnWhereFlag Then
                lngFrom = gPara基本(1).lngFrom
                lngTo = gPara基本(1).lngTo
            End If
            Dim strFrom As String = P(lngFrom)
            Dim strTo As String = P(lngTo)
            Dim strPeriod As String = "t.hiduke BETWEEN " & strFrom & " AND " & strTo
            Dim strKeihiW As String = fncKey(3, "t.tenpo", mblnTenpoFree, mudtTENPO_SET, mintTENPO_Free_MAX) &
                                      fncKey(37, "COALESCE(k.tengyo, 0)", False, Nothing, 0)
            Dim strW As String = strKeihiW & fncKey(5, "t.bunri", False, Nothing, 0) &
                                 fncKey(6, "t.bumon", mblnBumonFree, mudtBUMON_SET, mintBUMON_Free_MAX) &
                                 fncKey(7, "t.siire", mblnSiireFree, mudtSIIRE_SET, mintSIIRE_Free_MAX)
            Dim lstRows As New List(Of String)
            Dim strWith As String = "WITH k AS (SELECT tenpo, min(tengyo) AS tengyo FROM tenpo GROUP BY tenpo)"

            If gPara取得(41).blnGetFlag Then
                ' s: the day of the latest snapshot on or before From, per 部署 and product
                strWith &= ", s AS (SELECT t.tenpo, t.jan, max(t.hiduke) AS sday FROM zaiko t LEFT JOIN k ON k.tenpo = t.tenpo" &
                           " WHERE t.hiduke <= " & strFrom & strW & " GROUP BY t.tenpo, t.jan)"
                lstRows.Add(fncRows("zaiko", 0, "TOT1", "t.kosu", "t.dkei", "0",
                                    " JOIN s ON s.tenpo = t.tenpo AND s.jan = t.jan AND s.sday = t.hiduke", "true" & strW))
                Dim strJoin As String = " LEFT JOIN s ON s.tenpo = t.tenpo AND s.jan = t.jan"
                Dim strRoll As String = "t.hiduke >= COALESCE(s.sday, 0) AND t.hiduke < " & strFrom & strW
                For Each intN In {1, 7, 8, 9, 10, 11, 12}
                    If Not gPara取得(intN).blnGetFlag OrElse gPara取得(intN).intTotal41 = 0 Then Continue For
                    Dim strSign As String = P(gPara取得(intN).intTotal41)
                    Select Case intN
                        Case 1
                            lstRows.Add(fncRows("sitzm", 6, "TOT1", "t.kosu * " & strSign, "t.dkei * " & strSign, "0", strJoin, strRoll))
                        Case 7
                            lstRows.Add(fncRows("idotz", 8, "TOT1", "t.kosu * " & strSign, "t.dkei * " & strSign, "0", strJoin, strRoll))
                        Case 8, 9, 10
                            lstRows.Add(fncRows("rosu", 0, "TOT1", "t.kosu * " & strSign, "t.dkei * " & strSign, "0", strJoin, strRoll & " AND t.roskbn = " & P(intN - 7)))
                        Case 11, 12
                            lstRows.Add(fncRows("urtzm", 4, "TOT1", "t.kosu * " & strSign, "t.dkei * " & strSign, "0", strJoin, strRoll & " AND t.urkbn = " & P(intN - 10)))
                    End Select
                Next
            End If
            If gPara取得(51).blnGetFlag Then lstRows.Add(fncRows("sitzm", 6, "SIRALL", "t.kosu", "t.dkei", "0", "", strPeriod & strW))
            If gPara取得(53).blnGetFlag Then lstRows.Add(fncRows("idotz", 8, "IDOALL", "t.kosu", "t.dkei", "0", "", strPeriod & strW))
            If gPara取得(54).blnGetFlag Then lstRows.Add(fncRows("urtzm", 4, "URIALL", "t.kosu", "t.dkei", "t.urkei", "", strPeriod & strW))
            If gPara取得(3).blnGetFlag Then lstRows.Add(fncRows("rosu", 0, "ZAI_R", "t.kosu", "t.dkei", "0", "", strPeriod & strW))
            If gPara取得(57).blnGetFlag Then lstRows.Add(fncRows("keihi", 0, "KEIHI", "0", "0", "t.ukei", "", strPeriod & strKeihiW))

            ' the group columns by level, then the measures asked for
            Dim lstLevel As New List(Of Integer)
            For intI As Integer = 0 To mudtGroup.GetLength(0) - 1
                If gPara基本(CInt(mudtGroup(intI, 0))).intGroup >= 0 Then lstLevel.Add(intI)
            Next
            lstLevel.Sort(Function(a, b) gPara基本(CInt(mudtGroup(a, 0))).intGroup.CompareTo(gPara基本(CInt(mudtGroup(b, 0))).intGroup))
            Dim lstCols As New List(Of String)
            Dim lstGroup As New List(Of String)
            For Each intI In lstLevel
                lstCols.Add("r." & mudtGroup(intI, 1) & " AS """ & mudtGroup(intI, 2) & """")
                lstGroup.Add("r." & mudtGroup(intI, 1))
            Next
            For intI As Integer = 0 To mudtOut.GetLength(0) - 1
                If fncAsked(mudtOut(intI, 0)) Then
                    lstCols.Add("COALESCE(SUM(CASE WHEN r.m = '" & mudtOut(intI, 0) & "' THEN r." & mudtOut(intI, 1) &
                                " ELSE 0 END), 0)::numeric AS """ & mudtOut(intI, 2) & """")
                End If
            Next

            Return strWith & " SELECT " & String.Join(", ", lstCols) &
                   " FROM (" & String.Join(" UNION ALL ", lstRows) & ") r" &
                   " GROUP BY " & String.Join(", ", lstGroup) & " ORDER BY " & String.Join(", ", lstGroup)
        End Function

        Private Function fncAsked(ByVal strTag As String) As Boolean
            Select Case strTag
                Case "TOT1" : Return gPara取得(41).blnGetFlag
                Case "SIRALL" : Return gPara取得(51).blnGetFlag
                Case "IDOALL" : Return gPara取得(53).blnGetFlag
                Case "URIALL" : Return gPara取得(54).blnGetFlag
                Case "ZAI_R" : Return gPara取得(3).blnGetFlag
                Case "KEIHI" : Return gPara取得(57).blnGetFlag
            End Select
            Return False
        End Function
    End Class
End Namespace
