' Stand-in for the suite's header panel (cntHaedPanel.cntHeadPanel, and cntHeadPanel86), which can't be had here.
' Top row: title, company, version (0-2). Lower row: store, terminal and staff (3-9).
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        Public mcntHP_NAME(9) As String

        Private mlblTitle As New Label
        Private mlblCompany As New Label
        Private mlblVer As New Label
        Private mlblLower As New Label

        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
            mlblTitle.Font = New Font("IPAGothic", 16.0!, FontStyle.Bold)
            mlblCompany.Font = New Font("IPAGothic", 13.0!)
            mlblVer.Font = New Font("IPAGothic", 10.0!)
            mlblLower.Font = New Font("IPAGothic", 12.0!)
            mlblTitle.TextAlign = ContentAlignment.MiddleLeft
            mlblCompany.TextAlign = ContentAlignment.MiddleCenter
            mlblVer.TextAlign = ContentAlignment.MiddleRight
            mlblLower.TextAlign = ContentAlignment.MiddleRight
            For Each lbl As Label In New Label() {mlblTitle, mlblCompany, mlblVer, mlblLower}
                lbl.BackColor = Color.Transparent
                Controls.Add(lbl)
            Next
            mcntHP_Init()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If mlblLower Is Nothing Then Return
            Dim intW As Integer = ClientSize.Width
            Dim intH As Integer = ClientSize.Height \ 2
            mlblTitle.SetBounds(4, 2, intW * 6 \ 10 - 4, intH - 4)
            mlblCompany.SetBounds(intW * 6 \ 10, 2, intW \ 5, intH - 4)
            mlblVer.SetBounds(intW * 8 \ 10, 2, intW \ 5 - 6, intH - 4)
            ' 左下はフォームの処理区分ラベルが重なるので右寄せ
            mlblLower.SetBounds(intW * 3 \ 10, intH, intW * 7 \ 10 - 6, ClientSize.Height - intH - 2)
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 9
                mcntHP_NAME(intI) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblCompany.Text = mcntHP_NAME(1)
            mlblVer.Text = mcntHP_NAME(2)
            mlblLower.Text = Trim(mcntHP_NAME(3) & " " & mcntHP_NAME(4) & "    " & _
                                  mcntHP_NAME(5) & " " & mcntHP_NAME(6) & "    " & _
                                  mcntHP_NAME(7) & " " & mcntHP_NAME(8) & " " & mcntHP_NAME(9))
        End Sub
    End Class

End Namespace

Namespace cntHaedPanel86

    Public Class cntHeadPanel86
        Inherits Global.cntHaedPanel.cntHeadPanel
    End Class

End Namespace
