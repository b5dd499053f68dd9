' Maintains the daily split of one month's budget for a store and code. A grid holds one row per
' day with sales, purchases, gross profit and stock, and four boxes show the month totals. When
' the form is shown, it builds the day list and weekdays into gobjYOSAN from shared globals. It
' then asks gobjYOSAN how many stored rows exist and either loads them or leaves the cells blank.
' The automatic button spreads the monthly figures across the days, leaving a cell recomputes the
' totals, and F12 copies the grid into gobjYOSAN and saves it after a yes/no prompt.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.ElTabelle
Imports cntFkeyPanel.cntFkeyPanel
Imports cntHaedPanel.cntHeadPanel
Imports NnsTextBox.NnsTextBox


Public Class FrmMT1215b

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Upper bound for the three control arrays, which therefore have slots 0 to 5. Only slots 2 to
    ''' 5 of cntTextBox are assigned, in Frm_Shown.
    ''' </summary>
    Dim mintMax_項目 As Integer = 5

    ''' <summary>
    ''' One availability flag per function key, indexed by key number (F1 is index 1). Changes take
    ''' effect only when subFkey_Function pushes the array to the key panel.
    ''' </summary>
    Dim Fkey(24) As Boolean
    Dim mblnChk_Cancel As Boolean
    Dim mblnERR_On As Boolean
    Dim mblnFButton_On As Boolean
    Dim mconCONTROL As Control = New Control
    Dim mlbl処理区分 As Label = New Label

    Dim mintTENPO As Integer
    Dim mintKUBN As Integer
    Dim mintYYYYMM As Integer
    Dim mintCD As Integer
    Dim mintBoxNo As Integer
    ''' <summary>
    ''' Number of days in the month. subDATE_Calc sets it, and it is the divisor in btn自動_Click and
    ''' fnc端数Add and the row count in subCalcu.
    ''' </summary>
    Dim mintLAST_DD As Integer

    Dim cntTextBox(mintMax_項目) As NnsTextBox.NnsTextBox
    Dim cntlbl(mintMax_項目) As Label
    Dim cntlbl2(mintMax_項目) As Label

    ''' <summary>
    ''' Month totals parsed from the text boxes by subGoFormA just before saving. An empty box gives
    ''' 0.
    ''' </summary>
    Public mintURIAGE_Month As Integer
    Public mintSIIRE_Month As Integer
    Public mintARARI_Month As Integer
    Public mintZAIKO_Month As Integer


    ''' <summary>
    ''' Order matters here. cntTextBox must be filled before sub画面初期化 clears slots 2 to 5, and
    ''' subSTART must build the day rows before subCHECK loads or blanks them.
    ''' </summary>
    Private Sub Frm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        gintMODE = 1

        cntTextBox(2) = txtURIAGE_Month
        cntTextBox(3) = txtSIIRE_Month
        cntTextBox(4) = txtARARI_Month
        cntTextBox(5) = txtZAIKO_Month


        txtTENPO.Text = gintTENPO
        txtNM.Text = gstrNM
        ' Shows a yyyymm integer as year/month, e.g. 202406 becomes "2024/06".
        txtYYYYMM.Text = Format(gintYYYYMM, "####/##")

        Select Case gintKUBN
            Case 1
                lblCDnm.Text = "部門"
            Case 2
                lblCDnm.Text = "仕入先"
            Case 3
                lblCDnm.Text = "担当者"
            Case 4
                lblCDnm.Text = "店舗"
            Case 5
                lblCDnm.Text = "バイヤー"
        End Select


        ' Shows the code and its name joined by a colon, e.g. "12:name".
        txtCDNM.Text = glngCD & ":" & gstrCDNM
        txtURIAGE_Month.Text = gdecURIAGE
        txtSIIRE_Month.Text = gdecSIIRE
        txtARARI_Month.Text = gdecARARI
        txtZAIKO_Month.Text = gdecZAIKO

        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()

        With CntHP
            .mcntHP_NAME(0) = "予算マスター メンテナンス "
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER

            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = CStr(gintIni店舗)
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = CStr(gintIni端末)
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = CStr(glngIni担当者)

            .mcntHP_Disp()
        End With

        With CntFP
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(1) = True ' F1
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = System.Drawing.Color.LightCoral '終了'CORAL	 	珊瑚(さんご)の色
            .mcntFPcolFColor(1) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(3) = False ' F3
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = System.Drawing.Color.LightPink '中止
            .mcntFPcolFColor(3) = System.Drawing.Color.Red

            .mcntFPintF_FUNC(5) = True ' F5
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "フリー"
            .mcntFPcolBColor(5) = gcolBフリー
            .mcntFPcolFColor(5) = gcolFフリー

            .mcntFPintF_FUNC(6) = True ' F6
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "新規"
            .mcntFPcolBColor(6) = gcolB新規	 '新規	
            .mcntFPcolFColor(6) = gcolF新規

            .mcntFPintF_FUNC(7) = True ' F7
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "変更"
            .mcntFPcolBColor(7) = gcolB変更	 '変更	
            .mcntFPcolFColor(7) = gcolF変更

            .mcntFPintF_FUNC(8) = True ' F8
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "削除"
            .mcntFPcolBColor(8) = gcolB削除 	 '削除	
            .mcntFPcolFColor(8) = gcolF削除

            .mcntFPintF_FUNC(9) = True ' F9
            .mcntFPstrL_NAME(9) = "F9"
            .mcntFPstrB_NAME(9) = "出力"
            .mcntFPcolBColor(9) = gcolB印字 	 '印字	
            .mcntFPcolFColor(9) = gcolF印字

            .mcntFPintF_FUNC(11) = False ' F11
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = System.Drawing.Color.LightGray '検索
            .mcntFPcolFColor(11) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(12) = False ' F12
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = System.Drawing.Color.WhiteSmoke '実行
            .mcntFPcolFColor(12) = System.Drawing.Color.DarkGreen


            ' Index 13 is labelled "F1 " and index 17 "F5 ". Their flags are switched off again by
            ' every later screen-state routine.
            .mcntFPintF_FUNC(13) = True ' F13
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(13) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(17) = True ' F17
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(17) = System.Drawing.Color.Black

        End With
        ' Takes the flags just set as the starting state of Fkey.
        Fkey = CntFP.mcntFPintF_FUNC
        CntFP.cntsubFP_Disp(1)

        With mrsYOSAN_DAY
            .ColumnHeaders.AllowResize = False
            .ScrollBars = System.Windows.Forms.ScrollBars.Vertical

            Dim actionArray(0) As GrapeCity.Win.ElTabelle.MKeyAction
            actionArray(0) = GrapeCity.Win.ElTabelle.MKeyAction.NextColumn
            ' Return moves to the next column instead of the next row.
            .Shortcuts.Add(Keys.Return, actionArray)

            .KeepHighlighted = False
            .EditType = GrapeCity.Win.ElTabelle.EditType.OLECombo
            .ExitOnArrows = True

            .HighlightEditText = True
            .AutoSize = False

        End With


        mconCONTROL = txtYYYYMM
        mint処理区分 = 0

        sub処理区分画面設定()

        sub画面初期化()
        mblnChk_Cancel = False
        CntHP.mcntHP_Disp()

        txtURIAGE_Month.Focus()

        ' sub画面初期化 enabled these boxes, so they are disabled again for this form.
        txtTENPO.Enabled = False
        txtNM.Enabled = False

        txtYYYYMM.Enabled = False

        '----------------
        mrsYOSAN_DAY.Clear()
        mrsYOSAN_DAY.MaxMRows = 0

        ' Hiding the grid while subSTART writes every cell avoids redrawing row by row.
        mrsYOSAN_DAY.Visible = False
        Call subSTART()
        mrsYOSAN_DAY.Visible = True

        Call subCHECK()

        ' Set after subCHECK so the value is kept for the message shown after a successful save.
        mintTENPO = gintTENPO

    End Sub


    ''' <summary>
    ''' Publishes Fkey to the key panel and redraws it. Every screen-state routine ends by calling
    ''' this.
    ''' </summary>
    Private Sub subFkey_Function()
        CntFP.mcntFPintF_FUNC = Fkey
        CntFP.cntsubFP_Disp(1)

    End Sub
    ''' <summary>
    ''' Resets the screen after startup, F3 or a save. It clears the month boxes, allows only F1, F3
    ''' and F12, and empties the grid rows.
    ''' </summary>
    Private Sub sub画面初期化()
        Dim intR As Integer

        For intR = 2 To mintMax_項目
            cntTextBox(intR).Text = ""
        Next

        Fkey(1) = True
        Fkey(3) = True
        Fkey(12) = True
        Fkey(5) = False
        Fkey(6) = False
        Fkey(7) = False
        Fkey(8) = False
        Fkey(9) = False
        Fkey(11) = False
        Fkey(13) = False
        '設定ファイル
        Fkey(17) = False


        Call subFkey_Function()

        mblnChk_Cancel = False

        ' sub処理区分画面設定 sets mint処理区分 back to 0 and rewrites the key flags, so its settings replace
        ' the ones just made. The Enabled lines below run after it and win over its disabling.
        If gintIniメンテMode < 3 Then
            mint処理区分 = gintIniメンテMode
            Call sub処理区分画面設定()

        End If


        txtTENPO.Enabled = True
        txtYYYYMM.Enabled = True
        txtTENPO.Focus()

        mintTENPO = 0
        mintKUBN = 0
        mintYYYYMM = 0

        If 0 < mrsYOSAN_DAY.MaxMRows Then
            mrsYOSAN_DAY.MaxMRows = 0

        End If

    End Sub


    ''' <summary>
    ''' Screen state after F12: only F1 (close) stays available.
    ''' </summary>
    Private Sub sub画面エンド()
        Fkey(1) = True
        Fkey(3) = False
        Fkey(12) = False
        Fkey(5) = False
        Fkey(6) = False
        Fkey(7) = False
        Fkey(8) = False
        Fkey(9) = False
        Fkey(11) = False
        Fkey(13) = False
        '設定ファイル
        Fkey(17) = False


        Call subFkey_Function()

    End Sub
    ''' <summary>
    ''' Rebuilds the grid with one blank row per day. subDATE_Calc must run first because it sizes
    ''' mudtHIWARI and sets gintMAXDATE, which subYOUBI_Calc and the loop both use.
    ''' </summary>
    Private Sub subSTART()
        Dim intR As Integer
        Dim strYMD As String
        Dim intYMD As Integer


        '-------------------------------------------
        Call subDATE_Calc(intYMD)

        ' The month's starting weekday comes from gobjYOSAN.mstrYOUBI.
        Call subYOUBI_Calc(gobjYOSAN.mstrYOUBI)


        mrsYOSAN_DAY.AllowUserToAddMRows = True

        For intR = 0 To gintMAXDATE - 1
            strYMD = Format(gobjYOSAN.mudtHIWARI(intR).mintYMD, "####/##/##")

            ' Keeps month and day from a formatted date, e.g. 20240601 becomes "2024/06/01" and
            ' then "06/01".
            mrsYOSAN_DAY.Item(intR, "YMD").Value = Mid(strYMD, 6, 5)
            mrsYOSAN_DAY.Item(intR, "YOUBI").Value = gobjYOSAN.mudtHIWARI(intR).mstrYOUBI
            mrsYOSAN_DAY.Item(intR, "URIAGE").Value = ""
            mrsYOSAN_DAY.Item(intR, "SIIRE").Value = ""
            mrsYOSAN_DAY.Item(intR, "ARARI").Value = ""
            mrsYOSAN_DAY.Item(intR, "ZAIKO").Value = ""

            Call subYOUBI_Color(intR)
        Next

    End Sub
    ''' <summary>
    ''' Decides whether stored daily rows exist and then fills the grid from them or leaves it
    ''' blank.
    ''' </summary>
    Private Sub subCHECK()
        Dim intGetCount As Integer
        Dim intYYYYMM As Integer

        Dim blnRet As Boolean
        'データ存在する。Or　データ存在しない。


        '----------------------------------------------------------
        intYYYYMM = CInt(txtYYYYMM.Text.Replace("/", ""))


        gobjYOSAN.mintKAISYA = gintIni会社
        gobjYOSAN.mintTENPO = txtTENPO.Text
        gobjYOSAN.mintKUBN = gintKUBN


        gobjYOSAN.mlngCD = glngCD

        gobjYOSAN.mintDate_F = gintDate_F
        gobjYOSAN.mintDate_T = gintDate_T

        intGetCount = gobjYOSAN.fnc予算日割_COUNT(glngCD)

        ' Only a count above 1 counts as existing data. A count of 0 or 1 takes the blank path.
        If 1 < intGetCount Then
            blnRet = True
        Else
            blnRet = False
        End If

        Call sub処理区分画面設定()
        If blnRet = True Then

            ' Loads the stored daily rows into gobjYOSAN.mudtHIWARI for sub予算内容表示 to show.
            Call gobjYOSAN.fnc予算日割_get(1)
        Else
            '6/25
            intYYYYMM = CInt(txtYYYYMM.Text.Replace("/", ""))

            gobjYOSAN.mintKAISYA = gintIni会社
            gobjYOSAN.mintTENPO = txtTENPO.Text

            gobjYOSAN.mintYYYYMM = intYYYYMM

            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
        End If
        Call sub予算内容表示(blnRet)


    End Sub

    ''' <summary>
    ''' Turns a key into the panel's 1-based key number, e.g. F5 minus F1 plus 1 gives 5. The panel
    ''' then raises cntFkey_Down for keys that are enabled.
    ''' </summary>
    Private Sub Frm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        '----------------
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf (e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24) Then

            CntFP.cntFkey_Down_Chk((e.KeyCode - Keys.F1) + 1)
        End If

    End Sub
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        If e = 1 Then 'F1
            Me.Close()
            Exit Sub

        ElseIf e = 3 Then 'F3
            ' F3 clears the screen and rebuilds a blank grid, but it does not reload stored data.
            sub画面初期化()
            mintTENPO = gintTENPO


            mrsYOSAN_DAY.Visible = False
            Call subSTART()
            mrsYOSAN_DAY.Visible = True

            Exit Sub

        ElseIf e = 12 Then 'F12
            ' While a text box reports a value error, F12 only moves focus to the next control and
            ' nothing is saved.
            If NnsTextBox.NnsTextBox.NnsErrValueSh = True Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Else
                Call sub実行処理()
            End If
            mrsYOSAN_DAY.Enabled = True


            ' Runs after both branches, including when the save prompt is answered No, so
            ' afterwards only F1 stays available.
            Call sub画面エンド()

        End If

    End Sub


    Private Sub mrsYOSANDAY_MRowInserted(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MRowInsertedEventArgs) Handles mrsYOSAN_DAY.MRowInserted
        ' Stops users adding rows once the grid has 32 or more, one more than the longest month.
        If 32 <= mrsYOSAN_DAY.MaxMRows Then
            mrsYOSAN_DAY.AllowUserToAddMRows = False
        End If

    End Sub

    ''' <summary>
    ''' Spreads each monthly figure evenly over the days, and row 0 also takes the remainder. For
    ''' example, 1000 over 30 days gives 33 a day and 43 in row 0, and 43 + 29 × 33 = 1000.
    ''' </summary>
    Private Sub btn自動_Click(sender As Object, e As EventArgs) Handles btn自動.Click
        Dim decURIDD As Decimal
        Dim decZAIKODD As Decimal
        Dim decSIIRDD As Decimal
        Dim decARARDD As Decimal
        Dim intR As Integer

        ' Empty boxes are set to 0 so the CDec calls below do not fail on "".
        If txtURIAGE_Month.Text = "" Then
            txtURIAGE_Month.Text = 0
        End If
        If txtSIIRE_Month.Text = "" Then
            txtSIIRE_Month.Text = 0
        End If
        If txtARARI_Month.Text = "" Then
            txtARARI_Month.Text = 0
        End If

        ' mintLAST_DD is set only in subDATE_Calc (via subSTART) and must be nonzero here. Inputs
        ' are limited to 0 or more, so Int drops the fraction.
        decURIDD = Int(CDec(txtURIAGE_Month.Text) / mintLAST_DD)
        decSIIRDD = Int(CDec(txtSIIRE_Month.Text) / mintLAST_DD)
        decARARDD = Int(CDec(txtARARI_Month.Text) / mintLAST_DD)


        mrsYOSAN_DAY.Visible = False

        intR = 0
        mrsYOSAN_DAY(intR, "URIAGE").Value = fnc端数Add(CDec(txtURIAGE_Month.Text), decURIDD)
        mrsYOSAN_DAY(intR, "SIIRE").Value = fnc端数Add(CDec(txtSIIRE_Month.Text), decSIIRDD)
        mrsYOSAN_DAY(intR, "ARARI").Value = fnc端数Add(CDec(txtARARI_Month.Text), decARARDD)
        ' Stock is not divided. Row 0 gets the whole monthly figure, and later rows keep their
        ' existing values.
        mrsYOSAN_DAY(intR, "ZAIKO").Value = txtZAIKO_Month.Text


        ' Rows 1 onward are written here. sub内容格納 later reloads every row of gobjYOSAN from the
        ' grid before saving.
        For intR = 1 To mintLAST_DD - 1

            With gobjYOSAN
                .mudtHIWARI(intR).mdecURIAGE = decARARDD
                .mudtHIWARI(intR).mdecSIIRE = decSIIRDD
                .mudtHIWARI(intR).mdecARARI = decARARDD
                mrsYOSAN_DAY(intR, "URIAGE").Value = decURIDD
                mrsYOSAN_DAY(intR, "SIIRE").Value = decSIIRDD
                mrsYOSAN_DAY(intR, "ARARI").Value = decARARDD

            End With

        Next intR
        mrsYOSAN_DAY.Visible = True
    End Sub

    ''' <summary>
    ''' Returns the day-1 share: the remainder left after the whole days, plus one day's share. With
    ''' 1000, 33 and 30 days, 1000 − 990 + 33 = 43.
    ''' </summary>
    Private Function fnc端数Add(ByVal decSum As Decimal, ByVal decDD As Decimal) As Decimal
        '端数

        fnc端数Add = decSum - (decDD * mintLAST_DD) + decDD
    End Function

    ''' <summary>
    ''' Recomputes the month totals every time the user leaves any cell.
    ''' </summary>
    Private Sub mrsYOSAN_DAY_LeaveCell(sender As Object, e As MLeaveCellEventArgs) Handles mrsYOSAN_DAY.LeaveCell
        Call subCalcu()

    End Sub

    ''' <summary>
    ''' Adds up each column over the days of the month and writes the totals back into the month
    ''' boxes with thousands separators.
    ''' </summary>
    Private Sub subCalcu()
        Dim intR As Integer
        ' Each cell is rounded by CInt before it is added.
        Dim intU_SUM As Integer = 0
        Dim intS_SUM As Integer = 0
        Dim intA_SUM As Integer = 0
        Dim intZ_SUM As Integer = 0


        For intR = 0 To mintLAST_DD - 1
            intU_SUM += CInt(mrsYOSAN_DAY(intR, "URIAGE").Value)
            intS_SUM += CInt(mrsYOSAN_DAY(intR, "SIIRE").Value)
            intA_SUM += CInt(mrsYOSAN_DAY(intR, "ARARI").Value)
            intZ_SUM += CInt(mrsYOSAN_DAY(intR, "ZAIKO").Value)


        Next

        txtURIAGE_Month.Text = Format(intU_SUM, "#,###,###")
        txtSIIRE_Month.Text = Format(intS_SUM, "#,###,###")
        txtARARI_Month.Text = Format(intA_SUM, "#,###,###")
        txtZAIKO_Month.Text = Format(intZ_SUM, "#,###,###")

    End Sub


    ''' <summary>
    ''' Shows the month totals and fills the grid. When blnRet is False it writes dates and weekdays
    ''' with blank figures, and when True it writes the stored figures.
    ''' </summary>
    Private Sub sub予算内容表示(ByVal blnRet As Boolean)
        Dim intR As Integer
        Dim strYMD As String

        ' Adding rows is allowed only while this loop writes, and is switched off again once the
        ' grid is filled.
        mrsYOSAN_DAY.AllowUserToAddMRows = True

        Me.Refresh()
        mrsYOSAN_DAY.Visible = False


        ' CInt rounds each total to a whole number before it is formatted.
        txtURIAGE_Month.Text = Format(CInt(gdecURIAGE), "##,###,###")
        txtSIIRE_Month.Text = Format(CInt(gdecSIIRE), "##,###,###")
        txtARARI_Month.Text = Format(CInt(gdecARARI), "##,###,###")
        txtZAIKO_Month.Text = Format(CInt(gdecZAIKO), "##,###,###")


        If blnRet = False Then
            For intR = 0 To UBound(gobjYOSAN.mudtHIWARI)
                strYMD = Format(gobjYOSAN.mudtHIWARI(intR).mintYMD, "####/##/##")

                ' Stops at the first entry whose formatted date has no digits, as an unset 0 date
                ' would. ReDim in subDATE_Calc leaves one entry more than the number of days.
                If Replace(strYMD, "/", "") = "" Then
                    Exit For
                End If

                mrsYOSAN_DAY.Item(intR, "YMD").Value = Mid(strYMD, 6, 5)
                mrsYOSAN_DAY.Item(intR, "YOUBI").Value = gobjYOSAN.mudtHIWARI(intR).mstrYOUBI
                mrsYOSAN_DAY.Item(intR, "URIAGE").Value = ""
                mrsYOSAN_DAY.Item(intR, "SIIRE").Value = ""
                mrsYOSAN_DAY.Item(intR, "ARARI").Value = ""
                mrsYOSAN_DAY.Item(intR, "ZAIKO").Value = ""

                Call subYOUBI_Color(intR)

            Next

        Else

            For intR = 0 To UBound(gobjYOSAN.mudtHIWARI)

                strYMD = Format(gobjYOSAN.mudtHIWARI(intR).mintYMD, "####/##/##")

                If Replace(strYMD, "/", "") = "" Then
                    Exit For
                End If

                mrsYOSAN_DAY.Item(intR, "YMD").Value = Mid(strYMD, 6, 5)
                mrsYOSAN_DAY.Item(intR, "YOUBI").Value = gobjYOSAN.mudtHIWARI(intR).mstrYOUBI
                mrsYOSAN_DAY.Item(intR, "URIAGE").Value = gobjYOSAN.mudtHIWARI(intR).mdecURIAGE
                mrsYOSAN_DAY.Item(intR, "SIIRE").Value = gobjYOSAN.mudtHIWARI(intR).mdecSIIRE
                mrsYOSAN_DAY.Item(intR, "ARARI").Value = gobjYOSAN.mudtHIWARI(intR).mdecARARI
                mrsYOSAN_DAY.Item(intR, "ZAIKO").Value = gobjYOSAN.mudtHIWARI(intR).mdecZAIKO

                Call subYOUBI_Color(intR)

            Next

        End If

        mrsYOSAN_DAY.AllowUserToAddMRows = False
        mrsYOSAN_DAY.Visible = True


        mrsYOSAN_DAY.Focus()

    End Sub


    ''' <summary>
    ''' Asks gobjYOSAN.fnc曜日 for the number of days from gintDate_F. It then sizes mudtHIWARI to
    ''' that count plus one spare slot and stores each day as a yyyymmdd integer. The intYMD
    ''' argument is used only as a work variable.
    ''' </summary>
    Private Sub subDATE_Calc(ByVal intYMD As Integer)
        Dim strYMD As String
        Dim intR As Integer
        Dim Date_F As Date
        Dim Date_X As Date

        gobjYOSAN.mintKAISYA = gintIni会社
        gobjYOSAN.mintTENPO = txtTENPO.Text
        gintMAXDATE = gobjYOSAN.fnc曜日(gintDate_F)

        mintLAST_DD = gintMAXDATE

        ReDim gobjYOSAN.mudtHIWARI(gintMAXDATE)

        ' Turns 20240601 into "2024/06/01" so CDate can parse it. Adding intR days also carries
        ' across month ends.
        Date_F = CDate(Format(gintDate_F, "0000/00/00"))

        For intR = 0 To gintMAXDATE - 1
            Date_X = Date_F.AddDays(intR)
            strYMD = Format(Date_X, "yyyy/MM/dd")
            ' Option Strict Off lets the digit string convert straight to Integer.
            intYMD = strYMD.Replace("/", "")
            gobjYOSAN.mudtHIWARI(intR).mintYMD = intYMD
        Next


    End Sub

    ''' <summary>
    ''' Gives each day its weekday name, starting from the name passed in and stepping round the
    ''' seven names.
    ''' </summary>
    Private Sub subYOUBI_Calc(ByVal strYOUBI As String)
        Dim strYOUBI_Day(7) As String
        Dim strYOUBI_Num As String
        Dim intSTARTNO As Integer
        Dim intNO As Integer
        Dim intR As Integer

        strYOUBI_Day(0) = "日"
        strYOUBI_Day(1) = "月"
        strYOUBI_Day(2) = "火"
        strYOUBI_Day(3) = "水"
        strYOUBI_Day(4) = "木"
        strYOUBI_Day(5) = "金"
        strYOUBI_Day(6) = "土"

        ' An unmatched name leaves intSTARTNO at 0, so day 1 is taken as Sunday.
        Select Case strYOUBI
            Case strYOUBI_Day(0) : intSTARTNO = 0
            Case strYOUBI_Day(1) : intSTARTNO = 1
            Case strYOUBI_Day(2) : intSTARTNO = 2
            Case strYOUBI_Day(3) : intSTARTNO = 3
            Case strYOUBI_Day(4) : intSTARTNO = 4
            Case strYOUBI_Day(5) : intSTARTNO = 5
            Case strYOUBI_Day(6) : intSTARTNO = 6
        End Select
        '-----------------------
        gobjYOSAN.mintYYYYMM = gintYYYYMM
        For intR = 0 To gintMAXDATE - 1
            ' Wraps the weekday, e.g. a Wednesday start (3) gives day index 5 the value (3 + 5)
            ' Mod 7 = 1, which is Monday.
            intNO = (intSTARTNO + intR) Mod 7
            gobjYOSAN.mudtHIWARI(intR).mstrYOUBI = strYOUBI_Day(intNO)
        Next

    End Sub
    ''' <summary>
    ''' Reads the weekday already written to the row, so it must run after the YOUBI cell is set.
    ''' Sunday gets white on red, Saturday yellow on lavender, and other days black on pale yellow.
    ''' </summary>
    Private Sub subYOUBI_Color(ByVal intRow As Integer)
        Select Case CStr(mrsYOSAN_DAY(intRow, "YOUBI").Value)
            Case "日"
                mrsYOSAN_DAY(intRow, "YOUBI").ForeColor = Color.White
                mrsYOSAN_DAY(intRow, "YOUBI").BackColor = Color.Red
            Case "土"
                mrsYOSAN_DAY(intRow, "YOUBI").ForeColor = Color.Yellow
                mrsYOSAN_DAY(intRow, "YOUBI").BackColor = Color.FromArgb(192, 192, 255)
            Case Else
                mrsYOSAN_DAY(intRow, "YOUBI").ForeColor = Color.Black
                mrsYOSAN_DAY(intRow, "YOUBI").BackColor = Color.FromArgb(255, 255, 192)
        End Select
    End Sub

    ''' <summary>
    ''' Puts the form into its free-mode state: F3 and F12 on and every other listed key off. It
    ''' locks the header boxes, sets the form colours and label, clears the panel message and moves
    ''' focus to mconCONTROL.
    ''' </summary>
    Private Sub sub処理区分画面設定()

        mint処理区分 = 0
        Fkey(1) = False
        Fkey(3) = True
        Fkey(5) = False
        Fkey(6) = False
        Fkey(7) = False
        Fkey(8) = False
        Fkey(9) = False
        Fkey(11) = False '検索Off
        Fkey(12) = True '実行On
        '---------------------
        Fkey(13) = False '担当者
        '設定ファイル
        Fkey(17) = False
        mblnERR_On = False

        txtTENPO.Enabled = False
        txtNM.Enabled = False

        txtYYYYMM.Enabled = False

        BackColor = gcolBフリー
        lbl処理区分.ForeColor = gcolFフリー
        lbl処理区分.Text = gstrフリー処理


        Call subFkey_Function()
        txtTENPO.Focus()

        '----------------------
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        mconCONTROL.Focus()

    End Sub
    ''' <summary>
    ''' Copies the grid back into gobjYOSAN, one entry per day, with the current store, type and
    ''' code. CInt rounds each figure to a whole number.
    ''' </summary>
    Private Sub sub内容格納()
        Dim intR As Integer

        For intR = 0 To gintMAXDATE - 1
            With gobjYOSAN
                .mudtHIWARI(intR).mintTENPO = gintTENPO
                .mudtHIWARI(intR).mintKUBN = gintKUBN
                .mudtHIWARI(intR).mlngCD = glngCD
                .mudtHIWARI(intR).mdecURIAGE = CInt(mrsYOSAN_DAY(intR, "URIAGE").Value)
                .mudtHIWARI(intR).mdecSIIRE = CInt(mrsYOSAN_DAY(intR, "SIIRE").Value)
                .mudtHIWARI(intR).mdecARARI = CInt(mrsYOSAN_DAY(intR, "ARARI").Value)
                .mudtHIWARI(intR).mdecZAIKO = CInt(mrsYOSAN_DAY(intR, "ZAIKO").Value)
            End With
        Next

    End Sub
    ''' <summary>
    ''' Parses the four month boxes into the public month fields, treating an empty box as 0.
    ''' </summary>
    Private Sub subGoFormA()


        If txtURIAGE_Month.Text = "" Then
            mintURIAGE_Month = 0
        Else
            mintURIAGE_Month = CInt(txtURIAGE_Month.Text)
        End If

        If txtSIIRE_Month.Text = "" Then
            mintSIIRE_Month = 0
        Else
            mintSIIRE_Month = CInt(txtSIIRE_Month.Text)
        End If

        If txtARARI_Month.Text = "" Then
            mintARARI_Month = 0
        Else
            mintARARI_Month = CInt(txtARARI_Month.Text)
        End If
        If txtZAIKO_Month.Text = "" Then
            mintZAIKO_Month = 0
        Else
            mintZAIKO_Month = CInt(txtZAIKO_Month.Text)
        End If


    End Sub

    ''' <summary>
    ''' Saves the grid after a yes/no prompt. Answering No returns before anything is written. On
    ''' either result of the save, the screen is reset through sub画面初期化.
    ''' </summary>
    Private Sub sub実行処理()
        Dim strMSG As String = ""
        Dim blnRTN As Boolean
        Dim intRet As DialogResult

        'データ格納
        subGoFormA()
        ' The year/month comes from the box, e.g. "2024/06" gives 202406, for the result messages.
        mintYYYYMM = CInt(txtYYYYMM.Text.Replace("/", ""))

        strMSG = "　処理　を実行してもいいですか？　"
        intRet = MessageBox.Show(strMSG, "確認", MessageBoxButtons.YesNo)

        If intRet = Windows.Forms.DialogResult.No Then Exit Sub

        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = txtTENPO.Text
            .mintKUBN = gintKUBN
            .mlngCD = glngCD
            .mintDate_F = gintDate_F
            .mintDate_T = gintDate_T
            .mintMAXDATE = gintMAXDATE

        End With

        Call sub内容格納()

        blnRTN = fnc登録処理()
        If blnRTN = True Then
            CntFP.mcntFPstrMsg = "店舗 : " & CStr(mintTENPO) & "予算年月 : " & Format(mintYYYYMM, "####/##") & " を日別登録しました。"
            CntFP.cntsubFP_Disp(5)
        Else
            MsgBox("予算年月 : " & Format(mintYYYYMM, "####/##") & " のを日別登録に失敗しました。")
        End If

        Call sub画面初期化()


    End Sub


    ''' <summary>
    ''' Fills the header fields of gobjYOSAN and of entry 0 only. It returns True or False from
    ''' fncCreateTransa, which sub実行処理 uses to choose the success or failure message.
    ''' </summary>
    Private Function fnc登録処理() As Boolean

        gobjYOSAN.mlngTANTO = glngIni担当者
        gobjYOSAN.mintYYYYMM = mintYYYYMM

        With gobjYOSAN
            .mudtHIWARI(0).mintKAISYA = gintIni会社
            .mudtHIWARI(0).mintTENPO = gintTENPO
            .mudtHIWARI(0).mintKUBN = gintKUBN
            .mudtHIWARI(0).mlngCD = glngCD
            .mintMAXCD = gintMAXCD
            .mudtHIWARI(0).mintTNMTNO = gintIni端末
            .mudtHIWARI(0).mstrPGMID = gstrPGMID
        End With
        Return gobjYOSAN.fncCreateTransa(1, "")

    End Function


End Class
