' Draws point-name text entities in the active drawing for every distinct name listed in DrwPNo,
' looking each up in the point grid of Form1 and placing its label at the point's transformed
' coordinates. Layer, color, line type and text style come from optional override grids, the
' active text style being used otherwise. Text height, label offset and alignment come from the
' form and are scaled by the view scale and output unit. The function returns False and draws
' nothing when the chosen style has a fixed height other than zero, and returns False with ErrNo
' incremented when any step throws.
Imports Microsoft.VisualBasic.ApplicationServices


Partial Module Draw_CAD_VBA
    Public Function Gainame_Drw()
        Dim LayerName As String = ""
        Dim ColIndex As Integer = 0
        Dim LineType As String = ""
        Dim TexStyleName As String = ""
        Dim TxtStyle As Object = Nothing

        Try
            With Form1
                ' Empty strings and a color index of 0 are left in place when no override is
                ' chosen; they are passed unchanged to TextPlot.
                If .CheckBox6.Checked Then
                    ' The weights 1, 3 and 5 give each combination of overrides a distinct sum (0,
                    ' 1, 3, 4, 5, 6, 8, 9), so each test below picks out the sums that contain one
                    ' weight; e.g. a layer plus a line type gives 1+5=6, which sets LayerName and
                    ' LineType but leaves ColIndex at 0.
                    Dim PtCGchk1 As Integer = 0
                    Dim PtCGchk2 As Integer = 0
                    Dim PtCGchk3 As Integer = 0
                    Dim PtCGChk_all As Integer = 0
                    If .DataGridView4.Item(0, 0).Value = "現在画層" Or .DataGridView4.Item(0, 0).Value = "" Then
                        PtCGchk1 = 0
                    Else
                        PtCGchk1 = 1
                    End If
                    If .DataGridView4.Item(1, 0).Value = "現在色" Or .DataGridView4.Item(1, 0).Value = "" Then
                        PtCGchk2 = 0
                    Else
                        PtCGchk2 = 3
                    End If
                    If .DataGridView4.Item(2, 0).Value = "現在線種" Or .DataGridView4.Item(2, 0).Value = "" Then
                        PtCGchk3 = 0
                    Else
                        PtCGchk3 = 5
                    End If
                    PtCGChk_all = PtCGchk1 + PtCGchk2 + PtCGchk3
                    If PtCGChk_all = 1 Or PtCGChk_all = 6 Or PtCGChk_all = 4 Or PtCGChk_all = 9 Then
                        LayerName = .DataGridView4.Item(0, 0).Value
                    End If

                    If PtCGChk_all = 3 OrElse PtCGChk_all = 4 OrElse PtCGChk_all = 8 OrElse PtCGChk_all = 9 Then
                        ColIndex = SetColorIndex(.DataGridView4.Item(1, 0).Value.ToString)
                    End If
                    If PtCGChk_all = 5 OrElse PtCGChk_all = 6 OrElse PtCGChk_all = 8 OrElse PtCGChk_all = 9 Then
                        LineType = .DataGridView4.Item(2, 0).Value
                    End If
                End If

                ' The active style stays in use unless an override names a different one.
                TxtStyle = Adoc.ActiveTextStyle
                If .CheckBox7.Checked Then
                    If .DataGridView5.Item(0, 0).Value <> "現在文字スタイル" And .DataGridView5.Item(0, 0).Value <> "" Then
                        TexStyleName = .DataGridView5.Item(0, 0).Value
                        ' On this branch the For Each reuses TxtStyle as its loop variable, so on
                        ' a match it is left holding the found style; when no name matches, the
                        ' exception is caught below and reported as a drawing error.
                        If GetAutoVBA.ProcName = "bricscad" Then
                            Dim TextStyleFound As Boolean = False
                            For Each TxtStyle In Adoc.TextStyles
                                If TxtStyle.Name = TexStyleName Then
                                    TextStyleFound = True
                                    Exit For
                                End If
                            Next
                            If TextStyleFound = False Then
                                Throw New System.ArgumentNullException()
                            End If
                        Else
                            TxtStyle = Adoc.TextStyles(TexStyleName)
                        End If

                    End If
                End If

                ' GetTxtH sets the shared ChkTxtH, which is read straight after this call.
                Call GetTxtH(TxtStyle)

                If ChkTxtH <> 0 Then
                    Form1.TopMost = True
                    MessageBox.Show("使用する文字スタイルの高さの規定値が" & "「" & ChkTxtH.ToString & "」" & "です。" & vbCr & vbCr & "「0」以外では点名称は作図されません。", "確認",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

                ' The input unit is passed to mmXY together with the output unit; Ptlength scales
                ' the sizes that are entered in mm to the output unit.
                Dim PtunitIn As String
                If .RadioButton3.Checked Then
                    PtunitIn = "mm"
                Else
                    PtunitIn = "m"
                End If
                Dim PtunitOut As String
                Dim Ptlength As Double
                If .RadioButton5.Checked Then
                    PtunitOut = "mm"
                    Ptlength = 1
                Else
                    PtunitOut = "m"
                    Ptlength = 0.001
                End If

                Dim PTViewscale As Double = Val(.ComboBox1.Text)
                ' Height and spacing are the entered size times the view scale times Ptlength;
                ' e.g. 2.5 at scale 500 with output in m gives 2.5*500*0.001 = 1.25.
                Dim PTTextheight As Double = Val(.ComboBox6.Text) * PTViewscale * Ptlength
                Dim PTTextSpace As Double = Val(.ComboBox7.Text) * PTViewscale * Ptlength

                ' The selected alignment label is mapped to a two-letter code for TextPlot; an
                ' unmatched label falls back to "BL".
                Dim HorizontalSel As String
                Select Case .ComboBox5.Text
                    Case "下中心"
                        HorizontalSel = "BC"
                    Case "中央"
                        HorizontalSel = "MC"
                    Case "上中心"
                        HorizontalSel = "TC"
                    Case "左下"
                        HorizontalSel = "BL"
                    Case "左中央"
                        HorizontalSel = "ML"
                    Case "左上"
                        HorizontalSel = "TL"
                    Case "右下"
                        HorizontalSel = "BR"
                    Case "右中央"
                        HorizontalSel = "MR"
                    Case "右上"
                        HorizontalSel = "TR"
                    Case Else
                        HorizontalSel = "BL"
                End Select

                Dim CenterE As Double = Val(.Text_WX.Text)
                Dim CenterN As Double = Val(.Text_WY.Text)
                Dim CenterZ As Double = Val(.Text_WZ.Text)
                Dim CenterR As Double = Val(.Text_ZR.Text)
                Dim ObjctPx As Double = Val(.Text_ZX.Text)
                Dim ObjctPy As Double = Val(.Text_ZY.Text)
                Dim ObjctPz As Double = Val(.Text_ZZ.Text)
                Dim Offsetpx As Double
                Dim Offsetpy As Double

                ' An unmatched direction leaves both offsets at their default of 0, so the label
                ' sits on the point.
                Select Case .ComboBox4.Text
                    Case "上"
                        Offsetpx = 0
                        Offsetpy = PTTextSpace
                    Case "下"
                        Offsetpx = 0
                        Offsetpy = -PTTextSpace
                    Case "左"
                        Offsetpx = -PTTextSpace
                        Offsetpy = 0
                    Case "右"
                        Offsetpx = PTTextSpace
                        Offsetpy = 0
                End Select

                ' Distinct drops repeated names, so each point is labelled once even if it is
                ' listed twice.
                Dim PointNoArray = DrwPNo.Split(",").Distinct()
                Dim MojiCount As Integer = PointNoArray.ToArray.Length

                Dim Txt_Point(2) As Double
                Dim MyMatrix1 As Double(,) = Acad_Vba_Tool.MyGetWcsMatrix()
                Dim MyMatrix2 As Double(,) = Acad_Vba_Tool.MyGetUcsMatrix()

                Dim NewPoint() As Double
                ReDim NewPoint(2)
                NewPoint(0) = 0
                NewPoint(1) = 0
                NewPoint(2) = 0

                ' UCS placement is used only when it is requested and the WCS and UCS matrices
                ' differ; otherwise the text is placed directly at its computed point.
                Dim UcsDirectionEnable As Boolean = False
                If .Check_Txt_Ucs.Checked Then
                    If Acad_Vba_Tool.EqMatrix_4to4(MyMatrix1, MyMatrix2) = False Then
                        UcsDirectionEnable = True
                    End If
                End If

                For i As Integer = 0 To MojiCount
                    If PointNoArray(i) <> "" Then
                        ' The row index is found by matching the name in column 1; column 2 holds
                        ' the label text, columns 3 and 4 the plane coordinates and column 5 the
                        ' elevation.
                        Dim Index As Integer = SearchText(.DataGridView1, PointNoArray(i), 1)
                        Dim Moji As String = .DataGridView1.Item(2, Index).Value
                        Moji = Trim(Moji)
                        ' Rows whose label is blank after trimming produce no text.
                        If Moji <> "" Then
                            Dim MoveEN_X As Double
                            Dim MoveEN_Y As Double
                            Dim MoveEN_Z As Double
                            ' RadioButton9 selects survXY instead of mathXY for the plane
                            ' conversion; both receive the center E/N, the row's column 3 and 4
                            ' values and CenterR. The offset and the object shift are added after
                            ' mmXY.
                            If .RadioButton9.Checked Then
                                MoveEN_X = mmXY(PtunitIn, PtunitOut, survXY(CenterE, CenterN, Val(.DataGridView1.Item(3, Index).Value), Val(.DataGridView1.Item(4, Index).Value),
                                                                            CenterR, "X")) + Offsetpx + ObjctPx
                                MoveEN_Y = mmXY(PtunitIn, PtunitOut, survXY(CenterE, CenterN, Val(.DataGridView1.Item(3, Index).Value), Val(.DataGridView1.Item(4, Index).Value),
                                                                            CenterR, "Y")) + Offsetpy + ObjctPy
                                ' Z is the elevation relative to CenterZ plus the object Z shift
                                ' and gets no label offset.
                                MoveEN_Z = mmXY(PtunitIn, PtunitOut, Val(.DataGridView1.Item(5, Index).Value) - CenterZ) + ObjctPz
                            Else
                                MoveEN_X = mmXY(PtunitIn, PtunitOut, mathXY(CenterE, CenterN, Val(.DataGridView1.Item(3, Index).Value), Val(.DataGridView1.Item(4, Index).Value),
                                                                            CenterR, "X")) + Offsetpx + ObjctPx
                                MoveEN_Y = mmXY(PtunitIn, PtunitOut, mathXY(CenterE, CenterN, Val(.DataGridView1.Item(3, Index).Value), Val(.DataGridView1.Item(4, Index).Value),
                                                                            CenterR, "Y")) + Offsetpy + ObjctPy
                                MoveEN_Z = mmXY(PtunitIn, PtunitOut, Val(.DataGridView1.Item(5, Index).Value) - CenterZ) + ObjctPz
                            End If
                            Txt_Point(0) = MoveEN_X
                            Txt_Point(1) = MoveEN_Y
                            Txt_Point(2) = MoveEN_Z
                            ' This option flattens every label to Z = 0, whatever the elevation.
                            If .RadioButton17.Checked Then
                                Txt_Point(2) = 0
                            End If
                            Dim TobjectTxt As Object
                            If UcsDirectionEnable = False Then
                                TobjectTxt = Acad_Vba_Tool.TextPlot(Txt_Point, Moji, PTTextheight, 0, LayerName,
                                            ColIndex, HorizontalSel, 1, TexStyleName, 1)
                            Else
                                ' The text is created at the origin and then moved by
                                ' TxtObj_Change_UcsDirection. The offset is first removed from X
                                ' and Y and is passed in separately, so it is applied in the UCS
                                ' direction instead of in world axes.
                                TobjectTxt = Acad_Vba_Tool.TextPlot(NewPoint, Moji, PTTextheight, 0, LayerName,
                                            ColIndex, HorizontalSel, 1, TexStyleName, 1)
                                Txt_Point(0) = MoveEN_X - Offsetpx
                                Txt_Point(1) = MoveEN_Y - Offsetpy
                                Acad_Vba_Tool.TxtObj_Change_UcsDirection(TobjectTxt, Txt_Point, Offsetpx, Offsetpy, MyMatrix1, MyMatrix2)
                            End If
                            ' Only the local reference is cleared; the entity stays in the
                            ' drawing.
                            TobjectTxt = Nothing
                        End If
                    End If
                Next
            End With

            Return True
        Catch ex As Exception
            MessageBox.Show("点名称作図中にエラーが発生しました。", "点名称作図エラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo += 1
            Return False
        End Try
    End Function

End Module
