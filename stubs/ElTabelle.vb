' Stand-in for the multi-row grid control (MultiRowSheet) that MT1215's forms use, which can't be had here.
' A DataGridView with one row per record and one column per template cell; only what MT1215's forms use.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    Public Enum MKeyAction
        NextMCell
        NextColumn
    End Enum

    Public Enum DirectionMode
        None = 0        ' False もこれになる
        Horizontal = 1
    End Enum

    Public Enum EditType
        TextEdit
        OLECombo
    End Enum

    Public Class MLeaveCellEventArgs
        Inherits CancelEventArgs
    End Class

    Public Class MRowInsertedEventArgs
        Inherits EventArgs
    End Class

    ' テンプレートのセル1個: キー、見出し、種類（number / text / button）、幅、読み取り専用
    Friend Class TemplateCell
        Friend Key As String
        Friend Header As String
        Friend Kind As String
        Friend Width As Integer
        Friend [ReadOnly] As Boolean
    End Class

    ' リソースの文字列 "KEY:見出し:種類:幅[:ro];KEY2:..." から作るテンプレート
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Friend ReadOnly Cells As New List(Of TemplateCell)

        Friend Sub New(str定義 As String)
            For Each str項目 As String In str定義.Split(";"c)
                If str項目.Trim() = "" Then Continue For
                Dim p() As String = str項目.Trim().Split(":"c)
                Cells.Add(New TemplateCell With {.Key = p(0), .Header = p(1), .Kind = p(2), .Width = CInt(p(3)),
                                                 .ReadOnly = p.Length > 4 AndAlso p(4) = "ro"})
            Next
        End Sub
    End Class

    Friend Class TemplateDataConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            If TypeOf value Is String Then Return New TemplateData(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

    ' Item(行, キー) が返すセル
    Public Class MCell
        Private ReadOnly mGrid As MultiRowSheet
        Private ReadOnly mRow As Integer
        Private ReadOnly mKey As String

        Friend Sub New(grid As MultiRowSheet, row As Integer, key As String)
            mGrid = grid
            mRow = row
            mKey = key
        End Sub

        Private ReadOnly Property Cell As DataGridViewCell
            Get
                Return mGrid.Rows(mRow).Cells(mKey)
            End Get
        End Property

        ' 数値セルは Decimal か Nothing、文字セルは書いたまま
        Public Property Value As Object
            Get
                Return Cell.Value
            End Get
            Set(value As Object)
                ' 最終行の次に書くと行を足す
                If mRow = mGrid.RowCount AndAlso mGrid.AllowUserToAddMRows Then mGrid.subAddMRow()
                If mGrid.fncIsNumber(Cell.ColumnIndex) Then value = MultiRowSheet.fncToNumber(value)
                Cell.Value = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return Cell.Style.ForeColor
            End Get
            Set(value As Color)
                Cell.Style.ForeColor = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return Cell.Style.BackColor
            End Get
            Set(value As Color)
                Cell.Style.BackColor = value
            End Set
        End Property
    End Class

    ' 数値セル: 入力した文字を Decimal か Nothing にする（Mono は CellParsing を出さないのでセルで変換する）
    Friend Class NumberCell
        Inherits DataGridViewTextBoxCell

        Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle,
                                                      formattedValueTypeConverter As TypeConverter, valueTypeConverter As TypeConverter) As Object
            Return MultiRowSheet.fncToNumber(formattedValue)
        End Function
    End Class

    Public Class MColumnHeaders
        Private ReadOnly mGrid As DataGridView
        Private mAllowResize As DirectionMode = DirectionMode.Horizontal

        Friend Sub New(grid As DataGridView)
            mGrid = grid
        End Sub

        ' None（False）で列幅を変えられなくする
        Public Property AllowResize As DirectionMode
            Get
                Return mAllowResize
            End Get
            Set(value As DirectionMode)
                mAllowResize = value
                mGrid.AllowUserToResizeColumns = (value <> DirectionMode.None)
            End Set
        End Property
    End Class

    Public Class MRowHeaders
        ''' <summary>
        ''' MaxMHeaders and MaxMFooters are only stored in this stub and add no header or footer
        ''' rows, whereas the real sheet lays out that many.
        ''' </summary>
        Public Property MaxMHeaders As Integer
    End Class

    Public Class MRowFooters
        Public Property MaxMFooters As Integer
    End Class

    Public Class MShortcuts
        Friend ReadOnly Keys一覧 As New Dictionary(Of Keys, MKeyAction())

        ''' <summary>
        ''' The actions given are stored but never read in this stub, and every registered key just
        ''' moves to the next cell through fncNextCell. The real sheet carries out the listed
        ''' actions.
        ''' </summary>
        Public Sub Add(key As Keys, actions As MKeyAction())
            Keys一覧(key) = actions
        End Sub
    End Class

    Public Class MultiRowSheet
        Inherits DataGridView

        Public Event LeaveCell(sender As Object, e As MLeaveCellEventArgs)
        Public Event MRowInserted(sender As Object, e As MRowInsertedEventArgs)

        Private mData As TemplateData
        Private mbln通知済 As Boolean       ' True の間はセルを移っても LeaveCell を出さない
        Private ReadOnly mColumnHeaders As MColumnHeaders
        Private ReadOnly mRowHeaders As New MRowHeaders
        Private ReadOnly mRowFooters As New MRowFooters
        Private ReadOnly mShortcuts As New MShortcuts

        Public Property AllowUserToAddMRows As Boolean
        ''' <summary>
        ''' KeepHighlighted, EditType, ExitOnArrows, HighlightEditText and HResizeTipFormat are only
        ''' stored in this stub and change nothing in the grid, whereas the real sheet uses them for
        ''' its display and editing.
        ''' </summary>
        Public Property KeepHighlighted As Boolean
        Public Property EditType As EditType
        Public Property ExitOnArrows As Boolean
        Public Property HighlightEditText As Boolean
        Public Property HResizeTipFormat As String

        Public Sub New()
            mColumnHeaders = New MColumnHeaders(Me)
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            RowHeadersVisible = False
            MultiSelect = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
        End Sub

        Public ReadOnly Property ColumnHeaders As MColumnHeaders
            Get
                Return mColumnHeaders
            End Get
        End Property

        Public ReadOnly Property RowHeaders As MRowHeaders
            Get
                Return mRowHeaders
            End Get
        End Property

        Public ReadOnly Property RowFooters As MRowFooters
            Get
                Return mRowFooters
            End Get
        End Property

        Public ReadOnly Property Shortcuts As MShortcuts
            Get
                Return mShortcuts
            End Get
        End Property

        ' テンプレートを設定すると列を作り直す
        Public Property Data As TemplateData
            Get
                Return mData
            End Get
            Set(value As TemplateData)
                mData = value
                Rows.Clear()
                Columns.Clear()
                For Each t As TemplateCell In value.Cells
                    Dim col As DataGridViewColumn
                    If t.Kind = "button" Then
                        Dim btn As New DataGridViewButtonColumn
                        btn.Text = t.Header
                        btn.UseColumnTextForButtonValue = True
                        col = btn
                    ElseIf t.Kind = "number" Then
                        col = New DataGridViewTextBoxColumn With {.CellTemplate = New NumberCell}
                    Else
                        col = New DataGridViewTextBoxColumn
                    End If
                    col.Name = t.Key
                    col.HeaderText = t.Header
                    col.Width = t.Width
                    col.ReadOnly = t.ReadOnly
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    If t.Kind = "number" Then
                        col.DefaultCellStyle.Format = "#,##0"
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End If
                    Columns.Add(col)
                Next
            End Set
        End Property

        Default Public Overloads ReadOnly Property Item(row As Integer, key As String) As MCell
            Get
                Return New MCell(Me, row, key)
            End Get
        End Property

        ' 行数。減らすと後ろの行を消す
        Public Property MaxMRows As Integer
            Get
                Return RowCount
            End Get
            Set(value As Integer)
                mbln通知済 = True
                Try
                    If value = 0 Then
                        Rows.Clear()
                    Else
                        Do While RowCount > value
                            Rows.RemoveAt(RowCount - 1)
                        Loop
                    End If
                Finally
                    mbln通知済 = False
                End Try
            End Set
        End Property

        Public ReadOnly Property ActiveMRowIndex As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.RowIndex
            End Get
        End Property

        Public Property ActiveCellKey As String
            Get
                If CurrentCell Is Nothing Then Return ""
                Return Columns(CurrentCell.ColumnIndex).Name
            End Get
            Set(value As String)
                CurrentCell = CurrentRow.Cells(value)
            End Set
        End Property

        ' 全セルを空にする（行は残す）
        Public Sub Clear()
            For Each r As DataGridViewRow In Rows
                For Each c As DataGridViewCell In r.Cells
                    c.Value = Nothing
                Next
            Next
        End Sub

        Friend Sub subAddMRow()
            Rows.Add()
            RaiseEvent MRowInserted(Me, New MRowInsertedEventArgs)
        End Sub

        Friend Function fncIsNumber(col As Integer) As Boolean
            Return TypeOf Columns(col).CellTemplate Is NumberCell
        End Function

        ' 数値セルの値: Decimal か Nothing（空白や数字でない文字は Nothing、"1,000" は 1000）
        Friend Shared Function fncToNumber(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            If Not TypeOf value Is String Then Return Convert.ToDecimal(value)
            Dim dec As Decimal
            If Decimal.TryParse(CStr(value), NumberStyles.Number, CultureInfo.CurrentCulture, dec) Then Return dec
            Return Nothing
        End Function

        ' 入力を確定してから LeaveCell を出す。取り消されたら False
        Private Function fncLeaveCell() As Boolean
            Dim e As New MLeaveCellEventArgs
            Dim bln前 As Boolean = mbln通知済
            mbln通知済 = True        ' 確定や LeaveCell の中でのセル移動では出さない
            Try
                If IsCurrentCellInEditMode Then CommitEdit(DataGridViewDataErrorContexts.Commit)
                RaiseEvent LeaveCell(Me, e)
            Finally
                mbln通知済 = bln前
            End Try
            Return Not e.Cancel
        End Function

        ' セルの移動はすべてここを通る（マウス、矢印、Tab、Enter）。移る前に LeaveCell を出す
        Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean,
                                                               validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
            If Not mbln通知済 AndAlso CurrentCell IsNot Nothing AndAlso
               (columnIndex <> CurrentCell.ColumnIndex OrElse rowIndex <> CurrentCell.RowIndex) Then
                If Not fncLeaveCell() Then Return False
            End If
            Dim bln前 As Boolean = mbln通知済
            mbln通知済 = True
            Try
                Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
            Finally
                mbln通知済 = bln前
            End Try
        End Function

        ' F1-F24 は編集中もフォームの KeyDown（KeyPreview）に届ける（Mono の編集ボックスは矢印以外のキーを取る）。
        ' 先にセルを離れるときと同じく入力を確定して LeaveCell を出し、編集を終える。セルは移らない
        Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
            Const WM_KEYDOWN As Integer = &H100
            Dim key As Keys = CType(m.WParam.ToInt32(), Keys) And Keys.KeyCode
            If m.Msg = WM_KEYDOWN AndAlso key >= Keys.F1 AndAlso key <= Keys.F24 AndAlso IsCurrentCellInEditMode Then
                fncLeaveCell()
                EndEdit()
            End If
            Return MyBase.ProcessKeyPreview(m)
        End Function

        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            If mShortcuts.Keys一覧.ContainsKey(keyData) Then Return fncNextCell()
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
            If mShortcuts.Keys一覧.ContainsKey(e.KeyData) Then Return fncNextCell()
            ' Mono の Esc は編集を取り消してもフォーカスを外した編集ボックスに残し、そこからはキーがフォームに届かない
            Dim bln編集中 As Boolean = IsCurrentCellInEditMode
            Dim blnRet As Boolean = MyBase.ProcessDataGridViewKey(e)
            If e.KeyCode = Keys.Escape AndAlso bln編集中 Then Focus()
            Return blnRet
        End Function

        ' 次のセルへ（行の最後なら次の行の先頭へ）
        Private Function fncNextCell() As Boolean
            If CurrentCell Is Nothing Then Return True
            If Not fncLeaveCell() Then Return True
            Dim col As Integer = CurrentCell.ColumnIndex + 1
            Dim row As Integer = CurrentCell.RowIndex
            If col = ColumnCount Then
                col = 0
                row += 1
            End If
            Dim bln前 As Boolean = mbln通知済
            mbln通知済 = True
            Try
                If row < RowCount Then
                    CurrentCell = Rows(row).Cells(col)
                Else
                    EndEdit()
                End If
            Finally
                mbln通知済 = bln前
            End Try
            Return True
        End Function
    End Class

End Namespace
