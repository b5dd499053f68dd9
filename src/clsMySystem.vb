''' <summary>
''' Builds Oracle SELECT text that totals stock quantity (ZAIKOSU) and a date (ZAIDATE) per store
''' and department from several tables, and runs statements inside a single transaction. The query
''' builders join in the globals gintTENPO, gintLastDate_F and the first and gintMAXCD entries of
''' gobjBUMON.mudtBUMON at call time, so these must be set before a query is built. The :name
''' placeholders stay in the text as written. fncZAIKO_CreateTransa opens mtrnOracle on the
''' inherited mcnnMate, then runs each statement through fncZAIKO_Write_Exec, which attaches that
''' transaction to the shared mcmdMate. It then commits and writes a log entry, or rolls back and
''' writes an error log.
''' </summary>
Public Class clsMySystem
    Inherits clsYOSAN.mclsYOSAN

    ''' <summary>
    ''' This prefix starts every normal and error log message written by fncZAIKO_CreateTransa.
    ''' </summary>
    Public mstrPGMID            As String = "clsYOSAN"   'ログ出力用

    Public Function fcFind_MAXDATE() As String
        ' Gives one value: the latest S_DATE among SITZM rows with KUBN 1. Rows with other KUBN
        ' count as 0, and the outer NVL gives 0 when there are no rows.
        fcFind_MAXDATE = "  SELECT" & _
                         " NVL(MAX(DECODE(A.KUBN, 1, (NVL(A.S_DATE, 0)), 0)), 0)" & _
                         "  FROM   SITZM  "
    End Function

    Public Function fcFind_URTZM() As String
        ' KUBN 1 quantities count as minus and KUBN 2 as plus, so totals of 5 and 3 give -5 + 3 =
        ' -2. Rows must fall after the F_SDATE cutoff and before gintLastDate_F.
        fcFind_URTZM = "      SELECT /*+ INDEX(A P_URTZM) */" & _
                       " NVL(A.TENPO,0)                   TENPO," & _
                       " NVL(A.BUMON,0)                   BUMON," & _
                       "  - NVL(SUM(DECODE(A.KUBN, 1,NVL(A.KOSU,0),0)),0) " & _
                       "  + NVL(SUM(DECODE(A.KUBN, 2,NVL(A.KOSU,0),0)),0)     AS ZAIKOSU," & _
                       "    0                                                 AS ZAIDATE" & _
                       " FROM   URTZM  A " & _
                       "  WHERE  A.S_DATE  >  F_SDATE(:ZS-DATE,A.TENPO,A.JAN)" & _
                       "    AND  A.S_DATE  <    " & gintLastDate_F & _
                       "    AND  A.TENPO    = " & gintTENPO & _
                       "    AND  A.BUMON   >=  " & gobjBUMON.mudtBUMON(0).mintCD & _
                       "    AND  A.BUMON   <= " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD & _
                       "    AND  A.MKUBN   IN  (0,2)" & _
                       " GROUP BY A.TENPO,A.BUMON"
    End Function

    Public Function fcFind_SITZM() As String
        ' The signs are the reverse of fcFind_URTZM: KUBN 1 totals 5 and KUBN 2 totals 3 give 2.
        ' ZAIDATE is the latest KUBN 1 date in each group.
        fcFind_SITZM = "      SELECT /*+ INDEX(A I_SITZM1) */" & _
                       " NVL(A.TENPO,0)                   TENPO," & _
                       " NVL(A.BUMON,0)                   BUMON," & _
                       "  + NVL(SUM(DECODE(A.KUBN, 1,NVL(A.KOSU,0),0)),0) " & _
                       "  - NVL(SUM(DECODE(A.KUBN, 2,NVL(A.KOSU,0),0)),0)     AS ZAIKOSU," & _
                       "    NVL(MAX(DECODE(A.KUBN, 1,(NVL(A.S_DATE,0)),0)),0) AS ZAIDATE" & _
                       " FROM   SITZM  A " & _
                       "  WHERE  A.S_DATE  >  F_SDATE(:ZS-DATE,A.TENPO,A.JAN)" & _
                       "    AND  A.S_DATE  <    " & gintLastDate_F & _
                       "    AND  A.TENPO    = " & gintTENPO & _
                       "    AND  A.BUMON   >=  " & gobjBUMON.mudtBUMON(0).mintCD & _
                       "    AND  A.BUMON   <= " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD & _
                       "    AND  A.MKUBN   IN  (0,2)" & _
                       " GROUP BY A.TENPO,A.BUMON"
    End Function
    'SITZMに含まれない伝票を拾う
    Public Function fcFind_IN_IDOTZ() As String
        ' ZAIKOSU is KUBN 12 minus KUBN 1 minus KUBN 11, so totals of 10, 2 and 3 give 5. Rows are
        ' grouped by the source store and department.
        fcFind_IN_IDOTZ = "  SELECT /*+ INDEX(A P_IDOTZ) */" & _
                          "   NVL(A.TENPO,0)                   TENPO," & _
                          "   NVL(A.BUMON,0)                   BUMON," & _
                          "   NVL(SUM(DECODE(A.KUBN,12,(NVL(A.KOSU,0)),0)),0) -" & _
                          "   NVL(SUM(DECODE(A.KUBN, 1,(NVL(A.KOSU,0)),0)),0) -" & _
                          "   NVL(SUM(DECODE(A.KUBN,11,(NVL(A.KOSU,0)),0)),0) " & _
                          "                                    ZAIKOSU," & _
                          "   0                                ZAIDATE" & _
                          "   FROM   IDOTZ  A,BUMON C " & _
                          "    WHERE  A.S_DATE  >  F_SDATE(:ZS-DATE,A.TENPO,A.JAN)" & _
                          "          AND  A.S_DATE  <    " & gintLastDate_F & _
                          "          AND  A.TENPO    =  " & gintTENPO & _
                          "          AND  A.BUMON   >=  " & gobjBUMON.mudtBUMON(0).mintCD & _
                          "          AND  A.BUMON   <= " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD & _
                          "          AND  A.TENPO    =   C.TENPO(+)" & _
                          "          AND  A.BUMON    =   C.CD(+)" & _
                          "          AND  A.MKUBN    IN  (0,2)" & _
                          "    GROUP BY A.TENPO,A.BUMON"
    End Function
    'SITZMに含まれない伝票を拾う
    Public Function fcFind_OUT_IDOTZ() As String
        ' Groups by the target store and department (ATEN, ABUMON), renamed TENPO and BUMON so the
        ' columns match the other queries. Only KUBN 1 quantities are summed, within the :S-SIIRE
        ' to :E-SIIRE range.
        fcFind_OUT_IDOTZ = "  SELECT /*+ INDEX(A P_IDOTZ) */" & _
                           " NVL(A.ATEN ,0)             AS      TENPO," & _
                           " NVL(A.ABUMON,0)            AS      BUMON," & _
                           " NVL(SUM(DECODE(A.KUBN, 1,(NVL(A.KOSU,0)),0)),0) " & _
                           "                            AS      ZAIKOSU," & _
                           " 0                          AS      ZAIDATE" & _
                           " FROM   IDOTZ  A,SYOHN B,BUMON C " & _
                           " WHERE  A.S_DATE  >  F_SDATE(:ZS-DATE,A.ATEN,A.JAN)" & _
                           "   AND  A.S_DATE  <  " & gintLastDate_F & _
                           "   AND  A.ATEN     = " & gintTENPO & _
                           "   AND  A.ABUMON  >= " & gobjBUMON.mudtBUMON(0).mintCD & _
                           "   AND  A.ABUMON  <= " & gobjBUMON.mudtBUMON(gintMAXCD).mintCD & _
                           "   AND  A.SIIRE   >=  :S-SIIRE" & _
                           "   AND  A.SIIRE   <=  :E-SIIRE" & _
                           "   AND  A.ATEN     =   B.TENPO(+)" & _
                           "   AND  A.JAN      =   B.JAN(+)" & _
                           "   AND  A.ATEN     =   C.TENPO(+)" & _
                           "   AND  A.ABUMON   =   C.CD(+)" & _
                           "   AND  A.MKUBN    IN  (0,2)" & _
                           " GROUP BY A.ATEN,A.ABUMON"
    End Function
    'ZAITZ内の検索条件で、在庫を計上ZAITZ分
    Public Function fcFind_ZAITZ() As String
        ' Unlike the other queries, S_DATE must equal the F_SDATE value, and every filter is a
        ' placeholder instead of a global value.
        fcFind_ZAITZ = " SELECT /*+ INDEX(A I_ZAITZ1) */" & _
                       " NVL(A.TENPO ,0)    AS TENPO," & _
                       " NVL(A.BUMON,0)     AS BUMON," & _
                       " NVL(SUM(NVL(A.TAKOSU,0)),0)   AS ZAIKOSU," & _
                       " 0                             AS ZAIDATE" & _
                       "  FROM   ZAITZ  A " & _
                       " WHERE  A.S_DATE  =  F_SDATE(:ZS-DATE,A.TENPO,A.JAN)" & _
                       " AND  A.TENPO    =  :S-TENPO" & _
                       " AND  A.BUMON   >=  :S-BUMON" & _
                       " AND  A.BUMON   <=  :E-BUMON" & _
                       " GROUP BY A.TENPO , A.BUMON "
    End Function

    '----------------------------------------------------------------
    '機能    :OracleTransaction を開始し、SQL文を実行してコミットする。
    '
    '       処理    ： =1  新規登録
    '               ： =2  一括更新登録
    '               ： =3  仮登録
    'パラメータ    :strSQL - 雛型SQL文
    '
    '----------------------------------------------------------------
    Public Function fncZAIKO_CreateTransa(ByVal 処理 As Integer, strSQL As String) As Boolean

        Dim i As Integer
        ' This is passed by value, so it stays 0 in this method whatever the executions add.
        Dim intRetYOSAN As Integer = 0

        ' Opened before Try and kept in the shared mtrnOracle, which fncZAIKO_Write_Exec reads, so
        ' it must exist before any execution.
        mtrnOracle = mcnnMate.BeginTransaction

        Try
            ' Replaces the strSQL passed in, so the SITZM query runs once before the loop starts.
            strSQL = fcFind_SITZM
            fncZAIKO_Write_Exec(strSQL, intRetYOSAN)

            ' Runs UBound(mudtYOSAN) times, for example i = 0 to 4 when UBound is 5. Only case 1
            ' executes SQL inside the loop.
            For i = 0 To UBound(mudtYOSAN) - 1
                Select Case 処理
                Case 1          '新規登録
                    strSQL = fcFind_SITZM
                    fncZAIKO_Write_Exec(strSQL, intRetYOSAN)
                Case 2          '一括更新登録

                Case 3          '仮登録

                End Select
            Next i

            ' The commit comes after all executions, so a log entry below is written only once the
            ' commit succeeds.
            mtrnOracle.Commit()

            If (処理 = 1) Then
                ' The "####/##" format splits the six digits, so 123456 is shown as "1234/56".
                mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターに新規登録しました。 担当者:" & mlngTANTO)
            ElseIf (処理 = 2) Then
                mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターに変更登録しました。 担当者:" & mlngTANTO)
            ElseIf (処理 = 3) Then
                mobjcommDB.psbログ出力(mstrPGMID & " 予算:" & Format(mintYYYYMM, "####/##") & " を予算マスターから削除しました。   担当者:" & mlngTANTO)
            End If
            fncZAIKO_CreateTransa = True

        Catch ex As Exception
            'トランザクションをロールバックする。
            mtrnOracle.Rollback()
            'エラーログの書込み
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            ' Any exception from an execution or the commit ends here. strSQL then holds the last
            ' text assigned, and that text is logged.
            fncZAIKO_CreateTransa = False
        End Try

        'データリーダーがオープンしている場合

        If drdMate.IsClosed = False Then
            ' This sits outside Try, so it runs whether the commit succeeded or not.
            drdMate.Close()
        End If


    End Function

    '---------------------------------------------------------------
    '機能    : トランザクション内でSQL文を実行する。
    '
    'パラメータ    : strSQL - SQL文
    '
    '---------------------------------------------------------------
    Public Function fncZAIKO_Write_Exec(ByVal strSQL As String, ByVal intRetYOSAN As Integer) As Boolean

        'OracleTransactionオブジェクトをOracleCommandのtransactionプロパティに接続する。
        With mcmdMate
            ' The one shared command object is reset for each statement.
            .CommandType = CommandType.Text
            .CommandText = strSQL
            .Connection = mcnnMate
        End With

        ' Binds the statement to the caller's transaction, so the caller's commit or rollback
        ' covers it.
        mcmdMate.Transaction = mtrnOracle
        ' ExecuteNonQuery returns the affected row count, which is added only to this local copy.
        ' Exceptions pass up to the caller's Catch.
        intRetYOSAN = intRetYOSAN + mcmdMate.ExecuteNonQuery()
    End Function

End Class
