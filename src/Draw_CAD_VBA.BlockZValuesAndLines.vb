' Draws survey results into the active CAD document from the form's grids. GaiZ_Drw writes an
' elevation label at each point listed in DrwPNo. GaiLINE_Drw joins the points listed on each
' checked row of DataGridView2 into one polyline. Both read the same origin, rotation, offset and
' unit settings from Form1, find each point number in DataGridView1 with SearchText, and convert
' that row's columns 3 to 5 through survXY or mathXY and then mmXY. DrwPNo must hold the
' comma-separated point numbers before either call. A failure shows a message and returns False;
' success returns True.
Option Strict Off

Imports System.Runtime.InteropServices.Marshal

Partial Module Draw_CAD_VBA

    ''' <summary>
    ''' Running count of failed drawing calls, shared by both functions. Each Catch block and the
    ''' gcad polyline failure add one, and nothing here resets it.
    ''' </summary>
    Public ErrNo As Integer

    ''' <summary>
    ''' Default height of the text style, read after the call to GetTxtH. GaiZ_Drw refuses to draw
    ''' unless it is zero.
    ''' </summary>
    Private ChkTxtH As Double
    ''' <summary>
    ''' Comma-separated point numbers. GaiZ_Drw labels each distinct entry, while GaiLINE_Drw only
    ''' uses the entry count to size its vertex buffer.
    ''' </summary>
    Private DrwPNo As String

    ''' <summary>
    ''' Writes the elevation text (column 5 of DataGridView1) beside each point in DrwPNo, using
    ''' layer, colour and style overrides from the grids. Returns False without drawing when the
    ''' text style has a fixed height, and False with ErrNo incremented on any exception.
    ''' </summary>
    Public Function GaiZ_Drw()

        Dim TxtLayer As String = ""
        Dim TxtCol As Integer = 0
        Dim TxtLtype As String = ""

        ' Starts as the active style and is replaced by the style named in DataGridView5 when
        ' CheckBox7 asks for one.
        Dim TxtStyle As Object = Nothing

        Dim DrwTxtStyle As String = ""

        Try

            With Form1

                If .CheckBox6.Checked = True Then

                    Dim a As Integer = 0
                    Dim b As Integer = 0
                    Dim c As Integer = 0

                    ' A blank entry or the "current" placeholder keeps the document's current
                    ' layer. Colour and linetype below follow the same rule, all taken from row 2.
                    If .DataGridView4.Item(0, 2).Value = "現在画層" Or .DataGridView4.Item(0, 2).Value = "" Then
                        a = 0
                    Else
                        a = 1
                    End If

                    If .DataGridView4.Item(1, 2).Value = "現在色" Or .DataGridView4.Item(1, 2).Value = "" Then
                        b = 0
                    Else
                        b = 3
                    End If

                    If .DataGridView4.Item(2, 2).Value = "現在線種" Or .DataGridView4.Item(2, 2).Value = "" Then
                        c = 0
                    Else
                        c = 5
                    End If

                    ' The weights 1, 3 and 5 give each combination a distinct sum: 1 layer, 3
                    ' colour, 4 layer+colour, 5 linetype, 6 layer+linetype, 8 colour+linetype, 9
                    ' all, 0 none. Each test below picks the sums that include its attribute.
                    Dim d As Integer = a + b + c

                    If d = 1 Or d = 6 Or d = 4 Or d = 9 Then
                        TxtLayer = .DataGridView4.Item(0, 2).Value
                    End If

                    If d = 3 Or d = 4 Or d = 8 Or d = 9 Then
                        ' SetColorIndex turns the grid's colour text into an index. TxtCol stays 0
                        ' when colour is not overridden.
                        TxtCol = SetColorIndex(.DataGridView4.Item(1, 2).Value.ToString)
                    End If

                    If d = 5 Or d = 6 Or d = 8 Or d = 9 Then
                        TxtLtype = .DataGridView4.Item(2, 2).Value
                    End If

                End If

                '文字スタイルの取得
                TxtStyle = Adoc.ActiveTextStyle


                If .CheckBox7.Checked = True Then

                    If .DataGridView5.Item(0, 1).Value <> "現在文字スタイル" And .DataGridView5.Item(0, 1).Value <> "" Then

                        DrwTxtStyle = .DataGridView5.Item(0, 1).Value

                        ' On BricsCAD the collection is scanned by name, and a missing style
                        ' throws into the Catch, which reports it as a drawing error. Other hosts
                        ' index TextStyles by name directly.
                        If ProcName = "bricscad" Then
                            Dim fnd As Boolean = False
                            ' Reusing TxtStyle as the loop variable leaves it holding the matching
                            ' style when the loop exits early.
                            For Each TxtStyle In Adoc.TextStyles
                                If TxtStyle.Name = DrwTxtStyle Then
                                    fnd = True
                                    Exit For
                                End If
                            Next
                            If fnd = False Then
                                Throw New ArgumentNullException()
                            End If
                        Else
                            TxtStyle = Adoc.TextStyles(DrwTxtStyle)
                        End If

                    End If

                End If

                'テキストスタイルの取得
                Call GetTxtH(TxtStyle)

                'テキストスタイルの高さが0以外ならNG
                If ChkTxtH <> 0 Then
                    ' Form1 is made topmost before the warning, and this function does not reset
                    ' it.
                    Form1.TopMost = True
                    ' Any non-zero default stops the run before any text is placed. It returns
                    ' False without changing ErrNo.
                    MessageBox.Show("使用する文字スタイルの高さの規定値が「" & ChkTxtH.ToString & "」です。" & vbCr & vbCr & "「0」以外ではZ座標値は作図されません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                    Exit Function
                End If

                Dim H_tani1 As String
                If .RadioButton3.Checked = True Then
                    H_tani1 = "mm"
                Else
                    H_tani1 = "m"
                End If
                Dim H_tani2 As String
                Dim HRate As Double
                ' HRate turns sizes entered in paper millimetres into output units. For example,
                ' scale 500, height 2.5 and metre output give 2.5 × 500 × 0.001 = 1.25 drawing
                ' units.
                If .RadioButton5.Checked = True Then
                    H_tani2 = "mm"
                    HRate = 1
                Else
                    H_tani2 = "m"
                    HRate = 0.001
                End If

                ' Val returns 0 for blank or non-numeric text, so an empty scale box gives zero
                ' text height and spacing.
                Dim SC As Double = Val(.ComboBox1.Text)
                Dim wf_TxtH As Double = Val(.ComboBox10.Text) * SC * HRate
                Dim wf_TxtSpace As Double = Val(.ComboBox11.Text) * SC * HRate

                Dim TxtAtt As String
                ' Maps the placement label to the justification code passed to TextPlot. Any
                ' unlisted text falls back to bottom-left.
                Select Case .ComboBox9.Text
                    Case "下中心" : TxtAtt = "BC"
                    Case "中央" : TxtAtt = "MC"
                    Case "上中心" : TxtAtt = "TC"
                    Case "左下" : TxtAtt = "BL"
                    Case "左中央" : TxtAtt = "ML"
                    Case "左上" : TxtAtt = "TL"
                    Case "右下" : TxtAtt = "BR"
                    Case "右中央" : TxtAtt = "MR"
                    Case "右上" : TxtAtt = "TR"
                    Case Else : TxtAtt = "BL"
                End Select

                ' These are the base point, rotation and output offsets shared with GaiLINE_Drw.
                ' Empty boxes become 0 through Val.
                Dim JTen As Double = Val(.Text_WX.Text)
                Dim STen As Double = Val(.Text_WY.Text)
                Dim ZTen As Double = Val(.Text_WZ.Text)
                Dim roll_ As Double = Val(.Text_ZR.Text)
                Dim xZure As Double = Val(.Text_ZX.Text)
                Dim yZure As Double = Val(.Text_ZY.Text)
                Dim zZure As Double = Val(.Text_ZZ.Text)

                Dim Shift_X As Double
                Dim Shift_Y As Double

                ' Moves each label one text spacing away from its point in the chosen direction.
                ' For example, spacing 3 at scale 100 with mm output gives a shift of 300. Any
                ' other selection leaves both shifts at 0.
                Select Case .ComboBox8.Text
                    Case "上"
                        Shift_X = 0
                        Shift_Y = wf_TxtSpace
                    Case "下"
                        Shift_X = 0
                        Shift_Y = -wf_TxtSpace
                    Case "左"
                        Shift_X = -wf_TxtSpace
                        Shift_Y = 0
                    Case "右"
                        Shift_X = wf_TxtSpace
                        Shift_Y = 0
                    Case Else
                End Select

                'DrwPNo または DataGridView2[4,i].Value 内の , の数に 1 を加えた数 N
                Dim PtNo_List As IEnumerable(Of String) = DrwPNo.Split(",").Distinct
                Dim Array_C As Integer = PtNo_List.ToArray.Length

                Dim wf_SCoordXY(2) As Double

                Dim Ktn_Kensu As Integer

                ' These WCS and UCS matrices decide below whether labels are oriented to the UCS.
                Dim m_WcsDCM As Double(,) = MyGetWcsMatrix()
                Dim m_UcsDCM As Double(,) = MyGetUcsMatrix()

                Dim m_LineBasePoint(2) As Double

                m_LineBasePoint(0) = 0#
                m_LineBasePoint(1) = 0#
                m_LineBasePoint(2) = 0#

                Dim wf_UcsMode As Boolean = False

                '▼▼R3.7.8
                If .Check_Txt_Ucs.Checked = True Then
                    ' UCS placement is used only when the option is checked and the two matrices
                    ' actually differ.
                    If EqMatrix_4to4(m_WcsDCM, m_UcsDCM) = False Then
                        wf_UcsMode = True
                    End If
                End If
                '▲▲R3.7.8

                Dim WK_VBA As Object

                'これをくり返す
                For Ktn_Kensu = 0 To Array_C
                    ' The loop runs one index past the last entry. ElementAtOrDefault then yields
                    ' Nothing, which VB string comparison treats as equal to "", so that extra
                    ' pass and any empty entries are skipped.
                    If PtNo_List.ElementAtOrDefault(Ktn_Kensu) <> "" Then

                        Dim Kai_SUm As Integer

                        ' Row of DataGridView1 whose column 1 matches the point number. Columns 3
                        ' and 4 of that row feed the plan transform, and column 5 gives the
                        ' elevation.
                        Kai_SUm = SearchText(.DataGridView1, PtNo_List.ElementAtOrDefault(Ktn_Kensu), 1)

                        Dim str_DAN As String = .DataGridView1.Item(5, Kai_SUm).Value
                        str_DAN = Trim(str_DAN)

                        ' A point with a blank elevation gets no label.
                        If str_DAN <> "" Then

                            If .RadioButton9.Checked = True Then

                                ' X and Y go through survXY or mathXY according to RadioButton9,
                                ' then through mmXY for units, and then receive the label shift
                                ' and the offset. Z is the elevation minus the base ZTen,
                                ' converted, plus zZure.
                                wf_SCoordXY(0) = mmXY(H_tani1, H_tani2, survXY(JTen, STen, Val(.DataGridView1.Item(3, Kai_SUm).Value), Val(.DataGridView1.Item(4, Kai_SUm).Value), roll_, "X")) + Shift_X + xZure
                                wf_SCoordXY(1) = mmXY(H_tani1, H_tani2, survXY(JTen, STen, Val(.DataGridView1.Item(3, Kai_SUm).Value), Val(.DataGridView1.Item(4, Kai_SUm).Value), roll_, "Y")) + Shift_Y + yZure
                                wf_SCoordXY(2) = mmXY(H_tani1, H_tani2, Val(.DataGridView1.Item(5, Kai_SUm).Value) - ZTen) + zZure

                            Else

                                wf_SCoordXY(0) = mmXY(H_tani1, H_tani2, mathXY(JTen, STen, Val(.DataGridView1.Item(3, Kai_SUm).Value), Val(.DataGridView1.Item(4, Kai_SUm).Value), roll_, "X")) + Shift_X + xZure
                                wf_SCoordXY(1) = mmXY(H_tani1, H_tani2, mathXY(JTen, STen, Val(.DataGridView1.Item(3, Kai_SUm).Value), Val(.DataGridView1.Item(4, Kai_SUm).Value), roll_, "Y")) + Shift_Y + yZure
                                wf_SCoordXY(2) = mmXY(H_tani1, H_tani2, Val(.DataGridView1.Item(5, Kai_SUm).Value) - ZTen) + zZure

                            End If
                            ' When 2D output is chosen, the label is placed at Z 0.
                            If .RadioButton17.Checked = True Then
                                wf_SCoordXY(2) = 0
                            End If


                            If wf_UcsMode = False Then
                                WK_VBA = TextPlot(wf_SCoordXY, str_DAN, wf_TxtH, 0, TxtLayer, TxtCol, TxtAtt, 1, DrwTxtStyle, 1)
                            Else
                                ' In UCS mode the text is created at the origin and then moved by
                                ' TxtObj_Change_UcsDirection. The shift is first taken back out of
                                ' the point and handed to that call separately.
                                WK_VBA = TextPlot(m_LineBasePoint, str_DAN, wf_TxtH, 0, TxtLayer, TxtCol, TxtAtt, 1, DrwTxtStyle, 1)
                                wf_SCoordXY(0) = wf_SCoordXY(0) - Shift_X
                                wf_SCoordXY(1) = wf_SCoordXY(1) - Shift_Y
                                TxtObj_Change_UcsDirection(WK_VBA, wf_SCoordXY, Shift_X, Shift_Y, m_WcsDCM, m_UcsDCM)

                            End If

                            ' The drawn object's reference is cleared after each label.
                            WK_VBA = Nothing

                        End If

                    End If
                Next Ktn_Kensu

            End With

            Return True

        Catch ex As Exception

            ' Any exception in the loop ends the whole run. Labels already drawn stay in the
            ' document.
            MessageBox.Show("Z座標値作図中にエラーが発生しました。", "Z座標値作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ErrNo = ErrNo + 1
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each checked row of DataGridView2, builds a 2D lightweight or 3D polyline through the
    ''' points listed in column 4, and optionally adds it to the group named in column 2. Returns
    ''' False with ErrNo incremented on failure.
    ''' </summary>
    Public Function GaiLINE_Drw()

        Dim TxtLayer As String = ""
        Dim TxtCol As Integer = 0
        Dim TxtLtype As String = ""

        Dim obj_groupas As Object = Nothing



        Try


            ' On gcad hosts before major version 25, a named selection set is created for
            ' Gcad21_Pline3DPlot. If Add throws, the existing set of that name is deleted and the
            ' call returns False without drawing.
            If ProcName = "gcad" Then

                If FileMajorVer < 25 Then
                    Try
                        'Sample:選択セット作成
                        obj_groupas = Adoc.SelectionSets.Add("MK_VBA_LastSelection_Set009")
                    Catch ex As Exception
                        Adoc.SelectionSets("MK_VBA_LastSelection_Set009").Delete()
                        Return False
                        Exit Function
                    End Try
                End If
            End If


            With Form1

                Dim i As Integer
                Dim j As Integer

                Dim a As Integer = 0
                Dim b As Integer = 0
                Dim c As Integer = 0

                ' Same current-or-blank rule and 1/3/5 weighting as GaiZ_Drw, read from row 3 of
                ' DataGridView4.
                If .DataGridView4.Item(0, 3).Value = "現在画層" Or .DataGridView4.Item(0, 3).Value = "" Then
                    a = 0
                Else
                    a = 1
                End If

                If .DataGridView4.Item(1, 3).Value = "現在色" Or .DataGridView4.Item(1, 3).Value = "" Then
                    b = 0
                Else
                    b = 3
                End If

                If .DataGridView4.Item(2, 3).Value = "現在線種" Or .DataGridView4.Item(2, 3).Value = "" Then
                    c = 0
                Else
                    c = 5
                End If

                Dim d As Integer = a + b + c

                If d = 1 Or d = 6 Or d = 4 Or d = 9 Then
                    TxtLayer = .DataGridView4.Item(0, 3).Value
                End If

                If d = 3 Or d = 4 Or d = 8 Or d = 9 Then
                    TxtCol = SetColorIndex(.DataGridView4.Item(1, 3).Value.ToString)
                End If

                If d = 5 Or d = 6 Or d = 8 Or d = 9 Then
                    TxtLtype = .DataGridView4.Item(2, 3).Value
                End If


                Dim JTen As Double = Val(.Text_WX.Text)
                Dim STen As Double = Val(.Text_WY.Text)
                Dim ZTen As Double = Val(.Text_WZ.Text)
                Dim roll_ As Double = Val(.Text_ZR.Text)
                Dim xZure As Double = Val(.Text_ZX.Text)
                Dim yZure As Double = Val(.Text_ZY.Text)
                Dim zZure As Double = Val(.Text_ZZ.Text)

                Dim H_tani1 As String
                If .RadioButton3.Checked = True Then
                    H_tani1 = "mm"
                Else
                    H_tani1 = "m"
                End If
                Dim H_tani2 As String
                If .RadioButton5.Checked = True Then
                    H_tani2 = "mm"
                Else
                    H_tani2 = "m"
                End If

                'DrwPNo または DataGridView2[4,i].Value 内の , の数に 1 を加えた数 N
                Dim Array_C As Integer = DrwPNo.Split(",").ToArray.Length

                Dim wf_SCoordXY(2) As Double

                Dim Ktn_Kensu As Integer
                Dim WK_Str As String
                Dim WK_Str_SPL() As String


                Dim Rec_NO As Integer = 0
                Dim wf_ArrayGrpPl() As Double
                Dim WK_LwPline As Object = Nothing
                Dim WK_Pline3D As Object = Nothing
                Dim DataPtVBA(0) As Object

                '計算用変数は広い範囲で使うのでDimはまとめてあらかじめ行っておく。
                '------------------------------------------------------------
                Dim PLWK As Double
                Dim PLWK2 As Double
                Dim Pl_Z As Double
                Dim strPTNO As String
                Dim Kai_SUm As Integer

                ' The upper bound (Array_C − 1) × 3 + 2 gives 3 × Array_C doubles. For example,
                ' "A,B,C" gives bound 8, which is 9 values or three 3D vertices. Each row's points
                ' must fit in this space.
                ReDim wf_ArrayGrpPl((Array_C - 1) * 3 + 2)
                Dim PL_CNT As Integer = 0
                '------------------------------------------------------------

                'これをくり返す
                For i = 0 To .DataGridView2.Rows.Count - 1

                    ' Only rows whose checkbox column is ticked are drawn.
                    If .DataGridView2.Item(0, i).Value = True Then

                        WK_Str = .DataGridView2.Item(4, i).Value
                        WK_Str = Trim(WK_Str)

                        If WK_Str <> "" Then

                            WK_Str_SPL = Split(WK_Str, ",")

                            ' Each trimmed entry is looked up in turn, so the listed order becomes
                            ' the vertex order of the polyline.
                            For j = 0 To UBound(WK_Str_SPL)
                                strPTNO = WK_Str_SPL(j).Trim
                                Kai_SUm = SearchText(.DataGridView1, strPTNO, 1)

                                If .RadioButton9.Checked = True Then
                                    PLWK = mmXY(H_tani1, H_tani2, survXY(JTen, STen, Val(.DataGridView1.Item(3, Kai_SUm).Value), Val(.DataGridView1.Item(4, Kai_SUm).Value), roll_, "X")) + xZure
                                    PLWK2 = mmXY(H_tani1, H_tani2, survXY(JTen, STen, Val(.DataGridView1.Item(3, Kai_SUm).Value), Val(.DataGridView1.Item(4, Kai_SUm).Value), roll_, "Y")) + yZure
                                    Pl_Z = mmXY(H_tani1, H_tani2, Val(.DataGridView1.Item(5, Kai_SUm).Value) - ZTen) + zZure
                                    Rec_NO = Rec_NO + 1
                                Else
                                    PLWK = mmXY(H_tani1, H_tani2, mathXY(JTen, STen, Val(.DataGridView1.Item(3, Kai_SUm).Value), Val(.DataGridView1.Item(4, Kai_SUm).Value), roll_, "X")) + xZure
                                    PLWK2 = mmXY(H_tani1, H_tani2, mathXY(JTen, STen, Val(.DataGridView1.Item(3, Kai_SUm).Value), Val(.DataGridView1.Item(4, Kai_SUm).Value), roll_, "Y")) + yZure
                                    Pl_Z = mmXY(H_tani1, H_tani2, Val(.DataGridView1.Item(5, Kai_SUm).Value) - ZTen) + zZure
                                    Rec_NO = Rec_NO + 1
                                End If

                                ' In 2D mode each vertex adds an x,y pair; otherwise it adds
                                ' x,y,z. For example, three points give PL_CNT 6 in 2D and 9 in
                                ' 3D.
                                If .RadioButton17.Checked = True Then
                                    wf_ArrayGrpPl(PL_CNT) = PLWK
                                    wf_ArrayGrpPl(PL_CNT + 1) = PLWK2
                                    PL_CNT = PL_CNT + 2
                                Else
                                    wf_ArrayGrpPl(PL_CNT) = PLWK
                                    wf_ArrayGrpPl(PL_CNT + 1) = PLWK2
                                    wf_ArrayGrpPl(PL_CNT + 2) = Pl_Z
                                    PL_CNT = PL_CNT + 3

                                End If

                                ' The last entry of the row closes the polyline and triggers
                                ' drawing.
                                If j = UBound(WK_Str_SPL) Then

                                    Dim s_GroupName As String = .DataGridView2.Item(2, i).Value

                                    If PL_CNT > 0 Then

                                        If .RadioButton17.Checked = True Then
                                            ' ReDim Preserve trims the buffer to exactly PL_CNT
                                            ' values, so the plot routine sees only the filled
                                            ' vertices.
                                            ReDim Preserve wf_ArrayGrpPl(PL_CNT - 1)

                                            WK_LwPline = LwPlinePlot(wf_ArrayGrpPl, TxtLayer, TxtCol, "ByLayer", TxtLtype, 1, True, 1)

                                            DataPtVBA(0) = WK_LwPline
                                        Else

                                            ReDim Preserve wf_ArrayGrpPl(PL_CNT - 1)

                                            ' Older gcad hosts draw through the selection set and
                                            ' report trouble through wk_flag. A raised flag
                                            ' deletes the set, counts an error and stops the
                                            ' remaining rows.
                                            If ProcName = "gcad" AndAlso FileMajorVer < 25 Then
                                                Dim wk_flag As Boolean = False
                                                WK_Pline3D = Gcad21_Pline3DPlot(obj_groupas, wf_ArrayGrpPl, TxtLayer, TxtCol, "ByLayer", TxtLtype, 1, True, wk_flag, 1)
                                                If wk_flag = True Then
                                                    MessageBox.Show("結線作図中に予期せぬエラーが発生しました。" & vbCrLf & "または、作図待ち中に次の動作が行われた可能性があります。作図待ち時間を変更して再度実行して下さい。", "結線作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                                                    ErrNo = ErrNo + 1
                                                    obj_groupas.Delete()
                                                    Return False
                                                    Exit Function
                                                End If
                                            Else
                                                WK_Pline3D = Pline3DPlot(wf_ArrayGrpPl, TxtLayer, TxtCol, "ByLayer", TxtLtype, 1, True, 1)
                                            End If

                                            DataPtVBA(0) = WK_Pline3D

                                        End If


                                        ' The polyline is grouped only when grouping is enabled
                                        ' and the row names a group.
                                        If .CheckBox12.Checked = True And s_GroupName <> "" Then
                                            AcadGroupAdd(s_GroupName, DataPtVBA)

                                        End If

                                    End If

                                    ' Resets the counter, the vertex buffer, the object holder and
                                    ' the record count before the next row.
                                    PL_CNT = 0

                                    ReDim wf_ArrayGrpPl((Array_C - 1) * 3 + 2)

                                    ReDim DataPtVBA(0)

                                    Rec_NO = 0

                                End If


                            Next j


                        End If
                    End If

                Next i

            End With

            ' The temporary selection set is removed after all rows have been drawn.
            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    obj_groupas.Delete()
                End If
            End If


            Return True

        Catch ex As Exception

            MessageBox.Show("結線作図中に予期せぬエラーが発生しました。" & vbCrLf & "または、作図待ち中に次の動作が行われた可能性があります。作図待ち時間を変更して再度実行して下さい。", "結線作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            If ProcName = "gcad" Then
                If FileMajorVer < 25 Then
                    ' obj_groupas is still Nothing if the failure happened while the selection set
                    ' was being created.
                    If obj_groupas IsNot Nothing Then
                        obj_groupas.Delete()
                    End If
                End If
            End If

            ErrNo = ErrNo + 1
            Return False

        End Try


    End Function

End Module
