''' <summary>
''' Routes the form's events to routines defined elsewhere and provides DataGridView editing helpers
''' that take the grid as a parameter. The load handler runs the setup routines in a fixed order and
''' then reads the drawing wait into Ti, and the TextChanged handler keeps Ti in step with later
''' edits. The helpers copy and paste tab-separated text, clear cells, insert and delete rows, and
''' set or clear the column 0 check. Most helpers skip the grid's new-row placeholder, so it never
''' gets values or gets removed.
''' </summary>
Public Class Form1

    '==起動時の初期設定と設定の読込み
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Draw_set()
        Moji_set()
        Gaikijyun()
        LoadJudg()
        ' Val turns a blank or non-numeric wait into 0, and CInt rounds to even, so "2.5" gives 2
        ' and "3.5" gives 4.
        Ti = CInt(Val(Combo_DrawWait.Text))
    End Sub

    '==描画ウェイト
    Private Sub Combo_DrawWait_TextChanged(sender As Object, e As EventArgs) Handles Combo_DrawWait.TextChanged
        Ti = CInt(Val(Combo_DrawWait.Text))
    End Sub

    '==ボタン
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        AcadDrwP()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        GetxyzP()
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Drawhyou()
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        GaikuMenseki()
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        GaikuPlot()
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        GaiDraw_hyou()
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        SaveQ()
    End Sub
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click, Button9.Click
        ' Both buttons share this handler. AndAlso skips GetActiveDocument when GetAcad returns
        ' Nothing, and Extra_Gaso runs only when both return something.
        If GetAcad() IsNot Nothing AndAlso GetActiveDocument() IsNot Nothing Then Extra_Gaso()
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        GentenXYZ()
    End Sub
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Genten()
    End Sub
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        RotaCAD()
    End Sub

    '==チェックボックス
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        DataGrid4sho()
    End Sub
    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged
        Moji_cmbsho()
    End Sub
    ''' <summary>
    ''' Both check boxes share this handler, so either change reruns Gaikijyun.
    ''' </summary>
    Private Sub CheckBox11_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox11.CheckedChanged, CheckBox13.CheckedChanged
        Gaikijyun()
    End Sub

    '==右クリックメニュー
    Private Sub MenuCopy_Click(sender As Object, e As EventArgs) Handles MenuCopy.Click
        copy_menu(sender)
    End Sub
    Private Sub MenuPaste_Click(sender As Object, e As EventArgs) Handles MenuPaste.Click
        Paste_menu_Visible(sender)
    End Sub
    Private Sub MenuSetDele_Click(sender As Object, e As EventArgs) Handles MenuSetDele.Click
        SetDele_menu(sender)
    End Sub
    Private Sub MenuDele_Click(sender As Object, e As EventArgs) Handles MenuDele.Click
        Dele_menu(sender)
    End Sub
    Private Sub MenuGyoin_Click(sender As Object, e As EventArgs) Handles MenuGyoin.Click
        Gyoin_menu(sender)
    End Sub
    Private Sub MenuGyoDele_Click(sender As Object, e As EventArgs) Handles MenuGyoDele.Click
        GyoDele_menu(sender)
    End Sub
    Private Sub MenuAllchek_Click(sender As Object, e As EventArgs) Handles MenuAllchek.Click
        Allchek_menu(sender)
    End Sub
    Private Sub MenuSetchek_Click(sender As Object, e As EventArgs) Handles MenuSetchek.Click
        Setchek_menu(sender)
    End Sub
    Private Sub MenuClear_Click(sender As Object, e As EventArgs) Handles MenuClear.Click
        clear_menu(sender)
    End Sub

    '==グリッド操作（FormSetVBAのメニューから呼ばれる）

    ''' <summary>
    ''' 選択範囲をタブ区切りのテキストでクリップボードへ
    ''' </summary>
    Public Sub GridCpy(dgv As DataGridView)
        If dgv.SelectedCells.Count = 0 Then Exit Sub
        ' The bounds start outside the grid (rows count and -1), so the first selected cell sets
        ' them. The loop then widens them to the rectangle that encloses the whole selection.
        Dim r1 As Integer = dgv.RowCount, r2 As Integer = -1
        Dim c1 As Integer = dgv.ColumnCount, c2 As Integer = -1
        For Each cell As DataGridViewCell In dgv.SelectedCells
            r1 = Math.Min(r1, cell.RowIndex) : r2 = Math.Max(r2, cell.RowIndex)
            c1 = Math.Min(c1, cell.ColumnIndex) : c2 = Math.Max(c2, cell.ColumnIndex)
        Next
        Dim txt As String = ""
        For r = r1 To r2
            For c = c1 To c2
                ' Unselected cells inside the rectangle still get their tab but no value, so
                ' columns stay aligned. For example, selecting column 0 of row 0 and column 2 of
                ' row 1 gives "a" plus two tabs, then two tabs plus "b".
                If c > c1 Then txt = txt & vbTab
                If dgv.Item(c, r).Selected Then txt = txt & CStr(dgv.Item(c, r).Value)
            Next
            txt = txt & vbCrLf
        Next
        Clipboard.SetText(txt)
    End Sub

    ''' <summary>
    ''' クリップボードのタブ区切りテキストを現在のセルから貼り付け（行が足りなければ追加）
    ''' </summary>
    Public Sub GridPast_Visible(dgv As DataGridView)
        If dgv.CurrentCell Is Nothing OrElse Not Clipboard.ContainsText() Then Exit Sub
        ' CRs are dropped and trailing LFs trimmed, so a final line break (or trailing blank
        ' lines) adds no empty row. The text is then split on LF.
        Dim lines() As String = Clipboard.GetText().Replace(vbCr, "").TrimEnd(vbLf(0)).Split(vbLf(0))
        Dim r As Integer = dgv.CurrentCell.RowIndex
        Dim c0 As Integer = dgv.CurrentCell.ColumnIndex
        For Each line As String In lines
            '-行が無いか新規行（入力用の最終行）なら、その位置に行を追加する
            If r >= dgv.Rows.Count OrElse dgv.Rows(r).IsNewRow Then dgv.Rows.Add()
            Dim c As Integer = c0
            For Each s As String In line.Split(vbTab(0))
                ' Hidden columns are passed over without consuming a field. When the columns run
                ' out, the remaining fields of that line are dropped.
                Do While c < dgv.ColumnCount AndAlso Not dgv.Columns(c).Visible
                    c = c + 1
                Loop
                If c >= dgv.ColumnCount Then Exit For
                If TypeOf dgv.Columns(c) Is DataGridViewCheckBoxColumn Then
                    ' In a check box column, only "true" in any case, with surrounding spaces
                    ' trimmed, checks the box. Every other text unchecks it.
                    dgv.Item(c, r).Value = (LCase(Trim(s)) = "true")
                Else
                    dgv.Item(c, r).Value = s
                End If
                c = c + 1
            Next
            r = r + 1
        Next
    End Sub

    ''' <summary>
    ''' 選択されたセルを消去
    ''' </summary>
    Public Sub GridDelete(dgv As DataGridView)
        For Each cell As DataGridViewCell In dgv.SelectedCells
            ' The new-row placeholder is left untouched.
            If Not cell.OwningRow.IsNewRow Then cell.Value = Nothing
        Next
    End Sub

    ''' <summary>
    ''' 全ての行を削除
    ''' </summary>
    Public Sub GridAllDelete(dgv As DataGridView)
        dgv.Rows.Clear()
    End Sub

    ''' <summary>
    ''' 現在の行に1行挿入
    ''' </summary>
    Public Sub GridInsrt(dgv As DataGridView)
        If dgv.CurrentCell Is Nothing Then
            ' With no current cell, the blank row goes to the top. Otherwise it goes above the
            ' current row and pushes that row down.
            dgv.Rows.Insert(0, 1)
        Else
            dgv.Rows.Insert(dgv.CurrentCell.RowIndex, 1)
        End If
    End Sub

    ''' <summary>
    ''' 選択されたセルのある行を削除
    ''' </summary>
    Public Sub GridGyoDel(dgv As DataGridView)
        Dim rows As New List(Of Integer)
        For Each cell As DataGridViewCell In dgv.SelectedCells
            ' Each row index is collected once, however many of its cells are selected.
            If Not cell.OwningRow.IsNewRow AndAlso Not rows.Contains(cell.RowIndex) Then rows.Add(cell.RowIndex)
        Next
        rows.Sort()
        ' Removing from the highest index down keeps the lower indices valid. For rows 2 and 5,
        ' row 5 goes first, so row 2 is still row 2.
        For i = rows.Count - 1 To 0 Step -1
            dgv.Rows.RemoveAt(rows(i))
        Next
    End Sub

    ''' <summary>
    ''' 全ての行の0列目のチェックを 1:付加 / 2:解除
    ''' </summary>
    Public Sub GridChk(dgv As DataGridView, mode As Integer)
        For Each row As DataGridViewRow In dgv.Rows
            ' Mode 1 checks the box and any other mode value unchecks it.
            If Not row.IsNewRow Then row.Cells(0).Value = (mode = 1)
        Next
    End Sub

    ''' <summary>
    ''' 選択されたセルのある行の0列目のチェックを 1:付加 / 2:解除
    ''' </summary>
    Public Sub GridSelChk(dgv As DataGridView, mode As Integer)
        For Each cell As DataGridViewCell In dgv.SelectedCells
            ' This uses the same mode rule, but only on rows that hold a selected cell.
            If Not cell.OwningRow.IsNewRow Then dgv.Item(0, cell.RowIndex).Value = (mode = 1)
        Next
    End Sub

    ''' <summary>
    ''' 全てのセルを消去（行は残す）
    ''' </summary>
    Public Sub GridAllClear(dgv As DataGridView)
        ' Only values are cleared. The row count stays the same and the new-row placeholder is
        ' skipped.
        For Each row As DataGridViewRow In dgv.Rows
            If Not row.IsNewRow Then
                For Each cell As DataGridViewCell In row.Cells
                    cell.Value = Nothing
                Next
            End If
        Next
    End Sub

End Class
