' Builds a point-list table in the CAD drawing from rows the user picks out of a form grid, and
' prompts for the starting values used when registering points. AriaDrw_XYhyu is the entry point:
' it checks the optional layer settings and table style, then calls Aria_XYhyu. Aria_XYhyu reads
' every option from Form1 and fills a header row plus one data row per listed grid row. It then
' asks for an insertion point and hands the array, widths and heights to AcadTable, placed either
' directly or through a UCS transform. Get_xyzSet only updates the shared XyNO, inputText,
' inputName and InpuNON values through input boxes.
Partial Module Draw_CAD_VBA

    ''' <summary>
    ''' Runs the pre-checks and then draws; any failed check ends the command before the table code
    ''' runs.
    ''' </summary>
    Sub AriaDrw_XYhyu()

        ' With CheckBox6 on, Setting_Check("4") must return True; on False the command stops here
        ' with no further message from this routine.
        If Form1.CheckBox6.Checked Then
            If Setting_Check("4") = False Then
                Exit Sub
            End If
        End If
        If Form1.CheckBox7.Checked Then
            '表マイスタイル指示がある場合は、表スタイルの存在を確認する。
            Dim Style_name As String = ""
            Style_name = Form1.Combo_TableStyle.Text
            ' The placeholder text and an empty box both mean the current style, so only an
            ' explicitly named style is checked for existence.
            If Style_name <> "現在表スタイル" And Style_name <> "" Then
                If TableStyle_Check(Style_name) = False Then
                    Exit Sub
                End If
            End If
        End If
        ' The True/False result of Aria_XYhyu is not used here; its own catch block already
        ' reports errors.
        Aria_XYhyu()

    End Sub
    ''' <summary>
    ''' Returns False when no column width is given, when the point pick fails, or on any exception,
    ''' and True once the table has been created.
    ''' </summary>
    Private Function Aria_XYhyu()
        Dim mylayer As String = ""
        Dim COlinNO As Integer = 0
        Dim LINtypeName As String = ""
        Dim TableStyle As String = ""
        Try
            With Form1
                Dim I As Integer
                Dim zahyou_data(,) As Object
                If .CheckBox6.Checked = True Then
                    Dim Process_NO As Integer = 0
                    Dim Layer_flag, Color_flag, Ltype_flag As Integer
                    ' Each attribute gets a distinct flag value (layer 1, color 3, linetype 5), so
                    ' their sum identifies which attributes were set explicitly.
                    If .DataGridView4.Item(0, 4).Value = "現在画層" Or .DataGridView4.Item(0, 4).Value = "" Then
                        Layer_flag = 0
                    Else
                        Layer_flag = 1
                    End If
                    If .DataGridView4.Item(1, 4).Value = "現在色" Or .DataGridView4.Item(1, 4).Value = "" Then
                        Color_flag = 0
                    Else
                        Color_flag = 3
                    End If
                    If .DataGridView4.Item(2, 4).Value = "現在線種" Or .DataGridView4.Item(2, 4).Value = "" Then
                        Ltype_flag = 0
                    Else
                        Ltype_flag = 5
                    End If
                    ' For example, a named layer and linetype with the current color gives 1 + 0 +
                    ' 5 = 6, so only mylayer and LINtypeName are filled and COlinNO stays 0.
                    Process_NO = Layer_flag + Color_flag + Ltype_flag
                    If Process_NO = 1 Or Process_NO = 6 Or Process_NO = 4 Or Process_NO = 9 Then
                        mylayer = .DataGridView4.Item(0, 4).Value
                    End If
                    If Process_NO = 3 OrElse Process_NO = 4 OrElse Process_NO = 8 OrElse Process_NO = 9 Then
                        COlinNO = SetColorIndex(.DataGridView4.Item(1, 4).Value.ToString)
                    End If
                    If Process_NO = 5 OrElse Process_NO = 6 OrElse Process_NO = 8 OrElse Process_NO = 9 Then
                        LINtypeName = .DataGridView4.Item(2, 4).Value
                    End If
                End If
                If .CheckBox7.Checked = True Then
                    If .Combo_TableStyle.Text = "現在表スタイル" Or .Combo_TableStyle.Text = "" Then
                        TableStyle = ""
                    Else
                        TableStyle = .Combo_TableStyle.Text
                    End If
                End If
                ' bairitu is 1 with RadioButton5 checked and 0.001 otherwise, and every width and
                ' height below is multiplied by it and by the ComboBox1 scale.
                Dim bairitu As Double
                If .RadioButton5.Checked = True Then
                    bairitu = 1.0
                Else
                    bairitu = 0.001
                End If
                Dim BAI_Scale As Double = Val(.ComboBox1.Text)
                Dim T_Width, rowH, Wid_No As Double
                ' T_Width is stored negated, but only Math.Abs(T_Width) is used below, as the
                ' height of every filled row and of the header.
                T_Width = Val(.ComboBox12.Text) * BAI_Scale * -1 * bairitu
                rowH = Val(.ComboBox13.Text) * BAI_Scale * bairitu
                Dim TMPWID(4) As Double
                Dim Setumei(4) As String
                Dim DataNO As Integer = 0
                Dim IndexNO_P_NO As Integer = -1
                Dim IndexNO_Tenmei As Integer = -1
                Dim IndexNO_PX As Integer = -1
                Dim IndexNO_PY As Integer = -1
                Dim IndexNO_PZ As Integer = -1
                ' Each checked column appends its scaled width and header to TMPWID and Setumei in
                ' the fixed order number, name, X, Y, Z, and remembers its grid column (1–5). For
                ' example, checking only CheckBox1 and CheckBox3 with widths 10 and 20 at scale 1
                ' and bairitu 0.001 gives TMPWID = {0.01, 0.02, 0} and DataNO = 2.
                If .CheckBox1.Checked = True Then
                    Wid_No = Val(.TextBox2.Text) * BAI_Scale
                    TMPWID(DataNO) = Wid_No * bairitu
                    Setumei(DataNO) = "番号"
                    DataNO += 1
                    IndexNO_P_NO = 1
                Else
                    Wid_No = 0
                End If
                Dim Wid_Name As Double
                If .CheckBox2.Checked = True Then
                    Wid_Name = Val(.TextBox3.Text) * BAI_Scale
                    TMPWID(DataNO) = Wid_Name * bairitu
                    Setumei(DataNO) = "点名"
                    DataNO += 1
                    IndexNO_Tenmei = 2
                Else
                    Wid_Name = 0
                End If
                Dim Wid_X As Double
                If .CheckBox3.Checked = True Then
                    Wid_X = Val(.TextBox4.Text) * BAI_Scale
                    TMPWID(DataNO) = Wid_X * bairitu
                    Setumei(DataNO) = "X座標"
                    DataNO += 1
                    IndexNO_PX = 3
                Else
                    Wid_X = 0
                End If
                Dim Wid_Y As Double
                If .CheckBox4.Checked = True Then
                    Wid_Y = Val(.TextBox5.Text) * BAI_Scale
                    TMPWID(DataNO) = Wid_Y * bairitu
                    Setumei(DataNO) = "Y座標"
                    DataNO += 1
                    IndexNO_PY = 4
                Else
                    Wid_Y = 0
                End If
                Dim Wid_Z As Double
                If .CheckBox5.Checked = True Then
                    Wid_Z = Val(.TextBox6.Text) * BAI_Scale
                    TMPWID(DataNO) = Wid_Z * bairitu
                    Setumei(DataNO) = "Z座標"
                    DataNO += 1
                    IndexNO_PZ = 5
                Else
                    Wid_Z = 0
                End If
                ' The arrays shrink to DataNO + 1 elements, one more than the number of table
                ' columns.
                ReDim Preserve TMPWID(DataNO)
                ReDim Preserve Setumei(DataNO)
                ' The test uses the unscaled widths, so an empty or non-numeric width box counts
                ' as 0 and a column can be checked and still add nothing to this sum.
                If Wid_No + Wid_Name + Wid_X + Wid_Y + Wid_Z = 0 Then
                    'コントロールに記入がない
                    Aria_XYhyu = False
                    Exit Function
                End If
                Dim DATA_H_NO As Integer = 0
                Dim SU_lo As Integer = 0
                Dim str_Format As String = ""
                ' "N" formats with group separators and "F" without, both using ComboBox14 as the
                ' number of decimals. With "無", no format string is set.
                If .ComboBox14.Text <> "無" Then
                    If .CheckBox10.Checked Then
                        str_Format = "N" & .ComboBox14.Text
                    Else
                        str_Format = "F" & .ComboBox14.Text
                    End If
                End If
                Dim Zahyou_data_str As String = .TextBox1.Text
                Dim Zahyou_data_seq As String = ","
                ' Counting the commas gives one less than the number of list entries. For example,
                ' "3,5,9" has 2 commas and yields 3 entries from Split.
                Dim Zahyou_data_count As Integer = (Zahyou_data_str.Length - Zahyou_data_str.Replace(Zahyou_data_seq, "").Length) \ Zahyou_data_seq.Length

                Dim ary As String() = Split(.TextBox1.Text, ",")
                ' Row 0 of zahyou_data and RowHGT holds the header, and rows 1 to count + 1 have
                ' room for one row per list entry.
                Dim RowHGT(Zahyou_data_count + 1) As Double
                ReDim zahyou_data(Zahyou_data_count + 1, DataNO - 1)
                RowHGT(DATA_H_NO) = Math.Abs(T_Width)
                DATA_H_NO = 1
                Dim ZAHYOU_H_NO As Integer = 0
                Dim RowNo As Integer
                ' Grid columns are scanned in ascending order, so ZAHYOU_H_NO reaches the selected
                ' columns in the same order as TMPWID and Setumei. DATA_H_NO restarts at 1 for
                ' each column.
                For I = 0 To .DataGridView1.Columns.Count - 1
                    DATA_H_NO = 1
                    Select Case I
                        ' Unselected columns keep the index -1, which no grid column index can
                        ' match.
                        Case IndexNO_P_NO, IndexNO_Tenmei, IndexNO_PX, IndexNO_PY, IndexNO_PZ
                            For j As Integer = 0 To Zahyou_data_count
                                If j = 0 Then
                                    zahyou_data(0, ZAHYOU_H_NO) = Setumei(ZAHYOU_H_NO)
                                End If
                                ' Entries in TextBox1 are 1-based grid row numbers. An empty or
                                ' non-numeric entry gives Val 0, so RowNo is -1 and the entry is
                                ' skipped.
                                RowNo = Val(ary(j)) - 1
                                If (RowNo >= 0) Then
                                    ' A listed row is used only when its column 1 is set. A used
                                    ' row takes the next table row even if this column's cell is
                                    ' blank, while skipped entries leave no gap.
                                    If .DataGridView1.Item(1, RowNo).Value <> Nothing Then
                                        RowHGT(DATA_H_NO) = Math.Abs(T_Width)
                                        If IsDBNull(.DataGridView1.Item(I, RowNo).Value) = False And Not String.IsNullOrWhiteSpace(.DataGridView1.Item(I, RowNo).Value) Then
                                            Select Case I
                                                Case IndexNO_P_NO, IndexNO_Tenmei
                                                    Dim zahyouString As String = .DataGridView1.Item(I, RowNo).Value
                                                    zahyouString = zahyouString.Trim
                                                    zahyou_data(DATA_H_NO, ZAHYOU_H_NO) = zahyouString
                                                Case IndexNO_PX, IndexNO_PY, IndexNO_PZ
                                                    ' 座標値の場合
                                                    If .ComboBox14.Text <> "無" Then
                                                        Dim zahyou As Double
                                                        ' RoundVB rounds to the ComboBox14 digit count
                                                        ' before formatting, so for example 12.3456 with "2"
                                                        ' and the F format becomes "12.35".
                                                        zahyou = RoundVB(Val(.DataGridView1.Item(I, RowNo).Value), Val(.ComboBox14.Text))
                                                        zahyou_data(DATA_H_NO, ZAHYOU_H_NO) = zahyou.ToString(str_Format)
                                                    Else
                                                        Dim zahyouString As String = .DataGridView1.Item(I, RowNo).Value
                                                        zahyouString = zahyouString.Trim
                                                        zahyou_data(DATA_H_NO, ZAHYOU_H_NO) = zahyouString
                                                    End If
                                            End Select
                                        End If
                                        DATA_H_NO += 1
                                    End If
                                End If
                            Next
                            ZAHYOU_H_NO += 1
                    End Select
                    ' SU_lo ends as the largest row count reached, header included, and this is
                    ' passed to AcadTable as the number of rows.
                    If SU_lo < DATA_H_NO Then
                        SU_lo = DATA_H_NO
                    End If
                Next
                Dim MyPoint As Double()
                Try
                    ' Any exception from GetPoint, such as the user cancelling the pick, ends the
                    ' function with False before anything is drawn.
                    MyPoint = Adoc.Utility.GetPoint(, "挿入点を指定:")
                Catch ex As Exception
                    Return False
                End Try

                Dim Mycswcs As Double(,) = Acad_Vba_Tool.MyGetWcsMatrix
                Dim Mycsucs As Double(,) = Acad_Vba_Tool.MyGetUcsMatrix
                Dim My_Inv_Ucs_Matrix As Double(,) = Acad_Vba_Tool.MyGetInvUcsMatrix

                Dim zero_pt(2) As Double
                zero_pt(0) = 0.0
                zero_pt(1) = 0.0
                zero_pt(2) = 0.0
                Dim bln_zahyou_check As Boolean = False
                ' A UCS transform is needed only when Check_Txt_Ucs is on and the WCS and UCS
                ' matrices differ.
                If .Check_Txt_Ucs.Checked Then
                    If EqMatrix_4to4(Mycswcs, Mycsucs) = False Then
                        bln_zahyou_check = True
                    End If
                End If
                Dim BaseObj1 As Object
                ' The two hosts take opposite paths. When ProcName is "bricscad", the table is
                ' built at the origin and turned with the inverse UCS matrix only when no UCS
                ' transform is needed. On other hosts the origin build and UCS turn happen only
                ' when a transform is needed. In every other case the table is built directly at
                ' the picked point.
                Select Case bln_zahyou_check
                    Case False
                        If ProcName = "bricscad" Then
                            BaseObj1 = AcadTable(zero_pt, zahyou_data, SU_lo, DataNO, RowHGT, TMPWID, rowH, mylayer, COlinNO, "ByLayer", LINtypeName, 1, TableStyle, BAI_Scale, bairitu, True, 1)
                            TableObj_Change_InvUcsDirection(BaseObj1, MyPoint, 0, 0, Mycswcs, My_Inv_Ucs_Matrix)
                        Else
                            BaseObj1 = AcadTable(MyPoint, zahyou_data, SU_lo, DataNO, RowHGT, TMPWID, rowH, mylayer, COlinNO, "ByLayer", LINtypeName, 1, TableStyle, BAI_Scale, bairitu, True, 1)
                        End If

                    Case True
                        If ProcName = "bricscad" Then
                            BaseObj1 = AcadTable(MyPoint, zahyou_data, SU_lo, DataNO, RowHGT, TMPWID, rowH, mylayer, COlinNO, "ByLayer", LINtypeName, 1, TableStyle, BAI_Scale, bairitu, True, 1)
                        Else
                            BaseObj1 = AcadTable(zero_pt, zahyou_data, SU_lo, DataNO, RowHGT, TMPWID, rowH, mylayer, COlinNO, "ByLayer", LINtypeName, 1, TableStyle, BAI_Scale, bairitu, True, 1)
                            TableObj_Change_UcsDirection(BaseObj1, MyPoint, 0, 0, Mycswcs, Mycsucs)
                        End If

                End Select
                ' Clearing the reference ends this routine's hold on the created table object.
                BaseObj1 = Nothing

            End With
            Aria_XYhyu = True
        Catch ex As System.Exception
            ' Any failure while reading the form or building the table shows one message box,
            ' increments the shared ErrNo counter and returns False.
            System.Windows.Forms.MessageBox.Show("表作図中にエラーが発生しました。", "表作図エラー", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            ErrNo = ErrNo + 1
            Aria_XYhyu = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Asks in turn for the first point number, the name prefix and the numeric name suffix,
    ''' offering the current values as defaults. InpuNON becomes 1 only when the first box is not
    ''' empty.
    ''' </summary>
    Sub Get_xyzSet()

        With Form1
            Dim xx1, xx2 As String
            xx1 = XyNO
            xx2 = inputText
            ' The suffix default is taken before any prompt, so it shows the previous suffix as a
            ' number.
            Dim xx3 As Integer = Val(inputName)
            InpuNON = 0
            'inputBOX
            xx1 = InputBox("最初に登録する点番を入力してください。" & vbCrLf & "終了する場合は【キャンセル】を選択してください。", "点番初期値の入力", xx1)
            ' InputBox returns an empty string on Cancel, so cancelling the first box leaves XyNO,
            ' inputText and inputName unchanged and InpuNON at 0.
            If xx1 <> "" Then
                InpuNON = 1
                XyNO = Val(Trim(xx1))
                inputText = InputBox("登録する点名の接頭語を入力してください。" & vbCrLf & "参考【T- 】", "点名の接頭語", xx2)
                inputName = InputBox("登録する点名の接尾語（数字）を入力してください。", "点名の接尾語", xx3)
                ' An empty suffix is kept as it is. Otherwise it is stored as the numeric value of
                ' the trimmed text, so "007" becomes "7".
                If inputName <> "" Then
                    InpuNON = 1
                    inputName = Val(Trim(inputName))
                End If
            End If
        End With
    End Sub
End Module
