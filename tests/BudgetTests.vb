''' <summary>
''' Drives the budget form mFrmMT1215 end to end against the database. Each test opens a form with
''' fncStart inside Using, loads a store, type and month with subLoad, and then presses function
''' keys with subKey or edits cells with subCell. It then checks the grid, the mode label, the
''' messages collected by fncModal and rows read back with fncSQL. fncModal returns the messages an
''' action raises and answers them with the listed replies in order. Tests that save work on store
''' 3, start with subStartAndClear and finish with subClear3. Tests that don't save load store 1.
''' </summary>
Public Class BudgetTests

    ''' <summary>
    ''' Store 1, type 1 has stored budgets for 2024/05, so the form opens in change mode with one
    ''' grid row per code (six). The _ZEN columns show the same month a year earlier. ARARI_ZEN is
    ''' sales minus cost: 1,300,000 − 980,000 = 320,000.
    ''' </summary>
    <Fact>
    Public Sub Loading_a_month_shows_stored_budgets_or_zeros_beside_last_year()
        Using frm As mFrmMT1215 = fncStart()
            Dim grd = fncGrid(frm)
            subLoad(frm, 1, 1, "202405")
            Assert.Equal("変更処理", fncCtl(Of Label)(frm, "lbl処理区分").Text)
            Assert.Equal(6, grd.MaxMRows)
            Assert.Equal(1300000D, grd(0, "URIAGE").Value)
            Assert.Equal(350000D, grd(0, "ZAIKO").Value)
            ' 2023/05: sales 1,300,000, cost 980,000, purchases 1,000,000
            Assert.Equal(1300000D, grd(0, "URIAGE_ZEN").Value)
            Assert.Equal(320000D, grd(0, "ARARI_ZEN").Value)
            Assert.Equal(1000000D, grd(0, "SIIRE_ZEN").Value)
        End Using
        ' 2024/04 has no stored budget, so the form switches to new mode and locks the type combo.
        ' The budget cells start at zero while last year's figures still fill the _ZEN columns.
        Using frm As mFrmMT1215 = fncStart()
            Dim grd = fncGrid(frm)
            subLoad(frm, 1, 1, "202404")
            Assert.Equal("新規処理", fncCtl(Of Label)(frm, "lbl処理区分").Text)
            Assert.False(fncCtl(Of ComboBox)(frm, "cmbKUBN").Enabled)
            Assert.Equal(0D, grd(1, "URIAGE").Value)
            Assert.Equal(1500000D, grd(1, "URIAGE_ZEN").Value)
        End Using
        ' Supplier 1 and staff 1001 bought 1,000,000 + 310,000 in 2023/05; the purchase query asks for purchases alone
        For intKUBN As Integer = 2 To 3
            ' Types 2 and 3 must both give 1,000,000 + 310,000 = 1,310,000. In the totals stub,
            ' URIALL_URKEI only appears when item 51 is requested, so its absence from gDBTable2
            ' shows the form asked for purchases only.
            Using frm As mFrmMT1215 = fncStart()
                subLoad(frm, 1, intKUBN, "202405")
                Assert.Equal(1310000D, fncGrid(frm)(0, "SIIRE_ZEN").Value)
                Assert.False(gDBTable2.Columns.Contains("URIALL_URKEI"))
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The expected values imply bases of 1,200,000 (row 0 sales) and 168,000 (row 2 stock).
    ''' 1,200,000 × 110 / 100 = 1,320,000 and 168,000 × 95 / 100 = 159,600.
    ''' </summary>
    <Fact>
    Public Sub Percent_sets_the_budget_from_last_year_and_blank_changes_nothing()
        Using frm As mFrmMT1215 = fncStart()
            Dim grd = fncGrid(frm)
            subLoad(frm, 1, 1, "202404")
            subCell(grd, 0, "URIAGE_YSO", 110)
            Assert.Equal(1320000D, grd(0, "URIAGE").Value)
            subCell(grd, 2, "ZAIKO_YSO", 95)
            Assert.Equal(159600D, grd(2, "ZAIKO").Value)
            ' A percent cell holding only a space must leave the budget it set earlier (1,320,000)
            ' untouched.
            subCell(grd, 0, "URIAGE_YSO", " ")
            Assert.Equal(1320000D, grd(0, "URIAGE").Value)
        End Using
    End Sub

    ''' <summary>
    ''' Saving in new mode asks one question, answered Yes. It inserts one row per code for store 3,
    ''' type 1, all dated the first of the month (20240401). Grid row 1 maps to CD 2. Afterwards the
    ''' screen drops back to the free mode label.
    ''' </summary>
    <Fact>
    Public Sub F12_in_new_mode_writes_a_row_per_code_and_logs_it()
        subStartAndClear()
        Using frm As mFrmMT1215 = fncStart()
            Dim grd = fncGrid(frm)
            subLoad(frm, 3, 1, "202404")
            subCell(grd, 1, "URIAGE", 500000)
            Dim lstMsg = fncModal(Sub() subKey(frm, 12), {"Yes"})
            Assert.Equal(1, lstMsg.Count)
            Assert.Equal(6L, fncSQL("SELECT COUNT(*) FROM YOSAN WHERE TENPO = 3 AND KUBN = 1 AND YMD = 20240401"))
            Assert.Equal(500000D, fncSQL("SELECT URIAGE FROM YOSAN WHERE TENPO = 3 AND KUBN = 1 AND CD = 2"))
            Assert.Equal("フリー処理", fncCtl(Of Label)(frm, "lbl処理区分").Text)
        End Using
        ' The log file name carries the run date, so the file is read for today rather than for
        ' the budget month.
        Dim strLog As String = IO.File.ReadAllText(IO.Path.Combine(gstrAPL_PATH, "LOG", "MT1215_" & Format(Now, "yyyyMMdd") & ".log"))
        Assert.Contains("予算:2024/04 を予算マスターに新規登録しました。 担当者:1001", strLog)
        subClear3()
        ' No type chosen: the rows' blank codes clash on the key, and the rolled-back write is reported
        Using frm As mFrmMT1215 = fncStart()
            subLoad(frm, 3, 1, "202404")
            ' After the F3 reset, store and month are typed again, but the type combo stays
            ' unselected (index −1, as the F3 test shows).
            subKey(frm, 3)
            subInput(frm, "txtTENPO", "3")
            subInput(frm, "txtYYYYMM", "202404")
            Dim lstMsg = fncModal(Sub() subKey(frm, 12), {"Yes"})
            ' The last message reports the failed save. The count that follows proves that nothing
            ' for store 3 remained after the failure.
            Assert.Equal("予算年月 : 2024/04 の登録(削除)に失敗しました。", lstMsg.Last())
        End Using
        Assert.Equal(0L, fncSQL("SELECT COUNT(*) FROM YOSAN WHERE TENPO = 3"))
        subClear3()
    End Sub

    ''' <summary>
    ''' Codes 1 to 6 are seeded at 1,000 each, then code 2 is replaced by two daily rows (400 +
    ''' 600). Grid row 1 must still show their sum of 1,000. The save is answered Yes, and the
    ''' second question, which names code 2, is answered No.
    ''' </summary>
    <Fact>
    Public Sub F12_in_change_mode_rewrites_edited_rows_and_asks_about_a_daily_split()
        subStartAndClear()
        For lngCD As Long = 1 To 6
            subRow3(1, lngCD, 20240501, 1000)
        Next
        fncSQL("DELETE FROM YOSAN WHERE TENPO = 3 AND CD = 2")
        subRow3(1, 2, 20240501, 400)
        subRow3(1, 2, 20240502, 600)
        Using frm As mFrmMT1215 = fncStart()
            Dim grd = fncGrid(frm)
            subLoad(frm, 3, 1, "202405")
            Assert.Equal(1000D, grd(1, "URIAGE").Value)
            subCell(grd, 0, "URIAGE", 1500)
            subCell(grd, 1, "URIAGE", 2000)
            Dim lstMsg = fncModal(Sub() subKey(frm, 12), {"Yes", "No"})
            Assert.Contains("コード  No.   2", lstMsg(1))
        End Using
        ' The edited code 1 now carries TNMTNO 1, while the unedited code 3 keeps the 77 it was
        ' seeded with, so only edited rows are rewritten. Code 2 keeps both daily rows after the
        ' No.
        Assert.Equal(1500D, fncSQL("SELECT URIAGE FROM YOSAN WHERE TENPO = 3 AND CD = 1"))
        Assert.Equal(1, fncSQL("SELECT TNMTNO FROM YOSAN WHERE TENPO = 3 AND CD = 1"))
        Assert.Equal(77, fncSQL("SELECT TNMTNO FROM YOSAN WHERE TENPO = 3 AND CD = 3"))
        Assert.Equal(2L, fncSQL("SELECT COUNT(*) FROM YOSAN WHERE TENPO = 3 AND CD = 2"))
        subClear3()
    End Sub

    ''' <summary>
    ''' The seeds put two rows in store 3, type 1, May (on the 1st and 15th), plus one type 2 May
    ''' row and one type 1 June row. F8 switches to delete mode, and F12 with Yes removes only the
    ''' type 1 May rows, leaving the other two.
    ''' </summary>
    <Fact>
    Public Sub F8_then_F12_deletes_the_store_and_type_for_the_month()
        subStartAndClear()
        subRow3(1, 1, 20240501, 1000)
        subRow3(1, 2, 20240515, 1000)
        subRow3(2, 1, 20240501, 1000)
        subRow3(1, 1, 20240601, 1000)
        Using frm As mFrmMT1215 = fncStart()
            subLoad(frm, 3, 1, "202405")
            subKey(frm, 8)
            Assert.Equal("削除処理", fncCtl(Of Label)(frm, "lbl処理区分").Text)
            fncModal(Sub() subKey(frm, 12), {"Yes"})
        End Using
        Assert.Equal(0L, fncSQL("SELECT COUNT(*) FROM YOSAN WHERE TENPO = 3 AND KUBN = 1 AND YMD BETWEEN 20240501 AND 20240531"))
        Assert.Equal(2L, fncSQL("SELECT COUNT(*) FROM YOSAN WHERE TENPO = 3"))
        subClear3()
    End Sub

    ''' <summary>
    ''' F6 forces new mode, so loading a stored month is refused with a single message. F3 and then
    ''' F7 switch to change mode, which refuses the empty 2024/04 the same way.
    ''' </summary>
    <Fact>
    Public Sub New_mode_refuses_a_stored_month_and_change_mode_an_empty_one()
        Using frm As mFrmMT1215 = fncStart()
            subKey(frm, 6)
            Dim lstMsg = fncModal(Sub() subLoad(frm, 1, 1, "202405"))
            Assert.Equal({"すでに予算登録済みです。"}, lstMsg)
            subKey(frm, 3)
            subKey(frm, 7)
            lstMsg = fncModal(Sub() subLoad(frm, 1, 1, "202404"))
            Assert.Equal({"予算は未登録です。"}, lstMsg)
        End Using
    End Sub

    ''' <summary>
    ''' F3 after a load must empty the grid and the month box, reset the label to free mode,
    ''' re-enable the store box and clear the type selection.
    ''' </summary>
    <Fact>
    Public Sub F3_resets_the_screen()
        Using frm As mFrmMT1215 = fncStart()
            subLoad(frm, 1, 1, "202405")
            subKey(frm, 3)
            Assert.Equal(0, fncGrid(frm).MaxMRows)
            Assert.Equal("フリー処理", fncCtl(Of Label)(frm, "lbl処理区分").Text)
            Assert.Equal("", fncCtl(Of TextBox)(frm, "txtYYYYMM").Text)
            Assert.True(fncCtl(Of TextBox)(frm, "txtTENPO").Enabled)
            Assert.Equal(-1, fncCtl(Of ComboBox)(frm, "cmbKUBN").SelectedIndex)
        End Using
    End Sub

    ''' <summary>
    ''' Runs the initial setup first and then clears the store 3 data. It is used only by the tests
    ''' that save.
    ''' </summary>
    Private Sub subStartAndClear()
        sub初期設定()
        subClear3()
    End Sub

End Class
