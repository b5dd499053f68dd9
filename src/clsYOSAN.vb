Imports Npgsql

Namespace clsYOSAN

    ''' <summary>
    ''' The budget master (YOSAN) of one company, store and type (mintKAISYA, mintTENPO, mintKUBN)
    ''' over the period mintDate_F to mintDate_T. A monthly budget is one row at the period's first
    ''' date; a daily split is one row per day.
    ''' </summary>
    Public Class mclsYOSAN

        ''' <summary>
        ''' One code's budget for the period. In mode 2 of fncYOSANCreateTransa, a row with
        ''' mblnSkipFlag is left alone, one with mblnUpdFlag is updated in place, and any other row
        ''' is deleted by code and inserted again. mintTENPO, mintKUBN and mintYMD are not read
        ''' there, because the keys come from the class fields.
        ''' </summary>
        Public Structure udtYOSAN
            Dim mintTENPO As Integer
            Dim mintKUBN As Integer
            Dim mintYMD As Integer
            Dim mlngCD As Long
            Dim mdecURIAGE As Decimal
            Dim mdecSIIRE As Decimal
            Dim mdecARARI As Decimal
            Dim mdecZAIKO As Decimal
            Dim mblnSkipFlag As Boolean
            Dim mblnNewFlag As Boolean
            Dim mblnUpdFlag As Boolean
        End Structure

        ''' <summary>
        ''' One day of a daily split. fnc予算日割_get fills the amounts by matching mintYMD.
        ''' fncCreateTransa writes mintYMD and the amounts of each element, but takes TNMTNO and
        ''' PGMID from element 0 alone.
        ''' </summary>
        Public Structure udtHIWARI
            Dim mintYMD As Integer
            Dim mstrYOUBI As String
            Dim mdecURIAGE As Decimal
            Dim mdecSIIRE As Decimal
            Dim mdecARARI As Decimal
            Dim mdecZAIKO As Decimal
            Dim mintTENPO As Integer
            Dim mintKUBN As Integer
            Dim mlngCD As Long
            Dim mintKAISYA As Integer
            Dim mintTNMTNO As Integer
            Dim mstrPGMID As String
        End Structure

        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintKUBN As Integer
        Public mintYYYYMM As Integer
        Public mlngCD As Long
        Public mintYMD As Integer
        Public mintDate_F As Integer
        Public mintDate_T As Integer
        Public mintMAXCD As Integer
        Public mintMAXDATE As Integer
        Public mintTNMTNO As Integer
        Public mlngTANTO As Long
        Public mstrYOUBI As String
        Public mbln有効() As Boolean
        ''' <summary>
        ''' fncYOSANCreateTransa walks this array from 0 To UBound - 1, so its last element is never
        ''' written.
        ''' </summary>
        Public mudtYOSAN() As udtYOSAN
        ''' <summary>
        ''' fncCreateTransa reads elements 0 To mintMAXDATE - 1, so the array needs at least
        ''' mintMAXDATE elements. fnc予算日割_get scans every element.
        ''' </summary>
        Public mudtHIWARI() As udtHIWARI

        ''' <summary>
        ''' The reference is taken when the object is built. sub初期設定 opens gcnnMate before it
        ''' creates gobjYOSAN, so this holds the open connection.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection = gcnnMate
        ''' <summary>
        ''' One command serves every query and write. subCommand resets its text, parameters and
        ''' transaction each time. Each reader from fncReader is closed before the next call, since
        ''' one connection carries one open reader at a time.
        ''' </summary>
        Public mcmdMate As New NpgsqlCommand
        Public mtrnOracle As NpgsqlTransaction
        Public drdMate As NpgsqlDataReader
        Public mobjcommDB As New mclscommDB

        Private Const mstrWHERE As String = " WHERE KAISYA = @p0 AND TENPO = @p1 AND KUBN = @p2 AND YMD BETWEEN @p3 AND @p4"
        Private Const mstrKEY As String = " FROM YOSAN" & mstrWHERE
        Private Const mstrINSERT As String = "INSERT INTO YOSAN (KAISYA, TENPO, KUBN, YMD, CD, URIAGE, SIIRE, ARARI, ZAIKO, TNMTNO, TANTO, PGMID)" & _
                                             " VALUES (@p0, @p1, @p2, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13)"

        '----------------------------------------------------------------
        '機能    : 期間内に予算があるか
        '----------------------------------------------------------------
        Public Function fncYOSAN_Check(ByVal intMode As Integer) As Boolean
            ' No CD filter here, so any code of this company, store and type dated inside the
            ' period counts.
            Return fncScalar("SELECT COUNT(*)" & mstrKEY) > 0
        End Function

        '----------------------------------------------------------------
        '機能    : コード mlngCD の期間合計を mudtYOSAN(intI) へ
        '----------------------------------------------------------------
        Public Function fnc予算_get(ByVal intI As Integer) As Boolean
            ' COALESCE turns the SUM of no rows into 0, so GetDecimal never meets NULL. Summing
            ' over the whole period gives the same totals whether the code has one monthly row or
            ' one row per day.
            fncReader("SELECT COALESCE(SUM(URIAGE), 0), COALESCE(SUM(SIIRE), 0), COALESCE(SUM(ARARI), 0), COALESCE(SUM(ZAIKO), 0)" & mstrKEY & " AND CD = @p5", mlngCD)
            ' An aggregate without GROUP BY always returns exactly one row, so the result of Read
            ' is not checked.
            drdMate.Read()
            With mudtYOSAN(intI)
                .mlngCD = mlngCD
                .mdecURIAGE = drdMate.GetDecimal(0)
                .mdecSIIRE = drdMate.GetDecimal(1)
                .mdecARARI = drdMate.GetDecimal(2)
                .mdecZAIKO = drdMate.GetDecimal(3)
            End With
            drdMate.Close()
            Return True
        End Function

        '----------------------------------------------------------------
        '機能    : コードの期間内の件数 (0 なし 1 月予算 2 以上 日割)
        '----------------------------------------------------------------
        Public Function fncYOSAN_COUNT(ByVal lngCD As Long) As Long
            ' COUNT(*) comes back as a 64-bit value, which CLng takes as it is. A code with a
            ' daily split counts one row per day stored.
            Return fncScalar("SELECT COUNT(*)" & mstrKEY & " AND CD = @p5", lngCD)
        End Function

        Public Function fnc予算日割_COUNT(ByVal lngCD As Long) As Long
            Return fncYOSAN_COUNT(lngCD)
        End Function

        '----------------------------------------------------------------
        '機能    : コード mlngCD の日割を、日付の合う mudtHIWARI へ
        '----------------------------------------------------------------
        Public Function fnc予算日割_get(ByVal intMode As Integer) As Boolean
            Dim intI As Integer

            ' For each stored row, the whole of mudtHIWARI is scanned for the same date. Days with
            ' no stored row keep whatever values the array already held.
            fncReader("SELECT YMD, URIAGE, SIIRE, ARARI, ZAIKO" & mstrKEY & " AND CD = @p5", mlngCD)
            Do While drdMate.Read()
                For intI = 0 To UBound(mudtHIWARI)
                    ' GetInt32 needs the YMD column to be a 32-bit integer.
                    If mudtHIWARI(intI).mintYMD = drdMate.GetInt32(0) Then
                        mudtHIWARI(intI).mdecURIAGE = drdMate.GetDecimal(1)
                        mudtHIWARI(intI).mdecSIIRE = drdMate.GetDecimal(2)
                        mudtHIWARI(intI).mdecARARI = drdMate.GetDecimal(3)
                        mudtHIWARI(intI).mdecZAIKO = drdMate.GetDecimal(4)
                    End If
                Next
            Loop
            drdMate.Close()
            Return True
        End Function

        '----------------------------------------------------------------
        '機能    : intYMD の曜日を mstrYOUBI へ。戻り値は intYMD から mintDate_T までの日数
        '----------------------------------------------------------------
        Public Function fnc曜日(ByVal intYMD As Integer) As Integer
            ' yyyymmdd is split by integer division: \ 10000 gives the year, (\ 100) Mod 100 the
            ' month and Mod 100 the day.
            Dim datF As Date = DateSerial(intYMD \ 10000, (intYMD \ 100) Mod 100, intYMD Mod 100)
            Dim datT As Date = DateSerial(mintDate_T \ 10000, (mintDate_T \ 100) Mod 100, mintDate_T Mod 100)

            ' DayOfWeek runs from Sunday = 0 to Saturday = 6, which matches the string's order
            ' beginning at 日.
            mstrYOUBI = "日月火水木金土".Substring(datF.DayOfWeek, 1)
            ' The + 1 counts both ends. From the 25th to the 31st of one month gives 6 + 1 = 7. A
            ' date after mintDate_T gives 0 or less.
            Return CInt(DateDiff(DateInterval.Day, datF, datT)) + 1
        End Function

        '----------------------------------------------------------------
        '機能    : トランザクションで予算を書き込む。
        '
        '       処理    ： =1  新規登録 (mudtYOSAN の各コードの月予算)
        '               ： =2  変更登録 (mblnNewFlag は入れ直し、mblnUpdFlag は更新)
        '               ： =3  削除 (店舗・区分の期間内すべて)
        '----------------------------------------------------------------
        Public Function fncYOSANCreateTransa(ByVal 処理 As Integer, strSQL As String) As Boolean
            Dim i As Integer
            Dim str処理() As String = {"", "に新規登録しました。", "に変更登録しました。", "から削除しました。  "}

            ' The transaction is opened on the shared connection. fncYOSAN_Write_Exec attaches it
            ' to each statement, because subCommand clears it.
            mtrnOracle = mcnnMate.BeginTransaction

            Try
                ' Mode 3 removes every code of the store and type in the period with one
                ' statement. In the loop below, no branch writes for mode 3.
                If 処理 = 3 Then
                    strSQL = "DELETE" & mstrKEY
                    fncYOSAN_Write_Exec(strSQL)
                End If

                For i = 0 To UBound(mudtYOSAN) - 1
                    With mudtYOSAN(i)
                        ' An empty branch: a skipped row writes nothing.
                        If 処理 = 2 And .mblnSkipFlag Then
                        ElseIf 処理 = 2 And .mblnUpdFlag Then
                            ' The WHERE clause has no YMD of its own beyond the period. If the
                            ' code has a daily split, every one of its days gets these same
                            ' amounts.
                            strSQL = "UPDATE YOSAN SET URIAGE = @p6, SIIRE = @p7, ARARI = @p8, ZAIKO = @p9, TNMTNO = @p10, TANTO = @p11, PGMID = @p12" & _
                                     mstrWHERE & " AND CD = @p5"
                            fncYOSAN_Write_Exec(strSQL, .mlngCD, .mdecURIAGE, .mdecSIIRE, .mdecARARI, .mdecZAIKO, mintTNMTNO, mlngTANTO, gstrPGMID)
                        ElseIf 処理 <> 3 Then
                            ' In mode 2, deleting the code's rows first replaces a daily split
                            ' with a single monthly row. Mode 1 inserts without deleting.
                            If 処理 = 2 Then
                                strSQL = "DELETE" & mstrKEY & " AND CD = @p5"
                                fncYOSAN_Write_Exec(strSQL, .mlngCD)
                            End If
                            strSQL = mstrINSERT
                            ' Every code is inserted at the same mintYMD, the date of the monthly
                            ' row.
                            fncYOSAN_Write_Exec(strSQL, mintYMD, .mlngCD, .mdecURIAGE, .mdecSIIRE, .mdecARARI, .mdecZAIKO, mintTNMTNO, mlngTANTO, gstrPGMID)
                        End If
                    End With
                Next i

                ' Commit comes only after every statement has run. An exception anywhere,
                ' including in the mode 3 delete, rolls all of them back.
                mtrnOracle.Commit()

                ' For an integer, "####/##" keeps the slash literally. A six-digit yyyymm shows as
                ' four digits, a slash, then two digits.
                mobjcommDB.psbログ出力(gstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスター" & str処理(処理) & " 担当者:" & mlngTANTO)
                fncYOSANCreateTransa = True

            Catch ex As Exception
                'トランザクションをロールバックする。
                mtrnOracle.Rollback()
                'エラーログの書込み
                mobjcommDB.psbログ出力ERR(gstrPGMID, strSQL, ex)
                ' strSQL in the log above is the last statement that was tried.
                fncYOSANCreateTransa = False
            End Try

        End Function

        '----------------------------------------------------------------
        '機能    : トランザクションでコード mlngCD の日割 (mudtHIWARI 0 To mintMAXDATE - 1) を書き込む。
        '----------------------------------------------------------------
        Public Function fncCreateTransa(ByVal 処理 As Integer, strSQL As String) As Boolean
            Dim i As Integer

            mtrnOracle = mcnnMate.BeginTransaction

            Try
                ' Removes the code's monthly row or earlier daily rows in the period before the
                ' days are inserted again, all in one transaction.
                strSQL = "DELETE" & mstrKEY & " AND CD = @p5"
                fncYOSAN_Write_Exec(strSQL, mlngCD)

                For i = 0 To mintMAXDATE - 1
                    With mudtHIWARI(i)
                        strSQL = mstrINSERT
                        fncYOSAN_Write_Exec(strSQL, .mintYMD, mlngCD, .mdecURIAGE, .mdecSIIRE, .mdecARARI, .mdecZAIKO, _
                                            mudtHIWARI(0).mintTNMTNO, mlngTANTO, mudtHIWARI(0).mstrPGMID)
                    End With
                Next i

                mtrnOracle.Commit()

                mobjcommDB.psbログ出力(gstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " コード:" & mlngCD & " を予算マスターに日別登録しました。 担当者:" & mlngTANTO)
                fncCreateTransa = True

            Catch ex As Exception
                mtrnOracle.Rollback()
                mobjcommDB.psbログ出力ERR(gstrPGMID, strSQL, ex)
                fncCreateTransa = False
            End Try

        End Function

        '---------------------------------------------------------------
        '機能    : トランザクション内でSQL文を実行する。@p0-@p4 はキーと期間、続きは objPara
        '---------------------------------------------------------------
        Private Function fncYOSAN_Write_Exec(ByVal strSQL As String, ByVal ParamArray objPara() As Object) As Integer
            ' The transaction must be set after subCommand, which resets it to Nothing. The
            ' affected-row count returned here is not used by the callers.
            subCommand(strSQL, objPara)
            mcmdMate.Transaction = mtrnOracle
            Return mcmdMate.ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' Runs outside any transaction. It is used only for COUNT queries, whose result converts
        ''' directly to Long.
        ''' </summary>
        Private Function fncScalar(ByVal strSQL As String, ByVal ParamArray objPara() As Object) As Long
            subCommand(strSQL, objPara)
            Return CLng(mcmdMate.ExecuteScalar())
        End Function

        ''' <summary>
        ''' drdMate is left open. The caller reads it and must close it before the shared command
        ''' runs again.
        ''' </summary>
        Private Sub fncReader(ByVal strSQL As String, ByVal ParamArray objPara() As Object)
            subCommand(strSQL, objPara)
            drdMate = mcmdMate.ExecuteReader()
        End Sub

        Private Sub subCommand(ByVal strSQL As String, ByVal objPara() As Object)
            ' Rebuilt on every call, so the key fields must be set before any query.
            Dim objKey() As Object = {mintKAISYA, mintTENPO, mintKUBN, mintDate_F, mintDate_T}
            Dim i As Integer

            With mcmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
                .Transaction = Nothing
                .Parameters.Clear()
                For i = 0 To UBound(objKey)
                    .Parameters.AddWithValue("p" & i, objKey(i))
                Next
                ' With no extra arguments the ParamArray is empty and UBound is -1, so this loop
                ' is skipped. objPara(0) becomes p5.
                For i = 0 To UBound(objPara)
                    .Parameters.AddWithValue("p" & (i + 5), objPara(i))
                Next
            End With
        End Sub

    End Class

    ''' <summary>
    ''' Log lines in LOG\ beside the exe, one file a day.
    ''' </summary>
    Public Class mclscommDB

        Public Sub psbログ出力(ByVal strMsg As String)
            ' CreateDirectory does nothing if LOG already exists. AppendAllText creates the day's
            ' file on its first line.
            Dim strPath As String = IO.Path.Combine(gstrAPL_PATH, "LOG")
            IO.Directory.CreateDirectory(strPath)
            IO.File.AppendAllText(IO.Path.Combine(strPath, gstrPGMID & "_" & Format(Now, "yyyyMMdd") & ".log"), _
                                  Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & strMsg & vbCrLf)
        End Sub

        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal ex As Exception)
            ' A missing exception gives an empty message. The SQL text is logged without its
            ' parameter values.
            psbログ出力(strPGMID & " エラー SQL:" & strSQL & " " & If(ex Is Nothing, "", ex.Message))
        End Sub

    End Class

End Namespace
