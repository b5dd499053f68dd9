''' <summary>
''' Exercises modal windows of mFrmMT1215 through the Harness module. Each test drives the main
''' form, opens a modal window with a grid click or a function key, and answers it in a fncModal
''' callback, which runs on timer ticks while the triggering action is still pending. Values read
''' inside the callbacks go into locals declared before the Using block, and they are asserted once
''' the action returns. The database checks run after the form is disposed, and the first test
''' clears store 3's rows both before and after it runs.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub Daily_split_spreads_stores_reloads_and_returns_the_totals()
        sub初期設定()
        ' Store 3 rows left by earlier runs would change the count and the sum checked at the end,
        ' so they are deleted first.
        subClear3()
        ' It is assigned inside a callback, so it is declared out here; as an Object it holds the
        ' cell's boxed Value for the Decimal comparison.
        Dim decDay0 As Object = Nothing
        Dim strMonth As String = ""
        Dim intDays As Integer
        Using frm As mFrmMT1215 = fncStart()
            Dim grd = fncGrid(frm)
            ' A 31-day month first: its last day must not stay in the next, shorter month
            subLoad(frm, 3, 1, "202403")
            ' Keys 3 and then 1 go to the dialog itself, not the main form, and returning True
            ' marks the dialog handled so later ticks leave it alone.
            fncModal(Sub() subClick(grd, 0, "HIWARI"), dlg:=Function(b As Form)
                                                                   subKey(b, 3)
                                                                   subKey(b, 1)
                                                                   Return True
                                                               End Function)
            subKey(frm, 3)
            subLoad(frm, 3, 1, "202404")
            fncModal(Sub() subClick(grd, 0, "HIWARI"), dlg:=Function(b As Form)
                                                                   ' The grid has one row per day, so April gives 30
                                                                   ' rows with nothing carried over from March's 31st.
                                                                   intDays = fncGrid(b).RowCount
                                                                   ' The sales total is typed with a thousands
                                                                   ' separator and the purchase total without one,
                                                                   ' while the total read back carries the separator.
                                                                   fncCtl(Of TextBox)(b, "txtURIAGE_Month").Text = "300,000"
                                                                   fncCtl(Of TextBox)(b, "txtSIIRE_Month").Text = "200000"
                                                                   fncCtl(Of Button)(b, "btn自動").PerformClick()
                                                                   ' 300,000 spread over 30 days is 10,000 a day, so
                                                                   ' setting row 1 to 20,000 raises the month's total
                                                                   ' by 10,000 to 310,000.
                                                                   subCell(fncGrid(b), 1, "URIAGE", 20000)
                                                                   strMonth = fncCtl(Of TextBox)(b, "txtURIAGE_Month").Text
                                                                   ' Key 12 raises a message box that is answered Yes,
                                                                   ' in a nested fncModal whose own timer runs inside
                                                                   ' this callback.
                                                                   fncModal(Sub() subKey(b, 12), {"Yes"})
                                                                   subKey(b, 1)
                                                                   Return True
                                                               End Function)
            Assert.Equal(30, intDays)
            Assert.Equal("310,000", strMonth)
            ' The month totals from the dialog come back to row 0 of the main grid.
            Assert.Equal(310000D, grd(0, "URIAGE").Value)
            Assert.Equal(200000D, grd(0, "SIIRE").Value)
            fncModal(Sub() subClick(grd, 0, "HIWARI"), dlg:=Function(b As Form)
                                                                   decDay0 = fncGrid(b)(0, "SIIRE").Value
                                                                   subKey(b, 3)
                                                                   subKey(b, 1)
                                                                   Return True
                                                               End Function)
        End Using
        ' Only April's 30 days are stored for this store and code.
        Assert.Equal(30L, fncSQL("SELECT COUNT(*) FROM YOSAN WHERE TENPO = 3 AND CD = 1 AND YMD BETWEEN 20240401 AND 20240430"))
        ' The sum covers every month for the store, so the March dialog must have stored no
        ' purchase amount.
        Assert.Equal(200000D, fncSQL("SELECT SUM(SIIRE) FROM YOSAN WHERE TENPO = 3 AND CD = 1"))
        ' 6686 is 200,000 less 29 × 6,666: each day gets the floored share and day 0 also takes
        ' the remainder, read here from a freshly opened dialog.
        Assert.Equal(6686D, decDay0)
        ' Leaves store 3 empty for the other tests that write to it.
        subClear3()
    End Sub

    <Fact>
    Public Sub F9_writes_the_output_file_and_F11_opens_the_search_list()
        ' These stay empty or at -1 if the dialogs never open, so the asserts fail instead of
        ' passing on default values.
        Dim strFiles() As String = {}
        Dim intRows As Integer = -1
        Using frm As mFrmMT1215 = fncStart()
            Dim strOut As String = IO.Path.Combine(gstrAPL_PATH, "OUT")
            ' Removing the folder first means Assert.Single sees only the file this run writes.
            If IO.Directory.Exists(strOut) Then IO.Directory.Delete(strOut, True)
            fncModal(Sub() subKey(frm, 9), dlg:=Function(d As Form)
                                                    fncButton(d, "出力").PerformClick()
                                                    ' PerformClick runs synchronously, so the file
                                                    ' exists before it is listed, and GetFiles throws if
                                                    ' the folder was never created.
                                                    strFiles = IO.Directory.GetFiles(strOut, "*.csv")
                                                    fncButton(d, "閉じる").PerformClick()
                                                    Return True
                                                End Function)
            subLoad(frm, 1, 1, "202405")
            subKey(frm, 3)
            ' After store 1, type 1 and month 202405 are loaded, key 11 opens a list whose first
            ' DataGridView is expected to have six rows.
            fncModal(Sub() subKey(frm, 11), dlg:=Function(d As Form)
                                                     intRows = d.Controls.OfType(Of DataGridView)().First().RowCount
                                                     fncButton(d, "閉じる").PerformClick()
                                                     Return True
                                                 End Function)
        End Using
        Assert.Single(strFiles)
        Assert.Contains("1300000", IO.File.ReadAllText(strFiles(0)))
        Assert.Equal(6, intRows)
    End Sub

    <Fact>
    Public Sub F17_closes_the_settings_on_a_wrong_password_and_keeps_them_on_the_right_one()
        Using frm As mFrmMT1215 = fncStart()
            ' fncPassWord returns True for any form, so the message box about the wrong password
            ' is the only text collected.
            Dim lstMsg = fncModal(Sub() subKey(frm, 17), dlg:=Function(d As Form) fncPassWord(d, "1234"))
            Assert.Equal({"パスワードが違います。処理を終了します。"}, lstMsg)

            Dim blnEntered, blnOpen As Boolean
            lstMsg = fncModal(Sub() subKey(frm, 17), dlg:=Function(d As Form)
                                                              ' Other forms get the password, while the settings
                                                              ' form is passed over (False, so it is offered again
                                                              ' on the next tick) until the password has been
                                                              ' entered.
                                                              If Not TypeOf d Is FrmMT1215_設定 Then
                                                                  blnEntered = fncPassWord(d, "9999")
                                                                  Return blnEntered
                                                              ElseIf Not blnEntered Then
                                                                  Return False
                                                              End If
                                                              ' Pumps messages so the settings form can finish
                                                              ' showing before its visibility is read.
                                                              subPump(200)
                                                              blnOpen = d.Visible
                                                              subKey(d, 1)
                                                              Return True
                                                          End Function)
            ' The right password raises no message box at all.
            Assert.Empty(lstMsg)
            Assert.True(blnOpen)
        End Using
    End Sub

    ''' <summary>
    ''' Always returns True, so fncModal marks whatever form it is handed as done; only a
    ''' FrmPassWord gets the text, put in its first direct TextBox, and then its OK button, found at
    ''' any depth.
    ''' </summary>
    Private Function fncPassWord(ByVal d As Form, ByVal strPassWord As String) As Boolean
        If TypeOf d Is FrmPassWord Then
            d.Controls.OfType(Of TextBox)().First().Text = strPassWord
            fncButton(d, "OK").PerformClick()
        End If
        Return True
    End Function

End Class
