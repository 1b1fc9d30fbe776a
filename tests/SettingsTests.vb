''' <summary>
''' Checks that the printer chosen in the F17 settings dialog is kept. SubF17 registers an answer
''' for the dialog by its type name, then presses F17 in a run that keeps the screen definition. The
''' OK answer saves TESTPRN, and the Cancel answer with OTHER must change nothing. A later start
''' must then show TESTPRN in mcntHP_NAME(11), and its F6 print must write a TESTPRN_ PDF.
''' </summary>
Public Class SettingsTests
    ''' <summary>F17 with the settings dialog answered by answer.</summary>
    Private Sub SubF17(ByVal actAnswer As Action(Of FrmYD6001_設定))
        RunProgram(Sub()
                       ' The timer removes this answer as the dialog shows, so each registration
                       ' answers one opening.
                       gdicAnswer("FrmYD6001_設定") = Sub(frm) actAnswer(CType(frm, FrmYD6001_設定))
                       SubKey(17)
                   End Sub, blnKeepDefinition:=True)
    End Sub

    <Fact>
    Public Sub F17_PrinterChosen_IsSavedAndShownOnTheNextStart_CancelChangesNothing()
        ' A plain run first writes a fresh default definition, which the later runs keep.
        RunProgram(Sub() Return)
        SubF17(Sub(frm)
                   frm.cboプリンター.Text = "TESTPRN"
                   frm.btnOK.PerformClick()
               End Sub)
        SubF17(Sub(frm)
                   frm.cboプリンター.Text = "OTHER"
                   frm.btnCancel.PerformClick()
               End Sub)
        Dim strHeader As String = ""
        Dim strDir = gstrTestPath & "/print17"
        Environment.SetEnvironmentVariable("YD6001_PRINT_DIR", strDir)
        RunProgram(Sub()
                       strHeader = gFrmプリント範囲.CntHP.mcntHP_NAME(11)
                       SubChoose(2, 3, "2026/11/25")
                       SubKey(6)
                   End Sub, blnKeepDefinition:=True)
        Assert.Equal("TESTPRN", strHeader)
        ' Exactly one PDF in the folder must carry the saved printer's name.
        Assert.Single(Directory.GetFiles(strDir, "TESTPRN_*.pdf"))
        Directory.Delete(strDir, True)
    End Sub
End Class
