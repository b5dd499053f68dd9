''' <summary>
''' Sets up a menu screen for the budget master settings. When the form is shown, it initialises the
''' header (CntHP) and the function-key panel (CntFP), enables and labels F1, F3 and F12, copies the
''' enabled flags into Fkey and draws the panel. It then asks for a password and closes the form if
''' the password does not match. Pressed keys go to CntFP, which raises cntFkey_Down back into this
''' form; that handler acts only on F1, which closes the form.
''' </summary>
Public Class FrmMT1215_設定
#Region " 宣言部 "
    Private Fkey(24) As Boolean
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3
    Const F実行 As Integer = 12
#End Region

    Private Sub Frm_設定_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        '初期化処理
        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()

        CntHP.mcntHP_NAME(0) = "＜＜ 予算マスター メンテナンス　設定 ＞＞"
        CntHP.mcntHP_Disp()

        CntFP.mcntFPintF_FUNC(0) = True

        'ファンクションキー設定
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black

        'ファンクションキー設定
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red

        'ファンクションキー設定
        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen

        ' Slots 1 to 24 mirror the panel's enabled flags; slot 0 of the 25-slot array is not
        ' filled here.
        For i As Integer = 1 To 24
            Fkey(i) = CntFP.mcntFPintF_FUNC(i)
        Next

        CntFP.cntsubFP_Disp(1)

        sub処理開始()
    End Sub

    Private Sub Frm_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' Turns the key into a 1-based number that matches the F constants, for example
            ' Keys.F3 - Keys.F1 + 1 = 3, which is F中止.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    Private Sub Frm_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
         Handles MyBase.KeyUp
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case F終了
                Me.Close()
            Case F中止    '中止
            Case F実行
        End Select
    End Sub
    '------------------------------------------------------
    '機能        :パスワードチェック
    '引数        :なし
    '戻り値      :なし
    '機能説明    :最初にパスワードの入力を促します。
    '備考        :なし
    '------------------------------------------------------
    Private Sub sub処理開始()
        'パスワード入力
        gobjPassWord.ShowDialog()

        ' The check runs only after the modal dialog closes. Any value other than
        ' gintIniSuperPassWord ends the form.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If
    End Sub

End Class
