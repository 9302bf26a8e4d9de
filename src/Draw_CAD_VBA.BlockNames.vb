' Places one text label per checked row of DataGridView2 at the average position of the survey
' points that row lists, using the layer, color, style, size and justification options on Form1.
' The function first resolves those options, then checks the text style's preset height and
' refuses to draw unless it is 0. Each point is looked up in DataGridView1, rotated and offset by
' survXY or mathXY, scaled by mmXY and averaged before TextPlot is called. A nonzero style height
' or any exception returns False, and the exception path also raises ErrNo; otherwise the function
' returns True.
Imports VelmeLor.GetAutoVBA
Imports System.Runtime.InteropServices.Marshal
Partial Module Draw_CAD_VBA

    Public Function GaiTxt_name()
        Dim w_color As String = ""
        Dim w_ColorIndex As Integer = 0
        Dim w_Font As String = ""
        Dim w_LineType As String
        Dim Txt_H As Double
        Dim TxtStyle_1 As Object = Nothing

        Try
            With Form1
                Dim i As Integer

                ' Row 6 of DataGridView4 holds the layer, color and line type for the labels; a
                ' blank cell or the "current" entry leaves that setting unset.
                If .CheckBox6.Checked = True Then
                    Dim LayerData As Integer = 0
                    If .DataGridView4.Item(0, 6).Value = "現在画層" Or .DataGridView4.Item(0, 6).Value = "" Then
                        LayerData = 0
                    Else
                        LayerData = 1
                    End If

                    Dim ColorData As Integer = 0
                    If .DataGridView4.Item(1, 6).Value = "現在色" Or .DataGridView4.Item(1, 6).Value = "" Then
                        ColorData = 0
                    Else
                        ColorData = 3
                    End If

                    Dim SenData As Integer = 0
                    If .DataGridView4.Item(2, 6).Value = "現在線種" Or .DataGridView4.Item(2, 6).Value = "" Then
                        SenData = 0
                    Else
                        SenData = 5
                    End If

                    ' The codes 1, 3 and 5 are summed so that each combination gets its own total.
                    ' For example, a layer and a line type with no color give 1 + 5 = 6. The three
                    ' tests below then pick out the totals that include layer (1, 4, 6, 9), color
                    ' (3, 4, 8, 9) and line type (5, 6, 8, 9).
                    Dim Dindexvalue As Integer = LayerData + ColorData + SenData

                    If Dindexvalue = 1 Or Dindexvalue = 6 Or Dindexvalue = 4 Or Dindexvalue = 9 Then
                        w_color = CStr(.DataGridView4.Item(0, 6).Value)
                    End If

                    If Dindexvalue = 3 OrElse Dindexvalue = 4 OrElse Dindexvalue = 8 OrElse Dindexvalue = 9 Then
                        w_ColorIndex = SetColorIndex(.DataGridView4.Item(1, 6).Value.ToString())
                    End If

                    If Dindexvalue = 5 OrElse Dindexvalue = 6 OrElse Dindexvalue = 8 OrElse Dindexvalue = 9 Then
                        w_LineType = CStr(.DataGridView4.Item(2, 6).Value)
                    End If
                End If
                ' The active style is the default, so GetTxtH has a style to read even when
                ' CheckBox7 is off or the placeholder style is chosen.
                TxtStyle_1 = Adoc.ActiveTextStyle

                If .CheckBox7.Checked = True Then
                    If .DataGridView5.Item(0, 3).Value <> "現在文字スタイル" And .DataGridView5.Item(0, 3).Value <> "" Then
                        w_Font = CStr(.DataGridView5.Item(0, 3).Value)
                        If ProcName = "bricscad" Then
                            Dim Styleflg As Boolean = False
                            ' The loop variable is TxtStyle_1 itself. After Exit For it keeps the
                            ' matching style. If no style matches, the throw below goes to the
                            ' Catch, which reports a drawing error and returns False.
                            For Each TxtStyle_1 In Adoc.TextStyles
                                If TxtStyle_1.Name = w_Font Then
                                    Styleflg = True
                                    Exit For
                                End If
                            Next
                            If Styleflg = False Then
                                Throw New ArgumentNullException
                            End If
                        Else
                            ' On this branch the style is fetched by name from the collection, and
                            ' a name that does not exist fails through the Catch instead.
                            TxtStyle_1 = Adoc.TextStyles(w_Font)
                        End If
                    End If
                End If
                Call GetTxtH(TxtStyle_1)

                ' A style with a fixed nonzero height would override Txt_H, so drawing stops here
                ' and the function returns False before any text is created.
                If ChkTxtH <> 0 Then
                    Form1.TopMost = True
                    MessageBox.Show("使用する文字スタイルの高さの規定値が「" & ChkTxtH.ToString() & "」です。" & vbCr & vbCr & "「0」以外では街区名称は作図されません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

                Dim z_unit As String    '図形単位　[mm,m]
                Dim R_unit As String    '図形単位
                Dim Zu_scale As Double  '縮尺  /1000

                '座標単位系　mm or m
                If .RadioButton3.Checked = True Then
                    z_unit = "mm"
                Else
                    z_unit = "m"
                End If
                ' RadioButton5 sets the drawing scale as well as R_unit: 1 for millimetres and
                ' 0.001 for metres.
                If .RadioButton5.Checked = True Then
                    R_unit = "mm"   '線長の単位
                    Zu_scale = 1
                Else
                    R_unit = "m"    '座標の単位
                    Zu_scale = 0.001
                End If


                Dim Moji_scale As Double    '文字の大きさ
                Dim Moji_H As Double        '文字の大きさ規定値
                Moji_scale = Val(.ComboBox1.Text)      '文字倍数　１  
                Moji_H = Val(.ComboBox15.Text)     '文字の大きさ規定値　2.5ｍｍ
                ' With the default 2.5 and a multiplier of 1, the height is 2.5 in millimetre mode
                ' and 2.5 × 1 × 0.001 = 0.0025 in metre mode.
                Txt_H = Moji_H * Moji_scale * Zu_scale      '文字の大きさ = 2.5 * 1 * 1（ｍｍ縮尺）

                Dim JustP As String
                Select Case .ComboBox16.Text
                    Case "下中心"
                        JustP = "BC"
                    Case "中央"
                        JustP = "MC"
                    Case "上中心"
                        JustP = "TC"
                    Case "左下"
                        JustP = "BL"
                    Case "左中央"
                        JustP = "ML"
                    Case "左上"
                        JustP = "TL"
                    Case "右下"
                        JustP = "BR"
                    Case "右中央"
                        JustP = "MR"
                    Case "右上"
                        JustP = "TR"
                    ' Any unlisted justification text falls back to bottom-left.
                    Case Else
                        JustP = "BL"
                End Select

                Dim xx As Double       '補正値
                Dim xy As Double
                Dim xz As Double
                Dim aX As Double       '補正値
                Dim aY As Double
                Dim aZ As Double
                ' These are read once, before the loop, and applied to every point. xx and xy are
                ' the work origin passed to the XY transforms, xz is subtracted from Z, aX/aY/aZ
                ' are added after unit conversion, and Kaku is the rotation angle.
                xx = Val(.Text_WX.Text)           '作業補正座標
                xy = Val(.Text_WY.Text)
                xz = Val(.Text_WZ.Text)
                aX = Val(.Text_ZX.Text)           '座標移動値
                aY = Val(.Text_ZY.Text)
                aZ = Val(.Text_ZZ.Text)
                Dim Kaku As Double      '傾斜角度
                Kaku = Val(.Text_ZR.Text)         '図面の座標補正　傾斜補正

                Dim DrwPtB() As String = DrwPNo.Split(","c)
                Dim DrwPtC As Integer = DrwPtB.ToArray().Length

                Dim i1 As Integer
                Dim i3 As String
                Dim i4 As Integer

                Dim Mozi1 As String

                Dim PTx As Double       '区画座標
                Dim PTy As Double
                Dim PTz As Double
                Dim PTA As Double = 0
                Dim PTB As Double = 0
                Dim PTC As Double = 0
                Dim PTR As Integer = 0

                Dim Pt1(2) As Double
                Dim Matrix_world(,), Matrix_ucs(,) As Double
                Dim vector_Base(2) As Double

                Dim AddFlg_Matrix As Boolean

                vector_Base(0) = 0
                vector_Base(1) = 0
                vector_Base(2) = 0
                AddFlg_Matrix = False

                Matrix_world = MyGetWcsMatrix() '座標系マトリックスを戻す
                Matrix_ucs = MyGetUcsMatrix()   '座標系マトリックスを戻す

                ' Text is placed in UCS terms only when the option is on and the UCS matrix
                ' differs from the WCS matrix; otherwise points go straight to TextPlot.
                If .Check_Txt_Ucs.Checked = True Then
                    If EqMatrix_4to4(Matrix_world, Matrix_ucs) = False Then
                        AddFlg_Matrix = True
                    End If
                End If

                For i = 0 To .DataGridView2.Rows.Count - 1
                    ' Column 0 is the check flag, column 4 holds the comma-separated point numbers
                    ' and column 2 holds the label text.
                    If .DataGridView2.Item(0, i).Value = True Then
                        Mozi1 = CStr(.DataGridView2.Item(4, i).Value)
                        '街区名称座標　引用
                        Mozi1 = Trim(Mozi1)
                        If Mozi1 <> "" Then
                            Dim DrwNo() As String
                            DrwNo = Split(Mozi1, ",") '図面座標
                            For i1 = 0 To UBound(DrwNo)
                                i3 = DrwNo(i1).Trim
                                ' SearchText gives the DataGridView1 row whose column 1 equals the
                                ' point number. Columns 3, 4 and 5 of that row supply X, Y and Z.
                                i4 = SearchText(.DataGridView1, i3, 1)   '調査座標番号
                                ' RadioButton9 selects survXY instead of mathXY as the XY
                                ' transform. Apart from that choice, both branches add the point
                                ' to the same running sums.
                                If .RadioButton9.Checked = True Then
                                    PTx = mmXY(z_unit, R_unit, survXY(xx, xy, Val(.DataGridView1.Item(3, i4).Value), Val(.DataGridView1.Item(4, i4).Value), Kaku, "X")) + aX
                                    PTy = mmXY(z_unit, R_unit, survXY(xx, xy, Val(.DataGridView1.Item(3, i4).Value), Val(.DataGridView1.Item(4, i4).Value), Kaku, "Y")) + aY
                                    PTz = mmXY(z_unit, R_unit, Val(.DataGridView1.Item(5, i4).Value) - xz) + aZ
                                    PTA += PTx
                                    PTB += PTy
                                    PTC += PTz
                                    PTR += 1
                                Else
                                    PTx = mmXY(z_unit, R_unit, mathXY(xx, xy, Val(.DataGridView1.Item(3, i4).Value), Val(.DataGridView1.Item(4, i4).Value), Kaku, "X")) + aX
                                    PTy = mmXY(z_unit, R_unit, mathXY(xx, xy, Val(.DataGridView1.Item(3, i4).Value), Val(.DataGridView1.Item(4, i4).Value), Kaku, "Y")) + aY
                                    PTz = mmXY(z_unit, R_unit, Val(.DataGridView1.Item(5, i4).Value) - xz) + aZ
                                    PTA += PTx
                                    PTB += PTy
                                    PTC += PTz
                                    PTR += 1
                                End If

                                ' After the row's last point, the sums are divided by the count to
                                ' give the label position. For example, points (10, 20) and (30,
                                ' 40) give (20, 30).
                                If i1 = UBound(DrwNo) Then
                                    Dim MozitextM As String = .DataGridView2.Item(2, i).Value

                                    Dim Lx As Double
                                    Dim Ly As Double
                                    Dim Lz As Double
                                    Dim varRet As Object

                                    Lx = RoundVB(PTA / PTR, 8)    'X座標
                                    Ly = RoundVB(PTB / PTR, 8)    'Y座標
                                    Lz = RoundVB(PTC / PTR, 8)    'Z座標

                                    Pt1(0) = Lx
                                    Pt1(1) = Ly
                                    Pt1(2) = Lz
                                    ' RadioButton17 places the label at Z = 0 whatever the
                                    ' averaged height.
                                    If .RadioButton17.Checked = True Then
                                        Pt1(2) = 0
                                    End If
                                    If MozitextM <> "" Then
                                        If AddFlg_Matrix = False Then
                                            varRet = TextPlot(Pt1, MozitextM, Txt_H, 0, w_color, w_ColorIndex, JustP, 1, w_Font, 1)
                                        Else
                                            ' In UCS mode the text is first created at the origin,
                                            ' then TxtObj_Change_UcsDirection moves it to Pt1 and
                                            ' reorients it using both matrices.
                                            varRet = TextPlot(vector_Base, MozitextM, Txt_H, 0, w_color, w_ColorIndex, JustP, 1, w_Font, 1) '線分のBlockボックス作成
                                            Call TxtObj_Change_UcsDirection(varRet, Pt1, 0, 0, Matrix_world, Matrix_ucs)
                                        End If
                                        varRet = Nothing
                                    End If
                                    ' The sums and count are cleared after every row that had
                                    ' points, even one with no label text, so the next row's
                                    ' average starts from zero.
                                    PTR = 0
                                    PTA = 0
                                    PTB = 0
                                    PTC = 0
                                End If
                            Next
                        End If
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            ' Every failure ends here, including an unknown style name or a point number that
            ' SearchText cannot resolve. ErrNo counts these failures for the caller, and labels
            ' drawn before the failure remain in the drawing.
            MessageBox.Show("文字作図中にエラーが発生しました。", "文字作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo += 1
            Return False
        End Try
    End Function

End Module
