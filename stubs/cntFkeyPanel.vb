' Stand-in for the suite's function-key panel (cntFkeyPanel, and cntFkeyPanel86), which can't be had here.
' Twelve buttons per page (page 1: functions 1-12, page 2: 13-24), a message line and a progress bar.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean       ' (0) はパネル全体のスイッチ
        Public mcntFPstrL_NAME(24) As String        ' キー名 (F1 など)
        Public mcntFPstrB_NAME(24) As String        ' ボタン名称
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPintPbar(1) As Integer          ' (0) 最大値 (1) 現在値
        Public mcntFPstrMsg As String = ""

        Public Event cntFkey_Down(ByVal e As Integer)

        Private mintPage As Integer = 1
        Private mbtnF(11) As FkeyButton
        Private mlblMsg As New Label
        Private mpbrBar As New ProgressBar

        ' フォーカスを取らないボタン
        Private Class FkeyButton
            Inherits Button
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class

        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
            Font = New Font("IPAGothic", 11.0!)
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            mlblMsg.ForeColor = Color.DarkBlue
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            Controls.Add(mlblMsg)
            Controls.Add(mpbrBar)
            For intI As Integer = 0 To 11
                mbtnF(intI) = New FkeyButton
                mbtnF(intI).Tag = intI + 1
                AddHandler mbtnF(intI).Click, AddressOf subButton_Click
                Controls.Add(mbtnF(intI))
            Next
            mcntFP_Init()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If mbtnF(0) Is Nothing Then Return
            ' 上段: メッセージと進捗、下段: ボタン 4 個ずつ 3 組
            Dim intW As Integer = ClientSize.Width
            Dim intH As Integer = ClientSize.Height
            mlblMsg.SetBounds(2, 2, intW * 7 \ 10 - 4, 22)
            mpbrBar.SetBounds(intW * 7 \ 10, 2, intW - intW * 7 \ 10 - 2, 22)
            Dim intBW As Integer = (intW - 16) \ 12
            For intI As Integer = 0 To 11
                mbtnF(intI).SetBounds(2 + intI * intBW + (intI \ 4) * 6, 27, intBW - 2, intH - 29)
            Next
        End Sub

        Public Sub mcntFP_Init()
            ReDim mcntFPintF_FUNC(24)
            ReDim mcntFPstrL_NAME(24)
            ReDim mcntFPstrB_NAME(24)
            ReDim mcntFPcolBColor(24)
            ReDim mcntFPcolFColor(24)
            ReDim mcntFPintPbar(1)
            mcntFPstrMsg = ""
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ' 1,2: ページ表示  5: メッセージ  6: 進捗
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintPage = intMode
                    For intI As Integer = 0 To 11
                        Dim intF As Integer = (intMode - 1) * 12 + intI + 1
                        Dim strL As String = mcntFPstrL_NAME(intF) & ""
                        Dim strB As String = mcntFPstrB_NAME(intF) & ""
                        With mbtnF(intI)
                            .Text = If(strB = "", "", strL.Trim() & vbCrLf & strB)
                            .Enabled = mcntFPintF_FUNC(intF) AndAlso strB <> ""
                            .BackColor = If(mcntFPcolBColor(intF).IsEmpty, SystemColors.Control, mcntFPcolBColor(intF))
                            .ForeColor = If(mcntFPcolFColor(intF).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(intF))
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    Dim intMax As Integer = Math.Max(mcntFPintPbar(0), 0)
                    mpbrBar.Value = 0
                    mpbrBar.Maximum = intMax
                    mpbrBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), intMax)
            End Select
        End Sub

        ' intKey は F1-F24 の番号。2 ページ目表示中の 1-12 は 13-24 になる
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            Dim intF As Integer = intKey
            If mintPage = 2 AndAlso intKey <= 12 Then intF = intKey + 12
            If intF < 1 OrElse intF > 24 Then Return
            If mcntFPintF_FUNC(0) AndAlso mcntFPintF_FUNC(intF) Then
                RaiseEvent cntFkey_Down(intF)
            End If
        End Sub

        Private Sub subButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            cntFkey_Down_Chk(CInt(CType(sender, Control).Tag))
        End Sub
    End Class

End Namespace

Namespace cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits Global.cntFkeyPanel.cntFkeyPanel
    End Class

End Namespace
