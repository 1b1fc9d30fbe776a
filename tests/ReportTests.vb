''' <summary>
''' Checks the ActiveReports output of the F5 preview, the F7 PDF and the F6 print job. FncPreview
''' catches the preview form, keeps its document and closes the form. FncTexts then collects the
''' text drawn for one named control in one section across all pages.
''' </summary>
Public Class ReportTests
    ''' <summary>
    ''' F5 with the report period of the tests; the previewed document, or Nothing when none showed.
    ''' actSet runs after the choice, on the screen definition the test wrote.
    ''' </summary>
    Private Function FncPreview(ByVal intType As Integer, Optional ByVal strFrom As String = "2026/11/25", Optional ByVal actSet As Action = Nothing) As DataDynamics.ActiveReports.Document
        Dim doc As DataDynamics.ActiveReports.Document = Nothing
        RunProgram(Sub()
                       SubChoose(intType, 3, strFrom)
                       If actSet IsNot Nothing Then actSet()
                       ' Registered before F5, so the preview form is answered as soon as it
                       ' appears. It is closed right after its document is taken, and doc stays
                       ' Nothing when no preview appears.
                       gdicAnswer("mFrmRptPrint") = Sub(frm)
                                                        doc = CType(frm, mFrmRptPrint).mDocument
                                                        frm.Close()
                                                    End Sub
                       SubKey(5)
                   End Sub, blnKeepDefinition:=actSet IsNot Nothing)
        Return doc
    End Function

    ''' <summary>The texts drawn for a control, over all pages.</summary>
    Private Function FncTexts(ByVal doc As DataDynamics.ActiveReports.Document, ByVal strSection As String, ByVal strName As String) As List(Of String)
        Return doc.Pages.SelectMany(Function(p) p.Items).Where(Function(i) i.Section = strSection AndAlso i.Name = strName).Select(Function(i) i.Text).ToList()
    End Function

    <Fact>
    Public Sub Type4Preview_RowsAndGroupTotalsWithRates()
        Dim doc = FncPreview(4)
        ' Detail rows add up to the group totals below: 9000 + 1200 = 10200, 9000 + 0 = 9000, and
        ' 300.
        Assert.Equal({"9,000", "1,200", "9,000", "0", "300"}, FncTexts(doc, "Detail", "lblURKEI"))
        Assert.Equal({"10,200", "9,000", "300"}, FncTexts(doc, "GrpFKey", "txtURKEI"))
        Assert.Equal({"6,800", "5,400", "200"}, FncTexts(doc, "GrpFKey", "txtUDKEI"))
        ' The rates come from the totals: 6800 / 10200 = 66.7% with 33.3% gross, 5400 / 9000 =
        ' 60.0%, and 200 / 300 = 66.7%.
        Assert.Equal({"66.7%", "60.0%", "66.7%"}, FncTexts(doc, "GrpFKey", "txtGENKAR"))
        Assert.Equal({"33.3%", "40.0%", "33.3%"}, FncTexts(doc, "GrpFKey", "txtSORIR"))
        Assert.Equal("部門別レポート(月次)", doc.Pages(0).TextOf("txtHead"))
    End Sub

    <Fact>
    Public Sub Type6Preview_UsesTheProductReportWithNamesAndPrices()
        Dim doc = FncPreview(6)
        Dim lstNames = FncTexts(doc, "Detail", "lblName")
        Assert.Contains("チョコ", lstNames)
        ' The Detail lists are indexed alike, so Label8 of the チョコ row reads 150, the same price
        ' as in the CSV.
        Assert.Equal("150", FncTexts(doc, "Detail", "Label8")(lstNames.IndexOf("チョコ")))
        ' The row found by JAN 4900000000042, a product with no record, prints an empty name.
        Assert.Equal("", lstNames(FncTexts(doc, "Detail", "lblJAN").IndexOf("4900000000042")))
    End Sub

    <Fact>
    Public Sub Type6Preview_StoresChosenFromTheList_PrintAsFreeSelection()
        SubDefinition("部署*: 　　　  ,0001,", "部署*: 　　　  ,0011,")
        Dim doc = FncPreview(6, actSet:=Sub()
                                            ' Rbn1Chg sets the flag of a shown range to 1; the definition's 11 is put back.
                                            gudt項目Data(1).mintFlag = 11
                                            gFrmプリント範囲.gFrm店舗選択.SetItemChecked(0, True)
                                        End Sub)
        ' Ticking a single store in the list prints 自由選択 in the group header instead of a code
        ' range.
        Assert.Contains(doc.Pages(0).Items, Function(i) i.Section = "GrpHKey" AndAlso i.Text = "自由選択")
    End Sub

    <Fact>
    Public Sub NoRows_ShowsMessage15AndNoReport()
        ' 2025/01/15 has no data, so no preview form appears, FncPreview returns Nothing, and
        ' MSG15 is shown in a message box.
        Assert.Null(FncPreview(1, "2025/01/15"))
        Assert.Contains("MSG15", gstrMsgBoxes)
    End Sub

    <Fact>
    Public Sub F7_WritesThePdfAtTheChosenPath()
        Dim strFile = gstrTestPath & "/report.pdf"
        File.Delete(strFile)
        RunProgram(Sub()
                       SubChoose(2, 3, "2026/11/25")
                       SubSaveAs(strFile)
                       SubKey(7)
                   End Sub)
        ' Every PDF starts with the bytes %PDF.
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(strFile), 0, 4))
    End Sub

    <Fact>
    Public Sub F6_WritesAPrintJob()
        Dim strDir = gstrTestPath & "/print"
        If Directory.Exists(strDir) Then Directory.Delete(strDir, True)
        ' Deleting the folder first lets Assert.Single count only this run's job; the variable
        ' stays set after the test.
        Environment.SetEnvironmentVariable("YD6001_PRINT_DIR", strDir)
        RunProgram(Sub()
                       SubChoose(2, 3, "2026/11/25")
                       SubKey(6)
                   End Sub)
        Assert.Single(Directory.GetFiles(strDir, "*.pdf"))
    End Sub
End Class
