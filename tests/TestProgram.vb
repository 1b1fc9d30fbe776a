' Runs YD6001 as a user starts it: its main form, Load, Shown and the print-range dialog, on one
' UI thread, against the test database yd6001_test (loaded from testdata.sql); the test's steps
' run inside the dialog, and F1 ends the program as the user would.
Imports System.Collections.Concurrent
Imports System.Data.OracleClient
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestProgram
    Public ReadOnly gstrConnect As String = "Host=127.0.0.1;Port=55432;Database=yd6001_test;Username=yd6001"
    ''' <summary>Texts of the message boxes the program showed in the last run.</summary>
    Public ReadOnly gstrMsgBoxes As New List(Of String)
    ''' <summary>How the test answers a modal form of the program, by its type name, when it shows.</summary>
    Public ReadOnly gdicAnswer As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly mobjWork As New BlockingCollection(Of Action)
    Private mblnLoaded As Boolean

    Sub New()
        Dim thrUI As New Thread(Sub()
                                    For Each act In mobjWork.GetConsumingEnumerable()
                                        act()
                                    Next
                                End Sub)
        thrUI.IsBackground = True
        thrUI.SetApartmentState(ApartmentState.STA)
        thrUI.Start()
    End Sub

    ''' <summary>The program's folder: under the test host, the host's own folder.</summary>
    Public ReadOnly Property gstrAppPath As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    ''' <summary>The folder of the tests' own files and outputs.</summary>
    Public ReadOnly gstrTestPath As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>Runs SQL against the test database.</summary>
    Public Sub SubSQL(ByVal strSQL As String)
        Using cnn As New Npgsql.NpgsqlConnection(gstrConnect), cmd As New Npgsql.NpgsqlCommand(strSQL, cnn)
            cnn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Starts the program (settings pointing at the test database, a fresh screen definition
    ''' unless blnKeepDefinition), runs act while the dialog is shown, then presses F1.
    ''' </summary>
    Public Sub RunProgram(ByVal act As Action, Optional ByVal blnKeepDefinition As Boolean = False)
        If Not mblnLoaded Then
            SubSQL(File.ReadAllText(Path.Combine(gstrTestPath, "testdata.sql")))
            mblnLoaded = True
        End If
        Dim objErr As Exception = Nothing
        Dim evtDone As New ManualResetEvent(False)
        mobjWork.Add(Sub()
                         Try
                             SubStart(act, blnKeepDefinition, objErr)
                         Catch ex As Exception
                             objErr = If(objErr, ex)
                         Finally
                             evtDone.Set()
                         End Try
                     End Sub)
        If Not evtDone.WaitOne(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("the program did not end")
        If objErr IsNot Nothing Then Throw New Exception("in the program: " & objErr.Message, objErr)
    End Sub

    Private Sub SubStart(ByVal act As Action, ByVal blnKeepDefinition As Boolean, ByRef objErr As Exception)
        Dim strIni = gstrAppPath & "/INI/"
        Directory.CreateDirectory(strIni)
        If Not blnKeepDefinition Then File.Delete(strIni & "YD6001_データ報告書.xml")
        Dim objSet As New clsCommDB.mclsCommDB With {.mstrPATH = gstrAppPath}
        File.Delete(strIni & "共通初期設定.xml")
        objSet.pfc共通開始()
        objSet.Xml初期設定.Xmlオラクル = gstrConnect
        objSet.Xml初期設定.XmlCSV_WRITE_PATH = gstrTestPath & "/CSV"
        objSet.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrTestPath & "/CSV"
        objSet.psb共通終了()

        ' The program as new: its module objects, as the process start would make them.
        mcnnMate = New OracleConnection
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjTenpo = New clsTENPO.mclsTENPO : gobjBunri = New clsBUNRI.mclsBUNRI : gobjBumon = New clsBUMON.mclsBUMON
        gobjSystm = New clsSYSTM.mclsSYSTM : gobjTanto = New clsTANTO.mclsTANTO : gobjSiire = New clsSIIRE.mclsSIIRE
        gobjMaker = New clsMAKER.mclsMAKER : gobjSyohn = New clsSYOHN.mclsSYOHN : gobjSyohn_h = New clsSYOHN_H.mclsSYOHN_H
        gobjSNAME = New clsSNAME.mclsSNAME
        gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gdtbMain = New DataTable : gdtbSNAME = New DataTable : gdtbSyohn_H = New DataTable
        gstrMsgBoxes.Clear()
        gdicAnswer.Clear()
        clsCommDB.mclsCommDB.gfncSaveDialog = Function(dlg) DialogResult.Cancel

        Dim frmDialog = gFrmプリント範囲
        Dim tmrBox As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmrBox.Tick, Sub()
                                     ' Message boxes are answered as a person would, and their texts kept.
                                     For Each frm In Application.OpenForms.Cast(Of Form).ToList()
                                         If frm.GetType().Name.Contains("MessageBox") Then
                                             gstrMsgBoxes.Add(fncMsgBoxText(frm))
                                             frm.Close()
                                         ElseIf frm.Visible AndAlso gdicAnswer.ContainsKey(frm.GetType().Name) Then
                                             Dim actAnswer = gdicAnswer(frm.GetType().Name)
                                             gdicAnswer.Remove(frm.GetType().Name)
                                             actAnswer(frm)
                                         End If
                                     Next
                                 End Sub
        tmrBox.Start()
        Dim err As Exception = Nothing
        AddHandler frmDialog.Frmプリント範囲_ShownGo,
            Sub() frmDialog.BeginInvoke(New MethodInvoker(
                Sub()
                    Try
                        act()
                    Catch ex As Exception
                        err = ex
                    End Try
                    If frmDialog.Visible Then frmDialog.subFkey_Press(1)
                End Sub))
        Call New Global.YD6001.My.MyApplication().Run({})
        tmrBox.Stop()
        objErr = err
    End Sub

    Private Function fncMsgBoxText(ByVal frm As Form) As String
        For Each fld In frm.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If fld.FieldType Is GetType(String) AndAlso fld.Name.ToLower().Contains("text") Then Return CStr(fld.GetValue(frm))
        Next
        Return frm.Text
    End Function

    ''' <summary>The program's own fetch (Fncデータ取得実行), as F5 to F8 run it after their check.</summary>
    Public Function FncFetch() As Boolean
        Dim frm = Application.OpenForms.OfType(Of mFrmYD6001)().First()
        Return frm.GetType().GetMethod("Fncデータ取得実行", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
    End Function

    ''' <summary>The row of gdtbMain with that key, or Nothing.</summary>
    Public Function FncRow(ByVal intTenpo As Integer, ByVal intBusyo As Integer, ByVal lngSub As Long, ByVal lngItem As Long) As DataRow
        Return gdtbMain.Rows.Find(New Object() {intTenpo, intBusyo, lngSub, lngItem})
    End Function

    ''' <summary>Picks report type n and period option p, with the From date, as the user would.</summary>
    Public Sub SubChoose(ByVal intType As Integer, ByVal intPeriod As Integer, ByVal strFrom As String)
        With gFrmプリント範囲
            CType(.GetType().GetField("rbn1_" & intType).GetValue(gFrmプリント範囲), RadioButton).Checked = True
            CType(.GetType().GetField("rbn2_" & intPeriod).GetValue(gFrmプリント範囲), RadioButton).Checked = True
            .txt日付From.Text = strFrom
        End With
    End Sub

    ''' <summary>Answers the program's save dialogs with strFile, as a person choosing it would.</summary>
    Public Sub SubSaveAs(ByVal strFile As String)
        clsCommDB.mclsCommDB.gfncSaveDialog = Function(dlg)
                                                  dlg.FileName = strFile
                                                  Return DialogResult.OK
                                              End Function
    End Sub

    ''' <summary>Writes the program's default screen definition with strOld replaced by strNew.</summary>
    Public Sub SubDefinition(ByVal strOld As String, ByVal strNew As String)
        RunProgram(Sub() Return)
        Dim strDef = gstrAppPath & "/INI/YD6001_データ報告書.xml"
        Dim objSJIS = Text.Encoding.GetEncoding("Shift_JIS")
        File.WriteAllText(strDef, File.ReadAllText(strDef, objSJIS).Replace(strOld, strNew), objSJIS)
    End Sub

    ''' <summary>Presses function key n in the dialog.</summary>
    Public Sub SubKey(ByVal intKey As Integer)
        gFrmプリント範囲.subFkey_Press(intKey)
    End Sub
End Module
