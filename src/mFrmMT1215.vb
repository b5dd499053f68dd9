' Maintains the monthly budget for one store, one budget kind and one year-month, shown as a grid
' with one row per code of that kind. The user enters the store, picks the kind in cmbKUBN and
' types the month. Leaving the month box runs subMAIN, which loads the code list, reads any saved
' budget, switches to new or change mode and fills in last year's sales, purchase, margin and
' stock figures for reference. Ratio cells rescale a budget from last year's figure. F12 copies
' the grid back into gobjYOSAN, flags unchanged rows and writes through fncYOSANCreateTransa, with
' mode, key flags and loaded rows passed between steps in shared globals.
Option Explicit On

Public Class mFrmMT1215
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One enable flag per item slot; sub画面項目セット処理 sets slots 2 to 10 and hands the whole array to
    ''' gobjYOSAN, and subHome_Key_Down passes it to the search form, while slots 0 and 1 stay
    ''' False.
    ''' </summary>
    Public mbln有効(10) As Boolean


    ''' <summary>
    ''' Layout for item slots 0 to 4, filled from the XML screen definition; slot 1 comes from
    ''' Xml店舗, and slots 2, 3 and 4 describe the store, kind and month inputs.
    ''' </summary>
    Private mudt項目Data(4) As 項目
    ''' <summary>
    ''' Values loaded for each grid row before the user edits them; subStoc_Chk compares the edited
    ''' grid against this so rows nobody touched are flagged to be skipped on write.
    ''' </summary>
    Private mudtStock() As stockData

    Private mintMax_項目 As Integer = 4
    Private mDBTable As New System.Data.DataTable
    ''' <summary>
    ''' Row counts returned by the sales, purchase and stock aggregation runs; subLastYear_1 uses
    ''' each one as the upper bound of its loop over the matching result table.
    ''' </summary>
    Private mdecRec_Cnt_U As Decimal = 0
    Private mdecRec_Cnt_S As Decimal = 0
    Private mdecRec_Cnt_Z As Decimal = 0
    ''' <summary>
    ''' Relative to gstrAPL_PATH; subXml_画面定義_Read prepends that folder and reads the file with the
    ''' Shift_JIS encoding below.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\MT1215_予算ﾏｽﾀﾒﾝﾃ.xml"
    Private mstrXml画面定義_File As String
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Public mXml画面定義 As XmlData

    ''' <summary>
    ''' Target of the XML definition; each of the four item strings is a comma-separated list of 14
    ''' values in the field order of 項目.
    ''' </summary>
    Structure XmlData
        Dim Xml名称 As String
        Dim Xml店舗 As String
        Dim XmlTENPO As String
        Dim XmlKUBN As String
        Dim XmlYYYYMM As String
    End Structure


    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Field initializers run in declaration order, so mintMax_項目 is already 4 here and each of
    ''' these arrays has entries 0 to 4, matching the item slots.
    ''' </summary>
    Dim cntTextBox(mintMax_項目) As NnsTextBox.NnsTextBox
    Dim cntlbl(mintMax_項目) As Label
    Dim cntlbl2(mintMax_項目) As Label

    ''' <summary>
    ''' Enable state for function keys 0 to 24; mode changes edit this array and subFkey_Function
    ''' pushes it to the panel, where index n belongs to key number n.
    ''' </summary>
    Dim Fkey(24) As Boolean
    ''' <summary>
    ''' Set before a dialog or the staff re-entry so the next of subTANTO_Get, subTENPO_Get or
    ''' subYMD_Get checks nothing; each of those clears it again at its end.
    ''' </summary>
    Dim mblnChk_Cancel As Boolean
    ''' <summary>
    ''' Set True at the start of each check; subTANTO_OK, subTENPO_Get and the two 判定 routines clear
    ''' it when their case succeeds, so an early exit leaves it on.
    ''' </summary>
    Dim mblnERR_On As Boolean
    Dim mblnFButton_On As Boolean
    ''' <summary>
    ''' Control to refocus after a mode change; updated when a text box is left and when subiniTENPO
    ''' decides where input starts.
    ''' </summary>
    Private mconCONTROL As New Control


    Private mlbl処理区分 As New Label

    '   <<< 共通変数 >>>
    Private mintBoxNo As Integer

    ''' <summary>
    ''' One entry per grid row; mlngCD is read from the row's CD cell so the entry lines up with the
    ''' row it was taken from.
    ''' </summary>
    Private Structure stockData
        Dim mlngCD As Long
        Dim mdecURIAGE As Decimal
        Dim mdecSIIRE As Decimal
        Dim mdecARARI As Decimal
        Dim mdecZAIKO As Decimal
        Dim mdecARITU As Decimal
    End Structure
    ''' <summary>
    ''' Mode in force when the budget was loaded; sub実行処理 falls back to it when the current mode
    ''' reads 0.
    ''' </summary>
    Private mint処理区分Stock As Integer

    ''' <summary>
    ''' One item's screen definition; the 14 fields take the comma-separated XML values in this
    ''' order, the numeric ones converted from text implicitly.
    ''' </summary>
    Structure 項目
        Dim mstrName As String
        Dim mintLevel As Integer
        Dim mintTag As Integer
        Dim mintLine As Integer
        Dim mintPos1 As Integer
        Dim mintPos2 As Integer
        Dim mintPos3 As Integer
        Dim mintPos4 As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mstrNewSet As String
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub


#End Region

    ''' <summary>
    ''' Publishes the product version as gstrVER, which Frm_Shown later puts into header slot 2.
    ''' </summary>
    Private Sub mFrmMT1215_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '------------------------------------------------
        'バージョン情報
        '------------------------------------------------
        gstrVER = "Ver " & Me.ProductVersion

    End Sub

    ''' <summary>
    ''' Runs the one-time setup once the form is visible: input boxes, header and function panels,
    ''' grid behaviour, XML layout, entry state and staff check, in that order. The layout is read
    ''' before sub画面初期化 so the boxes it shows are already placed when initialisation enables and
    ''' focuses them.
    ''' </summary>
    Private Sub Frm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' These slot numbers are the indexes the focus and lost-focus handlers derive from each
        ' box's Tag.
        cntTextBox(2) = txtTENPO
        cntTextBox(3) = txtKUBN
        cntTextBox(4) = txtYYYYMM

        cntlbl(2) = lblTENPO
        cntlbl(3) = lblKUBN
        cntlbl(4) = lblYYYYMM

        Dim intI As Integer
        For intI = 2 To mintMax_項目
            ' Leave records where focus went for later mode changes; GotFocus shows the slot's
            ' memo text and remembers the slot.
            AddHandler cntTextBox(intI).Leave, AddressOf subTextBox_Leave
            AddHandler cntTextBox(intI).GotFocus, AddressOf subTextBox_GotFocus
        Next


        '-----------------------
        'ＨＰ初期設定
        '-----------------------
        With CntHP
            .mcntHP_Init()
        End With
        CntFP.mcntFP_Init()

        '   --<< フォームロード >>--
        Text = " MT1215 予算マスタ－メンテナンス"

        '-----------------------
        With Me.CntHP
            '   ヘッダーパネル上段表示
            .mcntHP_NAME(0) = "予算マスター メンテナンス"

            .mcntHP_NAME(1) = gstrName

            '   gstrVer(6)
            .mcntHP_NAME(2) = gstrVER

            '   ヘッダーパネル下段表示
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末
            .mcntHP_NAME(7) = "担当者:"
            ' Header slot 8 holds the staff code, which subTANTO_Get reads back from here and
            ' validates; slot 9 later receives the staff name or a not-registered notice.
            .mcntHP_NAME(8) = glngIni担当者

            .mcntHP_Disp()
        End With

        '-----------------------
        'ＦＰ初期設定
        '-----------------------
        With CntFP
            .mcntFPintF_FUNC(0) = True

            '   Ｆキー表示設定（必要なもの）
            .mcntFPintF_FUNC(1) = True       '終了
            .mcntFPstrL_NAME(1) = "F1"       'キーネーム
            .mcntFPstrB_NAME(1) = "終了"     'ボタン名称
            .mcntFPcolBColor(1) = System.Drawing.Color.LightCoral   '背景色
            .mcntFPcolFColor(1) = System.Drawing.Color.Black        '前景色

            ' F3, F11 and F12 start disabled; sub画面初期化 then turns F3 and F11 on and keeps F12 off
            ' until a budget is loaded.
            .mcntFPintF_FUNC(3) = False      '　　終了・中止
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(3) = System.Drawing.Color.Red

            .mcntFPintF_FUNC(5) = True       'フリー
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "フリー"
            .mcntFPcolBColor(5) = gcolBフリー    '背景色
            .mcntFPcolFColor(5) = gcolFフリー    '前景色

            .mcntFPintF_FUNC(6) = True      '　新規
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "新規"
            .mcntFPcolBColor(6) = gcolB新規
            .mcntFPcolFColor(6) = gcolF新規

            .mcntFPintF_FUNC(7) = True      '　変更
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "変更"
            .mcntFPcolBColor(7) = gcolB変更
            .mcntFPcolFColor(7) = gcolF変更

            .mcntFPintF_FUNC(8) = True       '　削除
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "削除"
            .mcntFPcolBColor(8) = gcolB削除
            .mcntFPcolFColor(8) = gcolF削除

            .mcntFPintF_FUNC(9) = True       '　印字
            .mcntFPstrL_NAME(9) = "F9"
            .mcntFPstrB_NAME(9) = "出力"
            .mcntFPcolBColor(9) = gcolB印字
            .mcntFPcolFColor(9) = gcolF印字

            .mcntFPintF_FUNC(11) = False     '検索
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black

            .mcntFPintF_FUNC(12) = False     '　　実行
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = Color.WhiteSmoke
            .mcntFPcolFColor(12) = Color.DarkGreen

            ' Indexes 13 and 17 carry the labels F1 and F5 and arrive as key numbers 13 and 17 in
            ' CntFP_cntFkey_Down, where 13 is staff re-entry and 17 opens the settings form.
            .mcntFPintF_FUNC(13) = True    'チェック
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(17) = True     'F17　設定
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black
        End With

        ' Takes the panel's enable table as the starting Fkey state; from here on changes are made
        ' to Fkey and pushed back through subFkey_Function.
        Fkey = CntFP.mcntFPintF_FUNC
        CntFP.cntsubFP_Disp(1)

        '初期表示
        '----
        With mrsYOSAN
            ' Enter moves to the next cell and arrow keys leave edit mode, so figures can be keyed
            ' row after row without the mouse.
            .ColumnHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.None
            .ScrollBars = ScrollBars.Vertical
            Dim actions(0) As GrapeCity.Win.ElTabelle.MKeyAction
            actions(0) = GrapeCity.Win.ElTabelle.MKeyAction.NextMCell
            .Shortcuts.Add(Keys.Enter, actions)
            .KeepHighlighted = False
            .EditType = GrapeCity.Win.ElTabelle.EditType.TextEdit
            .ExitOnArrows = True
            .HighlightEditText = True
            .AutoSize = False
        End With
        '----


        mint処理区分 = 0
        ' Starts in free mode so the form colour and mode label are set before the layout is read.
        sub処理区分画面設定()

        ' A definition that cannot be parsed or applied is reported by a message box inside, and
        ' startup carries on with the designer layout.
        subXml_画面定義_Read()

        sub画面初期化()

        mblnChk_Cancel = False

        ' Validates the staff code already in the header without a password prompt, since blnCheck
        ' is False.
        subTANTO_Get(False)
        CntHP.mcntHP_NAME(8) = glngIni担当者
        ' Startup does not go on until the header holds a staff code above 0, or the code is
        ' found missing.
        Do Until CLng(CntHP.mcntHP_NAME(8)) > 0 Or mblnERR_On
            subTANTO_Get(False)
        Loop
        CntHP.mcntHP_Disp()

        ' The five entries map by position to kinds 1 to 5 in subKUBN_Get; Items(n) replaces an
        ' existing entry and does not add one.
        cmbKUBN.Items(0) = "1：部門予算"
        cmbKUBN.Items(1) = "2：仕入先予算"
        cmbKUBN.Items(2) = "3：担当者予算"
        cmbKUBN.Items(3) = "4：店舗予算"
        cmbKUBN.Items(4) = "5：バイヤー予算"

        ' Leaves the grid empty until a budget is loaded; sub画面初期化 and subHome_Key_Down test
        ' MaxMRows to tell whether one is shown.
        mrsYOSAN.MaxMRows = 0

    End Sub

#Region "◇◆◇◆◇◆◇◆◇◆◇◆◇◆  Ｆキー設定  ◇◆◇◆◇◆◇◆◇◆◇◆◇◆"
    ''' <summary>
    ''' Pushes Fkey to the function panel and redraws it in normal display; every change to Fkey
    ''' needs this call before the panel shows it.
    ''' </summary>
    Private Sub subFkey_Function()
        CntFP.mcntFPintF_FUNC = Fkey
        CntFP.cntsubFP_Disp(1)
    End Sub
#End Region

#Region "◇◆◇◆◇◆◇◆◇◆◇◆◇◆  ＴｅｘｔＢｏｘチェック  ◇◆◇◆◇◆◇◆◇◆◇◆◇◆"
    ''' <summary>
    ''' Tag gives the item slot, so it must be a number 0 to 4; the slot's first memo appears in
    ''' lblMemo1 and the slot number is kept in mintBoxNo.
    ''' </summary>
    Private Sub subTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intNo As Integer = CType(CType(sender, NnsTextBox.NnsTextBox).Tag, Integer)
        lblMemo1.Text = mudt項目Data(intNo).mstrMemo1

        mintBoxNo = intNo
    End Sub
    ''' <summary>
    ''' Remembers Me.ActiveControl when a box loses focus so sub処理区分画面設定 can return focus there
    ''' after a mode key.
    ''' </summary>
    Private Sub subTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        mconCONTROL = Me.ActiveControl
    End Sub
#End Region

#Region "◇◇◇◇◇◇ 画面定義ファイル読込 ◇◇◇◇◇◇"
    ''' <summary>
    ''' Reads the screen definition from the application folder, turns it into the item slots and
    ''' lays out the controls; the reader is closed on both paths before anything else runs.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        Dim srd画面定義 As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
        Try
            ' Deserialize needs the XML to match XmlData; a mismatch, or an error in either of the
            ' two steps after it, lands in the Catch.
            mXml画面定義 = CType(serializer.Deserialize(srd画面定義), XmlData)
            srd画面定義.Close()
            subXml_to_項目Data()
            sub画面項目セット処理()
        Catch ex As Exception
            MsgBox("Xmlファイルは読めません")
            srd画面定義.Close()
        End Try

    End Sub
#End Region

#Region "◇◇◇◇◇◇ Xmlﾃﾞｰﾀをグローバル変数へ ◇◇◇◇◇◇"
    ''' <summary>
    ''' Each XML string is split on commas and stored into one slot: Xml店舗 into slot 1, and TENPO,
    ''' KUBN and YYYYMM into slots 2, 3 and 4.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        Dim strData() As String = Nothing

        ' Slot 0 gets no XML entry; its Home value 14 is what subHome_Key_Down(0) finds when the
        ' grid is empty, and since only 15 opens the search form, such a call shows nothing.
        mudt項目Data(0).mintHome = 14

        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 1)


        strData = Split(mXml画面定義.XmlTENPO, ",")
        Call sub各項目定義変換処理(strData, 2)

        strData = Split(mXml画面定義.XmlKUBN, ",")
        Call sub各項目定義変換処理(strData, 3)

        strData = Split(mXml画面定義.XmlYYYYMM, ",")
        Call sub各項目定義変換処理(strData, 4)

    End Sub
    ''' <summary>
    ''' Copies the 14 comma-separated values into slot intI by position; fewer than 14 values, or
    ''' text in a numeric position, throws, and subXml_画面定義_Read catches it. For example, a string
    ''' whose third value is 2 gives the slot mintTag 2, later used as the box's Tag.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With mudt項目Data(intI)
            .mstrName = strData(0)
            .mintLevel = strData(1)
            .mintTag = strData(2)
            .mintLine = strData(3)
            .mintPos1 = strData(4)
            .mintPos2 = strData(5)
            .mintPos3 = strData(6)
            .mintPos4 = strData(7)
            .mintIndex = strData(8)
            .mintTabStop = strData(9)
            .mintHome = strData(10)
            .mstrNewSet = strData(11)
            .mstrMemo1 = strData(12)
            .mstrMemo2 = strData(13)
        End With

    End Sub
#End Region

#Region "◇◇◇◇◇◇ グローバル変数から画面項目設定 ◇◇◇◇◇◇"
    ''' <summary>
    ''' Places the label and box of slots 2 to 4 from their slot data: mintLine is the Top, mintPos1
    ''' the label's Left, mintPos2 the box's Left and mintPos3 the Left of the store-name box. The
    ''' kind slot only positions its label; cmbKUBN keeps its designer place. This runs again from
    ''' subTANTO_OK after every accepted staff code.
    ''' </summary>
    Private Sub sub画面項目セット処理()
        Dim intI As Integer


        intI = 2
        With lblTENPO
            .Visible = True
            .Text = mudt項目Data(intI).mstrName
            .Top = mudt項目Data(intI).mintLine
            .Left = mudt項目Data(intI).mintPos1
            .Width = 107
            .Height = 22
        End With
        With txtTENPO
            .Visible = True
            .Top = mudt項目Data(intI).mintLine
            .Left = mudt項目Data(intI).mintPos2
            .TabIndex = mudt項目Data(intI).mintIndex
            .Tag = mudt項目Data(intI).mintTag
            ' A nonzero mintTabStop makes the box a tab stop; zero takes it out of the tab order.
            .TabStop = CBool(mudt項目Data(intI).mintTabStop)
        End With
        With txtNM
            .Visible = True
            .Top = mudt項目Data(intI).mintLine
            .Left = mudt項目Data(intI).mintPos3
            ' The store name is output only, so it never takes Tab focus.
            .TabStop = False
        End With
        mbln有効(intI) = True


        intI = 3
        With lblKUBN
            .Visible = True
            .Text = mudt項目Data(intI).mstrName
            .Top = mudt項目Data(intI).mintLine
            .Left = mudt項目Data(intI).mintPos1
            .Width = 107
            .Height = 22
        End With
        mbln有効(intI) = True

        intI = 4
        With lblYYYYMM
            .Visible = True
            .Text = mudt項目Data(intI).mstrName
            .Top = mudt項目Data(intI).mintLine
            .Left = mudt項目Data(intI).mintPos1
            .Width = 107
            .Height = 22
        End With
        With txtYYYYMM
            .Visible = True
            .Top = mudt項目Data(intI).mintLine
            .Left = mudt項目Data(intI).mintPos2
            .TabIndex = mudt項目Data(intI).mintIndex
            .Tag = mudt項目Data(intI).mintTag
            .TabStop = CBool(mudt項目Data(intI).mintTabStop)
        End With
        mbln有効(intI) = True

        ' Slots 5 to 10 have no control here but are still marked enabled, so the array passed on
        ' reads True from 2 through 10.
        intI = 5
        Do
            mbln有効(intI) = True
            intI = intI + 1
        Loop Until intI > 10

        ' Shares the flags with the budget object; the search form receives the same array in
        ' subHome_Key_Down.
        gobjYOSAN.mbln有効 = mbln有効

    End Sub
#Region "◇◇◇◇◇◇ 画面項目クリア ◇◇◇◇◇◇"
    ''' <summary>
    ''' Returns the form to its entry state: default function keys, the configured starting mode, no
    ''' kind or month, the store set up again and the grid emptied. It runs at startup, on F3, and
    ''' after every F12 whether or not the write succeeded.
    ''' </summary>
    Private Sub sub画面初期化()
        Fkey(1) = True
        Fkey(3) = True
        Fkey(5) = True
        Fkey(6) = True
        Fkey(7) = True
        Fkey(8) = True
        Fkey(9) = True
        Fkey(11) = True
        ' F12 stays off until sub判定_Get or sub判定_Noget has prepared a budget for writing.
        Fkey(12) = False
        Fkey(13) = True
        Fkey(17) = True
        mint処理区分 = 0
        sub処理区分画面設定()
        subFkey_Function()
        mblnChk_Cancel = False

        ' A configured maintenance mode below 3 becomes the starting mode; delete (3) is not
        ' preset here and has to be chosen with F8.
        If gintIniメンテMode < 3 Then
            mint処理区分 = gintIniメンテMode
            sub処理区分画面設定()
        End If

        ' Kind, month and saved mode go back to 0 so nothing from the previous budget carries into
        ' the next load.
        gintKUBN = 0
        gintYYYYMM = 0
        mint処理区分Stock = 0

        cmbKUBN.Enabled = True
        txtYYYYMM.Text = ""
        cmbKUBN.SelectedIndex = -1
        txtYYYYMM.Enabled = True
        subiniTENPO()


        ' Only a grid holding rows is cleared; row adding is switched off so the user cannot
        ' append rows to the empty grid.
        If 0 < mrsYOSAN.MaxMRows Then
            mrsYOSAN.Clear()
            mrsYOSAN.MaxMRows = 0
            mrsYOSAN.AllowUserToAddMRows = False
        End If

    End Sub
#End Region
    ''' <summary>
    ''' A processing store of 99999 lets the user type any store; any other value presets the store,
    ''' validates it at once, locks the box and sends input to the kind selector.
    ''' </summary>
    Private Sub subiniTENPO()
        If gintIni処理店舗 = 99999 Then
            txtTENPO.Enabled = True
            gintTENPO = 0
            txtTENPO.Focus()
            ' mconCONTROL follows the focus target so a later mode change refocuses the same
            ' control.
            mconCONTROL = txtTENPO
        Else
            txtTENPO.Text = gintIni処理店舗
            Call subTENPO_Get(False)
            txtTENPO.Enabled = False
            cmbKUBN.Focus()
            mconCONTROL = cmbKUBN
        End If
    End Sub
#End Region

#Region "◇◆◇◆◇◆◇◆◇◆◇◆◇◆  確定キー押下  ◇◆◇◆◇◆◇◆◇◆◇◆◇◆"
    ''' <summary>
    ''' Form-level keys: Shift swaps the function panel to its second display while held, F1 to F24
    ''' are passed to the panel as key numbers, and Home asks for a lookup for the active box.
    ''' </summary>
    Private Sub Frm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim intI As Integer


        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' Keys.F1 to Keys.F24 are consecutive values, so F12 gives 12 - 1 + 1 = 12 and F1
            ' gives 1.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)

        ElseIf e.KeyCode = Keys.Home Then

            ' The active control's Tag selects the item slot; a control with no Tag converts to 0
            ' and reads slot 0, whose Home value 14 opens nothing.
            intI = Me.ActiveControl.Tag
            If mudt項目Data(intI).mintHome > 0 Then
                subHome_Key_Down(intI)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Releasing Shift restores the normal panel display.
    ''' </summary>
    Private Sub Frm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub
#End Region

#Region "◇◆◇◆◇◆◇◆◇◆◇◆◇◆  ＣｎｔＦＰファンクションキー押下  ◇◆◇◆◇◆◇◆◇◆◇◆◇◆"
    ''' <summary>
    ''' Dispatches panel key numbers: 1 closes, 3 cancels back to the entry state, 5 to 8 set free,
    ''' new, change and delete mode, 9 opens the output form, 11 searches, 12 writes, 13 re-enters
    ''' the staff code and 17 opens settings.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        If e = 1 Then
            Me.Close()
            Return
        ElseIf e = 3 Then
            subResetErr()
            Me.sub画面初期化()
            Return
        ElseIf e = 5 Then
            ' Mode keys only change the mode, colours and label; nothing is loaded or written
            ' until the month is entered or F12 pressed.
            mint処理区分 = 0
            sub処理区分画面設定()
            Return
        ElseIf e = 6 Then
            mint処理区分 = 1
            sub処理区分画面設定()
            Return
        ElseIf e = 7 Then
            mint処理区分 = 2
            sub処理区分画面設定()
            Return
        ElseIf e = 8 Then
            mint処理区分 = 3
            sub処理区分画面設定()
            Return
        ElseIf e = 9 Then   '　Ｆ９　印刷

            ' Output mode 1 with master number 21 and the company; all 50 condition flags are
            ' enabled, and conditions 1 and 2 are preset to store 0 to 99999 and kind 1 to 3.
            Dim objYOSAN_Out As New frmYOSAN_Out.mFrmYOSAN_OUT
            With objYOSAN_Out
                .mintInMode = 1
                .mintInMaster = 21 '予算マスタ
                .mintInKaisya = gintIni会社
            End With
            ' Makes the next of subTANTO_Get, subTENPO_Get or subYMD_Get return without checking,
            ' only clearing the flag.
            mblnChk_Cancel = True
            Dim intI As Integer
            For intI = 1 To 50
                objYOSAN_Out.mblnIn有効(intI) = True
            Next
            With objYOSAN_Out
                .mblnInCond1_Flag = True
                .mstrInCond1_Name = "店舗:"
                .mlngInCond1_From = 0
                .mlngInCond1_To = 99999

                .mblnInCond2_Flag = True
                .mstrInCond2_Name = "区分"
                .mlngInCond2_From = 1
                .mlngInCond2_To = 3

            End With

            With objYOSAN_Out
                .ShowDialog()
                .mintInMode = 0
            End With
            objYOSAN_Out = Nothing

        ElseIf e = 11 Then
            ' Passing 15 takes the search branch in subHome_Key_Down unless a budget grid already
            ' has rows, in which case 13 is used and nothing opens.
            subHome_Key_Down(15)
        ElseIf e = 12 Then  '　Ｆ１２　実行

            subResetErr()

            ' When the text box framework still reports an input error, focus moves to the next
            ' control instead of writing.
            If NnsTextBox.NnsTextBox.NnsErrValueSh = True Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Else
                Call sub実行処理()
            End If
            ' Both branches end here: the grid is enabled again, since delete mode disables it,
            ' and the form goes back to its entry state.
            mrsYOSAN.Enabled = True
            sub画面初期化()
            Return

        ElseIf e = 13 Then
            ' Sets the skip flag so the next check only clears it; with slot 0's Home value 14, or
            ' 13 while rows are shown, subHome_Key_Down opens no form here.
            mblnChk_Cancel = True
            subHome_Key_Down(0)
            Return
        End If

        ' Key 17 opens the settings form modally, then redraws the panel in normal display.
        If e = 17 Then   '   Ｆ１７　設定
            Dim 設定 As New FrmMT1215_設定
            設定.ShowDialog()
            設定 = Nothing
            CntFP.cntsubFP_Disp(1)
            Return
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Clears the shared error flag before a cancel or a write so an error left by an earlier check
    ''' does not carry over.
    ''' </summary>
    Private Sub subResetErr()
        If mblnERR_On = True Then
            mblnERR_On = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the form colour and mode label for modes 0 to 4 from the shared colour and text
    ''' settings, then refocuses mconCONTROL. Delete mode also disables the grid so its figures
    ''' cannot be edited; the F12 handler enables it again.
    ''' </summary>
    Private Sub sub処理区分画面設定()
        With Me
            Select Case mint処理区分
                Case 0 'フリー処理
                    .BackColor = gcolBフリー
                    lbl処理区分.ForeColor = gcolFフリー
                    lbl処理区分.Text = gstrフリー処理
                Case 1 '新規
                    .BackColor = gcolB新規
                    lbl処理区分.ForeColor = gcolF新規
                    lbl処理区分.Text = gstr新規処理
                Case 2 '変更
                    .BackColor = gcolB変更
                    lbl処理区分.ForeColor = gcolF変更
                    lbl処理区分.Text = gstr変更処理
                Case 3 '削除
                    .BackColor = gcolB削除
                    lbl処理区分.ForeColor = gcolF削除
                    lbl処理区分.Text = gstr削除処理
                    mrsYOSAN.Enabled = False
                Case 4 '印刷
                    .BackColor = gcolB印字
                    lbl処理区分.ForeColor = gcolF印字
                    lbl処理区分.Text = gstr印字処理
            End Select
            mconCONTROL.Focus()
        End With

    End Sub

#Region "◇◆◇◆◇◆◇◆◇◆◇◆◇◆  Ｈｏｍｅキー押下  ◇◆◇◆◇◆◇◆◇◆◇◆◇◆"
    ''' <summary>
    ''' Chooses the lookup: 13 while the budget grid has rows, 15 when called as a search, otherwise
    ''' the slot's Home value. Only 15, and only when gintIni検索 is 1, opens the budget search form,
    ''' preset with the store range, kind range and current date range, and marked for selection.
    ''' </summary>
    Private Sub subHome_Key_Down(ByVal intTag As Integer)

        Dim intMaster As Integer

        If 0 < mrsYOSAN.MaxMRows Then
            intMaster = 13
        ElseIf intTag = 15 Then
            intMaster = 15
        Else
            intMaster = mudt項目Data(intTag).mintHome
        End If
        If intMaster = 15 And gintIni検索 = 1 Then

            'MASTER取得共通処理
            Dim objYOSAN_Out As New frmYOSAN_Out.mFrmYOSAN_OUT
            With objYOSAN_Out
                .mblnInCond1_Flag = True
                .mstrInCond1_Name = "店舗:"
                .mlngInCond1_From = 0
                .mlngInCond1_To = 99999

                .mblnInCond2_Flag = True
                .mstrInCond2_Name = "区分"
                .mlngInCond2_From = 1
                .mlngInCond2_To = 3

                ' Fills the month box and date range from the start date when no range exists yet,
                ' so condition 3 is not passed as 0.
                Call subSet_YMD()
                .mlngInCond3_From = gintDate_F
                .mlngInCond3_To = gintDate_T
                .mintInMode = 0
                .mintInMaster = intMaster '予算マスタ
                .mintInKaisya = gintIni会社
                mblnChk_Cancel = True
                .mblnIn有効 = mbln有効
                .mbln選択 = True
                .ShowDialog()
                .mbln選択 = False
            End With
            objYOSAN_Out = Nothing
            ' Afterwards the remembered box is slot 3, the kind entry.
            mintBoxNo = 3
        End If


    End Sub

    ''' <summary>
    ''' Only while the date range is unset, puts the year and month of gintSTART_Date into the month
    ''' box and works the range out from it. gintSTART_Date is read as yyyymmdd digits: characters 1
    ''' to 4 give the year, 5 and 6 the month, joined as yyyy/mm.
    ''' </summary>
    Public Sub subSet_YMD()
        Dim intYEAR As Integer = Mid(CStr(gintSTART_Date), 1, 4)

        ' A bound still at 0 means no range has been computed yet.
        If gintDate_F = 0 Or gintDate_T = 0 Then
            Dim strYYYYMM As String = Mid(CStr(gintSTART_Date), 1, 4) & "/" & Mid(CStr(gintSTART_Date), 5, 2)
            txtYYYYMM.Text = strYYYYMM
            Call subGetDate(intYEAR)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Validates the staff code in header slot 8 against the staff master for the company. With
    ''' blnCheck False a found code is accepted at once; with True, a staff record holding a
    ''' password asks for it and accepts only on a match. Every path that does not reach subTANTO_OK
    ''' leaves mblnERR_On True, and the skip flag is always cleared at the end.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        mblnERR_On = True 'ｴﾗｰあり

        If mblnChk_Cancel = False Then
            Dim lngTanto As Long = CntHP.mcntHP_NAME(8)

            '----< コード存在ﾁｪｯｸ >----'
            gobjTANTO.mintKAISYA = gintIni会社
            gobjTANTO.mlngCD = lngTanto

            Dim bln As Boolean = gobjTANTO.fncTANTO_Check()
            If bln = True Then
                If blnCheck = False Then
                    Call subTANTO_OK(lngTanto)
                Else

                    ' A stored password of 0 means none is required.
                    If gobjTANTO.mintPassWord = 0 Then
                        Call subTANTO_OK(lngTanto)
                    Else


                        gobjPassWord.ShowDialog()
                        If gobjTANTO.mintPassWord = gobjPassWord.mintPassWord Then
                            Call subTANTO_OK(lngTanto)
                        Else
                            MsgBox("パスワードが違います。担当者入力できません")
                            mblnERR_On = True
                            subHome_Key_Down(0)
                        End If
                    End If
                End If

            Else
                CntHP.mcntHP_NAME(9) = "担当者未登録"

                mblnERR_On = True
                subHome_Key_Down(0)
            End If
        End If
        CntHP.mcntHP_Disp()

        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Accepts the staff code: the header shows code and name, the program-wide staff code and
    ''' level are updated, focus goes to the store box if it takes input, and the layout is applied
    ''' again.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTanto As Long)

        CntHP.mcntHP_NAME(8) = lngTanto
        CntHP.mcntHP_NAME(9) = gobjTANTO.mstrTANTO_Name

        glngIni担当者 = lngTanto
        gintIni担当Level = gobjTANTO.mintLevel

        mblnERR_On = False

        If txtTENPO.Enabled = True Then
            txtTENPO.Focus()
        Else
            ' With the store preset, focus moves to the next tab stop after the store box,
            ' wrapping round if needed.
            Me.SelectNextControl(txtTENPO, True, True, True, True)
        End If
        sub画面項目セット処理()

    End Sub


    ''' <summary>
    ''' Runs the check for the box being left, chosen by its Tag. Empty boxes are not checked, so
    ''' passing through them raises no error; leaving a filled month box also starts the budget
    ''' load.
    ''' </summary>
    Private Sub subTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTENPO.LostFocus, _
                                                                                                  txtKUBN.LostFocus, _
                                                                                                  txtYYYYMM.LostFocus

        Const TENPO_CD As Integer = 2
        Const KUBN As Integer = 3
        Const YYYYMM As Integer = 4

        Dim intIndex As Integer = CType(CType(sender, NnsTextBox.NnsTextBox).Tag, Integer)

        ' Tag values 0 and 1 are not input slots on this form.
        If intIndex <= 1 Then
            Return
        End If
        If cntTextBox(intIndex).Text = "" Then
            Exit Sub
        End If

        Select Case intIndex
            Case TENPO_CD
                subTENPO_Get(False)
            Case KUBN
                subKUBN_Get(False)
            Case YYYYMM
                subYMD_Get(False)
                ' subMAIN runs right after the month check without looking at mblnERR_On.
                subMAIN()
        End Select
    End Sub
#Region "店舗"
    ''' <summary>
    ''' Checks the store code in txtTENPO against the store master for the company. A found code is
    ''' written back as converted and its name shown in txtNM; an unknown code shows 店舗未登録 and
    ''' selects the text for retyping. The error flag is set first and cleared only on success.
    ''' </summary>
    Private Sub subTENPO_Get(ByVal ERR_OK As Boolean)
        mblnERR_On = True 'ｴﾗｰあり

        ' A pending skip, or an input error from the text box, leaves the error flag set and
        ' checks nothing.
        If mblnChk_Cancel = True Or txtTENPO.NnsErrValue = True Then
        ElseIf txtTENPO.Text = Nothing Then
            With txtTENPO
                .Focus()
            End With
            mblnERR_On = True
        Else
            gintTENPO = txtTENPO.Text

            gobjTENPO.mintKAISYA = gintIni会社
            gobjTENPO.mintCD = gintTENPO
            Dim bln As Boolean

            bln = gobjTENPO.fncTENPO_Check()
            If bln = True Then
                txtTENPO.Text = gintTENPO
                txtNM.Text = gobjTENPO.mstrTENPO_Name
                mblnERR_On = False
            Else
                txtNM.Text = "店舗未登録"
                txtTENPO.SelectAll()
            End If
        End If
        mblnChk_Cancel = False
    End Sub
#End Region

#Region "区分"
    ''' <summary>
    ''' A selection sets the kind and moves on to the month box, where leaving the box starts the
    ''' load.
    ''' </summary>
    Private Sub cmbKUBN_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKUBN.SelectedIndexChanged
        subKUBN_Get(True)
        txtYYYYMM.Focus()
    End Sub

    ''' <summary>
    ''' Turns the kind selection into gintKUBN 1 to 5. List positions 0 to 4 map to 1 to 5; the text
    ''' checks then cover a text that is exactly one digit 1 to 5. Selecting the third entry gives
    ''' 3, whose text 3：担当者予算 matches none of the digit checks. With nothing selected and no such
    ''' digit, gintKUBN keeps its value, 0 after sub画面初期化.
    ''' </summary>
    Private Sub subKUBN_Get(ByVal ERR_OK As Boolean)

        Select Case cmbKUBN.SelectedIndex
            Case 0
                gintKUBN = 1
            Case 1
                gintKUBN = 2
            Case 2
                gintKUBN = 3
            Case 3
                gintKUBN = 4
            Case 4
                gintKUBN = 5
        End Select

        If cmbKUBN.Text = "1" Then
            gintKUBN = 1
        End If
        If cmbKUBN.Text = "2" Then
            gintKUBN = 2
        End If
        If cmbKUBN.Text = "3" Then
            gintKUBN = 3
        End If
        If cmbKUBN.Text = "4" Then
            gintKUBN = 4
        End If
        If cmbKUBN.Text = "5" Then
            gintKUBN = 5
        End If

    End Sub
#End Region

#Region "年月"
    ''' <summary>
    ''' Checks the month box and stores it as yyyymm in gintYYYYMM. An empty box is first filled
    ''' from the start date by subSet_YMD when no range exists yet. The slash is dropped for the
    ''' conversion and put back by the format, so a six-digit yyyymm shows as yyyy/mm.
    ''' </summary>
    Private Sub subYMD_Get(ByVal ERR_OK As Boolean)
        Dim strDate As String

        mblnERR_On = True 'ｴﾗｰあり

        If txtYYYYMM.Text = "" Then
            Call subSet_YMD()
        End If

        If mblnChk_Cancel = True Or txtYYYYMM.NnsErrValue = True Then
        ElseIf txtYYYYMM.Text = Nothing Then
            txtYYYYMM.Focus()
            mblnERR_On = True
        Else
            strDate = txtYYYYMM.Text.Replace("/", "")

            gintYYYYMM = strDate
            txtYYYYMM.Text = Format(gintYYYYMM, "####/##")
        End If

        mblnChk_Cancel = False

    End Sub
#End Region

#Region "MAIN処理"

    ''' <summary>
    ''' Loads the budget for the chosen store, kind and month. The kind's code list sets gintMAXCD
    ''' and so the row count; subGetDate works out this month's and last year's ranges;
    ''' fncYOSAN_Rec_Chk reads any saved budget and picks the mode; sub予算内容表示 fills the grid and
    ''' last year's figures. The progress bar steps from 1 to 10 along the way.
    ''' </summary>
    Private Sub subMAIN()
        Dim bln As Boolean


        ' Refresh paints the panel at once, since the loading below runs on the UI thread and
        ' would otherwise hold the repaint back.
        With CntFP
            .mcntFPstrMsg = "予算データー取得中です。"
            .cntsubFP_Disp(5)

            .mcntFPintPbar(0) = 11
            .mcntFPintPbar(1) = 1
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        lblMemo1.Text = ""

        ' Kinds 3 and 5 both list staff codes; they differ only in the aggregation filter
        ' sub予算内容表示 applies later, 11 for kind 3 and 34 for kind 5.
        Select Case gintKUBN
            Case 1
                subKubn_Bumon()
            Case 2
                subKubn_Siire()
            Case 3
                subKubn_Tanto()
            Case 4
                subKubn_tenpo()
            Case 5
                subKubn_Tanto()
        End Select

        ' The keys are on gobjYOSAN before fncYOSAN_Rec_Chk runs its existence check.
        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = gintTENPO
            .mintKUBN = gintKUBN
            .mintYYYYMM = gintYYYYMM
            .mlngCD = glngCD
        End With

        ' Needs txtYYYYMM to hold yyyy/mm, since subGetDate takes the month from the box.
        Call subGetDate(gintYYYYMM)
        gobjYOSAN.mintDate_F = gintDate_F
        gobjYOSAN.mintDate_T = gintDate_T
        gobjYOSAN.mintYMD = gintYMD

        With CntFP
            .mcntFPintPbar(0) = 10
            .mcntFPintPbar(1) = 2
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        bln = fncYOSAN_Rec_Chk()

        With CntFP
            .mcntFPintPbar(0) = 10
            .mcntFPintPbar(1) = 3
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        Call sub予算内容表示(bln)

        ' Saved after the mode has been settled by sub判定_Get or sub判定_Noget.
        mint処理区分Stock = mint処理区分    '   この制御が無いと実行ﾌｧﾝｸｼｮﾝｷｰで処理区分が０に成ってしまう

    End Sub
#Region "Kubn class"
    ''' <summary>
    ''' Fills gobjBUMON with department codes 1 to 99999 for the company; gintMAXCD is passed to the
    ''' select and read afterwards as the highest row index.
    ''' </summary>
    Private Sub subKubn_Bumon()

        gobjBUMON.sub部門_Clear_All()
        gobjBUMON.mintKaisya = gintIni会社
        gobjBUMON.mintCD_from = 1
        gobjBUMON.mintCD_to = 99999

        Call gobjBUMON.fncBUMON_Select(gintMAXCD)

    End Sub

    ''' <summary>
    ''' Same pattern for suppliers, codes 1 to 999999.
    ''' </summary>
    Private Sub subKubn_Siire()

        gobjSIIRE.sub_Clear_All()
        gobjSIIRE.mintKAISYA = gintIni会社
        gobjSIIRE.mintCD_from = 1
        gobjSIIRE.mintCD_to = 999999

        Call gobjSIIRE.fncSIIRE_Select(gintMAXCD)

    End Sub

    ''' <summary>
    ''' Same pattern for staff, codes 1 to 999999999; kinds 3 and 5 both use this list.
    ''' </summary>
    Private Sub subKubn_Tanto()

        gobjTANTO.sub_Clear_All()
        gobjTANTO.mintKAISYA = gintIni会社
        gobjTANTO.mlngCD_from = 1
        gobjTANTO.mlngCD_to = 999999999

        Call gobjTANTO.fncTANTO_Select(gintMAXCD)

    End Sub

    ''' <summary>
    ''' The store kind has no code list: one entry with code 0 and gintMAXCD 0 give a single grid
    ''' row for the whole store.
    ''' </summary>
    Private Sub subKubn_tenpo()

        With gobjTENPO
            ReDim .mudtTENPO(0)

            .mudtTENPO(0).mintCD = 0
            gintMAXCD = 0

        End With

    End Sub
#End Region

    ''' <summary>
    ''' Returns True when a budget exists for the keys on gobjYOSAN. The row array is recreated with
    ''' indexes 0 to gintMAXCD + 1; with gintMAXCD 2 it has four entries, and the loop to UBound - 1
    ''' in fnc変更前CHK covers rows 0 to 2. On a hit each row's code comes from the kind's list and its
    ''' saved values are read into that row; on a miss the form is set up for new entry.
    ''' </summary>
    Private Function fncYOSAN_Rec_Chk() As Boolean

        Dim bln As Boolean

        bln = gobjYOSAN.fncYOSAN_Check(0)

        ' ReDim without Preserve discards anything loaded for the previous budget.
        ReDim gobjYOSAN.mudtYOSAN(0 To gintMAXCD + 1)

        If bln = True Then

            Call sub判定_Get(gintTENPO, gintYYYYMM)

            Dim intI As Integer
            ' Row intI of the code list is row intI of the grid, so codes and values stay aligned
            ' by index.
            For intI = 0 To gintMAXCD

                Select Case gintKUBN
                    Case 1
                        gobjYOSAN.mlngCD = gobjBUMON.mudtBUMON(intI).mintCD
                    Case 2
                        gobjYOSAN.mlngCD = gobjSIIRE.mudtSIIRE(intI).mintCD
                    Case 3
                        gobjYOSAN.mlngCD = gobjTANTO.mudtTANTO(intI).mlngCD
                    Case 4
                        gobjYOSAN.mlngCD = gobjTENPO.mudtTENPO(intI).mintCD
                    Case 5
                        gobjYOSAN.mlngCD = gobjTANTO.mudtTANTO(intI).mlngCD
                End Select

                Call gobjYOSAN.fnc予算_get(intI)

            Next
            Return True
        Else
            Call sub判定_Noget(gintTENPO, gintYYYYMM)
            Return False
        End If

    End Function




    ''' <summary>
    ''' Handles a budget that already exists. Free, change and delete modes go on, free turning into
    ''' change; the keys are locked and only cancel, change, delete and execute stay on. New mode
    ''' would clash with the saved record, so the user is warned and the store box is cleared for
    ''' another entry.
    ''' </summary>
    Private Sub sub判定_Get(ByVal intTENPO As Integer, ByVal intYYYYMM As Integer)
        Dim strDate As String
        strDate = txtYYYYMM.Text.Replace("/", "")
        ' The month parameter is replaced by the box contents, so the keys match what is
        ' displayed.
        intYYYYMM = strDate

        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = txtTENPO.Text
            .mintKUBN = gintKUBN
            .mintYYYYMM = intYYYYMM
        End With

        ' Free becomes change here, since an existing budget can only be changed or deleted.
        If mint処理区分 = 0 Or mint処理区分 = 2 Or mint処理区分 = 3 Then
            If mint処理区分 = 0 Then
                mint処理区分 = 2
            End If
            Call sub処理区分画面設定()
            Fkey(3) = True      '中止
            Fkey(7) = True      '変更
            Fkey(8) = True      '削除
            Fkey(12) = True      '実行

            ' Exit, free, new, output, search, staff and settings are all off while a loaded
            ' budget is open, leaving F3 or F12 as the way out.
            Fkey(1) = False
            Fkey(5) = False
            Fkey(6) = False
            Fkey(9) = False
            Fkey(11) = False
            Fkey(13) = False
            Fkey(17) = False
            subFkey_Function()
            mblnERR_On = False

            txtTENPO.Enabled = False
            cmbKUBN.Enabled = False
            txtYYYYMM.Enabled = False

            gintTENPO = intTENPO

        Else
            MsgBox("すでに予算登録済みです。", MsgBoxStyle.OkOnly, "注意")
            mblnERR_On = True
            txtTENPO.Text = ""
            txtTENPO.Focus()

        End If
    End Sub
    ''' <summary>
    ''' Handles a budget that does not exist yet. Free and new modes go on as new entry, with only
    ''' cancel and execute enabled and the keys locked; change and delete have nothing to work on,
    ''' so the user is told and the mode stays as it was.
    ''' </summary>
    Private Sub sub判定_Noget(ByVal intTENPO As Integer, ByVal intYYYYMM As Integer)
        If mint処理区分 = 0 Or mint処理区分 = 1 Then


            mint処理区分 = 1
            Call sub処理区分画面設定()

            Fkey(3) = True      '中止
            Fkey(12) = True     '実行

            Fkey(1) = False
            Fkey(5) = False
            Fkey(6) = False
            Fkey(7) = False
            Fkey(8) = False
            Fkey(9) = False
            Fkey(11) = False
            Fkey(13) = False
            Fkey(17) = False
            mblnERR_On = False
            txtTENPO.Enabled = False
            txtNM.Enabled = False
            cmbKUBN.Enabled = False
            txtYYYYMM.Enabled = False

            subFkey_Function()
            txtTENPO.Focus()
            gintTENPO = intTENPO
        Else
            MsgBox("予算は未登録です。", MsgBoxStyle.OkOnly, "注意")
            mblnERR_On = True
            txtTENPO.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid: one row per code with code, name and this month's budget, zero when none is
    ''' saved, plus the snapshot used for change detection. It then runs the kind's three
    ''' aggregations and copies last year's figures in. The grid stays hidden while it is built and
    ''' is shown and focused at the end.
    ''' </summary>
    Private Sub sub予算内容表示(ByVal blnRet As Boolean)
        ReDim mudtStock(gintMAXCD)

        Me.Refresh()
        Dim intI As Integer

        mrsYOSAN.Visible = False
        ' Row adding is allowed only while the loop writes rows 0 to gintMAXCD and is switched off
        ' right after it.
        mrsYOSAN.AllowUserToAddMRows = True

        With CntFP
            .mcntFPintPbar(1) = 4
            .cntsubFP_Disp(6)
            .Refresh()
        End With

        For intI = 0 To gintMAXCD

            If blnRet = True Then
                gdecURIAGE = gobjYOSAN.mudtYOSAN(intI).mdecURIAGE
                gdecSIIRE = gobjYOSAN.mudtYOSAN(intI).mdecSIIRE
                gdecARARI = gobjYOSAN.mudtYOSAN(intI).mdecARARI
                gdecZAIKO = gobjYOSAN.mudtYOSAN(intI).mdecZAIKO
            Else


                gdecURIAGE = 0
                gdecSIIRE = 0
                gdecARARI = 0
                gdecZAIKO = 0
            End If

            Call subCD_Rec(intI)
            Call subYosan_Rec(intI)
            ' Order matters: subSTOCK_Set reads the CD that subCD_Rec has just written into this
            ' row.
            Call subSTOCK_Set(intI)

        Next
        mrsYOSAN.AllowUserToAddMRows = False

        With CntFP
            .mcntFPstrMsg = "昨年データー取得中です。"
            .cntsubFP_Disp(5)

            .mcntFPintPbar(1) = 5
            .cntsubFP_Disp(6)

            .Refresh()

        End With

        ' Each kind runs the sales, purchase and stock aggregations with its own code filter;
        ' every run replaces one of gDBTable1 to gDBTable3 and the row count that subLastYear
        ' reads.
        Select Case gintKUBN
            Case 1          '部門
                Call subBumon_Yosan()
            Case 2          '仕入先
                Call subSIIRE_Yosan()
            Case 3          '担当者
                Call subTANTO_Yosan()
            Case 4          '店舗
                Call subTENPO_YOSAN()
            Case 5          'バイヤー
                Call subBUYER_YOSAN()

        End Select

        With CntFP

            .mcntFPintPbar(1) = 9
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        ' Last year's figures are written only after all three result tables are ready.
        subLastYear()

        With CntFP
            .mcntFPstrMsg = ""
            .cntsubFP_Disp(5)

            .mcntFPintPbar(1) = 10
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        mrsYOSAN.Visible = True
        mrsYOSAN.Focus()

    End Sub

    ''' <summary>
    ''' Writes the code and name for row intRow from the kind's list; the store kind writes code 0
    ''' and the fixed name 店舗.
    ''' </summary>
    Private Sub subCD_Rec(ByVal intRow As Integer)

        Select Case gintKUBN
            Case 1          '部門

                With gobjBUMON
                    mrsYOSAN.Item(intRow, "CD").Value = .mudtBUMON(intRow).mintCD
                    mrsYOSAN.Item(intRow, "NM").Value = .mudtBUMON(intRow).mstrNM
                End With

            Case 2          '仕入

                With gobjSIIRE
                    mrsYOSAN.Item(intRow, "CD").Value = .mudtSIIRE(intRow).mintCD
                    mrsYOSAN.Item(intRow, "NM").Value = .mudtSIIRE(intRow).mstrNM
                End With


            Case 3          '本部担当者
                With gobjTANTO
                    mrsYOSAN.Item(intRow, "CD").Value = .mudtTANTO(intRow).mlngCD
                    mrsYOSAN.Item(intRow, "NM").Value = .mudtTANTO(intRow).mstrNM
                End With

            Case 4          '店舗
                mrsYOSAN.Item(intRow, "CD").Value = 0
                mrsYOSAN.Item(intRow, "NM").Value = "店舗"

            Case 5          'バイヤー
                With gobjTANTO
                    mrsYOSAN.Item(intRow, "CD").Value = .mudtTANTO(intRow).mlngCD
                    mrsYOSAN.Item(intRow, "NM").Value = .mudtTANTO(intRow).mstrNM
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Saves the values loaded for the row and clears its skip flag, so a row becomes skippable
    ''' only when sub内容格納 finds it unchanged.
    ''' </summary>
    Private Sub subSTOCK_Set(ByVal intRow As Integer)
        With mudtStock(intRow)
            .mlngCD = mrsYOSAN.Item(intRow, "CD").Value
            .mdecURIAGE = gobjYOSAN.mudtYOSAN(intRow).mdecURIAGE
            .mdecSIIRE = gobjYOSAN.mudtYOSAN(intRow).mdecSIIRE
            .mdecARARI = gobjYOSAN.mudtYOSAN(intRow).mdecARARI
            .mdecZAIKO = gobjYOSAN.mudtYOSAN(intRow).mdecZAIKO

        End With
        gobjYOSAN.mudtYOSAN(intRow).mblnSkipFlag = False
    End Sub

    ''' <summary>
    ''' Puts this month's values into the budget columns of the row.
    ''' </summary>
    Private Sub subYosan_Rec(ByVal intRow As Integer)


        mrsYOSAN.Item(intRow, "URIAGE").Value = gdecURIAGE
        mrsYOSAN.Item(intRow, "SIIRE").Value = gdecSIIRE
        mrsYOSAN.Item(intRow, "ARARI").Value = gdecARARI
        mrsYOSAN.Item(intRow, "ZAIKO").Value = gdecZAIKO

        '予算イコール実績としないよう
        mrsYOSAN.Item(intRow, "URIAGE_YSO").Value = " "
        mrsYOSAN.Item(intRow, "SIIRE_YSO").Value = " "
        mrsYOSAN.Item(intRow, "ARARI_YSO").Value = " "
        mrsYOSAN.Item(intRow, "ZAIKO_YSO").Value = " "

    End Sub

#Region "予算比"
    ''' <summary>
    ''' Leaving a ratio cell recomputes the matching budget as last year's figure times the ratio in
    ''' percent, with integer division. Last year 1,250,000 at 104 gives 1,300,000; last year 999 at
    ''' 33 gives 32,967 \ 100 = 329, the remainder dropped. A ratio of 0 leaves the budget as it is.
    ''' </summary>
    Private Sub mrsYOSAN_LeaveCell(sender As Object, e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles mrsYOSAN.LeaveCell
        Dim intRow As Integer = mrsYOSAN.ActiveMRowIndex
        Dim strCellKEY As String
        Dim QTZen As Decimal = 0
        Dim QTyso As Decimal = 0

        strCellKEY = mrsYOSAN.ActiveCellKey

        mrsYOSAN.KeepHighlighted = False

        ' A negative row index means no row is active.
        If intRow < 0 Then
            Return
        End If
        Select Case strCellKEY

            Case "URIAGE_YSO"
                QTZen = mrsYOSAN.Item(intRow, "URIAGE_ZEN").Value
                QTyso = mrsYOSAN.Item(intRow, strCellKEY).Value

                If QTyso = 0 Then
                    Exit Sub
                End If

                ' Convert.ToInt64 rounds a fractional value to the nearest whole number with ties
                ' to even, so a ratio of 104.5 counts as 104 and 105.5 as 106.
                mrsYOSAN.Item(intRow, "URIAGE").Value = (Convert.ToInt64(QTZen) * Convert.ToInt64(QTyso)) \ 100


            Case "SIIRE_YSO"
                QTZen = mrsYOSAN.Item(intRow, "SIIRE_ZEN").Value
                QTyso = mrsYOSAN.Item(intRow, strCellKEY).Value

                If QTyso = 0 Then
                    Exit Sub
                End If

                mrsYOSAN.Item(intRow, "SIIRE").Value = (Convert.ToInt64(QTZen) * Convert.ToInt64(QTyso)) \ 100

            Case "ARARI_YSO"
                QTZen = mrsYOSAN.Item(intRow, "ARARI_ZEN").Value
                QTyso = mrsYOSAN.Item(intRow, strCellKEY).Value

                If QTyso = 0 Then
                    Exit Sub
                End If

                mrsYOSAN.Item(intRow, "ARARI").Value = (Convert.ToInt64(QTZen) * Convert.ToInt64(QTyso)) \ 100

            Case "ZAIKO_YSO"
                QTZen = mrsYOSAN.Item(intRow, "ZAIKO_ZEN").Value
                QTyso = mrsYOSAN.Item(intRow, strCellKEY).Value

                If QTyso = 0 Then
                    Exit Sub
                End If


                mrsYOSAN.Item(intRow, "ZAIKO").Value = (Convert.ToInt64(QTZen) * Convert.ToInt64(QTyso)) \ 100

        End Select
    End Sub
#End Region

    ''' <summary>
    ''' A click on a row's HIWARI cell opens FrmMT1215b with that row's four budget values and
    ''' writes back what the form holds when it closes; clicks on other cells only refresh the
    ''' shared row globals. The form is disposed in both cases.
    ''' </summary>
    Private Sub mrsYOSAN_MouseClick(sender As Object, e As MouseEventArgs) Handles mrsYOSAN.MouseClick
        Dim strCellKEY As String
        Dim intIndex As Integer
        Dim intMonth As Integer

        intIndex = mrsYOSAN.ActiveMRowIndex
        strCellKEY = mrsYOSAN.ActiveCellKey

        If intIndex < 0 Then
            Return
        End If

        Dim frm月比 As New FrmMT1215b


        ' The store name and the clicked row's code, name and values are published as program-wide
        ' globals before the form opens.
        gstrNM = txtNM.Text
        glngCD = mrsYOSAN.Item(intIndex, "CD").Value
        gstrCDNM = mrsYOSAN.Item(intIndex, "NM").Value
        gdecURIAGE = mrsYOSAN.Item(intIndex, "URIAGE").Value
        gdecSIIRE = mrsYOSAN.Item(intIndex, "SIIRE").Value
        gdecARARI = mrsYOSAN.Item(intIndex, "ARARI").Value
        gdecZAIKO = mrsYOSAN.Item(intIndex, "ZAIKO").Value

        With frm月比
            .mintURIAGE_Month = mrsYOSAN.Item(intIndex, "URIAGE").Value
            .mintSIIRE_Month = mrsYOSAN.Item(intIndex, "SIIRE").Value
            .mintARARI_Month = mrsYOSAN.Item(intIndex, "ARARI").Value
            .mintZAIKO_Month = mrsYOSAN.Item(intIndex, "ZAIKO").Value
        End With

        Select Case strCellKEY
            Case "HIWARI"
                frm月比.ShowDialog()
                With frm月比
                    mrsYOSAN.Item(intIndex, "URIAGE").Value = .mintURIAGE_Month
                    mrsYOSAN.Item(intIndex, "SIIRE").Value = .mintSIIRE_Month
                    mrsYOSAN.Item(intIndex, "ARARI").Value = .mintARARI_Month
                    mrsYOSAN.Item(intIndex, "ZAIKO").Value = .mintZAIKO_Month
                End With


        End Select
        frm月比.Dispose()

    End Sub

    Private Sub subFORCUS(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs)
        Dim strCellKEY As String
        Dim intIndex As Integer

        intIndex = mrsYOSAN.ActiveMRowIndex
        strCellKEY = mrsYOSAN.ActiveCellKey


        Select Case strCellKEY

            Case "URIAGRE_YSO"
                mrsYOSAN.ActiveCellKey = "URIAGRE"
            Case "SIIRE_YSO"
                mrsYOSAN.ActiveCellKey = "SIIRE"
            Case "ARARI_YSO"
                mrsYOSAN.ActiveCellKey = "ARARI"
        End Select

        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Caps the grid at 1000 rows by switching off row adding once that count is reached.
    ''' </summary>
    Private Sub mrsYOSAN_MRowInserted(sender As Object, e As GrapeCity.Win.ElTabelle.MRowInsertedEventArgs) Handles mrsYOSAN.MRowInserted

        If mrsYOSAN.MaxMRows >= 1000 Then
            mrsYOSAN.AllowUserToAddMRows = False
        End If
    End Sub

#End Region

#Region "内容格納"

    ''' <summary>
    ''' Copies every grid row back into gobjYOSAN.mudtYOSAN with store, kind, start date and code,
    ''' then flags rows whose four values equal the snapshot as skipped. CInt rounds half to even,
    ''' so a grid value 1500.5 is stored as 1500 and 1501.5 as 1502.
    ''' </summary>
    Private Sub sub内容格納()
        Dim intI As Integer

        With CntFP
            .mcntFPstrMsg = "登録処理中です。"
            .cntsubFP_Disp(5)

            ' The bar runs from 0 to gintMAXCD + 1, one step per row.
            .mcntFPintPbar(0) = gintMAXCD + 1
            .mcntFPintPbar(1) = 0
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        For intI = 0 To gintMAXCD


            With CntFP
                .mcntFPintPbar(0) = gintMAXCD + 1
                .mcntFPintPbar(1) = intI
                .cntsubFP_Disp(6)
                .Refresh()
            End With

            With gobjYOSAN
                .mudtYOSAN(intI).mintTENPO = gintTENPO
                .mudtYOSAN(intI).mintKUBN = gintKUBN
                .mudtYOSAN(intI).mintYMD = gintYMD
                .mudtYOSAN(intI).mlngCD = mrsYOSAN.Item(intI, "CD").Value
                .mudtYOSAN(intI).mdecURIAGE = CInt(mrsYOSAN.Item(intI, "URIAGE").Value)
                .mudtYOSAN(intI).mdecSIIRE = CInt(mrsYOSAN.Item(intI, "SIIRE").Value)
                .mudtYOSAN(intI).mdecARARI = CInt(mrsYOSAN.Item(intI, "ARARI").Value)
                .mudtYOSAN(intI).mdecZAIKO = CInt(mrsYOSAN.Item(intI, "ZAIKO").Value)
                Call subStoc_Chk(intI)
            End With
        Next
        With CntFP
            .mcntFPstrMsg = ""
            .cntsubFP_Disp(5)
            .Refresh()

        End With
    End Sub

    ''' <summary>
    ''' A row is skipped only when all four values match what was loaded; a change in any one, such
    ''' as sales moving from 500,000 to 520,000, keeps the row in the write.
    ''' </summary>
    Private Sub subStoc_Chk(ByVal intIndex As Integer)
        If gobjYOSAN.mudtYOSAN(intIndex).mdecURIAGE = mudtStock(intIndex).mdecURIAGE And _
            gobjYOSAN.mudtYOSAN(intIndex).mdecSIIRE = mudtStock(intIndex).mdecSIIRE And _
            gobjYOSAN.mudtYOSAN(intIndex).mdecARARI = mudtStock(intIndex).mdecARARI And _
            gobjYOSAN.mudtYOSAN(intIndex).mdecZAIKO = mudtStock(intIndex).mdecZAIKO Then

            gobjYOSAN.mudtYOSAN(intIndex).mblnSkipFlag = True
        Else
            gobjYOSAN.mudtYOSAN(intIndex).mblnSkipFlag = False
        End If

    End Sub
#End Region

#Region "◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆ 予算処理  ◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆"
#Region "BUYER"
    ''' <summary>
    ''' Buyer kind: sales, purchase and stock runs for the store with buyer filter 34, the progress
    ''' bar set to 6, 7 and 8 before each.
    ''' </summary>
    Private Sub subBUYER_YOSAN()
        With CntFP
            .mcntFPintPbar(1) = 6
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subUriage_buyer()

        With CntFP
            .mcntFPintPbar(1) = 7
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subSiire_buyer()

        With CntFP
            .mcntFPintPbar(1) = 8
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        Call subZaiko_buyer()

    End Sub

    ''' <summary>
    ''' Runs the shared aggregation form for last year's sales. The parameter arrays are reset by
    ''' subPara_new, taken out, given the filters and put back before ShowDialog; the result comes
    ''' back as output table 1 with its row count in mdecRec_Cnt_U. Filter 1 is last year's range
    ''' and filter 3 the single store.
    ''' </summary>
    Private Sub subUriage_buyer()

        Dim frmURIAGE As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_U = 0

        With frmURIAGE            ' 仮処理
            .subPara_new()
            .gintBaraType = 0

            .gintDataTableNo = 1            '出力データーテーブル№

            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(34).blnWhereFlag = True      '   担当者
            gPara基本(34).intGroup = 1
            ' From and To take the first and last entries of the staff list, so the filter spans
            ' every code between them.
            gPara基本(34).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
            gPara基本(34).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD

            gPara明細(2).blnGetFlag = True
            '   上記取得要素items算出用
            gPara明細(4).blnGetFlag = True
            gPara取得(51).blnGetFlag = True
            '---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable1 = .gudtOutTable_1
            mdecRec_Cnt_U = .gintRowCo
        End With
    End Sub

    ''' <summary>
    ''' Same run for last year's purchases into output table 2 and mdecRec_Cnt_S; only the requested
    ''' figure differs from the sales run.
    ''' </summary>
    Private Sub subSiire_buyer()

        Dim frmSIIRE As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_S = 0

        With frmSIIRE
            .subPara_new()

            .gintBaraType = 0
            .gintDataTableNo = 2
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(34).blnWhereFlag = True      '   担当者
            gPara基本(34).intGroup = 1
            gPara基本(34).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
            gPara基本(34).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD

            gPara明細(2).blnGetFlag = True
            '   上記取得要素items算出用
            gPara取得(53).blnGetFlag = True
            '---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable2 = .gudtOutTable_2
            mdecRec_Cnt_S = .gintRowCo
        End With
    End Sub


    ''' <summary>
    ''' Stock run into output table 3 and mdecRec_Cnt_Z. The date filter is switched off and both
    ''' bounds hold last year's end date; figure 41 is requested with seven component figures, each
    ''' given an intTotal41 weight of 1 except figure 11 with -1.
    ''' </summary>
    Private Sub subZaiko_buyer()

        Dim frmZaiko As Frm集計明細.mFrm集計明細 = gFrm集計明細

        mdecRec_Cnt_Z = 0

        With frmZaiko
            .subPara_new()

            .gintBaraType = 0
            .gintDataTableNo = 3
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(3).intGroup = 0
            gPara基本(1).blnWhereFlag = False       '   日付範囲 繰越在庫用
            gPara基本(1).intGroup = 1
            gPara基本(1).lngFrom = gintLastDate_T
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(34).blnWhereFlag = True      '   担当者
            gPara基本(34).intGroup = 1
            gPara基本(34).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
            gPara基本(34).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD

            .gPara取得(41).blnGetFlag = True
            '   上記取得要素items算出用
            .gPara取得(1).blnGetFlag = True
            .gPara取得(1).intTotal41 = 1
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1
            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = -1

            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1

            gPara明細(2).blnGetFlag = True


            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable3 = .gudtOutTable_3
            mdecRec_Cnt_Z = .gintRowCo
        End With

    End Sub
#End Region
#Region "TENPO"
    ''' <summary>
    ''' Store kind: the same three runs with only the date and store filters, since the grid has a
    ''' single row for the whole store.
    ''' </summary>
    Private Sub subTENPO_YOSAN()
        With CntFP
            .mcntFPintPbar(1) = 6
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subUriage_Tenpo()

        With CntFP
            .mcntFPintPbar(1) = 7
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subSiire_Tenpo()

        With CntFP
            .mcntFPintPbar(1) = 8
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subZaiko_Tenpo()
    End Sub

    ''' <summary>
    ''' Last year's sales for the store into table 1, filtered by date range and store only.
    ''' </summary>
    Private Sub subUriage_Tenpo()

        Dim frmURIAGE As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_U = 0

        With frmURIAGE            ' 仮処理
            .subPara_new()

            .gintBaraType = 0
            .gintDataTableNo = 1            '出力データーテーブル№
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara明細(2).blnGetFlag = True
            '   上記取得要素items算出用
            gPara明細(4).blnGetFlag = True
            gPara取得(51).blnGetFlag = True
            '---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable1 = .gudtOutTable_1
            mdecRec_Cnt_U = .gintRowCo

        End With

    End Sub

    ''' <summary>
    ''' Last year's purchases for the store into table 2, with the same two filters.
    ''' </summary>
    Private Sub subSiire_Tenpo()

        Dim frmSIIRE As Frm集計明細.mFrm集計明細 = gFrm集計明細

        mdecRec_Cnt_S = 0

        With frmSIIRE
            .subPara_new()

            .gintBaraType = 0
            .gintDataTableNo = 2
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara明細(2).blnGetFlag = True
            '   上記取得要素items算出用
            gPara取得(53).blnGetFlag = True
            '---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable2 = .gudtOutTable_2
            mdecRec_Cnt_S = .gintRowCo
        End With
    End Sub

    ''' <summary>
    ''' Stock for the store into table 3, with the date filter off and both bounds at last year's
    ''' end date.
    ''' </summary>
    Private Sub subZaiko_Tenpo()
        Dim frmZaiko As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_Z = 0

        With frmZaiko
            .subPara_new()

            .gintBaraType = 0
            .gintDataTableNo = 3
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = False       '   日付範囲 繰越在庫用
            gPara基本(1).lngFrom = gintLastDate_T
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            .gPara取得(41).blnGetFlag = True
            '   上記取得要素items算出用
            .gPara取得(1).blnGetFlag = True
            .gPara取得(1).intTotal41 = 1
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1
            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = -1

            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1

            gPara明細(2).blnGetFlag = True


            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable3 = .gudtOutTable_3
            mdecRec_Cnt_Z = .gintRowCo

        End With

    End Sub

#End Region

    ''' <summary>
    ''' The store kind has one grid row and is filled from single-row results; every other kind
    ''' matches result rows to grid rows by code.
    ''' </summary>
    Private Sub subLastYear()

        Select Case gintKUBN
            Case 4          '店舗

                subLastYear_2()

            Case Else

                subLastYear_1()

        End Select

    End Sub
#Region "昨年処理"
    ''' <summary>
    ''' For each result row, column 1 holds the code, looked up in the grid's CD column; the first
    ''' matching row takes the figure, and a result code with no grid row is dropped. Last year's
    ''' margin is URIALL_URKEI minus URIALL_DKEI: 800,000 and 560,000 give 240,000.
    ''' </summary>
    Private Sub subLastYear_1()
        Dim intIndex As Integer
        Dim intI, intZ As Integer

        Dim URIAGE As Integer
        Dim URI_ARARI As Integer
        Dim SIIRE As Integer
        Dim ZAIKO As Integer
        Dim CD As Integer

        ' The stored row count bounds the loop; a count of 0 gives 0 To -1, which runs no passes.
        For intI = 0 To CInt(mdecRec_Cnt_U - 1)
            With gDBTable1.Rows(intI)
                intIndex = .Item(1)
                URI_ARARI = .Item("URIALL_DKEI")        '粗利額
                URIAGE = .Item("URIALL_URKEI")          '売上
                For intZ = 0 To gintMAXCD
                    CD = mrsYOSAN.Item(intZ, "CD").Value

                    If intIndex = CD Then
                        mrsYOSAN.Item(intZ, "URIAGE_ZEN").Value = URIAGE
                        mrsYOSAN.Item(intZ, "ARARI_ZEN").Value = URIAGE - URI_ARARI
                        Exit For
                    End If
                Next

            End With
        Next

        ' Purchases take SIRALL_DKEI from table 2.
        For intI = 0 To CInt(mdecRec_Cnt_S - 1)
            With gDBTable2.Rows(intI)
                intIndex = .Item(1)
                SIIRE = .Item("SIRALL_DKEI")     '仕入
                For intZ = 0 To gintMAXCD
                    CD = mrsYOSAN.Item(intZ, "CD").Value

                    If intIndex = CD Then
                        mrsYOSAN.Item(intZ, "SIIRE_ZEN").Value = SIIRE

                        Exit For
                    End If
                Next

            End With
        Next

        ' Stock takes TOT1_DKEI from table 3.
        For intI = 0 To CInt(mdecRec_Cnt_Z - 1)
            With gDBTable3.Rows.Item(intI)
                intIndex = .Item(1)
                ZAIKO = .Item("TOT1_DKEI")        '在庫
                For intZ = 0 To gintMAXCD
                    CD = mrsYOSAN.Item(intZ, "CD").Value

                    If intIndex = CD Then
                        mrsYOSAN.Item(intZ, "ZAIKO_ZEN").Value = ZAIKO

                        Exit For
                    End If
                Next

            End With

        Next

    End Sub

    ''' <summary>
    ''' Writes into grid row intZ, which is never assigned and stays 0, the single row subKubn_tenpo
    ''' creates. A table holding any count of rows other than exactly one leaves that figure
    ''' untouched.
    ''' </summary>
    Private Sub subLastYear_2()
        Dim intZ As Integer

        Dim URIAGE As Integer
        Dim URI_ARARI As Integer
        Dim SIIRE As Integer
        Dim ZAIKO As Integer

        If gDBTable1.Rows.Count = 1 Then
            With gDBTable1.Rows(0)
                URI_ARARI = .Item("URIALL_DKEI") 'uriage
                URIAGE = .Item("URIALL_URKEI")
                mrsYOSAN.Item(intZ, "URIAGE_ZEN").Value = URIAGE
                mrsYOSAN.Item(intZ, "ARARI_ZEN").Value = URIAGE - URI_ARARI

            End With
        End If

        If gDBTable2.Rows.Count = 1 Then
            With gDBTable2.Rows(0)
                SIIRE = .Item("SIRALL_DKEI") 'siire 原価算入額
                mrsYOSAN.Item(intZ, "SIIRE_ZEN").Value = SIIRE
            End With
        End If

        If gDBTable3.Rows.Count = 1 Then
            With gDBTable3.Rows(0)
                ZAIKO = .Item("TOT1_DKEI")        '在庫
                mrsYOSAN.Item(intZ, "ZAIKO_ZEN").Value = ZAIKO

            End With
        End If
    End Sub
#End Region
#End Region

#Region "◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆ 予算処理  ◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆"
#Region "部門"
    ''' <summary>
    ''' Department kind: the three runs with filter 6 spanning the first to last code in gobjBUMON,
    ''' progress steps 6, 7 and 8 in between.
    ''' </summary>
    Private Function subBumon_Yosan() As Boolean

        With CntFP
            .mcntFPintPbar(1) = 6
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subUriage()

        With CntFP
            .mcntFPintPbar(1) = 7
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subSiire()

        With CntFP
            .mcntFPintPbar(1) = 8
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subZaiko()

    End Function

    ''' <summary>
    ''' Last year's sales for the store and departments into table 1; subLastYear_1 expects the code
    ''' of each result row in column 1.
    ''' </summary>
    Private Sub subUriage()

        Dim frmURIAGE As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_U = 0

        With frmURIAGE            ' 仮処理
            .subPara_new()
            .gintBaraType = 0

            .gintDataTableNo = 1            '出力データーテーブル№

            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(6).intGroup = 1
            gPara基本(6).blnWhereFlag = True      '   部門
            gPara基本(6).lngFrom = gobjBUMON.mudtBUMON(0).mintCD
            gPara基本(6).lngTo = gobjBUMON.mudtBUMON(gintMAXCD).mintCD
            gPara明細(2).blnGetFlag = True
            '   上記取得要素items算出用
            gPara明細(4).blnGetFlag = True
            gPara取得(51).blnGetFlag = True
            '---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable1 = .gudtOutTable_1
            mdecRec_Cnt_U = .gintRowCo
        End With


    End Sub

    ''' <summary>
    ''' Last year's purchases for the store and departments into table 2.
    ''' </summary>
    Private Sub subSiire()

        Dim frmSIIRE As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_S = 0

        With frmSIIRE
            .subPara_new()
            .gintBaraType = 0

            .gintDataTableNo = 2
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(6).blnWhereFlag = True      '   部門
            gPara基本(6).intGroup = 1
            gPara基本(6).lngFrom = gobjBUMON.mudtBUMON(0).mintCD
            gPara基本(6).lngTo = gobjBUMON.mudtBUMON(gintMAXCD).mintCD

            gPara明細(2).blnGetFlag = True
            '   上記取得要素items算出用
            gPara取得(53).blnGetFlag = True
            '---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable2 = .gudtOutTable_2
            mdecRec_Cnt_S = .gintRowCo
        End With
    End Sub


    ''' <summary>
    ''' Stock for the store and departments into table 3, with last year's end date as both bounds
    ''' of the switched-off date filter.
    ''' </summary>
    Private Sub subZaiko()

        Dim frmZaiko As Frm集計明細.mFrm集計明細 = gFrm集計明細

        mdecRec_Cnt_Z = 0

        With frmZaiko
            .subPara_new()

            .gintBaraType = 0
            .gintDataTableNo = 3
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得
            gPara基本(1).blnWhereFlag = False       '   日付範囲 繰越在庫用
            gPara基本(1).lngFrom = gintLastDate_T
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(6).blnWhereFlag = True      '   部門
            gPara基本(6).intGroup = 1
            gPara基本(6).lngFrom = gobjBUMON.mudtBUMON(0).mintCD
            gPara基本(6).lngTo = gobjBUMON.mudtBUMON(gintMAXCD).mintCD

            .gPara取得(41).blnGetFlag = True
            '   上記取得要素items算出用
            .gPara取得(1).blnGetFlag = True
            .gPara取得(1).intTotal41 = 1
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1
            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = -1

            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1

            gPara明細(2).blnGetFlag = True

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable3 = .gudtOutTable_3
            mdecRec_Cnt_Z = .gintRowCo

        End With

    End Sub

    Private Sub subZaiko2()
        gobjMySYSTM.fncZAIKO_CreateTransa(0, "")
    End Sub
#End Region

#Region " 仕入先"

    ''' <summary>
    ''' Supplier kind: the three runs with filter 7 spanning the first to last code in gobjSIIRE.
    ''' </summary>
    Private Function subSIIRE_Yosan() As Boolean

        With CntFP
            .mcntFPintPbar(1) = 6
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subUriage_S()

        With CntFP
            .mcntFPintPbar(1) = 7
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subSiire_S()

        With CntFP
            .mcntFPintPbar(1) = 8
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subZaiko_S()

    End Function


    ''' <summary>
    ''' Last year's sales for the store and suppliers into table 1.
    ''' </summary>
    Private Sub subUriage_S()

        Dim frmURIAGE As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_U = 0

        With frmURIAGE            ' 仮処理
            .subPara_new()
            .gintBaraType = 0


            .gintDataTableNo = 1            '出力データーテーブル№

            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(7).intGroup = 1
            gPara基本(7).blnWhereFlag = True      '   仕入
            gPara基本(7).lngFrom = gobjSIIRE.mudtSIIRE(0).mintCD
            gPara基本(7).lngTo = gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD
            gPara明細(2).blnGetFlag = True
            '   上記取得要素items算出用
            gPara明細(4).blnGetFlag = True
            gPara取得(51).blnGetFlag = True
            '---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable1 = .gudtOutTable_1
            mdecRec_Cnt_U = .gintRowCo

        End With

    End Sub

    ''' <summary>
    ''' Last year's purchases for the store and suppliers into table 2.
    ''' </summary>
    Private Sub subSiire_S()

        Dim frmSIIRE As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_S = 0

        With frmSIIRE
            .subPara_new()
            .gintBaraType = 0


            .gintDataTableNo = 2
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得
            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(7).intGroup = 1
            gPara基本(7).blnWhereFlag = True      '   仕入 inGroup is 0にするのを防ぐ
            gPara基本(7).lngFrom = gobjSIIRE.mudtSIIRE(0).mintCD
            gPara基本(7).lngTo = gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD

            gPara明細(2).blnGetFlag = True
            '   上記取得要素items算出用
            gPara取得(53).blnGetFlag = True
            '---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable2 = .gudtOutTable_2
            mdecRec_Cnt_S = .gintRowCo
        End With
    End Sub


    ''' <summary>
    ''' Stock for the store and suppliers into table 3.
    ''' </summary>
    Private Sub subZaiko_S()

        Dim frmZaiko As Frm集計明細.mFrm集計明細 = gFrm集計明細

        mdecRec_Cnt_Z = 0

        With frmZaiko
            .subPara_new()
            .gintBaraType = 0

            .gintDataTableNo = 3
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得
            gPara基本(1).blnWhereFlag = False       '   日付範囲 繰越在庫用
            gPara基本(1).lngFrom = gintLastDate_T
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(7).blnWhereFlag = True      '   仕入 inGroup is 0にするのを防ぐ
            gPara基本(7).intGroup = 1
            gPara基本(7).lngFrom = gobjSIIRE.mudtSIIRE(0).mintCD
            gPara基本(7).lngTo = gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD

            .gPara取得(41).blnGetFlag = True
            '   上記取得要素items算出用
            .gPara取得(1).blnGetFlag = True
            .gPara取得(1).intTotal41 = 1
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1
            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = -1

            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1

            gPara明細(2).blnGetFlag = True


            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable3 = .gudtOutTable_3
            mdecRec_Cnt_Z = .gintRowCo

        End With

    End Sub

#End Region
#Region " 担当者"

    ''' <summary>
    ''' Staff kind: the three runs with filter 11 spanning the first to last code in gobjTANTO.
    ''' </summary>
    Private Function subTANTO_Yosan() As Boolean

        With CntFP
            .mcntFPintPbar(1) = 6
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subUriage_t()

        With CntFP
            .mcntFPintPbar(1) = 7
            .cntsubFP_Disp(6)

            .Refresh()
        End With
        subSiire_t()

        With CntFP
            .mcntFPintPbar(1) = 8
            .cntsubFP_Disp(6)

            .Refresh()
        End With

        subZaiko_T()

    End Function

    ''' <summary>
    ''' Last year's sales for the store and staff codes into table 1.
    ''' </summary>
    Private Sub subUriage_t()

        Dim frmTAN_URI As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_U = 0

        With frmTAN_URI           ' 仮処理
            .subPara_new()
            .gintBaraType = 0


            .gintDataTableNo = 1            '出力データーテーブル№

            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得
            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(11).intGroup = 1
            gPara基本(11).blnWhereFlag = True      '   担当者
            gPara基本(11).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
            gPara基本(11).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD

            gPara明細(2).blnGetFlag = True

            '   上記取得要素items算出用
            gPara明細(4).blnGetFlag = True
            gPara取得(51).blnGetFlag = True
            ''---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable1 = .gudtOutTable_1
            mdecRec_Cnt_U = .gintRowCo
        End With

    End Sub

    ''' <summary>
    ''' Last year's purchases for the store and staff codes into table 2.
    ''' </summary>
    Private Sub subSiire_t()

        Dim frmTAN_SIIRE As Frm集計明細.mFrm集計明細 = gFrm集計明細
        mdecRec_Cnt_S = 0

        With frmTAN_SIIRE
            .subPara_new()
            .gintBaraType = 0


            .gintDataTableNo = 2
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = True      '   日付範囲
            gPara基本(1).lngFrom = gintLastDate_F
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(11).intGroup = 1
            gPara基本(11).blnWhereFlag = True      '    inGroup is 0にするのを防ぐ
            gPara基本(11).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
            gPara基本(11).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD

            gPara明細(2).blnGetFlag = True

            '   上記取得要素items算出用
            gPara取得(53).blnGetFlag = True
            ''---------------------------------

            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable2 = .gudtOutTable_2
            mdecRec_Cnt_S = .gintRowCo
        End With

    End Sub


    ''' <summary>
    ''' Stock for the store and staff codes into table 3.
    ''' </summary>
    Private Sub subZaiko_T()

        Dim frmtan_Zaiko As Frm集計明細.mFrm集計明細 = gFrm集計明細

        mdecRec_Cnt_Z = 0

        With frmtan_Zaiko
            .subPara_new()
            .gintBaraType = 0


            .gintDataTableNo = 3
            gPara基本 = .gPara基本
            gPara明細 = .gPara明細
            gPara取得 = .gPara取得

            gPara基本(1).blnWhereFlag = False       '   日付範囲 繰越在庫用
            gPara基本(1).lngFrom = gintLastDate_T
            gPara基本(1).lngTo = gintLastDate_T

            gPara基本(3).blnWhereFlag = True      '   店舗
            gPara基本(3).intGroup = 0
            gPara基本(3).lngFrom = gintTENPO
            gPara基本(3).lngTo = gintTENPO

            gPara基本(11).blnWhereFlag = True      '  inGroup is 0にするのを防ぐ
            gPara基本(11).intGroup = 1
            gPara基本(11).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
            gPara基本(11).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD

            .gPara取得(41).blnGetFlag = True
            '   上記取得要素items算出用
            .gPara取得(1).blnGetFlag = True
            .gPara取得(1).intTotal41 = 1
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1
            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = -1

            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1

            gPara明細(2).blnGetFlag = True


            .gPara基本 = gPara基本
            .gPara明細 = gPara明細
            .gPara取得 = gPara取得
            .ShowDialog()
            gDBTable3 = .gudtOutTable_3
            mdecRec_Cnt_Z = .gintRowCo

        End With

    End Sub

#End Region
#End Region

#Region "NM グロバール変数へ"

    ''' <summary>
    ''' Dispatches to the name-table loader for kinds 1 to 3; any other kind loads nothing.
    ''' </summary>
    Private Sub subGetNM(ByVal intKUBN As Integer)
        Select Case intKUBN

            Case 1          '部門
                Call subGetBUMON_NM()
            Case 2          '仕入
                Call subGetSIIRE_NM()
            Case 3          '担当者
                Call subGetTANTO_NM()
        End Select

    End Sub

    ''' <summary>
    ''' Gives gdtbBUMON an integer CD primary key and a text NM column, added only while the table
    ''' has no columns so repeated calls do not add them twice, then loads it for the company.
    ''' </summary>
    Private Sub subGetBUMON_NM()
        'サマリーデータセット用エリア確保
        Dim GetColumn(0) As System.Data.DataColumn

        If gdtbBUMON.Columns.Count = 0 Then

            GetColumn(0) = gdtbBUMON.Columns.Add("CD", GetType(Integer))
            gdtbBUMON.PrimaryKey = GetColumn
            gdtbBUMON.Columns.Add("NM", GetType(String))

        End If

        With gobjBUMON
            .mintKaisya = gintIni会社

            .fncSQL_DataTable_DataGridIndex_Get(gdtbBUMON)

        End With

    End Sub
    Private Sub subGetSIIRE_NM()
        'サマリーデータセット用エリア確保
        Dim GetColumn(0) As System.Data.DataColumn

        If gdtbSIIRE.Columns.Count = 0 Then

            GetColumn(0) = gdtbSIIRE.Columns.Add("CD", GetType(Integer))
            gdtbSIIRE.PrimaryKey = GetColumn
            gdtbSIIRE.Columns.Add("NM", GetType(String))

        End If

        With gobjSIIRE
            .mintKAISYA = gintIni会社

            .fncSQL_DataTable_DataGridIndex_Get(gdtbSIIRE)

        End With

    End Sub

    Private Sub subGetTANTO_NM()
        'サマリーデータセット用エリア確保
        Dim GetColumn(0) As System.Data.DataColumn

        If gdtbTANTO.Columns.Count = 0 Then

            GetColumn(0) = gdtbTANTO.Columns.Add("CD", GetType(Integer))
            gdtbTANTO.PrimaryKey = GetColumn
            gdtbTANTO.Columns.Add("NM", GetType(String))

        End If

        With gobjTANTO
            .mintKAISYA = gintIni会社

            .fncSQL_DataTable_DataGridIndex_Get(gdtbTANTO)

        End With

    End Sub
#End Region

    ''' <summary>
    ''' Writes the loaded budget. The mode falls back to the saved one if it reads 0, an optional
    ''' Yes/No confirmation follows, the grid is copied back except in delete mode, the keys go onto
    ''' gobjYOSAN and the mode's pre-check runs the write. Success leaves a message on the panel and
    ''' failure shows a box; answering No returns before the write.
    ''' </summary>
    Private Sub sub実行処理()
        Dim bln As Boolean
        Dim strMSG As String = ""

        ' The month is read again from the box so the write uses what is displayed.
        gintYYYYMM = CInt(txtYYYYMM.Text.Replace("/", ""))

        ' If the saved mode is 0 as well, no case below matches, bln stays False and the failure
        ' message appears.
        If mint処理区分 = 0 Then
            mint処理区分 = mint処理区分Stock
        End If

        ' Confirmation is asked only when gblnIni実行chk is set.
        If gblnIni実行chk = False Then
        Else
            If mint処理区分 = 1 Then
                strMSG = "　新規登録処理　を実行してもいいですか？　"
            ElseIf mint処理区分 = 2 Then
                strMSG = "　変更登録処理　を実行してもいいですか？　"
            ElseIf mint処理区分 = 3 Then
                strMSG = "　削除処理　を実行してもいいですか？　"
            End If
            Dim result As DialogResult = MessageBox.Show(strMSG, "確認", _
            MessageBoxButtons.YesNo)

            If result = DialogResult.No Then
                Return
            End If

        End If

        ' Delete writes nothing from the grid, so its values are not copied.
        If mint処理区分 <> 3 Then
            Call sub内容格納()
        End If


        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = gintTENPO
            .mintKUBN = gintKUBN
            .mlngCD = glngCD

            ' The record date is the start of the month's range from subGetDate.
            .mintYMD = gintDate_F
            .mintDate_F = gintDate_F
            .mintDate_T = gintDate_T
        End With

        Select Case mint処理区分
            Case 1
                bln = fnc新規前CHK()
                If bln = True Then
                    CntFP.mcntFPstrMsg = "店舗 : " & gintTENPO & "予算年月 : " & Format(gintYYYYMM, "####/##") & " を新規登録しました。"
                End If
            Case 2
                bln = fnc変更前CHK()
                If bln = True Then
                    CntFP.mcntFPstrMsg = "店舗 : " & gintTENPO & "予算年月 : " & Format(gintYYYYMM, "####/##") & " を変更登録しました。"
                End If

            Case 3
                bln = fnc削除前CHK()
                If bln = True Then
                    CntFP.mcntFPstrMsg = "店舗 : " & gintTENPO & "予算年月 : " & Format(gintYYYYMM, "####/##") & " を削除しました。"
                End If

        End Select

        If bln = True Then

        Else
            ' Reached when a pre-check refused or the write was rolled back.
            MsgBox("予算年月 : " & Format(gintYYYYMM, "####/##") & " の登録(削除)に失敗しました。")
        End If

        Call sub画面初期化()
    End Sub

#Region "◆◇◆◇◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆"
#Region "日割り新規前"
    ''' <summary>
    ''' Checks again just before creating: if the budget exists by now, nothing is written and False
    ''' comes back.
    ''' </summary>
    Private Function fnc新規前CHK() As Boolean
        Dim bln As Boolean

        bln = gobjYOSAN.fncYOSAN_Check(0)

        If bln = True Then
            MsgBox("すでに登録されています。" & vbNewLine & vbNewLine & _
                   "メンテナンス中に他で登録されたと思われます。", MsgBoxStyle.OkOnly, "警告")

            Return False

        Else

            Return fnc新規登録処理()

        End If

    End Function
#End Region

#Region "変更前処理"
    ''' <summary>
    ''' Sorts each changed row by how many records exist for its code: none becomes a new row, one
    ''' an update, and more than one asks whether to replace the daily budget, Yes writing it as new
    ''' and No skipping it. Rows flagged unchanged are not counted. A code with 3 existing records
    ''' answered No is left out of the write.
    ''' </summary>
    Private Function fnc変更前CHK() As Boolean
        Dim cd As Long
        Dim lng_COUNT As Long
        Dim intI As Integer
        Dim result As DialogResult


        ' UBound is gintMAXCD + 1, so the loop covers grid rows 0 to gintMAXCD.
        For intI = 0 To UBound(gobjYOSAN.mudtYOSAN) - 1

            gobjYOSAN.mlngCD = gobjYOSAN.mudtYOSAN(intI).mlngCD

            If gobjYOSAN.mudtYOSAN(intI).mblnSkipFlag = True Then
            Else
                cd = gobjYOSAN.mlngCD
                lng_COUNT = gobjYOSAN.fncYOSAN_COUNT(cd)
                If lng_COUNT = 0 Then
                    gobjYOSAN.mudtYOSAN(intI).mblnNewFlag = True
                ElseIf 1 = lng_COUNT Then
                    gobjYOSAN.mudtYOSAN(intI).mblnUpdFlag = True
                Else
                    result = CType(MsgBox("既に日割り予算があります。" & vbNewLine & vbNewLine & _
                       "   コード  No.   " & cd & "   この日割り予算を削除しますか。     ", MsgBoxStyle.YesNo, "問合せ"), DialogResult)

                    If result = DialogResult.Yes Then
                        gobjYOSAN.mudtYOSAN(intI).mblnNewFlag = True
                    Else
                        gobjYOSAN.mudtYOSAN(intI).mblnSkipFlag = True
                    End If

                End If
            End If
        Next intI
        Return fnc変更処理()


    End Function
#End Region

#Region "削除前処理"
    ''' <summary>
    ''' Deletes only when the budget still exists; otherwise warns and returns False.
    ''' </summary>
    Private Function fnc削除前CHK() As Boolean


        Dim bln As Boolean

        gobjYOSAN.mlngTANTO = glngIni担当者

        bln = gobjYOSAN.fncYOSAN_Check(0)

        If bln = True Then
            bln = fnc削除処理()
        Else
            MsgBox("すでに登録されています。" & vbNewLine & vbNewLine & _
                   "メンテナンス中に他で登録されたと思われます。", MsgBoxStyle.OkOnly, "警告")

            bln = False
        End If

        Return bln


    End Function
#End Region
#End Region

#Region "TRANSA"
#Region "新規登録処理"
    ''' <summary>
    ''' Sets keys, staff, terminal and the highest row index on gobjYOSAN and creates the records
    ''' with transaction code 1.
    ''' </summary>
    Private Function fnc新規登録処理() As Boolean

        gobjYOSAN.mlngTANTO = glngIni担当者

        gobjYOSAN.mintYYYYMM = gintYYYYMM

        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = gintTENPO
            .mintYMD = gintYMD
            .mintKUBN = gintKUBN
            .mintDate_F = gintDate_F
            .mintMAXCD = gintMAXCD
            .mintTNMTNO = gintIni端末
        End With

        ' The transaction's result is this method's result and decides between the success and
        ' failure messages in sub実行処理.
        Return gobjYOSAN.fncYOSANCreateTransa(1, "")
    End Function
#End Region

#Region "変更処理"
    ''' <summary>
    ''' Update write with transaction code 2; the new, update and skip flags set per row in
    ''' fnc変更前CHK go along in mudtYOSAN.
    ''' </summary>
    Private Function fnc変更処理() As Boolean

        gobjYOSAN.mlngTANTO = glngIni担当者

        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = gintTENPO
            .mintYMD = gintYMD
            .mintKUBN = gintKUBN
            .mintTNMTNO = gintIni端末
        End With

        gobjYOSAN.mintDate_F = gintDate_F
        Return gobjYOSAN.fncYOSANCreateTransa(2, "")
    End Function
#End Region

#Region "削除処理"
    ''' <summary>
    ''' Delete write with transaction code 3, keyed by company, store and yyyymm, with kind and
    ''' dates already set by sub実行処理.
    ''' </summary>
    Private Function fnc削除処理() As Boolean
        gobjYOSAN.mlngTANTO = glngIni担当者

        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = gintTENPO
            .mintYYYYMM = gintYYYYMM
        End With
        Return gobjYOSAN.fncYOSANCreateTransa(3, "")

    End Function
#End Region

#End Region

#Region "Date取得"
    ''' <summary>
    ''' Works out this month's date range from the company's closing day and fiscal start, taking
    ''' the month from txtYYYYMM, so the box must hold yyyy/mm. The start date also becomes gintYMD,
    ''' and last year's range is each bound minus 10000, which lowers the year part of a yyyymmdd
    ''' value by one and keeps month and day.
    ''' </summary>
    Private Sub subGetDate(ByVal intYMD As Integer)
        Dim intShimebi As Integer
        Dim intKishu As Integer
        Dim intKeyMonth As Integer          '抽出キー

        gobjSYSTM.subシステム_Clear_All()

        gobjSYSTM.mudtSYSTM(0).mintKAISYA = gintIni会社

        gobjSYSTM.fncシステム_get()

        ' CInt throws on an empty or non-numeric box once the slash is removed.
        intKeyMonth = CInt(txtYYYYMM.Text.Replace("/", ""))
        intShimebi = gobjSYSTM.mudtSYSTM(0).mintSIME
        intKishu = gobjSYSTM.mudtSYSTM(0).mintHAJIME

        gobj日付管理.mint締日 = intShimebi
        gobj日付管理.mint期首 = intKishu
        gobj日付管理.mintStart年月度 = intKeyMonth
        gobj日付管理.mintEnd年月度 = intKeyMonth

        Call gobj日付管理.Fnc年月範囲取得()

        gintDate_F = gobj日付管理.mintStart月日付
        gintDate_T = gobj日付管理.mintEnd月日付

        gintYMD = gintDate_F

        gintLastDate_F = gintDate_F - 10000
        gintLastDate_T = gintDate_T - 10000


    End Sub

#End Region
End Class
