' Draws survey points and a connecting line into the open CAD document from the rows of the form's
' coordinate grid. Plot_point and Plot_Line read the same form settings: optional layer, colour
' and linetype overrides from the settings grid, the two unit choices, an origin, a rotation and
' an output offset. Each filled grid row is transformed with survXY or mathXY and then mmXY.
' Plot_point places one circle or point per row and restores PDSIZE afterwards, while Plot_Line
' gathers the checked rows into one flat array and draws a single polyline. On failure both show a
' message, add one to ErrNo and return False.
Option Explicit On

Imports Microsoft.Win32

Partial Module Draw_CAD_VBA

    '点作図
    Private Function Plot_point()

        Dim A_Layer1 As String = ""
        Dim A_ColorIndex1 As Integer = 0
        Dim A_Linetype1 As String = ""

        Dim PDSIZE_Set As Object = Nothing
        Try

            ' The original point size is kept here so the Finally block can put it back, whether
            ' drawing succeeds or fails.
            PDSIZE_Set = Adoc.GetVariable("PDSIZE") '後で戻す

            'フォームの参照
            Dim F1 As Form1 = Form1

            ' When CheckBox6 is on, row 1 of DataGridView4 supplies the layer, colour and linetype
            ' in columns 0 to 2. The placeholder text or an empty cell leaves that attribute as
            ' the current one.
            If F1.CheckBox6.Checked = True Then

                Dim Layer_flag As Integer = 0
                If F1.DataGridView4.Item(0, 1).Value = "現在画層" Or F1.DataGridView4.Item(0, 1).Value = "" Then
                    Layer_flag = 0
                Else
                    Layer_flag = 1
                End If

                Dim Color_flag As Integer = 0
                If F1.DataGridView4.Item(1, 1).Value = "現在色" Or F1.DataGridView4.Item(1, 1).Value = "" Then
                    Color_flag = 0
                Else
                    Color_flag = 3
                End If

                Dim Ltype_flag As Integer = 0
                If F1.DataGridView4.Item(2, 1).Value = "現在線種" Or F1.DataGridView4.Item(2, 1).Value = "" Then
                    Ltype_flag = 0
                Else
                    Ltype_flag = 5
                End If

                ' The flags 1, 3 and 5 give a different sum for each combination, so layer is set
                ' for 1, 4, 6 and 9, colour for 3, 4, 8 and 9, and linetype for 5, 6, 8 and 9. For
                ' example, layer plus linetype gives 1 + 5 = 6, and colour alone gives 3.
                ' Attributes that are not chosen keep "" or 0.
                Dim Layer_Color_Ltye = Layer_flag + Color_flag + Ltype_flag
                If Layer_Color_Ltye = 1 Or Layer_Color_Ltye = 6 Or Layer_Color_Ltye = 4 Or Layer_Color_Ltye = 9 Then
                    A_Layer1 = F1.DataGridView4.Item(0, 1).Value
                End If

                If Layer_Color_Ltye = 3 Or Layer_Color_Ltye = 4 Or Layer_Color_Ltye = 8 Or Layer_Color_Ltye = 9 Then
                    A_ColorIndex1 = SetColorIndex(F1.DataGridView4.Item(1, 1).Value.ToString)
                End If

                If Layer_Color_Ltye = 5 Or Layer_Color_Ltye = 6 Or Layer_Color_Ltye = 8 Or Layer_Color_Ltye = 9 Then
                    A_Linetype1 = F1.DataGridView4.Item(2, 1).Value
                End If
            End If

            Dim Unit As String
            Dim Unit_o As String
            If F1.RadioButton3.Checked = True Then
                Unit = "mm"
            Else
                Unit = "m"
            End If
            Dim Unit_Tani As Double
            If F1.RadioButton5.Checked = True Then
                Unit_o = "mm"
                Unit_Tani = 1
            Else
                Unit_o = "m"
                Unit_Tani = 0.001
            End If

            ' Val returns 0 for blank or non-numeric text, so an empty scale makes PDSIZE 0 and
            ' every circle radius 0.
            Dim SC As Double = Val(F1.ComboBox1.Text)

            ' Point size is scaled by SC and converted to drawing units; e.g. size 2, scale 500
            ' and metres gives 2 * 500 * 0.001 = 1.
            Dim PDSIZE As Object = Val(F1.ComboBox3.Text) * SC * Unit_Tani

            ' WX, WY and WZ are the origin and ZR the rotation passed to the transform. ZX, ZY and
            ' ZZ are added after unit conversion. Blank boxes count as 0.
            Dim WX As Double = Val(F1.Text_WX.Text)
            Dim WY As Double = Val(F1.Text_WY.Text)
            Dim WZ As Double = Val(F1.Text_WZ.Text)
            Dim ZR As Double = Val(F1.Text_ZR.Text)
            Dim ZX As Double = Val(F1.Text_ZX.Text)
            Dim ZY As Double = Val(F1.Text_ZY.Text)
            Dim ZZ As Double = Val(F1.Text_ZZ.Text)

            ' PDSIZE is only set for points; circles use half of it as their radius instead.
            If F1.ComboBox2.Text = "点" Then
                ' Older gcad versions set the variable through the command line, then wait Ti
                ' milliseconds so the command can finish before entities are added.
                If ProcName = "gcad" And FileMajorVer < 25 Then
                    Adoc.SendCommand("PDSIZE" & vbCr & PDSIZE.ToString & vbCr)
                    System.Threading.Thread.Sleep(Ti)
                Else
                    Adoc.SetVariable("PDSIZE", PDSIZE)
                End If
            End If

            Dim DATA_Pnt(2) As Double

            Dim m As Integer

            For m = 0 To F1.DataGridView1.Rows.Count - 1

                ' Rows whose column 1 is empty are skipped entirely.
                If F1.DataGridView1(1, m).Value <> Nothing Then

                    Dim DATA_WX As Double
                    Dim DATA_WY As Double
                    Dim DATA_WZ As Double

                    ' RadioButton9 chooses survXY or mathXY for X and Y from columns 3 and 4. Z is
                    ' column 5 minus WZ in both branches.
                    If F1.RadioButton9.Checked = True Then
                        DATA_WX = mmXY(Unit, Unit_o, survXY(WX, WY, Val(F1.DataGridView1.Item(3, m).Value), Val(F1.DataGridView1.Item(4, m).Value), ZR, "X")) + ZX
                        DATA_WY = mmXY(Unit, Unit_o, survXY(WX, WY, Val(F1.DataGridView1.Item(3, m).Value), Val(F1.DataGridView1.Item(4, m).Value), ZR, "Y")) + ZY
                        DATA_WZ = mmXY(Unit, Unit_o, Val(F1.DataGridView1.Item(5, m).Value) - WZ) + ZZ
                    Else
                        DATA_WX = mmXY(Unit, Unit_o, mathXY(WX, WY, Val(F1.DataGridView1.Item(3, m).Value), Val(F1.DataGridView1.Item(4, m).Value), ZR, "X")) + ZX
                        DATA_WY = mmXY(Unit, Unit_o, mathXY(WX, WY, Val(F1.DataGridView1.Item(3, m).Value), Val(F1.DataGridView1.Item(4, m).Value), ZR, "Y")) + ZY
                        DATA_WZ = mmXY(Unit, Unit_o, Val(F1.DataGridView1.Item(5, m).Value) - WZ) + ZZ
                    End If

                    DATA_Pnt(0) = DATA_WX
                    DATA_Pnt(1) = DATA_WY
                    DATA_Pnt(2) = DATA_WZ

                    ' With RadioButton17 every point is flattened onto Z = 0.
                    If F1.RadioButton17.Checked = True Then
                        DATA_Pnt(2) = 0
                    End If

                    ' For any other ComboBox2 text nothing is drawn for the row, and the function
                    ' still returns True.
                    If F1.ComboBox2.Text = "円" Then
                        AcadCircle(DATA_Pnt, PDSIZE / 2, A_Layer1, A_ColorIndex1, "ByLayer", A_Linetype1, 1, 0)
                    ElseIf F1.ComboBox2.Text = "点" Then
                        AcadDBPoint(DATA_Pnt, A_Layer1, A_ColorIndex1, 0)
                    End If

                End If

            Next m

            F1 = Nothing

            Return True

        Catch ex As Exception
            Windows.Forms.MessageBox.Show("点作図中にエラーが発生しました。", "点作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo = ErrNo + 1
            Return False
        Finally

            ' The restore has its own Try so that a failure here, including a PDSIZE_Set that was
            ' never read, cannot replace the result already chosen.
            Try
                If ProcName = "gcad" And FileMajorVer < 25 Then
                    Adoc.SendCommand("PDSIZE" & vbCr & PDSIZE_Set.ToString & vbCr)
                Else
                    Adoc.SetVariable("PDSIZE", PDSIZE_Set)
                End If
            Catch ex As Exception

            End Try

        End Try

    End Function

    '結線作図
    Private Function Plot_Line()

        Dim A_Layer1 As String = ""
        Dim A_ColorIndex1 As Integer = 0
        Dim A_Linetype1 As String = ""

        Dim SBL10 As Object = Nothing

        Try
            If ProcName = "gcad" And FileMajorVer < 25 Then
                Try
                    ' Adding a selection set under a name that already exists throws. The catch
                    ' deletes the leftover set and returns False without a message, so the next
                    ' call can create the set again.
                    SBL10 = Adoc.SelectionSets.Add("MK_VBA_LastSelection_Set009") 'gcadの場合、作図前に選択解除
                Catch ex As Exception
                    Adoc.SelectionSets("MK_VBA_LastSelection_Set009").Delete()
                    Return False
                End Try
            End If

            'フォームの参照
            Dim F1 As Form1 = Form1

            ' This is the same override logic as in Plot_point, but it reads row 3 of
            ' DataGridView4.
            If F1.CheckBox6.Checked = True Then

                Dim Layer_flag As Integer = 0
                If F1.DataGridView4.Item(0, 3).Value = "現在画層" Or F1.DataGridView4.Item(0, 3).Value = "" Then
                    Layer_flag = 0
                Else
                    Layer_flag = 1
                End If

                Dim Color_flag As Integer = 0
                If F1.DataGridView4.Item(1, 3).Value = "現在色" Or F1.DataGridView4.Item(1, 3).Value = "" Then
                    Color_flag = 0
                Else
                    Color_flag = 3
                End If

                Dim Ltype_flag As Integer = 0
                If F1.DataGridView4.Item(2, 3).Value = "現在線種" Or F1.DataGridView4.Item(2, 3).Value = "" Then
                    Ltype_flag = 0
                Else
                    Ltype_flag = 5
                End If

                Dim Layer_Color_Ltye = Layer_flag + Color_flag + Ltype_flag
                If Layer_Color_Ltye = 1 Or Layer_Color_Ltye = 6 Or Layer_Color_Ltye = 4 Or Layer_Color_Ltye = 9 Then
                    A_Layer1 = F1.DataGridView4.Item(0, 3).Value
                End If

                If Layer_Color_Ltye = 3 Or Layer_Color_Ltye = 4 Or Layer_Color_Ltye = 8 Or Layer_Color_Ltye = 9 Then
                    A_ColorIndex1 = SetColorIndex(F1.DataGridView4.Item(1, 3).Value.ToString)
                End If

                If Layer_Color_Ltye = 5 Or Layer_Color_Ltye = 6 Or Layer_Color_Ltye = 8 Or Layer_Color_Ltye = 9 Then
                    A_Linetype1 = F1.DataGridView4.Item(2, 3).Value
                End If
            End If

            Dim WX As Double = Val(F1.Text_WX.Text)
            Dim WY As Double = Val(F1.Text_WY.Text)
            Dim WZ As Double = Val(F1.Text_WZ.Text)
            Dim ZR As Double = Val(F1.Text_ZR.Text)
            Dim ZX As Double = Val(F1.Text_ZX.Text)
            Dim ZY As Double = Val(F1.Text_ZY.Text)
            Dim ZZ As Double = Val(F1.Text_ZZ.Text)

            Dim Unit As String
            Dim Unit_o As String
            If F1.RadioButton3.Checked = True Then
                Unit = "mm"
            Else
                Unit = "m"
            End If
            If F1.RadioButton5.Checked = True Then
                Unit_o = "mm"
            Else
                Unit_o = "m"
            End If

            ' Line_flg records that at least one filled row is checked for connection, and
            ' Line_flg1 that at least one filled row is not.
            Dim Line_flg = 0
            Dim Line_flg1 = 0
            Dim DATA_Pnt(2) As Double

            Dim array_cnt As Integer = 0

            ' The array is sized for three values per row, which covers the 3D case. array_cnt
            ' counts the slots actually filled. For example, 4 rows with 3 checked, drawn flat,
            ' give 12 slots and array_cnt = 6.
            Dim DATA_Pnt_ALL(F1.DataGridView1.Rows.Count * 3 - 1) As Double

            Dim m As Integer
            For m = 0 To F1.DataGridView1.Rows.Count - 1

                If F1.DataGridView1(1, m).Value <> Nothing Then

                    Dim DATA_WX As Double
                    Dim DATA_WY As Double
                    Dim DATA_WZ As Double

                    If F1.RadioButton9.Checked = True Then
                        DATA_WX = mmXY(Unit, Unit_o, survXY(WX, WY, Val(F1.DataGridView1.Item(3, m).Value), Val(F1.DataGridView1.Item(4, m).Value), ZR, "X")) + ZX
                        DATA_WY = mmXY(Unit, Unit_o, survXY(WX, WY, Val(F1.DataGridView1.Item(3, m).Value), Val(F1.DataGridView1.Item(4, m).Value), ZR, "Y")) + ZY
                        DATA_WZ = mmXY(Unit, Unit_o, Val(F1.DataGridView1.Item(5, m).Value) - WZ) + ZZ
                    Else
                        DATA_WX = mmXY(Unit, Unit_o, mathXY(WX, WY, Val(F1.DataGridView1.Item(3, m).Value), Val(F1.DataGridView1.Item(4, m).Value), ZR, "X")) + ZX
                        DATA_WY = mmXY(Unit, Unit_o, mathXY(WX, WY, Val(F1.DataGridView1.Item(3, m).Value), Val(F1.DataGridView1.Item(4, m).Value), ZR, "Y")) + ZY
                        DATA_WZ = mmXY(Unit, Unit_o, Val(F1.DataGridView1.Item(5, m).Value) - WZ) + ZZ
                    End If

                    ' Flat drawing stores X and Y per vertex for the lightweight polyline. The 3D
                    ' branch below stores X, Y and Z, so the array layout differs between the two
                    ' plotting calls.
                    If F1.RadioButton17.Checked = True Then
                        '平面上への投影

                        If F1.DataGridView1.Item(0, m).Value = True Then
                            DATA_Pnt_ALL(array_cnt) = DATA_WX
                            DATA_Pnt_ALL(array_cnt + 1) = DATA_WY
                            array_cnt = array_cnt + 2
                            Line_flg = 1
                        Else
                            Line_flg1 = 1
                        End If

                    Else

                        ' Only rows checked in column 0 become vertices, kept in grid order.
                        If F1.DataGridView1.Item(0, m).Value = True Then
                            DATA_Pnt_ALL(array_cnt) = DATA_WX
                            DATA_Pnt_ALL(array_cnt + 1) = DATA_WY
                            DATA_Pnt_ALL(array_cnt + 2) = DATA_WZ
                            array_cnt = array_cnt + 3
                            Line_flg = 1
                        Else
                            Line_flg1 = 1
                        End If

                    End If

                End If

            Next m
            ' The array is trimmed to the filled values. When array_cnt is 0, the bound -1 leaves
            ' an empty array.
            ReDim Preserve DATA_Pnt_ALL(array_cnt - 1)

            ' The message appears only when every filled row is unchecked. In that case nothing is
            ' drawn, yet the function still returns True.
            If Line_flg = 0 And Line_flg1 = 1 Then
                Form1.TopMost = True
                Windows.Forms.MessageBox.Show("全て結線無に設定してあります。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else

                If F1.RadioButton17.Checked = True Then
                    ReDim Preserve DATA_Pnt_ALL(array_cnt - 1)
                    LwPlinePlot(DATA_Pnt_ALL, A_Layer1, A_ColorIndex1, "ByLayer", A_Linetype1, 1, False, 0)
                Else
                    ReDim Preserve DATA_Pnt_ALL(array_cnt - 1)
                    ' For older gcad the 3D polyline goes through the selection set. If
                    ' Gcad21_Pline3DPlot sets LWFlg, the set is removed and False is returned.
                    If ProcName = "gcad" And FileMajorVer < 25 Then
                        Dim LWFlg As Boolean = False
                        Gcad21_Pline3DPlot(SBL10, DATA_Pnt_ALL, A_Layer1, A_ColorIndex1, "ByLayer", A_Linetype1, 1, False, LWFlg, 0)
                        If LWFlg = True Then
                            Windows.Forms.MessageBox.Show("結線作図中に予期せぬエラーが発生しました。" & vbCrLf & "または、作図待ち中に次の動作が行われた可能性があります。作図待ち時間を変更して再度実行して下さい。", "結線作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ErrNo = ErrNo + 1
                            SBL10.Delete()
                            Return False
                        End If
                    Else
                        Pline3DPlot(DATA_Pnt_ALL, A_Layer1, A_ColorIndex1, "ByLayer", A_Linetype1, 1, False, 0)
                    End If

                End If

            End If

            F1 = Nothing
            ' The set is deleted after drawing so that its name is free for the next call.
            If ProcName = "gcad" And FileMajorVer < 25 Then
                SBL10.Delete() 'gcadの場合、作図後に選択解除
            End If

        Catch ex As Exception
            Windows.Forms.MessageBox.Show("結線作図中にエラーが発生しました。", "結線作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The set is deleted only if it was created. It stays Nothing when the failure
            ' happened before it was added, or for other hosts.
            If ProcName = "gcad" And FileMajorVer < 25 Then
                If SBL10 IsNot Nothing Then
                    SBL10.Delete()
                End If
            End If
            ErrNo = ErrNo + 1
            Return False
        End Try

        ' This is reached only when no exception or early return occurred.
        Return True

    End Function

End Module
