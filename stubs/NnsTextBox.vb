' Stand-in for the suite's input text box (NnsTextBox), which can't be had here.
' Filters typing in the number modes, checks the range on leaving, Enter moves on, selects all on entry.
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            半角
            IntegerOnly
        End Enum

        Public Enum USE_MODE
            All
            日付_年月日
            数値_LONG
            MODE_SJIS
            MODE_Seino
            MODE_YM
            MODE_General
        End Enum

        ' どれかの箱でエラーになったとき True
        Public Shared NnsErrValueSh As Boolean

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsMode As USE_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Private mlblMsg As Label      ' エラー時に箱の横に出す

        Private Function fnc数値Mode() As Boolean
            Return NnsMode = USE_MODE.数値_LONG OrElse NnsMode = USE_MODE.MODE_Seino
        End Function

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If NnsNextFocus AndAlso e.KeyCode = Keys.Enter Then
                e.Handled = True
                e.SuppressKeyPress = True       ' ビープを出さない
                Dim ctl As Control = FindForm()
                If ctl Is Nothing Then ctl = Parent
                If ctl IsNot Nothing Then ctl.SelectNextControl(Me, True, True, True, True)
                Return
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ' 入力の制限はキー入力だけ (プログラムからの Text 設定は通す)
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If fnc数値Mode() OrElse NnsCharMode = CHAR_MODE.IntegerOnly Then
                Dim c As Char = e.KeyChar
                If Not (Char.IsControl(c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse (c = "-"c AndAlso Nnsﾏｲﾅｽ)) Then
                    e.Handled = True
                End If
            End If
            MyBase.OnKeyPress(e)
        End Sub

        ' フォームの LostFocus より先にチェックする
        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            If NnsExitCheck AndAlso fnc数値Mode() Then subExitCheck()
            MyBase.OnLostFocus(e)
        End Sub

        Private Sub subExitCheck()
            Dim str As String = Text.Replace(",", "").Trim()
            Dim dec As Decimal
            If str = "" Then
                subErr(False)
            ElseIf Decimal.TryParse(str, dec) AndAlso dec >= NnsMinValue AndAlso dec <= NnsMaxValue Then
                subErr(False)
                If NnsFormat <> "" Then Text = Format(dec, NnsFormat)
            Else
                subErr(True)
            End If
        End Sub

        Private Sub subErr(ByVal blnErr As Boolean)
            NnsErrValue = blnErr
            NnsErrValueSh = blnErr
            If mlblMsg Is Nothing Then
                If Not blnErr OrElse Parent Is Nothing OrElse NnsMsg = "" Then Return
                mlblMsg = New Label
                mlblMsg.AutoSize = True
                mlblMsg.BackColor = Color.LightYellow
                mlblMsg.ForeColor = Color.Red
                mlblMsg.BorderStyle = BorderStyle.FixedSingle
                Parent.Controls.Add(mlblMsg)
            End If
            mlblMsg.Text = NnsMsg
            mlblMsg.Location = New Point(Right + 4, Top + 2)
            If mlblMsg.Right > Parent.ClientSize.Width Then mlblMsg.Location = New Point(Left, Bottom + 2)
            mlblMsg.Visible = blnErr
            mlblMsg.BringToFront()
        End Sub
    End Class

End Namespace
