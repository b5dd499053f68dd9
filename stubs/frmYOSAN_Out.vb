' Stand-in for the suite's master output / search dialog (frmYOSAN_Out), which can't be had here.
' It lists the company's budget rows (YOSAN) within the given conditions. Mode 1 writes them to a
' CSV file in OUT\ beside the exe (F12 / 出力); with mbln選択 a row is chosen by double-click,
' Enter or 選択, which sets mblnOutFlag and closes.
Imports Npgsql

Namespace frmYOSAN_Out

    Public Class mFrmYOSAN_OUT
        Inherits Form

        Public mintInMode As Integer            ' 1 出力
        Public mintInMaster As Integer          ' どの値でも予算マスタを一覧する
        Public mintInKaisya As Integer
        Public mblnIn有効(50) As Boolean

        Public mblnInCond1_Flag As Boolean      ' 店舗
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean      ' 区分
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mlngInCond3_From As Long         ' 年月日 (0 は条件なし)
        Public mlngInCond3_To As Long

        Public mbln選択 As Boolean               ' 検索として開く
        Public mblnOutFlag As Boolean           ' 行が選ばれた

        Private mdtbYOSAN As DataTable
        Private WithEvents dgvYOSAN As New DataGridView
        Private WithEvents btn閉じる As New Button
        Private WithEvents btn選択 As New Button
        Private WithEvents btn出力 As New Button
        Private lblCond1 As New Label
        Private lblCond2 As New Label
        Private lblCond3 As New Label
        Private lbl出力 As New Label

        Public Sub New()
            Dim pnl条件 As New Panel
            Dim pnlボタン As New FlowLayoutPanel

            Me.ClientSize = New Size(900, 500)
            Me.StartPosition = FormStartPosition.CenterScreen

            With dgvYOSAN
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
            End With

            pnl条件.Dock = DockStyle.Top
            pnl条件.Height = 36
            lblCond1.SetBounds(10, 10, 220, 20)
            lblCond2.SetBounds(240, 10, 200, 20)
            lblCond3.SetBounds(450, 10, 300, 20)
            pnl条件.Controls.AddRange(New Control() {lblCond1, lblCond2, lblCond3})

            pnlボタン.Dock = DockStyle.Bottom
            pnlボタン.Height = 50
            pnlボタン.Padding = New Padding(7)
            btn閉じる.Size = New Size(100, 30)
            btn閉じる.Text = "F1 閉じる"
            btn選択.Size = New Size(100, 30)
            btn選択.Text = "選択"
            btn出力.Size = New Size(100, 30)
            btn出力.Text = "F12 出力"
            lbl出力.AutoSize = True
            lbl出力.Margin = New Padding(10, 10, 3, 3)
            pnlボタン.Controls.AddRange(New Control() {btn閉じる, btn選択, btn出力, lbl出力})

            ' 一覧を先に加えて残りを埋めさせる
            Me.Controls.Add(dgvYOSAN)
            Me.Controls.Add(pnl条件)
            Me.Controls.Add(pnlボタン)
        End Sub

        Public Shadows Function ShowDialog() As DialogResult
            mblnOutFlag = False
            Me.DialogResult = DialogResult.None
            lbl出力.Text = ""
            Me.Text = If(mintInMode = 1, "予算マスタ 出力", If(mbln選択, "予算マスタ 検索", "予算マスタ"))
            btn出力.Visible = (mintInMode = 1)
            btn選択.Visible = mbln選択

            lblCond1.Visible = mblnInCond1_Flag
            lblCond1.Text = mstrInCond1_Name & " " & mlngInCond1_From & " ～ " & mlngInCond1_To
            lblCond2.Visible = mblnInCond2_Flag
            lblCond2.Text = mstrInCond2_Name & " " & mlngInCond2_From & " ～ " & mlngInCond2_To
            lblCond3.Visible = (mlngInCond3_From <> 0 OrElse mlngInCond3_To <> 0)
            lblCond3.Text = "年月日 " & mlngInCond3_From & " ～ " & mlngInCond3_To

            subYOSAN_Get()
            Return MyBase.ShowDialog()
        End Function

        Private Sub subYOSAN_Get()
            Dim strSQL As String = "SELECT KAISYA AS ""KAISYA"", TENPO AS ""TENPO"", KUBN AS ""KUBN"", CD AS ""CD""," &
                                   " YMD AS ""YMD"", URIAGE AS ""URIAGE"", SIIRE AS ""SIIRE"", ARARI AS ""ARARI""," &
                                   " ZAIKO AS ""ZAIKO"", TNMTNO AS ""TNMTNO"", TANTO AS ""TANTO"", PGMID AS ""PGMID""" &
                                   " FROM YOSAN WHERE KAISYA = @kaisya"
            mdtbYOSAN = New DataTable
            Using con As NpgsqlConnection = fncDB接続(), cmd As New NpgsqlCommand("", con)
                cmd.Parameters.AddWithValue("kaisya", mintInKaisya)
                If mblnInCond1_Flag Then
                    strSQL &= " AND TENPO BETWEEN @from1 AND @to1"
                    cmd.Parameters.AddWithValue("from1", mlngInCond1_From)
                    cmd.Parameters.AddWithValue("to1", mlngInCond1_To)
                End If
                If mblnInCond2_Flag Then
                    strSQL &= " AND KUBN BETWEEN @from2 AND @to2"
                    cmd.Parameters.AddWithValue("from2", mlngInCond2_From)
                    cmd.Parameters.AddWithValue("to2", mlngInCond2_To)
                End If
                If mlngInCond3_From <> 0 OrElse mlngInCond3_To <> 0 Then
                    strSQL &= " AND YMD BETWEEN @from3 AND @to3"
                    cmd.Parameters.AddWithValue("from3", mlngInCond3_From)
                    cmd.Parameters.AddWithValue("to3", mlngInCond3_To)
                End If
                cmd.CommandText = strSQL & " ORDER BY TENPO, KUBN, CD, YMD"
                Using adp As New NpgsqlDataAdapter(cmd)
                    adp.Fill(mdtbYOSAN)
                End Using
            End Using
            dgvYOSAN.DataSource = mdtbYOSAN
        End Sub

        ' 一覧を OUT\YOSAN_yyyyMMddHHmmss.csv (Shift_JIS) に書く
        Private Sub sub出力()
            Dim strDir As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OUT")
            Dim strName As String = "YOSAN_" & Now.ToString("yyyyMMddHHmmss") & ".csv"
            Dim strItem As New Collections.Generic.List(Of String)

            IO.Directory.CreateDirectory(strDir)
            Using sw As New IO.StreamWriter(IO.Path.Combine(strDir, strName), False, System.Text.Encoding.GetEncoding("shift_jis"))
                For Each col As DataColumn In mdtbYOSAN.Columns
                    strItem.Add(col.ColumnName)
                Next
                sw.WriteLine(String.Join(",", strItem))
                For Each row As DataRow In mdtbYOSAN.Rows
                    strItem.Clear()
                    For Each obj As Object In row.ItemArray
                        strItem.Add(obj.ToString())
                    Next
                    sw.WriteLine(String.Join(",", strItem))
                Next
            End Using
            lbl出力.Text = "出力しました: " & strName
        End Sub

        Private Sub sub選択()
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.F1, Keys.Escape
                    Me.Close()
                    Return True
                Case Keys.F12
                    If mintInMode = 1 Then sub出力()
                    Return True
                Case Keys.Enter
                    If mbln選択 AndAlso dgvYOSAN.Focused AndAlso dgvYOSAN.CurrentRow IsNot Nothing Then
                        sub選択()
                        Return True
                    End If
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub dgvYOSAN_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvYOSAN.CellDoubleClick
            If mbln選択 AndAlso e.RowIndex >= 0 Then sub選択()
        End Sub

        Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
            Me.Close()
        End Sub

        Private Sub btn選択_Click(sender As Object, e As EventArgs) Handles btn選択.Click
            If dgvYOSAN.CurrentRow IsNot Nothing Then sub選択()
        End Sub

        Private Sub btn出力_Click(sender As Object, e As EventArgs) Handles btn出力.Click
            sub出力()
        End Sub

    End Class

End Namespace
