''' <summary>
''' Checks the rules behind the loaded figures: the date range that a close day gives a month, last
''' year's sales and stock that the main form loads for a store, and how function keys respond
''' before they are on and with Shift.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Close day 31 gives the calendar month, here a leap-year February of 29 days; close day 20
    ''' runs from the 21st of the month before through the 20th.
    ''' </summary>
    <Theory>
    <InlineData(31, 202402, 20240201, 20240229)>
    <InlineData(20, 202404, 20240321, 20240420)>
    Public Sub Month_range_follows_the_close_day(ByVal int締日 As Integer, ByVal intYYYYMM As Integer, ByVal intFrom As Integer, ByVal intTo As Integer)
        ' Start and end month are equal, so the range covers that one month.
        Dim obj As New cls日付管理 With {.mint締日 = int締日, .mintStart年月度 = intYYYYMM, .mintEnd年月度 = intYYYYMM}
        obj.Fnc年月範囲取得()
        Assert.Equal(intFrom, obj.mintStart月日付)
        Assert.Equal(intTo, obj.mintEnd月日付)
    End Sub

    <Fact>
    Public Sub Store_budget_takes_last_years_month_and_weighted_stock()
        Using frm As mFrmMT1215 = fncStart()
            Dim grd = fncGrid(frm)
            subLoad(frm, 2, 4, "202405")
            ' The comparison dates are the same month one year earlier.
            Assert.Equal(20230501, gintLastDate_F)
            Assert.Equal(20230531, gintLastDate_T)
            Assert.Equal(1, grd.MaxMRows)
            Assert.Equal(2500000D, grd(0, "URIAGE").Value)
            Assert.Equal(2420000D, grd(0, "URIAGE_ZEN").Value)
            ' stock up to 2023/05/31: items 1 (550,000), 8 (15,000) and 9 (5,000), each weighted 1
            Assert.Equal(570000D, grd(0, "ZAIKO_ZEN").Value)
        End Using
        Using frm As mFrmMT1215 = fncStart()
            subLoad(frm, 1, 1, "202404")
            ' department 1 up to 2023/04/30: items 1 (300,000) + 7 (20,000) − 11 (5,000)
            Assert.Equal(315000D, fncGrid(frm)(0, "ZAIKO_ZEN").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Function_keys_act_only_when_on_and_Shift_shows_page_2()
        Using frm As mFrmMT1215 = fncStart()
            ' Key 12 right after start-up opens nothing, so no message text is collected.
            Assert.Empty(fncModal(Sub() subKey(frm, 12)))
            subRaise(frm, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey))
            subRaise(frm, "OnKeyUp", New KeyEventArgs(Keys.ShiftKey))
            ' After Shift is pressed and released, key 8 switches the mode label.
            subKey(frm, 8)
            Assert.Equal("削除処理", fncCtl(Of Label)(frm, "lbl処理区分").Text)
            ' Shift stays down here, and key 5 then leads to a password form answered with no
            ' text, which is rejected.
            subRaise(frm, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey))
            Dim lstMsg = fncModal(Sub() subKey(frm, 5), dlg:=Function(d As Form)
                                                                 If TypeOf d Is FrmPassWord Then fncButton(d, "OK").PerformClick()
                                                                 Return True
                                                             End Function)
            Assert.Equal({"パスワードが違います。処理を終了します。"}, lstMsg)
        End Using
    End Sub

End Class
