' Stand-in for the suite's totals dialog (Frm集計明細), which can't be had here.
' ShowDialog shows no window: it sums the SYUKEI movements as the parameters ask, puts the result
' in the chosen output table and returns OK at once.
Imports Npgsql

Namespace Frm集計明細

    Public Structure Para基本
        Public blnWhereFlag As Boolean      ' 範囲で絞る
        Public intGroup As Integer          ' 1 で集計キーにする
        Public lngFrom As Long
        Public lngTo As Long
    End Structure

    Public Structure Para明細
        Public blnGetFlag As Boolean
    End Structure

    Public Structure Para取得
        Public blnGetFlag As Boolean
        Public intTotal41 As Integer        ' 在庫計(41)への掛け数 (0 は含めない)
    End Structure

    Public Class mFrm集計明細
        Inherits Form

        Public gPara基本() As Para基本
        Public gPara明細() As Para明細
        Public gPara取得() As Para取得
        Public gintBaraType As Integer
        Public gintDataTableNo As Integer
        Public gintRowCo As Integer
        Public gudtOutTable_1 As DataTable
        Public gudtOutTable_2 As DataTable
        Public gudtOutTable_3 As DataTable

        Public Sub subPara_new()
            gPara基本 = New Para基本(34) {}
            gPara明細 = New Para明細(4) {}
            gPara取得 = New Para取得(53) {}
        End Sub

        ' 基本の項目番号 → SYUKEI の列 (対象外は "")
        Private Function fnc列名(ByVal intI As Integer) As String
            Select Case intI
                Case 1 : Return "S_DATE"
                Case 3 : Return "TENPO"
                Case 6 : Return "BUMON"
                Case 7 : Return "SIIRE"
                Case 11 : Return "TANTO"
                Case 34 : Return "BUYER"
            End Select
            Return ""
        End Function

        Public Shadows Function ShowDialog() As DialogResult
            Dim dtb As New DataTable
            Dim cmd As New NpgsqlCommand
            Dim strSelect As String = "TENPO AS ""TENPO"""
            Dim strGroup As String = "TENPO"
            Dim strWhere As String = ""
            Dim str列 As String
            Dim strCase As String = ""
            Dim intI As Integer

            ' 絞り込みと集計キー (店舗は常に先頭)
            For intI = 0 To gPara基本.Length - 1
                str列 = fnc列名(intI)
                If str列 <> "" AndAlso gPara基本(intI).blnWhereFlag Then
                    strWhere &= " AND " & str列 & " BETWEEN @from" & intI & " AND @to" & intI
                    cmd.Parameters.AddWithValue("from" & intI, gPara基本(intI).lngFrom)
                    cmd.Parameters.AddWithValue("to" & intI, gPara基本(intI).lngTo)
                    If gPara基本(intI).intGroup = 1 AndAlso intI <> 3 Then
                        strSelect &= ", " & str列 & " AS """ & str列 & """"
                        strGroup &= ", " & str列
                    End If
                End If
            Next

            ' 取得項目ごとの列
            Dim lst項目 As New Collections.Generic.List(Of Integer)
            If gPara取得(51).blnGetFlag Then
                strSelect &= ", SUM(CASE WHEN KOMOKU = @k51 THEN URKEI ELSE 0 END) AS ""URIALL_URKEI""" &
                             ", SUM(CASE WHEN KOMOKU = @k51 THEN DKEI ELSE 0 END) AS ""URIALL_DKEI"""
                cmd.Parameters.AddWithValue("k51", 51)
                lst項目.Add(51)
            End If
            If gPara取得(53).blnGetFlag Then
                strSelect &= ", SUM(CASE WHEN KOMOKU = @k53 THEN DKEI ELSE 0 END) AS ""SIRALL_DKEI"""
                cmd.Parameters.AddWithValue("k53", 53)
                lst項目.Add(53)
            End If
            If gPara取得(41).blnGetFlag Then
                ' 在庫計: 基本(1).lngTo までの動きを intTotal41 倍して合計
                For intI = 0 To gPara取得.Length - 1
                    If gPara取得(intI).intTotal41 <> 0 Then
                        strCase &= " WHEN @k" & intI & " THEN @w" & intI
                        cmd.Parameters.AddWithValue("k" & intI, intI)
                        cmd.Parameters.AddWithValue("w" & intI, gPara取得(intI).intTotal41)
                        lst項目.Add(intI)
                    End If
                Next
                strSelect &= ", SUM(CASE WHEN S_DATE <= @to41 THEN DKEI * CASE KOMOKU" & strCase &
                             " ELSE 0 END ELSE 0 END) AS ""TOT1_DKEI"""
                cmd.Parameters.AddWithValue("to41", gPara基本(1).lngTo)
            End If
            cmd.Parameters.AddWithValue("items", lst項目.ToArray())

            cmd.CommandText = "SELECT " & strSelect & " FROM SYUKEI WHERE KOMOKU = ANY(@items)" & strWhere &
                              " GROUP BY " & strGroup & " ORDER BY " & strGroup

            Using con As NpgsqlConnection = fncDB接続()
                cmd.Connection = con
                Using adp As New NpgsqlDataAdapter(cmd)
                    adp.Fill(dtb)
                End Using
            End Using
            cmd.Dispose()

            Select Case gintDataTableNo
                Case 1 : gudtOutTable_1 = dtb
                Case 2 : gudtOutTable_2 = dtb
                Case 3 : gudtOutTable_3 = dtb
            End Select
            gintRowCo = dtb.Rows.Count

            Me.DialogResult = DialogResult.OK
            Return DialogResult.OK
        End Function

    End Class

End Namespace

' Shared by the stand-in dialogs: the database named by INI\MT1215.ini beside the exe.
Friend Module modStubDB

    Friend Function fncDB接続() As NpgsqlConnection
        Dim strPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "MT1215.ini")
        Dim strConn As String = ""
        For Each strLine As String In IO.File.ReadAllLines(strPath, System.Text.Encoding.GetEncoding("shift_jis"))
            If strLine.StartsWith("ConnectionString=") Then
                strConn = strLine.Substring("ConnectionString=".Length).Trim()
            End If
        Next
        Dim con As New NpgsqlConnection(strConn)
        con.Open()
        Return con
    End Function

End Module
