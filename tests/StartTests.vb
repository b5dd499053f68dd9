''' <summary>
''' Checks what mFrmMT1215 shows at start-up and when a store code is typed, driven through fncStart
''' and subInput.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_shows_the_staff_or_that_it_is_missing()
        Using frm As mFrmMT1215 = fncStart()
            Assert.Equal("山田 太郎", fncCtl(Of cntHaedPanel.cntHeadPanel)(frm, "CntHP").mcntHP_NAME(9))
            Assert.Equal("店舗:", fncCtl(Of Label)(frm, "lblTENPO").Text)
        End Using
        ' Both an unknown staff code and 0 show the not-registered text in slot 9 of the header.
        For Each lngTanto As Long In {9999, 0}
            Using frm As mFrmMT1215 = fncStart(lngTanto)
                Assert.Equal("担当者未登録", fncCtl(Of cntHaedPanel.cntHeadPanel)(frm, "CntHP").mcntHP_NAME(9))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Store_code_shows_its_name_and_code_0_is_flagged()
        Using frm As mFrmMT1215 = fncStart()
            Dim txtNM As TextBox = fncCtl(Of TextBox)(frm, "txtNM")
            subInput(frm, "txtTENPO", "2")
            Assert.Equal("駅前店", txtNM.Text)
            subInput(frm, "txtTENPO", "77")
            Assert.Equal("店舗未登録", txtNM.Text)
            subInput(frm, "txtTENPO", "1")
            ' Store 1 is entered first so that the rejection of 0 can be seen to keep store 1's
            ' name and gintTENPO.
            subInput(frm, "txtTENPO", "0")
            Assert.True(fncCtl(Of NnsTextBox.NnsTextBox)(frm, "txtTENPO").NnsErrValue)
            Assert.Equal("本店", txtNM.Text)
            Assert.Equal(1, gintTENPO)
        End Using
    End Sub

End Class
