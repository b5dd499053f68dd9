Imports System.Reflection
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as a user does: its own start-up, its forms shown and pumped, keys through
''' the function-key panel, and the modal boxes the flows open answered.
''' </summary>
Friend Module Harness

    ''' <summary>The program's start-up, then mFrmMT1215 shown with its Shown work done.</summary>
    Friend Function fncStart(Optional ByVal lngTanto As Long = 1001) As mFrmMT1215
        sub初期設定()
        glngIni担当者 = lngTanto
        Dim frm As New mFrmMT1215
        frm.Show()
        subPump(300)
        Return frm
    End Function

    Friend Sub subPump(ByVal intMs As Integer)
        Dim datEnd As Date = Now.AddMilliseconds(intMs)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < datEnd
    End Sub

    Friend Function fncCtl(Of T As Control)(ByVal ctl As Control, ByVal strName As String) As T
        Return CType(ctl.Controls.Find(strName, True)(0), T)
    End Function

    Friend Function fncGrid(ByVal frm As Form) As GrapeCity.Win.ElTabelle.MultiRowSheet
        Return CType(frm.Controls.OfType(Of GrapeCity.Win.ElTabelle.MultiRowSheet)().First(), GrapeCity.Win.ElTabelle.MultiRowSheet)
    End Function

    ''' <summary>The first button, at any depth, whose text holds strText.</summary>
    Friend Function fncButton(ByVal ctl As Control, ByVal strText As String) As Button
        For Each c As Control In ctl.Controls
            If TypeOf c Is Button AndAlso c.Text.Contains(strText) Then Return CType(c, Button)
            Dim btn As Button = fncButton(c, strText)
            If btn IsNot Nothing Then Return btn
        Next
        Return Nothing
    End Function

    ''' <summary>A function key as the form's KeyDown passes it to the panel.</summary>
    Friend Sub subKey(ByVal frm As Form, ByVal intKey As Integer)
        fncCtl(Of cntFkeyPanel.cntFkeyPanel)(frm, "CntFP").cntFkey_Down_Chk(intKey)
        subPump(50)
    End Sub

    ''' <summary>Types into a box and leaves it for the next control.</summary>
    Friend Sub subInput(ByVal frm As Form, ByVal strName As String, ByVal strText As String)
        Dim txt As TextBox = fncCtl(Of TextBox)(frm, strName)
        txt.Focus()
        txt.Text = strText
        frm.SelectNextControl(txt, True, True, True, True)
        subPump(50)
    End Sub

    ''' <summary>Store, type (1-5) and month as a user enters them; leaving the month loads the grid.</summary>
    Friend Sub subLoad(ByVal frm As Form, ByVal intTENPO As Integer, ByVal intKUBN As Integer, ByVal strYYYYMM As String)
        subInput(frm, "txtTENPO", CStr(intTENPO))
        fncCtl(Of ComboBox)(frm, "cmbKUBN").SelectedIndex = intKUBN - 1
        subInput(frm, "txtYYYYMM", strYYYYMM)
    End Sub

    ''' <summary>A value typed into a grid cell, then the cell left.</summary>
    Friend Sub subCell(ByVal grd As GrapeCity.Win.ElTabelle.MultiRowSheet, ByVal intRow As Integer, ByVal strKey As String, ByVal objValue As Object)
        grd.CurrentCell = grd.Rows(intRow).Cells(strKey)
        grd.Item(intRow, strKey).Value = objValue
        grd.CurrentCell = grd.Rows(intRow).Cells(0)
        subPump(50)
    End Sub

    ''' <summary>A mouse click on a grid cell.</summary>
    Friend Sub subClick(ByVal grd As DataGridView, ByVal intRow As Integer, ByVal strKey As String)
        grd.CurrentCell = grd.Rows(intRow).Cells(strKey)
        subRaise(grd, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>An input event of a control, as the user's mouse or keyboard raises it.</summary>
    Friend Sub subRaise(ByVal ctl As Control, ByVal strOn As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {e})
        subPump(50)
    End Sub

    ''' <summary>
    ''' Runs act while a timer answers the modal boxes it opens: each message box gets the next of
    ''' strAnswers ("Yes", "No", "OK"; with none left its first button) and its text is returned;
    ''' every other modal form is handed to dlg on each tick until dlg returns True.
    ''' </summary>
    Friend Function fncModal(ByVal act As Action, Optional ByVal strAnswers() As String = Nothing, Optional ByVal dlg As Func(Of Form, Boolean) = Nothing) As List(Of String)
        Dim lstMsg As New List(Of String)
        Dim queAnswer As New Queue(Of String)(If(strAnswers, New String() {}))
        Dim setDone As New HashSet(Of Form)
        Dim setSeen As New HashSet(Of Form)
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                     ' A form is left alone on the tick it first shows, so that its Shown work is done.
                                     If Not frm.Visible OrElse Not frm.Modal OrElse setDone.Contains(frm) OrElse setSeen.Add(frm) Then Continue For
                                     If frm.GetType().Name = "MessageBoxForm" Then
                                         setDone.Add(frm)
                                         lstMsg.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                                         Dim strAnswer As String = If(queAnswer.Count > 0, queAnswer.Dequeue(), "")
                                         Dim btns = frm.Controls.OfType(Of Button)()
                                         Dim btn As Button = If(btns.FirstOrDefault(Function(b) b.Text = strAnswer), btns.First())
                                         btn.PerformClick()
                                     ElseIf dlg IsNot Nothing AndAlso dlg(frm) Then
                                         setDone.Add(frm)
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            act()
            subPump(100)
        Finally
            tmr.Dispose()
        End Try
        Return lstMsg
    End Function

    Friend Function fncSQL(ByVal strSQL As String, ByVal ParamArray objPara() As Object) As Object
        Using cmd As New NpgsqlCommand(strSQL, gcnnMate)
            For i As Integer = 0 To UBound(objPara)
                cmd.Parameters.AddWithValue("p" & i, objPara(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Store 3's budgets for company 1 cleared: the tests that write use store 3.</summary>
    Friend Sub subClear3()
        fncSQL("DELETE FROM YOSAN WHERE KAISYA = 1 AND TENPO = 3")
    End Sub

    ''' <summary>A budget row for store 3 (TNMTNO 77 marks rows the program has not rewritten).</summary>
    Friend Sub subRow3(ByVal intKUBN As Integer, ByVal lngCD As Long, ByVal intYMD As Integer, ByVal decURIAGE As Decimal)
        fncSQL("INSERT INTO YOSAN VALUES (1, 3, @p0, @p1, @p2, @p3, 0, 0, 0, 77, 1, 'TEST')", intKUBN, lngCD, intYMD, decURIAGE)
    End Sub

End Module
