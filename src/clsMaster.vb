Imports Npgsql

''' <summary>
''' Reads the masters (TANTO, TENPO, BUMON, SIIRE, SYSTM) on the connection opened at start.
''' </summary>
Friend Module modMaster

    ''' <summary>
    ''' Runs strSQL with @p0, @p1, ... and returns its rows.
    ''' </summary>
    Friend Function fncMaster_Read(ByVal strSQL As String, ByVal ParamArray objPara() As Object) As DataTable
        Dim dtb As New DataTable
        ' The command runs on the shared gcnnMate connection; the Using blocks dispose of the
        ' command and the reader but leave that connection as it is.
        Using cmd As New NpgsqlCommand(strSQL, gcnnMate)
            ' Arguments are bound in order as p0, p1 and so on, matching @p0, @p1 in strSQL. With
            ' no arguments UBound gives −1 and nothing is bound.
            For i As Integer = 0 To UBound(objPara)
                cmd.Parameters.AddWithValue("p" & i, objPara(i))
            Next
            Using drd As NpgsqlDataReader = cmd.ExecuteReader()
                ' Each column takes the field's name and .NET type from the reader, so callers can
                ' read rows by name, for example row("NM").
                For i As Integer = 0 To drd.FieldCount - 1
                    dtb.Columns.Add(drd.GetName(i), drd.GetFieldType(i))
                Next
                Do While drd.Read()
                    Dim objRow(drd.FieldCount - 1) As Object
                    ' GetValues fills the array in field order, which matches the column order
                    ' built above.
                    drd.GetValues(objRow)
                    dtb.Rows.Add(objRow)
                Loop
            End Using
        End Using
        Return dtb
    End Function

    ''' <summary>
    ''' The company's codes from lngFrom to lngTo in code order (CD, NM).
    ''' </summary>
    Friend Function fncCD_Select(ByVal strTable As String, ByVal intKAISYA As Integer, ByVal lngFrom As Long, ByVal lngTo As Long) As DataTable
        ' The table name is placed in the SQL text itself, while the company and the range are
        ' bound as parameters. The callers in this file pass only fixed table names.
        Return fncMaster_Read("SELECT CD, NM FROM " & strTable & " WHERE KAISYA = @p0 AND CD BETWEEN @p1 AND @p2 ORDER BY CD", intKAISYA, lngFrom, lngTo)
    End Function

    ''' <summary>
    ''' The same codes as list entries made by fncEntry; intMax becomes the last index (−1 with none).
    ''' </summary>
    Friend Function fncCD_List(Of T)(ByVal strTable As String, ByVal intKAISYA As Integer, ByVal lngFrom As Long, ByVal lngTo As Long,
                                     ByRef intMax As Integer, ByVal fncEntry As Func(Of DataRow, T)) As T()
        Dim dtb As DataTable = fncCD_Select(strTable, intKAISYA, lngFrom, lngTo)
        ' With no rows intMax is −1, and Dim udtList(−1) makes an empty array, so the loop is
        ' skipped and an empty array comes back rather than Nothing.
        intMax = dtb.Rows.Count - 1
        Dim udtList(intMax) As T
        For i As Integer = 0 To intMax
            udtList(i) = fncEntry(dtb.Rows(i))
        Next
        Return udtList
    End Function

    ''' <summary>
    ''' Fills dtb's CD and NM columns with all the company's codes and names.
    ''' </summary>
    Friend Function fncDataTable_Get(ByVal strTable As String, ByVal intKAISYA As Integer, ByVal dtb As DataTable) As Boolean
        dtb.Clear()
        ' The full Long range means only the company filter applies. Rows.Add fills by position,
        ' so dtb's first two columns must be CD and NM, in that order.
        For Each row As DataRow In fncCD_Select(strTable, intKAISYA, Long.MinValue, Long.MaxValue).Rows
            dtb.Rows.Add(row("CD"), row("NM"))
        Next
        ' True comes back even when the company has no codes; a query error throws an exception
        ' instead of returning False.
        Return True
    End Function

End Module

''' <summary>担当者マスター</summary>
Public Class clsTANTO
    Public Structure udtTANTO
        Dim mlngCD As Long
        Dim mstrNM As String
    End Structure

    Public mintKAISYA As Integer
    Public mlngCD As Long
    Public mlngCD_from As Long
    Public mlngCD_to As Long
    Public mstrTANTO_Name As String
    Public mintPassWord As Integer
    Public mintLevel As Integer
    Public mudtTANTO() As udtTANTO

    Public Function fncTANTO_Check() As Boolean
        ' Company and code pick one person; only the first row is read.
        Dim dtb As DataTable = fncMaster_Read("SELECT NM, PASSWORD, LEVEL FROM TANTO WHERE KAISYA = @p0 AND CD = @p1", mintKAISYA, mlngCD)
        If dtb.Rows.Count = 0 Then
            Return False
        End If
        ' The Object values are converted to the field types when they are assigned, as late
        ' binding allows.
        mstrTANTO_Name = dtb.Rows(0)("NM")
        mintPassWord = dtb.Rows(0)("PASSWORD")
        mintLevel = dtb.Rows(0)("LEVEL")
        Return True
    End Function

    ''' <summary>intMax becomes the last index (−1 with none).</summary>
    Public Function fncTANTO_Select(ByRef intMax As Integer) As Boolean
        mudtTANTO = fncCD_List("TANTO", mintKAISYA, mlngCD_from, mlngCD_to, intMax,
                               Function(row) New udtTANTO With {.mlngCD = row("CD"), .mstrNM = row("NM")})
        ' True only when at least one code lies between mlngCD_from and mlngCD_to.
        Return intMax >= 0
    End Function

    Public Sub sub_Clear_All()
        ' Sets Nothing, not an empty array, so code that indexes mudtTANTO must check for Nothing
        ' first.
        mudtTANTO = Nothing
    End Sub

    Public Function fncSQL_DataTable_DataGridIndex_Get(ByVal dtb As DataTable) As Boolean
        Return fncDataTable_Get("TANTO", mintKAISYA, dtb)
    End Function
End Class

''' <summary>店舗マスター</summary>
Public Class clsTENPO
    Public Structure udtTENPO
        Dim mintCD As Integer
    End Structure

    Public mintKAISYA As Integer
    Public mintCD As Integer
    Public mstrTENPO_Name As String
    Public mudtTENPO() As udtTENPO

    Public Function fncTENPO_Check() As Boolean
        ' Looks up the store's name by company and code; False leaves mstrTENPO_Name unchanged.
        Dim dtb As DataTable = fncMaster_Read("SELECT NM FROM TENPO WHERE KAISYA = @p0 AND CD = @p1", mintKAISYA, mintCD)
        If dtb.Rows.Count = 0 Then
            Return False
        End If
        mstrTENPO_Name = dtb.Rows(0)("NM")
        Return True
    End Function
End Class

''' <summary>部門マスター</summary>
Public Class clsBUMON
    Public Structure udtBUMON
        Dim mintCD As Integer
        Dim mstrNM As String
    End Structure

    Public mintKaisya As Integer
    Public mintCD_from As Integer
    Public mintCD_to As Integer
    Public mudtBUMON() As udtBUMON

    ''' <summary>intMax becomes the last index (−1 with none).</summary>
    Public Function fncBUMON_Select(ByRef intMax As Integer) As Boolean
        ' The Integer bounds widen to Long for the shared list builder.
        mudtBUMON = fncCD_List("BUMON", mintKaisya, mintCD_from, mintCD_to, intMax,
                               Function(row) New udtBUMON With {.mintCD = row("CD"), .mstrNM = row("NM")})
        Return intMax >= 0
    End Function

    Public Sub sub部門_Clear_All()
        mudtBUMON = Nothing
    End Sub

    Public Function fncSQL_DataTable_DataGridIndex_Get(ByVal dtb As DataTable) As Boolean
        Return fncDataTable_Get("BUMON", mintKaisya, dtb)
    End Function
End Class

''' <summary>仕入先マスター</summary>
Public Class clsSIIRE
    Public Structure udtSIIRE
        Dim mintCD As Integer
        Dim mstrNM As String
    End Structure

    Public mintKAISYA As Integer
    Public mintCD_from As Integer
    Public mintCD_to As Integer
    Public mudtSIIRE() As udtSIIRE

    ''' <summary>intMax becomes the last index (−1 with none).</summary>
    Public Function fncSIIRE_Select(ByRef intMax As Integer) As Boolean
        mudtSIIRE = fncCD_List("SIIRE", mintKAISYA, mintCD_from, mintCD_to, intMax,
                               Function(row) New udtSIIRE With {.mintCD = row("CD"), .mstrNM = row("NM")})
        Return intMax >= 0
    End Function

    Public Sub sub_Clear_All()
        mudtSIIRE = Nothing
    End Sub

    Public Function fncSQL_DataTable_DataGridIndex_Get(ByVal dtb As DataTable) As Boolean
        Return fncDataTable_Get("SIIRE", mintKAISYA, dtb)
    End Function
End Class

''' <summary>システムマスター (締日と期首月)</summary>
Public Class clsSYSTM
    Public Structure udtSYSTM
        Dim mintKAISYA As Integer
        Dim mintSIME As Integer
        Dim mintHAJIME As Integer
    End Structure

    ''' <summary>
    ''' One entry at index 0 holds both the company to look up and the closing-day and start-month
    ''' values read back.
    ''' </summary>
    Public mudtSYSTM(0) As udtSYSTM

    Public Function fncシステム_get() As Boolean
        ' mudtSYSTM(0).mintKAISYA must be set before this call; it is the only filter.
        Dim dtb As DataTable = fncMaster_Read("SELECT SIME, HAJIME FROM SYSTM WHERE KAISYA = @p0", mudtSYSTM(0).mintKAISYA)
        If dtb.Rows.Count = 0 Then
            Return False
        End If
        mudtSYSTM(0).mintSIME = dtb.Rows(0)("SIME")
        mudtSYSTM(0).mintHAJIME = dtb.Rows(0)("HAJIME")
        Return True
    End Function

    Public Sub subシステム_Clear_All()
        ' A fresh one-element array also resets mintKAISYA to 0, so the company has to be set
        ' again before fncシステム_get.
        mudtSYSTM = New udtSYSTM(0) {}
    End Sub
End Class
