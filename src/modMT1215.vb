Imports Npgsql

''' <summary>
''' Start of MT1215: the settings, the shared working values and objects, and Sub Main.
''' </summary>
Public Module modMT1215

#Region " 設定 (INI) "
    ''' <summary>
    ''' Filled only by subIni_Read. A key missing from the INI leaves its value at 0, Nothing or
    ''' False.
    ''' </summary>
    Public gintIni会社 As Integer
    Public gstrName As String
    Public gintIni店舗 As Integer
    Public gintIni端末 As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gintIni処理店舗 As Integer
    Public gintIni検索 As Integer
    Public gintIniSuperPassWord As Integer
    ''' <summary>
    ''' True only when the value is exactly "1".
    ''' </summary>
    Public gblnIni実行chk As Boolean
    Public gstrIniConnect As String
#End Region

#Region " プログラム "
    Public Const gstrPGMID As String = "MT1215"
    ''' <summary>
    ''' Stored without a trailing separator, so callers join paths with "\" or Path.Combine.
    ''' </summary>
    Public gstrAPL_PATH As String
    Public gstrVER As String
    ''' <summary>
    ''' Today as a yyyymmdd integer, fixed at startup.
    ''' </summary>
    Public gintSTART_Date As Integer
    Public gintMODE As Integer
    Public mint処理区分 As Integer

    '処理区分の色と表示
    Public ReadOnly gcolBフリー As Color = Color.LightGray
    Public ReadOnly gcolFフリー As Color = Color.Black
    Public ReadOnly gcolB新規 As Color = Color.FromArgb(192, 255, 192)
    Public ReadOnly gcolF新規 As Color = Color.DarkGreen
    Public ReadOnly gcolB変更 As Color = Color.FromArgb(192, 255, 255)
    Public ReadOnly gcolF変更 As Color = Color.Blue
    Public ReadOnly gcolB削除 As Color = Color.FromArgb(255, 192, 192)
    Public ReadOnly gcolF削除 As Color = Color.Red
    Public ReadOnly gcolB印字 As Color = Color.FromArgb(255, 255, 192)
    Public ReadOnly gcolF印字 As Color = Color.Brown
    Public Const gstrフリー処理 As String = "フリー処理"
    Public Const gstr新規処理 As String = "新規処理"
    Public Const gstr変更処理 As String = "変更処理"
    Public Const gstr削除処理 As String = "削除処理"
    Public Const gstr印字処理 As String = "印字処理"
#End Region

#Region " 作業領域 "
    Public gintTENPO As Integer
    Public gintKUBN As Integer
    Public gintYYYYMM As Integer
    Public gintYMD As Integer
    Public gintDate_F As Integer
    Public gintDate_T As Integer
    Public gintLastDate_F As Integer
    Public gintLastDate_T As Integer
    Public gintMAXCD As Integer
    Public gintMAXDATE As Integer
    Public glngCD As Long
    Public gstrNM As String
    Public gstrCDNM As String
    Public gdecURIAGE As Decimal
    Public gdecSIIRE As Decimal
    Public gdecARARI As Decimal
    Public gdecZAIKO As Decimal
    Public gDBTable1 As DataTable
    Public gDBTable2 As DataTable
    Public gDBTable3 As DataTable
    Public gdtbBUMON As New DataTable
    Public gdtbSIIRE As New DataTable
    Public gdtbTANTO As New DataTable
    Public gPara基本() As Frm集計明細.Para基本
    Public gPara明細() As Frm集計明細.Para明細
    Public gPara取得() As Frm集計明細.Para取得
#End Region

#Region " オブジェクト "
    ''' <summary>
    ''' The single connection, opened once in sub初期設定. clsYOSAN.mclsYOSAN copies this reference when
    ''' it is built.
    ''' </summary>
    Public gcnnMate As NpgsqlConnection
    Public gobjYOSAN As clsYOSAN.mclsYOSAN
    Public gobjMySYSTM As clsMySystem
    Public gobjTANTO As clsTANTO
    Public gobjTENPO As clsTENPO
    Public gobjBUMON As clsBUMON
    Public gobjSIIRE As clsSIIRE
    Public gobjSYSTM As clsSYSTM
    Public gobj日付管理 As cls日付管理
    Public gobjPassWord As FrmPassWord
    Public gFrm集計明細 As Frm集計明細.mFrm集計明細
#End Region

    ''' <summary>
    ''' Settings, the connection and the shared objects are all ready before the main form runs. An
    ''' exception in sub初期設定, such as a missing INI or a failed open, ends Main before any form
    ''' shows.
    ''' </summary>
    Public Sub Main()
        sub初期設定()
        Application.Run(New mFrmMT1215)
    End Sub

    ''' <summary>
    ''' Reads the settings beside the exe, opens the one connection and creates the shared objects.
    ''' </summary>
    Public Sub sub初期設定()
        ' Trimming the separator keeps paths built as gstrAPL_PATH & "\..." from doubling it.
        gstrAPL_PATH = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        gintSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        subIni_Read()

        ' The connection is opened before the objects are created. gobjYOSAN takes gcnnMate at
        ' construction and needs it already set.
        gcnnMate = New NpgsqlConnection(gstrIniConnect)
        gcnnMate.Open()

        gobjYOSAN = New clsYOSAN.mclsYOSAN
        gobjMySYSTM = New clsMySystem
        gobjTANTO = New clsTANTO
        gobjTENPO = New clsTENPO
        gobjBUMON = New clsBUMON
        gobjSIIRE = New clsSIIRE
        gobjSYSTM = New clsSYSTM
        gobj日付管理 = New cls日付管理
        gobjPassWord = New FrmPassWord
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
    End Sub

    ''' <summary>
    ''' INI\MT1215.ini (Shift_JIS): one 項目=値 per line; [sections] and ; comments are skipped.
    ''' </summary>
    Private Sub subIni_Read()
        Dim strFile As String = gstrAPL_PATH & "\INI\MT1215.ini"

        For Each strLine As String In IO.File.ReadAllLines(strFile, System.Text.Encoding.GetEncoding("Shift_JIS"))
            Dim intPos As Integer = strLine.IndexOf("=")
            ' IndexOf gives -1 when there is no '=' and 0 when '=' comes first; both are skipped.
            ' [sections] are skipped only because they contain no '='.
            If intPos < 1 OrElse strLine.StartsWith(";") Then
                Continue For
            End If
            ' Only the first '=' splits the line, so "a=b=c" gives the value "b=c".
            Dim strValue As String = strLine.Substring(intPos + 1).Trim
            ' Keys must match exactly after Trim, and unknown keys are ignored. A key seen twice
            ' keeps its last value. A non-numeric value for a numeric key makes CInt throw and
            ' stops startup.
            Select Case strLine.Substring(0, intPos).Trim
                Case "会社" : gintIni会社 = CInt(strValue)
                Case "会社名" : gstrName = strValue
                Case "店舗" : gintIni店舗 = CInt(strValue)
                Case "端末" : gintIni端末 = CInt(strValue)
                Case "担当者" : glngIni担当者 = CLng(strValue)
                Case "メンテMode" : gintIniメンテMode = CInt(strValue)
                Case "処理店舗" : gintIni処理店舗 = CInt(strValue)
                Case "検索" : gintIni検索 = CInt(strValue)
                Case "SuperPassWord" : gintIniSuperPassWord = CInt(strValue)
                Case "実行chk" : gblnIni実行chk = (strValue = "1")
                Case "ConnectionString" : gstrIniConnect = strValue
            End Select
        Next
    End Sub

End Module
