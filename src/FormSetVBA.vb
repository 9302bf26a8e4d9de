' Holds the handlers behind Form1's grid menus, its CAD picking and plotting commands, and the
' saving and restoring of Form1's settings. The grid commands resolve a target DataGridView from
' the focused control, or from the context menu that opened them, and pass it to Form1's grid
' methods. The CAD commands share one pattern: check GetAcad, GetActiveDocument and GetDWGName,
' lower Form1.TopMost, activate CAD, wrap the drawing in an undo group, then call ACAD_Kaiho and
' raise TopMost again. ErrNo is reset before each plot and read afterwards to decide whether the
' follow-up view step runs. ZumenOut writes MK_plotxy.ini and LoadJudg and LoadSS read it back, so
' writer and reader must agree on section codes and on the index fields that the readers check.
Imports System.IO

Module FormSetVBA
    Public Ver As Double
    '==DataGridView1操作用モジュール====================コピー関連
    Sub copy_menu(Optional sender As Object = Nothing)
        ' Runs from a menu shortcut with no sender, or from a context menu item that passes itself
        ' as sender. The target is the focused control, which is replaced by the grid that opened
        ' the menu when there is one. Only a name made of "DataGridView" plus exactly one
        ' character is accepted, because Left drops the last character. "DataGridView1" passes,
        ' while "DataGridView12" leaves "DataGridView1" and is rejected.
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c Is Nothing Then Exit Sub
        ' The message treats an empty name as no usable cell. This test also keeps Len(c.Name) - 1
        ' from becoming -1 in the Left call below, which Left would reject.
        If c.Name = ("") Then
            MsgBox("セルが選択されていないか編集中です。")
            Exit Sub
        End If
        ' Get_Parent_DGV overwrites c through its ByRef parameter with the grid that owns the
        ' context menu. The command then acts on the right-clicked grid even when another control
        ' has focus.
        If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
        If Left(c.Name, Len(c.Name) - 1) = ("DataGridView") Then
            ' The CType depends on every control named this way being a DataGridView; a
            ' differently typed control with such a name would fail the cast.
            Form1.GridCpy(CType(c, DataGridView))
        Else
            MsgBox("コピー元のセル範囲がアクティブでないか選択されていません。")
        End If
    End Sub
    ''' <summary>
    ''' Uses the same resolution and checks as copy_menu, but hands the grid to
    ''' Form1.GridPast_Visible for the paste command.
    ''' </summary>
    Sub Paste_menu_Visible(Optional sender As Object = Nothing)
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c Is Nothing Then Exit Sub
        If c.Name = ("") Then
            MsgBox("セルが選択されていないか編集中です。")
            Exit Sub
        End If
        If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
        If Left(c.Name, Len(c.Name) - 1) = ("DataGridView") Then
            Form1.GridPast_Visible(CType(c, DataGridView))
        Else
            MsgBox("貼り付け先のセルがアクティブでないか選択されていません。")
        End If
    End Sub
    '-----編集関連
    Sub SetDele_menu(Optional sender As Object = Nothing)
        ' Resolves the grid like copy_menu and sends it to GridDelete, which per the message works
        ' on a selected range. Dele_menu below targets the whole sheet through GridAllDelete
        ' instead.
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c Is Nothing Then Exit Sub
        If c.Name = ("") Then
            MsgBox("セルが選択されていないか編集中です。")
            Exit Sub
        End If
        If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
        If Left(c.Name, Len(c.Name) - 1) = ("DataGridView") Then
            Form1.GridDelete(CType(c, DataGridView))
        Else
            MsgBox("消去範囲がアクティブでないか選択されていません。")
        End If
    End Sub
    ''' <summary>
    ''' Whole-sheet counterpart of SetDele_menu: same checks, then GridAllDelete on the resolved
    ''' grid.
    ''' </summary>
    Sub Dele_menu(Optional sender As Object = Nothing)
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c Is Nothing Then Exit Sub
        If c.Name = ("") Then
            MsgBox("セルが編集中です。")
            Exit Sub
        End If
        If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
        If Left(c.Name, Len(c.Name) - 1) = ("DataGridView") Then
            Form1.GridAllDelete(CType(c, DataGridView))
        Else
            MsgBox("シートがアクティブでないか選択されていません。")
        End If
    End Sub
    ''' <summary>
    ''' Row-insertion command; the same empty-name and name-pattern checks decide which grid
    ''' GridInsrt receives.
    ''' </summary>
    Sub Gyoin_menu(Optional sender As Object = Nothing)
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c Is Nothing Then Exit Sub
        If c.Name = ("") Then
            MsgBox("セルが編集中です。")
            Exit Sub
        End If
        If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
        If Left(c.Name, Len(c.Name) - 1) = ("DataGridView") Then
            Form1.GridInsrt(CType(c, DataGridView))
        Else
            MsgBox("シートがアクティブでないか選択されていません。")
        End If
    End Sub
    ''' <summary>
    ''' Row-deletion command with the same guard sequence, ending in GridGyoDel.
    ''' </summary>
    Sub GyoDele_menu(Optional sender As Object = Nothing)
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c Is Nothing Then Exit Sub
        If c.Name = ("") Then
            MsgBox("セルが編集中です。")
            Exit Sub
        End If
        If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
        If Left(c.Name, Len(c.Name) - 1) = ("DataGridView") Then
            Form1.GridGyoDel(CType(c, DataGridView))
        Else
            MsgBox("シートがアクティブでないか選択されていません。")
        End If
    End Sub
    '------チックボックス関連
    Sub Allchek_menu(Optional sender As Object = Nothing)
        ' Unlike the copy and edit handlers, a missing active control does not end this handler:
        ' the name checks run only when c exists, and the dialog and the GridChk call follow
        ' either way. When c exists, a non-matching name returns before any dialog appears.
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c IsNot Nothing Then
            If c.Name = ("") Then
                MsgBox("セルが編集中です。")
                Exit Sub
            End If
            If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
            If Left(c.Name, Len(c.Name) - 1) <> ("DataGridView") Then
                MsgBox("シートがアクティブでないか選択されていません。")
                Exit Sub
            End If
        End If

        ' Three-way choice with No as the default button. Yes maps to mode 1 (add check marks, per
        ' the prompt), No maps to mode 2 (clear them), and Cancel matches neither branch, so
        ' nothing changes.
        Dim result As DialogResult = MessageBox.Show("全てのチェックボックスに、結線ができるようにチェックマークを付加しますか？。" &
                                                     vbCr & vbCr & "付加する場合は「はい」を、解除する場合は「いいえ」を選択してください。", "質問",
                                                     MessageBoxButtons.YesNoCancel,
                                                     MessageBoxIcon.Exclamation,
                                                     MessageBoxDefaultButton.Button2)
        '何が選択されたか調べる 
        If result = DialogResult.Yes Then
            Form1.GridChk(CType(c, DataGridView), 1)
        ElseIf result = DialogResult.No Then
            Form1.GridChk(CType(c, DataGridView), 2)
        End If
    End Sub
    ''' <summary>
    ''' Selection-only version of Allchek_menu: the same optional checks and the same Yes/No/Cancel
    ''' prompt, but the mode goes to GridSelChk, which per the prompt acts on the selected range.
    ''' </summary>
    Sub Setchek_menu(Optional sender As Object = Nothing)
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c IsNot Nothing Then
            If c.Name = ("") Then
                MsgBox("セルが編集中です。")
                Exit Sub
            End If
            If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
            If Left(c.Name, Len(c.Name) - 1) <> ("DataGridView") Then
                MsgBox("シートがアクティブでないか選択されていません。")
                Exit Sub
            End If
        End If
        Dim result As DialogResult = MessageBox.Show("選択された範囲のチェックボックスに、結線ができるようにチェックマークを付加しますか？。" &
                                                     vbCr & vbCr & "付加する場合は「はい」を、解除する場合は「いいえ」を選択してください。", "質問",
                                                     MessageBoxButtons.YesNoCancel,
                                                     MessageBoxIcon.Exclamation,
                                                     MessageBoxDefaultButton.Button2)
        '何が選択されたか調べる  
        If result = DialogResult.Yes Then
            ' The mode values match Allchek_menu: 1 for Yes and 2 for No.
            Form1.GridSelChk(CType(c, DataGridView), 1)
        ElseIf result = DialogResult.No Then
            Form1.GridSelChk(CType(c, DataGridView), 2)
        End If
    End Sub
    '-----              
    Sub clear_menu(Optional sender As Object = Nothing)
        ' Clears the resolved grid through GridAllClear after the usual empty-name and
        ' name-pattern checks.
        Dim c As Control = Form1.ActiveControl '-編集中セル名

        If c Is Nothing Then Exit Sub
        If c.Name = ("") Then
            MsgBox("セルが編集中です。")
            Exit Sub
        End If
        If sender IsNot Nothing Then Get_Parent_DGV(sender, c)
        If Left(c.Name, Len(c.Name) - 1) = ("DataGridView") Then
            Form1.GridAllClear(CType(c, DataGridView))
        Else
            MsgBox("シートがアクティブでないか選択されていません。")
        End If
    End Sub

    '---選択されたコントロールを一旦逃げて確認する
    Public Sub Get_Parent_DGV(sender As Object, ByRef cControl As Object)
        ' ToolStripMenuItem を ContextMenuStrip にキャストし、
        ' その SourceControl プロパティを取得する
        Dim ctrl As DataGridView = TryCast(TryCast(TryCast(sender,
                               ToolStripMenuItem).GetCurrentParent(),
                               ContextMenuStrip).SourceControl, DataGridView)
        ' The cast chain reads the ContextMenuStrip that hosts the clicked item and takes its
        ' SourceControl. When that control is not a DataGridView, the last TryCast yields Nothing
        ' and the caller's control is left as it was.
        If ctrl IsNot Nothing Then
            cControl = ctrl
        End If
    End Sub
    '==Form1の各機能モジュール====================

    Sub Genten()
        ' Asks the user to pick an origin in the CAD drawing and writes its X, Y and Z into
        ' Text_ZX, Text_ZY and Text_ZZ. The three guards exit inside the Try, so the Finally still
        ' calls ACAD_Kaiho(False); TopMost has not been changed yet at that point.
        Dim pt() As Double '原点座標
        Try
            If GetAcad() Is Nothing Then Exit Sub
            If GetActiveDocument() Is Nothing Then Exit Sub
            If GetDWGName() Is Nothing Then Exit Sub

            ' TopMost is dropped so the CAD window can come to the front for the pick. Every
            ' normal path below sets it back to True.
            Form1.TopMost = False
            Call ACAD_Activate()

            '原点座標を取得
            Try
                ' GetPoint throws when the pick does not complete, so this inner Catch restores
                ' TopMost and leaves. The Exit Sub still passes through the outer Finally, which
                ' calls ACAD_Kaiho(False).
                pt = Adoc.Utility.GetPoint(, "原点を指示:")
            Catch ex As System.Exception
                Form1.TopMost = True
                Exit Sub
            End Try
            With Form1
                ' Coordinates are rounded to 8 decimals, with midpoint values moved away from
                ' zero, so 0.123456789 is shown as 0.12345679.
                .Text_ZX.Text = Math.Round(pt(0), 8, MidpointRounding.AwayFromZero).ToString
                .Text_ZY.Text = Math.Round(pt(1), 8, MidpointRounding.AwayFromZero).ToString
                .Text_ZZ.Text = Math.Round(pt(2), 8, MidpointRounding.AwayFromZero).ToString
            End With
            '----------------------------------'gcad対応
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    Call Gcad_Send_ESC()
                End If
            End If

        Catch ex As System.Exception
            ' Any other failure, such as one while activating CAD or reading pt, ends here with a
            ' message suggesting that a command is still running in CAD.
            MsgBox("原点取得時にエラーが発生しました。コマンド実行中ではありませんか?", vbOKOnly, "原点取得エラー")
        Finally
            Call ACAD_Kaiho(False)
        End Try
        Form1.TopMost = True
    End Sub
    ''' <summary>
    ''' Gets an angle from the CAD side through Get_Ang_VBA and shows it in Text_ZR in degrees.
    ''' Get_Ang_VBA signals a cancelled pick with NaN; in that case TopMost is restored and the
    ''' routine leaves, and the Finally still calls ACAD_Kaiho(False).
    ''' </summary>
    Sub RotaCAD()
        Dim ang As Double
        Try
            If GetAcad() Is Nothing Then Exit Sub
            If GetActiveDocument() Is Nothing Then Exit Sub
            If GetDWGName() Is Nothing Then Exit Sub

            Form1.TopMost = False

            '----------------------------------画角点の取得

            Call ACAD_Activate()
            ang = Get_Ang_VBA()
            If Double.IsNaN(ang) Then
                Form1.TopMost = True
                Exit Sub
            End If
            ' Converts radians to degrees: Math.PI / 2 becomes 90. The value is then rounded to 8
            ' decimals like the origin values, so 45.0000000012 is shown as 45.
            ang = ang * 180 / Math.PI

            Form1.Text_ZR.Text = Math.Round(ang, 8, MidpointRounding.AwayFromZero).ToString
            '----------------------------------'gcad対応
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    Call Gcad_Send_ESC()
                End If
            End If
        Catch ex As System.Exception
            MsgBox("角度取得時にエラーが発生しました。コマンド実行中ではありませんか?", vbOKOnly, "角度取得エラー")
        Finally
            Call ACAD_Kaiho(False)
        End Try
        Form1.TopMost = True
    End Sub
    ''' <summary>
    ''' Fills Text_WX, Text_WY and Text_WZ from DataGridView1 columns 3, 4 and 5 via MaxXYZ. The
    ''' mode in i follows the prompt: Yes gives 2 for the minimum, No gives 1 for the maximum, and
    ''' Cancel returns before any text box changes.
    ''' </summary>
    Sub GentenXYZ()
        Dim i As Integer '行数処理番号
        Dim result As DialogResult = MessageBox.Show("原点座標を記入します。「最小値」を記入する場合は【はい(Y)】を" &
                                         vbCrLf & vbCrLf & "「最大値」を記入する場合は【いいえ(N)】を選択してください。" &
                                                     vbCrLf & vbCrLf & "よろしいですか？", "最小値、最大値の確認",
        MessageBoxButtons.YesNoCancel,
        MessageBoxIcon.Exclamation,
        MessageBoxDefaultButton.Button2)

        '何が選択されたか調べる 
        If result = DialogResult.Yes Then '「はい」が選択された時 
            i = 2
        ElseIf result = DialogResult.No Then '「いいえ」が選択された時 
            i = 1
        ElseIf result = DialogResult.Cancel Then
            Exit Sub
        End If
        With Form1

            ' MaxXYZ receives the grid, the mode and the column index; CStr shows its result in
            ' whatever numeric form MaxXYZ returns.
            .Text_WX.Text = CStr(MaxXYZ(.DataGridView1, i, 3)) '3列目
            .Text_WY.Text = CStr(MaxXYZ(.DataGridView1, i, 4)) '4列目
            .Text_WZ.Text = CStr(MaxXYZ(.DataGridView1, i, 5)) '5列目
        End With
    End Sub

    ''' <summary>
    ''' Plots DataGridView1's point list into the active CAD drawing as one undo group, either every
    ''' row or the points listed in TextBox1. ErrNo is cleared first so that the view step
    ''' afterwards runs only if the plot routine leaves it at 0.
    ''' </summary>
    Sub AcadDrwP()
        ErrNo = 0
        Dim i As Integer
        ' The scan keeps the index of the last row whose column 1 holds a value (the number, per
        ' the message). VB's comparison with Nothing also treats an empty string as no value.
        Dim strMaxLine As Integer = 0 '文字のある最終行
        Dim strHit As Integer = 0 '文字のある個数
        With Form1.DataGridView1
            For i = 0 To .Rows.Count - 1
                If .Item(1, i).Value <> Nothing Then
                    strMaxLine = i  '最終行番号
                    strHit = 1  '1行以上のデータがあること
                End If
            Next
        End With

        ' strHit separates the two ways strMaxLine can be 0. With data only in row 0, strMaxLine
        ' is 0 but strHit is 1, so plotting continues; with no data at all both are 0 and the
        ' warning is shown.
        If strMaxLine = 0 And strHit = 0 Then
            MessageBox.Show("プロットするデータが無いか、番号がありません。",
                            "警告",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If

        ' These guards sit outside the Try, so failing one returns before TopMost is lowered and
        ' without calling ACAD_Kaiho.
        If GetAcad() Is Nothing Then Exit Sub
        If GetActiveDocument() Is Nothing Then Exit Sub
        If GetDWGName() Is Nothing Then Exit Sub

        Form1.TopMost = False
        Call ACAD_Activate()

        Try
            ' The undo group is opened in one of two ways. For a "gcad" host below major version
            ' 25 with RadioButton18 checked, the UNDO command is sent as text; otherwise the
            ' document's StartUndoMark is used. The Finally repeats exactly the same tests to
            ' close the group with the matching call, so both places must change together.
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    If Form1.RadioButton18.Checked Then
                        Adoc.SendCommand("_UNDO BE ")
                    Else
                        Adoc.StartUndoMark()
                    End If
                Else
                    Adoc.StartUndoMark()
                End If
            Else
                Adoc.StartUndoMark()
            End If

            ' RadioButton1 selects plotting every row through All_plot. Otherwise Set_plot plots
            ' only the points listed in TextBox1, which must not be empty.
            If Form1.RadioButton1.Checked = True Then
                All_plot() 'プロット実行
                ' AllGamen runs only when the plot left ErrNo at 0 and CheckBox15 is ticked;
                ' SetGamen below follows the same rule.
                If ErrNo = 0 And Form1.CheckBox15.Checked = True Then
                    AllGamen()
                End If
            Else
                If Form1.TextBox1.Text <> Nothing Then
                    Set_plot()
                    If ErrNo = 0 And Form1.CheckBox15.Checked = True Then
                        SetGamen()
                    End If
                Else
                    ' With no points selected, TopMost is raised before the warning; the Finally
                    ' still closes the undo group opened above.
                    Form1.TopMost = True
                    MessageBox.Show("点が何も選択されていません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch ex As Exception
            ' An exception from any plot routine lands here; the undo group is still closed and
            ' ACAD_Kaiho still runs in the Finally.
            Beep()
            MsgBox("予期せぬエラーが発生しました、終了します。ご迷惑をおかけして申し訳ございません", vbCritical + vbOKOnly, "エラーが発生しました")
        Finally
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    If Form1.RadioButton18.Checked Then
                        Adoc.SendCommand("_UNDO E ")
                    Else
                        ' EndUndoMark failures are swallowed so that ACAD_Kaiho and the TopMost
                        ' reset still run.
                        Try
                            Adoc.EndUndoMark()
                        Catch ex As System.Exception
                        End Try
                    End If
                Else
                    Try
                        Adoc.EndUndoMark()
                    Catch ex As System.Exception
                    End Try
                End If
            Else
                Try
                    Adoc.EndUndoMark()
                Catch ex As System.Exception
                End Try
            End If
            ' ACAD_Kaiho(False) runs on success and on failure once the Try has been entered.
            Call ACAD_Kaiho(False)
        End Try
        Form1.TopMost = True
    End Sub
    ''' <summary>
    ''' Registers coordinate points picked in CAD, starting at Form1's active row, after a
    ''' confirmation. Get_xyzSet runs before CAD is activated, and Get_xyz does the picking inside
    ''' the same undo-group scheme as AcadDrwP.
    ''' </summary>
    Sub GetxyzP()
        ErrNo = 0
        If GetAcad() Is Nothing Then Exit Sub
        If GetActiveDocument() Is Nothing Then Exit Sub
        If GetDWGName() Is Nothing Then Exit Sub
        Form1.TopMost = False
        Beep()
        ' Any answer other than OK, including closing the box, restores TopMost and leaves before
        ' Get_xyzSet or any CAD call.
        If MsgBox("現在のアクティブな【行】から座標点を登録します。" & vbCrLf & vbCrLf & "よろしいですか？", vbQuestion + vbOKCancel, "座標点登録行の確認") _
            <> MsgBoxResult.Ok Then
            Form1.TopMost = True
            Exit Sub
        End If
        Call Get_xyzSet()
        Call ACAD_Activate()
        Try
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    If Form1.RadioButton18.Checked Then
                        Adoc.SendCommand("_UNDO BE ")
                    Else
                        Adoc.StartUndoMark()
                    End If
                Else
                    Adoc.StartUndoMark()
                End If
            Else
                Adoc.StartUndoMark()
            End If
            Call Get_xyz()
            ' After Get_xyz the thread sleeps Ti milliseconds before the undo group is closed.
            ' LoadSS sets Ti from the C23 draw-wait settings line.
            Call System.Threading.Thread.Sleep(Ti)
        Catch ex As Exception
            Beep()
            MsgBox("予期せぬエラーが発生しました、終了します。ご迷惑をおかけして申し訳ございません", vbCritical + vbOKOnly, "エラーが発生しました")
        Finally
            ' The closing branch mirrors the opening tests at the top of the Try; both must change
            ' together, as in AcadDrwP.
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    If Form1.RadioButton18.Checked Then
                        Adoc.SendCommand("_UNDO E ")
                    Else
                        Try
                            Adoc.EndUndoMark()
                        Catch ex As System.Exception
                        End Try
                    End If
                Else
                    Try
                        Adoc.EndUndoMark()
                    Catch ex As System.Exception
                    End Try
                End If
            Else
                Try
                    Adoc.EndUndoMark()
                Catch ex As System.Exception
                End Try
            End If
            Call ACAD_Kaiho(False)
        End Try

        Form1.TopMost = True
    End Sub
    '---- 表プロット
    Sub Drawhyou()
        ' Draws a table of the point list into CAD, using Drw_XYhyu when RadioButton1 is checked
        ' and AriaDrw_XYhyu otherwise. The undo group always uses StartUndoMark and EndUndoMark,
        ' with no gcad branch, and ACAD_Kaiho is called only from the Catch.
        Try
            ErrNo = 0
            Dim i As Integer
            ' -1 marks "no data found", so a list with a value only in row 0 still counts, without
            ' the extra flag that AcadDrwP uses.
            Dim strMaxLine As Integer = -1 '文字のある最終行
            With Form1.DataGridView1
                For i = 0 To .Rows.Count - 1
                    If .Item(1, i).Value <> Nothing Then
                        strMaxLine = i  '最終行番号
                    End If
                Next
            End With

            If strMaxLine = -1 Then
                MessageBox.Show("プロットするデータが無いか、番号がありません。",
                                "警告",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                Exit Sub
            End If

            ' These exits happen inside the Try but before TopMost is lowered. Exit Sub also skips
            ' the final TopMost = True after End Try.
            If GetAcad() Is Nothing Then Exit Sub
            If GetActiveDocument() Is Nothing Then Exit Sub
            If GetDWGName() Is Nothing Then Exit Sub

            Form1.TopMost = False

            Call ACAD_Activate()

            ' The undo group wraps exactly one of the two table routines, chosen by RadioButton1.
            Adoc.StartUndoMark()
            If Form1.RadioButton1.Checked = True Then
                Drw_XYhyu()
            Else
                AriaDrw_XYhyu()
            End If
            Try
                Adoc.EndUndoMark()
            Catch ex As System.Exception
            End Try
        Catch ex As Exception

            Beep()
            MsgBox("予期せぬエラーが発生しました、終了します。ご迷惑をおかけして申し訳ございません", vbCritical + vbOKOnly, "エラーが発生しました")
            Call ACAD_Kaiho(False)
        End Try


        Form1.TopMost = True
    End Sub


    ''' <summary>
    ''' Counts the ticked rows in DataGridView2 column 0 and starts GaiAria only when at least one
    ''' is ticked. An unset cell does not compare equal to True, so it is not counted.
    ''' </summary>
    Sub GaikuMenseki()
        Dim i As Integer
        Dim cnt As Integer = 0
        With Form1.DataGridView2
            For i = 0 To .Rows.Count - 1
                If .Item(0, i).Value = True Then cnt = cnt + 1
            Next i
        End With

        If cnt > 0 Then
            Call GaiAria()
        Else
            MessageBox.Show("面積計算する街区が選択（チェック）されていません。",
                            "確認",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End If
    End Sub
    Sub GaikuPlot()
        ErrNo = 0
        Dim i As Integer
        ' Uses the same empty-list check as Drawhyou: -1 remains only when no row has a value in
        ' column 1.
        Dim strMaxLine As Integer = -1 '文字のある最終行
        With Form1.DataGridView1
            For i = 0 To .Rows.Count - 1
                If .Item(1, i).Value <> Nothing Then
                    strMaxLine = i  '最終行番号
                End If
            Next
        End With

        If strMaxLine = -1 Then
            MessageBox.Show("プロットするデータが無いか、番号がありません。",
                            "警告",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If

        If GetAcad() Is Nothing Then Exit Sub
        If GetActiveDocument() Is Nothing Then Exit Sub
        If GetDWGName() Is Nothing Then Exit Sub

        Form1.TopMost = False
        Call ACAD_Activate()

        Try
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    If Form1.RadioButton18.Checked Then
                        Adoc.SendCommand("_UNDO BE ")
                    Else
                        Adoc.StartUndoMark()
                    End If
                Else
                    Adoc.StartUndoMark()
                End If
            Else
                Adoc.StartUndoMark()
            End If

            With Form1
                .ProgressBar1.Minimum = 0
                ' The range 0 to 120 is set before Gai_Drw. Any code that advances ProgressBar1
                ' during this call must keep Value within 0 to 120, because ProgressBar throws for
                ' a Value above Maximum.
                .ProgressBar1.Maximum = 120
                .ProgressBar1.Value = 0
            End With
            Call Gai_Drw()
            ' GaikuGamen follows only when ErrNo is still 0, CheckBox15 is ticked and NonNo is
            ' empty.
            If ErrNo = 0 And Form1.CheckBox15.Checked And NonNo = "" Then
                GaikuGamen()
            End If
        Catch ex As Exception

            Beep()
            MsgBox("予期せぬエラーが発生しました、終了します。ご迷惑をおかけして申し訳ございません", vbCritical + vbOKOnly, "エラーが発生しました")
        Finally
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    If Form1.RadioButton18.Checked Then
                        Adoc.SendCommand("_UNDO E ")
                    Else
                        Try
                            ' Every branch that closes with EndUndoMark first sleeps Ti
                            ' milliseconds; the text-command branch closes without waiting.
                            Call System.Threading.Thread.Sleep(Ti)
                            Adoc.EndUndoMark()
                        Catch ex As System.Exception
                        End Try
                    End If
                Else
                    Try
                        Call System.Threading.Thread.Sleep(Ti)
                        Adoc.EndUndoMark()
                    Catch ex As System.Exception
                    End Try
                End If
            Else
                Try
                    Call System.Threading.Thread.Sleep(Ti)
                    Adoc.EndUndoMark()
                Catch ex As System.Exception
                End Try
            End If
            ' The progress label and bar are reset on every exit through the Try, including after
            ' an error.
            Form1.LabelProgure.Text = "処理状況"
            Form1.ProgressBar1.Value = 0
            Call ACAD_Kaiho(False)
        End Try

        Form1.TopMost = True
    End Sub
    ''' <summary>
    ''' Table-drawing counterpart of GaikuPlot: the same empty-list check and CAD guards, then
    ''' GaiDrw_XYhyu inside a StartUndoMark/EndUndoMark pair. As in Drawhyou, ACAD_Kaiho runs only
    ''' from the Catch.
    ''' </summary>
    Sub GaiDraw_hyou()
        Try
            ErrNo = 0
            Dim i As Integer
            Dim strMaxLine As Integer = -1 '文字のある最終行
            With Form1.DataGridView1
                For i = 0 To .Rows.Count - 1
                    If .Item(1, i).Value <> Nothing Then
                        strMaxLine = i  '最終行番号
                    End If
                Next
            End With

            If strMaxLine = -1 Then
                MessageBox.Show("プロットするデータが無いか、番号がありません。",
                                "警告",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                Exit Sub
            End If

            If GetAcad() Is Nothing Then Exit Sub
            If GetActiveDocument() Is Nothing Then Exit Sub
            If GetDWGName() Is Nothing Then Exit Sub

            Form1.TopMost = False

            Call ACAD_Activate()

            Adoc.StartUndoMark()
            GaiDrw_XYhyu()
            Try
                Adoc.EndUndoMark()
            Catch ex As System.Exception
            End Try
        Catch ex As Exception
            Beep()
            MsgBox("予期せぬエラーが発生しました、終了します。ご迷惑をおかけして申し訳ございません", vbCritical + vbOKOnly, "エラーが発生しました")
            Call ACAD_Kaiho(False)
        End Try
        Form1.TopMost = True
    End Sub
    ''' <summary>
    ''' Exit prompt. Yes writes the settings with ZumenOut and then calls Application.Exit, No exits
    ''' without writing, and Cancel returns so the form stays open.
    ''' </summary>
    Sub SaveQ()
        Select Case MsgBox("現在の設定を保存して終了します。保存する場合は「はい」、" & vbCr _
                      & vbCr & "保存しないで終了する場合は「いいえ」を選択します。", MsgBoxStyle.YesNoCancel, "終了時確認")
            Case MsgBoxResult.Yes
                ' ZumenOut runs first; if it throws, Application.Exit on the next line is not
                ' reached.
                Call ZumenOut()
                Application.Exit()
                Exit Sub
            Case MsgBoxResult.No
                Application.Exit()
                Exit Sub
            Case MsgBoxResult.Cancel
                Exit Sub
        End Select
    End Sub
    '========設定書込み
    Sub ZumenOut()
        ' Writes Form1's settings to MK_plotxy.ini in the startup folder, overwriting it, in code
        ' page 932 (Shift_JIS); LoadJudg and LoadSS read it with the same encoding. Each value
        ' line has the form section;index;controlName;value, for example
        ' "A01;01;RadioButton1;True". Bracketed headers come from the tab page captions; the
        ' loaders skip them because their first field matches no code.
        Dim fileName As String = Application.StartupPath & "\" & "MK_plotxy.ini" '-実行ファイルと同じディレクトリにあるiniファイルに書き込む
        Dim myStreamWriter As New System.IO.StreamWriter(fileName, False, System.Text.Encoding.GetEncoding(932)) '-(ファイルパス、上書きするか、文字コード)
        ' strKoumoku holds the first four letters of each control name and decides whether the
        ' control is saved by Text, by Checked or as a grid.
        Dim strKoumoku As Object
        Dim ii As Integer
        With Form1
            ' The Z00 line that follows stores CheckBox14's state. LoadJudg restores the rest of
            ' the file only when this value reads True.
            myStreamWriter.WriteLine("[設定読込み]")
            '-2010追加
            myStreamWriter.WriteLine("Z00" & ";00" & ";" & .CheckBox14.Name & ";" & .CheckBox14.Checked.ToString)
            '-各値を書き込む
            myStreamWriter.WriteLine("[" & Form1.TabPage1.Text & "]") '-各値を書き込む
            '-プロット
            myStreamWriter.WriteLine("A01" & ";01" & ";" & .RadioButton1.Name & ";" & .RadioButton1.Checked.ToString)
            ' A01 indexes 01 to 10 belong to RadioButton1 through RadioButton10. LoadSS finds
            ' these by name in Panel1, in GroupBox1 to GroupBox3 and in GroupBox4.
            myStreamWriter.WriteLine("A01" & ";02" & ";" & .RadioButton2.Name & ";" & .RadioButton2.Checked.ToString)
            myStreamWriter.WriteLine("A01" & ";03" & ";" & .RadioButton3.Name & ";" & .RadioButton3.Checked.ToString)
            myStreamWriter.WriteLine("A01" & ";04" & ";" & .RadioButton4.Name & ";" & .RadioButton4.Checked.ToString)
            myStreamWriter.WriteLine("A01" & ";05" & ";" & .RadioButton5.Name & ";" & .RadioButton5.Checked.ToString)
            myStreamWriter.WriteLine("A01" & ";06" & ";" & .RadioButton6.Name & ";" & .RadioButton6.Checked.ToString)
            myStreamWriter.WriteLine("A01" & ";07" & ";" & .RadioButton7.Name & ";" & .RadioButton7.Checked.ToString)
            myStreamWriter.WriteLine("A01" & ";08" & ";" & .RadioButton8.Name & ";" & .RadioButton8.Checked.ToString)
            myStreamWriter.WriteLine("A01" & ";09" & ";" & .RadioButton9.Name & ";" & .RadioButton9.Checked.ToString)
            myStreamWriter.WriteLine("A01" & ";10" & ";" & .RadioButton10.Name & ";" & .RadioButton10.Checked.ToString)
            'プロット-主--テキスト/ボックス------------------
            ii = 11 '番号スタート
            ' GroupBox4 continues the A01 numbering at 11 and saves only names starting with
            ' "Text" or "Comb", using their Text. Substring(0, 4) needs every control in the box
            ' to have a name at least four characters long, or it throws.
            For Each Ctl As Object In .GroupBox4.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("A01" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("A01" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                End If
            Next
            ' A02 numbering starts at 1 and carries on through GroupBox5, 6, 7, 9 and 8 in that
            ' order, so a control's index depends on the boxes before it. LoadSS ignores the A02
            ' index and matches by name. Radio buttons save Checked as "True" or "False".
            ii = 1 '番号スタート
            For Each Ctl As Object In .GroupBox5.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If
            Next
            For Each Ctl As Object In .GroupBox6.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If
            Next
            For Each Ctl As Object In .GroupBox7.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If
            Next
            For Each Ctl As Object In .GroupBox9.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If
            Next
            ' GroupBox8 is the only A02 box that also saves check boxes ("Chec").
            For Each Ctl As Object In .GroupBox8.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" OrElse strKoumoku = "Chec" Then
                    myStreamWriter.Write("A02" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If
            Next

            ' B01 covers GroupBox14 with the same Text, Comb, Radi and Chec rules, numbered from
            ' 1.
            myStreamWriter.WriteLine("[" & Form1.TabPage2.Text & "]") '-各値を書き込む
            '結線
            ii = 1 '番号スタート
            For Each Ctl As Object In .GroupBox14.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("B01" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("B01" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" OrElse strKoumoku = "Chec" Then
                    myStreamWriter.Write("B01" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If
            Next
        End With
        '図面タイプ設定
        myStreamWriter.WriteLine("[" & Form1.TabPage3.Text & "]") '-各値を書き込む
        ' C01 entries describe GroupBox10. For a DataGridView, LoadSS expects the item lists of
        ' Column10, Column11 and Column12 at indexes 02, 03 and 04 and all row lines at 05. The
        ' grid therefore has to be reached when ii is 2, that is, after exactly one counted
        ' control.
        ii = 1 '番号スタート
        Dim CstrVer As String
        With Form1
            For Each Ctl As Object In .GroupBox10.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("C01" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("C01" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" OrElse strKoumoku = "Chec" Then
                    myStreamWriter.Write("C01" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                ElseIf strKoumoku = "Data" Then 'DataGridviewの内容を取得
                    Dim Max1 As Integer = 7
                    Dim DG1 As DataGridView = CType(Ctl, DataGridView)
                    ' Combo-column items are joined with a trailing slash, so items "X" and "Y"
                    ' give "X/Y/". LoadSS splits this string and reloads it without the empty last
                    ' piece.
                    CstrVer = "C01" & ";" & Format(ii, "00") & ";" & DG1.Name & ";"

                    Dim Dcmb As New DataGridViewComboBoxColumn
                    Dcmb = DirectCast(DG1.Columns.Item("Column10"), DataGridViewComboBoxColumn)
                    Dim x0 = Dcmb.Items.Count
                    For r = 0 To x0 - 1
                        ' Items equal to Nothing, which also covers empty strings under VB's
                        ' comparison, are left out of the joined list.
                        If Dcmb.Items(r) <> Nothing Then '--ここでコレクションを取り出し
                            CstrVer = CstrVer & Dcmb.Items(r).ToString & "/"
                        End If
                    Next
                    myStreamWriter.WriteLine(CstrVer)
                    ii = ii + 1

                    Dim Dcmb11 As New DataGridViewComboBoxColumn
                    Dcmb11 = DirectCast(DG1.Columns.Item("Column11"), DataGridViewComboBoxColumn)
                    x0 = Dcmb11.Items.Count
                    CstrVer = "C01" & ";" & Format(ii, "00") & ";" & DG1.Name & ";"
                    For r = 0 To x0 - 1
                        If Dcmb11.Items(r) <> Nothing Then '--ここでコレクションを取り出し
                            CstrVer = CstrVer & Dcmb11.Items(r).ToString & "/"
                        End If
                    Next
                    myStreamWriter.WriteLine(CstrVer)
                    ii = ii + 1

                    Dim Dcmb12 As New DataGridViewComboBoxColumn
                    Dcmb12 = DirectCast(DG1.Columns.Item("Column12"), DataGridViewComboBoxColumn)
                    x0 = Dcmb12.Items.Count
                    CstrVer = "C01" & ";" & Format(ii, "00") & ";" & DG1.Name & ";"
                    For r = 0 To x0 - 1
                        If Dcmb12.Items(r) <> Nothing Then '--ここでコレクションを取り出し
                            CstrVer = CstrVer & Dcmb12.Items(r).ToString & "/"
                        End If
                    Next

                    myStreamWriter.WriteLine(CstrVer)
                    ii = ii + 1

                    ' Rows 0 to 7 are all written under the same index, so Max1 = 7 needs the grid
                    ' to have at least 8 rows. Each line carries the three cell values as fields
                    ' 3, 4 and 5, and LoadSS places them back by counting lines, not by index.
                    For i = 0 To Max1
                        myStreamWriter.WriteLine("C01" & ";" & Format(ii, "00") & ";" & DG1.Name & ";" & DG1.Item(0, i).Value & ";" & DG1.Item(1, i).Value & ";" & DG1.Item(2, i).Value)
                    Next
                    ii = ii + 1
                End If
            Next
        End With

        '座標プロット--------------------
        ii = 1 '番号スタート
        With Form1
            ' C11 covers GroupBox11 and restarts numbering at 1; a ComboBox here uses two
            ' consecutive indexes, first its "/"-joined item list and then its current text.
            ' LoadSS applies a combo's list only at 01 and its text only at 02, and a grid's items
            ' only at 02 or 05 and its rows at 03 or 06. Adding or reordering controls in this box
            ' shifts the indexes it relies on.
            For Each Ctl As Object In .GroupBox11.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("C11" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    Dim dgc As ComboBox
                    dgc = CType(Ctl, ComboBox)
                    Dim cstr1 As String = "C11;" & Format(ii, "00") & ";" & dgc.Name & ";"
                    Dim x0 = dgc.Items.Count - 1 '--ここでコレクションを取り出し
                    For r = 0 To x0
                        If dgc.Items(r) <> Nothing Then '--ここでコレクションを取り出し
                            cstr1 = cstr1 & dgc.Items(r).ToString & "/"
                        End If
                    Next
                    myStreamWriter.WriteLine(cstr1)
                    ii = ii + 1
                    myStreamWriter.WriteLine("C11" & ";" & Format(ii, "00") & ";" & dgc.Name & ";" & dgc.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" OrElse strKoumoku = "Chec" Then
                    myStreamWriter.Write("C11" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                ElseIf strKoumoku = "Data" Then
                    ' Max1 = 4 writes rows 0 to 4 of column 0, all under one index, so this grid
                    ' needs at least 5 rows. LoadSS's memo2 counter puts them back in order.
                    Dim Max1 As Integer = 4
                    Dim DG3 As DataGridView = CType(Ctl, DataGridView)
                    Dim Datast1 As String
                    Datast1 = "C11;" & Format(ii, "00") & ";" & DG3.Name & ";"

                    Dim DcmbB As New DataGridViewComboBoxColumn
                    DcmbB = DirectCast(DG3.Columns.Item("Column13"), DataGridViewComboBoxColumn)
                    Dim x0 = DcmbB.Items.Count
                    For r = 0 To x0 - 1
                        If DcmbB.Items(r) <> Nothing Then '--ここでコレクションを取り出し
                            Datast1 = Datast1 & DcmbB.Items(r).ToString & "/"
                        End If
                    Next

                    myStreamWriter.WriteLine(Datast1)
                    ii = ii + 1
                    For i = 0 To Max1
                        myStreamWriter.WriteLine("C11" & ";" & Format(ii, "00") & ";" & DG3.Name & ";" & DG3.Item(0, i).Value)
                    Next
                    ii = ii + 1
                End If
            Next

            '寸法線---------------------
            ii = 1 '番号スタート
            ' C21 (GroupBox12), C22 (GroupBox15) and C23 (Group_DrawWait) each restart numbering
            ' at 1 and save only Text, Comb, Radi and Chec controls; their loaders match by name.
            For Each Ctl As Object In .GroupBox12.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("C21" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("C21" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" OrElse strKoumoku = "Chec" Then
                    myStreamWriter.Write("C21" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If
            Next
            ii = 1 '番号スタート

            For Each Ctl As Object In .GroupBox15.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("C22" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1

                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("C22" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" OrElse strKoumoku = "Chec" Then
                    myStreamWriter.Write("C22" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If

            Next
            ii = 1 '番号スタート
            ' Group_DrawWait holds the wait value that LoadSS turns into Ti when it reads the
            ' matching combo line back.
            For Each Ctl As Object In .Group_DrawWait.Controls
                strKoumoku = Ctl.Name.Substring(0, 4)
                If strKoumoku = "Text" Then
                    myStreamWriter.Write("C23" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1

                ElseIf strKoumoku = "Comb" Then
                    myStreamWriter.Write("C23" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Text)
                    ii = ii + 1
                ElseIf strKoumoku = "Radi" OrElse strKoumoku = "Chec" Then
                    myStreamWriter.Write("C23" & ";" & Format(ii, "00") & ";" & Ctl.Name & ";")
                    myStreamWriter.WriteLine(Ctl.Checked.ToString)
                    ii = ii + 1
                End If
            Next
        End With
        '書込みをクローズ
        myStreamWriter.Close()
    End Sub
    '=============Load----初期値読込＆結線ﾘｽﾄ
    Sub LoadJudg()
        ' Startup check that reads MK_plotxy.ini line by line. At the Z00 line it either calls
        ' LoadSS to restore every saved setting, when the stored CheckBox14 value is "True", or
        ' stops reading. A missing file, or a file without a Z00 line, leaves the form as it is.
        Dim fileName As String = Application.StartupPath & "\" & "MK_plotxy.ini" '-実行ファイルと同じディレクトリにあるiniファイルを読み込む
        If File.Exists(fileName) = True Then '-iniファイルが存在したら
            Dim StrSpl() As String
            Dim myStreamReader As New System.IO.StreamReader(fileName, System.Text.Encoding.GetEncoding(932)) '-読込
            Dim i As Integer

            With Form1
                While myStreamReader.Peek <> -1 '-ファイル内にデータがある間
                    ' Splitting on ";" puts the section code in field 0; header lines such as
                    ' "[...]" match no code and are skipped.
                    StrSpl = myStreamReader.ReadLine.Split(";")

                    If StrSpl(0) = "Z00" Then '初期設定の復旧
                        ' LoadSS opens its own reader on the same file, so afterwards this loop
                        ' only scans the remaining lines without acting on them. A Z00 line with
                        ' fewer than four fields throws here, since no Try surrounds this loop.
                        If StrSpl(3) = "True" Then
                            Call LoadSS()
                        Else
                            myStreamReader.Close()
                            Exit Sub
                        End If
                    End If
                End While
            End With

            myStreamReader.Close() '-読込をクローズ

        End If

    End Sub
    ''' <summary>
    ''' Restores Form1's controls from MK_plotxy.ini. Each line is split on ";", and the code in
    ''' field 0 picks which container to search. The control is found by the name in field 2, and
    ''' the first five letters of that name decide how field 3 is applied: Checked for "Radio" and
    ''' "Check", a rebuilt column or row data for "DataG", special combo handling in C11 and C23,
    ''' and Text otherwise.
    ''' </summary>
    Sub LoadSS()
        Dim fileName As String = Application.StartupPath & "\" & "MK_plotxy.ini" '-実行ファイルと同じディレクトリにあるiniファイルを読み込む
        If File.Exists(fileName) Then '-iniファイルが存在したら
            Dim StrSpl() As String
            Dim myStreamReader As New StreamReader(fileName, System.Text.Encoding.GetEncoding(932)) '-読込
            Dim i As Integer
            Dim Name1 As String
            Dim dgv As DataGridView
            Dim Cbox As ComboBox
            ' memo1, memo2 and memo3 count the grid rows and combo texts already applied. Repeated
            ' lines with the same index therefore fill successive rows, and only the first C11
            ' combo text is used.
            Dim memo1 As Integer = 0
            Dim memo2 As Integer = 0
            Dim memo3 As Integer = 0
            ' k scales column widths by screen DPI relative to 120. At 96 DPI k is 0.8, so a width
            ' of 230 becomes 184; at 144 DPI k is 1.2 and it becomes 276.
            Dim g As Graphics = Form1.Panel2.CreateGraphics()
            Dim k As Double = g.DpiX / 120
            g.Dispose()
            Try
                With Form1
                    While myStreamReader.Peek <> -1 '-ファイル内にデータがある間
                        StrSpl = myStreamReader.ReadLine.Split(";")

                        ' Z00 restores CheckBox14 itself, so the setting that gates loading is
                        ' also shown on the form. CType turns "True" or "False" into a Boolean,
                        ' and any other text throws into the Catch below.
                        If StrSpl(0) = "Z00" Then '初期設定の復旧
                            .CheckBox14.Checked = CType(StrSpl(3), Boolean)
                        End If
                        ' A01 names are searched in Panel1 and GroupBox1 to GroupBox3 with a
                        ' direct RadioButton cast, so a same-named control of another type there
                        ' would throw. GroupBox4 is handled by name prefix instead.
                        If StrSpl(0) = "A01" Then
                            Name1 = StrSpl(2)
                            For Each Ctl1 As Control In .Panel1.Controls
                                If Ctl1.Name = Name1 Then
                                    CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                End If
                            Next
                            For Each Ctl1 As Control In .GroupBox1.Controls
                                If Ctl1.Name = Name1 Then
                                    CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                End If
                            Next
                            For Each Ctl1 As Control In .GroupBox2.Controls
                                If Ctl1.Name = Name1 Then
                                    CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                End If
                            Next
                            For Each Ctl1 As Control In .GroupBox3.Controls
                                If Ctl1.Name = Name1 Then
                                    CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                End If
                            Next
                            For Each Ctl1 As Control In .GroupBox4.Controls
                                If Ctl1.Name = Name1 Then
                                    ' Substring(0, 5) needs names of at least five characters.
                                    ' "Combo" and "Text" names fall to Case Else and take field 3
                                    ' as their Text.
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                        End If

                        ' An A02 line may name a control in any of GroupBox5, 6, 7, 9 or 8; all
                        ' five boxes are searched whatever the index field says.
                        If StrSpl(0) = "A02" Then
                            Name1 = StrSpl(2)
                            For Each Ctl1 As Control In .GroupBox5.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                            For Each Ctl1 As Control In .GroupBox6.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                            For Each Ctl1 As Control In .GroupBox7.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                            For Each Ctl1 As Control In .GroupBox9.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next

                            For Each Ctl1 As Control In .GroupBox8.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                        End If

                        '表ラインの属性-------------
                        If StrSpl(0) = "B01" Then
                            ' B01 lines restore GroupBox14 by the same name-prefix rules.
                            Name1 = StrSpl(2)
                            For Each Ctl1 As Control In .GroupBox14.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                        End If

                        '図面タイプ設定
                        If StrSpl(0) = "C01" Then 'data update
                            ' C01 lines restore GroupBox10. The DataGridView branch reads the
                            ' index field, because one grid writes three item lists and several
                            ' row lines under the same name.
                            Name1 = StrSpl(2)
                            For Each Ctl1 As Control In .GroupBox10.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case "DataG"
                                            dgv = CType(Ctl1, DataGridView)
                                            Select Case StrSpl(1)
                                                Case "02"
                                                    Dim st As String = StrSpl(3)
                                                    ' The saved list ends with "/", so Split leaves an
                                                    ' empty last element. "X/Y/" becomes X, Y and an
                                                    ' empty piece; x1 is 2, and the loop adds only items
                                                    ' 0 and 1.
                                                    Dim ary As String() = st.Split("/"c)
                                                    Dim x1 As Integer = ary.ToArray.Length - 1
                                                    Dim cmb10 As New DataGridViewComboBoxColumn

                                                    For i = 0 To x1 - 1
                                                        cmb10.Items.Add(ary(i))
                                                    Next
                                                    cmb10.DisplayStyleForCurrentCellOnly = True
                                                    cmb10.DataPropertyName = "Column10"
                                                    ' The new combo column takes the old column's
                                                    ' position before the old one is removed by name.
                                                    ' Naming the new column "Column10" only afterwards
                                                    ' keeps Remove("Column10") pointed at the old
                                                    ' column, and lets later lookups by that name, such
                                                    ' as ZumenOut's, find the new one.
                                                    dgv.Columns.Insert(dgv.Columns("Column10").Index, cmb10)
                                                    dgv.Columns.Remove("Column10")
                                                    cmb10.Name = "Column10"
                                                    dgv.Columns(0).HeaderText = "画層"
                                                Case "03"
                                                    Dim st As String = StrSpl(3)
                                                    Dim ary As String() = st.Split("/"c)
                                                    Dim x1 As Integer = ary.ToArray.Length - 1
                                                    Dim cmb11 As New DataGridViewComboBoxColumn

                                                    For i = 0 To x1 - 1
                                                        cmb11.Items.Add(ary(i))
                                                    Next
                                                    cmb11.DisplayStyleForCurrentCellOnly = True
                                                    cmb11.DataPropertyName = "Column11"
                                                    dgv.Columns.Insert(dgv.Columns("Column11").Index, cmb11)
                                                    dgv.Columns.Remove("Column11")
                                                    cmb11.Name = "Column11"
                                                    dgv.Columns(1).HeaderText = "色"
                                                Case "04"
                                                    Dim st As String = StrSpl(3)
                                                    Dim ary As String() = st.Split("/"c)
                                                    Dim x1 As Integer = ary.ToArray.Length - 1
                                                    Dim cmb12 As New DataGridViewComboBoxColumn
                                                    For i = 0 To x1 - 1
                                                        cmb12.Items.Add(ary(i))
                                                    Next
                                                    cmb12.DisplayStyleForCurrentCellOnly = True
                                                    cmb12.DataPropertyName = "Column12"
                                                    dgv.Columns.Insert(dgv.Columns("Column12").Index, cmb12)
                                                    dgv.Columns.Remove("Column12")
                                                    cmb12.Name = "Column12"
                                                    dgv.Columns(2).HeaderText = "線種"
                                                Case "05"
                                                    ' Up to 8 row lines (memo1 0 to 7) fill the three
                                                    ' columns in order, and further 05 lines are
                                                    ' ignored. The grid needs at least 8 rows, or Item
                                                    ' throws.
                                                    If memo1 <= 7 Then '行データ読み
                                                        dgv.Item(0, memo1).Value = StrSpl(3)
                                                        dgv.Item(1, memo1).Value = StrSpl(4)
                                                        dgv.Item(2, memo1).Value = StrSpl(5)
                                                        memo1 = memo1 + 1
                                                    End If
                                            End Select

                                            ' Widths and alignment are reapplied after every
                                            ' DataGridView line is read, with widths scaled by the
                                            ' DPI factor k.
                                            With dgv
                                                .Columns(0).Width = CInt(230 * k)
                                                .Columns(1).Width = CInt(100 * k)
                                                .Columns(2).Width = CInt(170 * k)
                                                For i = 0 To 2
                                                    '  *** HeaderCellの設定 ***
                                                    .Columns(i).
                                                        HeaderCell.Style.Alignment =
                                                            DataGridViewContentAlignment.MiddleCenter
                                                    '  *** 通常のセルの設定 ***
                                                    .Columns(i).DefaultCellStyle.Alignment =
                                                        DataGridViewContentAlignment.MiddleLeft
                                                    .Columns(i).DefaultCellStyle.WrapMode =
                                                        DataGridViewTriState.False
                                                Next
                                            End With
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)

                                    End Select
                                End If
                            Next
                        End If
                        ' C11 lines restore GroupBox11. Grids and combos read the index field; all
                        ' other controls are matched by name alone.
                        If StrSpl(0) = "C11" Then
                            Name1 = StrSpl(2)
                            For Each Ctl1 As Control In .GroupBox11.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5) 'ラジオボタン
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case "DataG"
                                            dgv = CType(Ctl1, DataGridView)
                                            Select Case StrSpl(1)
                                                ' For the C11 grid, "02" or "05" carries the
                                                ' Column13 item list and "03" or "06" carries row
                                                ' text; memo2 stops after 5 rows.
                                                Case "02", "05"
                                                    Dim st As String = StrSpl(3)
                                                    Dim ary As String() = st.Split("/"c)

                                                    Dim x1 As Integer = ary.ToArray.Length - 1
                                                    Dim cmb13 As New DataGridViewComboBoxColumn
                                                    For i = 0 To x1 - 1
                                                        cmb13.Items.Add(ary(i))
                                                    Next
                                                    cmb13.DisplayStyleForCurrentCellOnly = True
                                                    cmb13.DataPropertyName = "Column13"
                                                    dgv.Columns.Insert(dgv.Columns("Column13").Index, cmb13)
                                                    dgv.Columns.Remove("Column13")
                                                    cmb13.Name = "Column13"
                                                    dgv.Columns(0).HeaderText = "文字スタイル"
                                                Case "03", "06"
                                                    If memo2 <= 4 Then '行データ読み
                                                        dgv.Item(0, memo2).Value = StrSpl(3)
                                                        memo2 = memo2 + 1
                                                    End If
                                            End Select

                                            With dgv
                                                .Columns(0).Width = CInt(150 * k)
                                                .Columns(0).
                                                    HeaderCell.Style.Alignment =
                                                        DataGridViewContentAlignment.MiddleCenter
                                                '  *** 通常のセルの設定 ***
                                                .Columns(0).DefaultCellStyle.Alignment =
                                                    DataGridViewContentAlignment.MiddleLeft
                                                .Columns(0).DefaultCellStyle.WrapMode =
                                                    DataGridViewTriState.False
                                            End With
                                        ' For a C11 combo, "01" replaces the item list, with
                                        ' Length - 1 - 1 dropping the empty piece after the
                                        ' trailing slash: "X/Y/" gives x1 = 1 and adds X and Y.
                                        ' "02" sets the text, and memo3 lets only the first such
                                        ' line through.
                                        Case "Combo"
                                            Cbox = CType(Ctl1, ComboBox)
                                            Select Case StrSpl(1)
                                                Case "01"
                                                    Cbox.Items.Clear()
                                                    Dim st As String = StrSpl(3)
                                                    Dim ary As String() = st.Split("/"c)
                                                    Dim x1 As Integer = ary.ToArray.Length - 1 - 1
                                                    For i = 0 To x1
                                                        Cbox.Items.Add(ary(i))
                                                    Next
                                                Case "02"
                                                    If memo3 <= 0 Then

                                                        Cbox.Text = StrSpl(3)
                                                        memo3 = memo3 + 1
                                                    End If
                                            End Select

                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                        End If
                        '---寸法線ｘｙ
                        If StrSpl(0) = "C21" Then
                            ' C21 and C22 use the plain name-prefix rules; C23 below adds handling
                            ' for its combo.
                            Name1 = StrSpl(2)
                            For Each Ctl1 As Control In .GroupBox12.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                        End If
                        '-線間隔
                        If StrSpl(0) = "C22" Then
                            Name1 = StrSpl(2)
                            For Each Ctl1 As Control In .GroupBox15.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                        End If

                        '描画ウェイト-
                        If StrSpl(0) = "C23" Then
                            Name1 = StrSpl(2)
                            For Each Ctl1 As Control In .Group_DrawWait.Controls
                                If Ctl1.Name = Name1 Then
                                    Select Case Name1.Substring(0, 5)
                                        Case "Radio"
                                            CType(Ctl1, RadioButton).Checked = CType(StrSpl(3), Boolean)
                                        Case "Check"
                                            CType(Ctl1, CheckBox).Checked = CType(StrSpl(3), Boolean)
                                        ' The draw-wait combo gains the saved value as an item if
                                        ' it is missing, then shows it and sets Ti through Val.
                                        ' Val reads the leading number, so "500" gives 500 and
                                        ' text without a leading number gives 0.
                                        Case "Combo" '"Combo", "Text"
                                            Cbox = CType(Ctl1, ComboBox)
                                            If Cbox.Items.Contains(StrSpl(3)) = False Then
                                                Cbox.Items.Add(StrSpl(3))
                                            End If
                                            Cbox.Text = StrSpl(3)
                                            Ti = CInt(Val(StrSpl(3)))
                                        Case Else '"Combo", "Text"
                                            Ctl1.Text = StrSpl(3)
                                    End Select
                                End If
                            Next
                        End If
                    End While '-エンドwhile
                End With
            Catch ex As System.Exception
                ' An exception from a malformed line, an unexpected control type or a missing grid
                ' column ends the load here with one message. Settings applied from earlier lines
                ' stay in place.
                MsgBox("設定を読込みに失敗しました。", vbOKOnly, "設定を読込みエラー")
            Finally
                ' The reader is closed in the Finally, so the file is released even when a line
                ' fails.
                myStreamReader.Close() '-読込をクローズ
            End Try
        End If
    End Sub
    Sub DataGriSeve4()
        Dim DG4 As DataGridView
        DG4 = Form1.DataGridView4
        Dim cmb10 As New DataGridViewComboBoxColumn
        cmb10 = DirectCast(DG4.Columns.Item("Column10"), DataGridViewComboBoxColumn)
        Dim x0 = cmb10.Items.Count - 1
        For r = 0 To x0
        Next

    End Sub


    ''' <summary>
    ''' Enables ComboBox15 and ComboBox16 only while CheckBox11 is ticked, and ComboBox17 to
    ''' ComboBox20 only while CheckBox13 is ticked. Each call recomputes these states from the check
    ''' boxes alone, so it can run whenever either box changes.
    ''' </summary>
    Sub Gaikijyun()
        With Form1
            If .CheckBox11.Checked = True Then
                .ComboBox16.Enabled = True
                .ComboBox15.Enabled = True
            Else
                .ComboBox16.Enabled = False
                .ComboBox15.Enabled = False
            End If
            If .CheckBox13.Checked = True Then
                .ComboBox19.Enabled = True
                .ComboBox18.Enabled = True
                .ComboBox17.Enabled = True
                .ComboBox20.Enabled = True
            Else
                .ComboBox19.Enabled = False
                .ComboBox18.Enabled = False
                .ComboBox17.Enabled = False
                .ComboBox20.Enabled = False
            End If
        End With
    End Sub

End Module
