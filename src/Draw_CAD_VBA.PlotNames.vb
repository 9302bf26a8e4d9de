' Draws a text label with each point's name into the active CAD document, one label per row of
' DataGridView1 that has both column 1 and the name column filled. Plot_Txt first settles the
' optional layer, color and text style from DataGridView4 and DataGridView5. It then stops early
' unless the chosen style's fixed height is zero. It turns the survey origin, rotation, scale and
' unit settings on Form1 into drawing coordinates and places each label through
' Acad_Vba_Tool.TextPlot. When the UCS option is on and the UCS differs from the WCS, each label
' is then re-oriented into the UCS. Returns True on success; on any exception it shows a message,
' increments the shared ErrNo and returns False.
Partial Module Draw_CAD_VBA

#Region "関数"
    '--------------------------------------------------------------------------------
    '点名称作図
    Private Function Plot_Txt()
        Dim Lay_Name As String = ""        '画層名
        Dim Col_Index As Integer = 0           '色
        Dim TextStyle_Name As String = "" '文字スタイル
        Try
            With Form1
                Dim Ltp_Name As String = "" '線種

                If .CheckBox6.Checked = True Then
                    Dim Ncout_1 As Integer = 0
                    ' Layer, color and linetype are weighted 1, 3 and 5 so that every combination
                    ' of set cells gives a distinct sum. For example, layer plus linetype gives 6
                    ' and color alone gives 3.
                    If .DataGridView4.Item(0, 0).Value = "現在画層" Or .DataGridView4.Item(0, 0).Value = "" Then Ncout_1 = 0 Else Ncout_1 = 1

                    Dim Ncout_2 As Integer = 0
                    If .DataGridView4.Item(1, 0).Value = "現在色" Or .DataGridView4.Item(1, 0).Value = "" Then Ncout_2 = 0 Else Ncout_2 = 3

                    Dim Ncout_3 As Integer = 0
                    If .DataGridView4.Item(2, 0).Value = "現在線種" Or .DataGridView4.Item(2, 0).Value = "" Then Ncout_3 = 0 Else Ncout_3 = 5

                    Dim Ncout As Integer = Ncout_1 + Ncout_2 + Ncout_3
                    ' The layer name is used only for sums that contain the weight 1 (1, 4, 6, 9).
                    ' A blank or "現在画層" cell leaves Lay_Name empty.
                    If Ncout = 1 Or Ncout = 6 Or Ncout = 4 Or Ncout = 9 Then Lay_Name = .DataGridView4.Item(0, 0).Value
                    ' The color cell text is turned into a color index only for sums containing 3.
                    ' Otherwise Col_Index stays 0.
                    If Ncout = 3 OrElse Ncout = 4 OrElse Ncout = 8 OrElse Ncout = 9 Then Col_Index = Acad_Vba_Tool.SetColorIndex(.DataGridView4.Item(1, 0).Value.ToString)
                    If Ncout = 5 OrElse Ncout = 6 OrElse Ncout = 8 OrElse Ncout = 9 Then Ltp_Name = .DataGridView4.Item(2, 0).Value
                End If

                '文字スタイル
                Dim TextStyle_Obj = GetAutoVBA.Adoc.ActiveTextStyle
                If .CheckBox7.Checked = True Then

                    If (.DataGridView5.Item(0, 0).Value <> "現在文字スタイル" And .DataGridView5.Item(0, 0).Value <> "") Then


                        TextStyle_Name = .DataGridView5.Item(0, 0).Value

                        'textStyleの存在チェック　bricscadは存在しない場合例外が発生しないため先に処理

                        If GetAutoVBA.ProcName = "bricscad" Then
                            Dim chk As Boolean = False
                            For Each textstyle As Object In GetAutoVBA.Adoc.TextStyles
                                TextStyle_Obj = textstyle
                                If TextStyle_Obj.Name = TextStyle_Name Then
                                    chk = True
                                    Exit For
                                End If
                            Next

                            If chk = False Then
                                Throw New ArgumentNullException
                            End If
                        Else
                            '先に取得し引数としてByRef渡しのを変更されることによりエラーにならないことを回避
                            TextStyle_Obj = GetAutoVBA.Adoc.TextStyles(TextStyle_Name)
                        End If
                    End If
                End If

                '文字高さチェック
                GetTxtH(TextStyle_Obj)
                ' A nonzero fixed style height stops the function before any label is drawn. Form1
                ' is made topmost so the message appears above it.
                If ChkTxtH <> 0 Then
                    Form1.TopMost = True
                    MessageBox.Show("使用する文字スタイルの高さの規定値が「" & ChkTxtH.ToString & "」です。" & vbCr & vbCr &
                                    "「0」以外では点名称は作図されません。",
                                    "確認", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Return False
                End If

                '単位タイプチェック
                Dim Unit As String '単位タイプ_測量座標
                ' Unit is the unit of the survey coordinates and Unit_o the drawing unit. Both are
                ' passed to mmXY for each converted value.
                If .RadioButton3.Checked = True Then Unit = "mm" Else Unit = "m"
                Dim Unit_o As String '単位タイプ_図面
                Dim Coeff As Double '図面単位換算
                ' Coeff is 1 for a mm drawing and 0.001 for a m drawing.
                If .RadioButton5.Checked = True Then Unit_o = "mm" : Coeff = 1 Else Unit_o = "m" : Coeff = 0.001

                Dim SC As Double
                ' Val returns 0 for non-numeric text, which would make both height and offset 0.
                SC = Val(.ComboBox1.Text)

                Dim TH As Double '文字高さ
                Dim TP As Double '文字逃げ
                ' Example: 2.5 × 500 × 0.001 = 1.25 for height 2.5, ComboBox1 = 500 and a metre
                ' drawing.
                TH = Val(.ComboBox6.Text) * SC * Coeff
                ' The offset distance is scaled like the height. For example, 1.0 × 500 × 0.001 =
                ' 0.5.
                TP = Val(.ComboBox7.Text) * SC * Coeff

                '基点
                Dim Base_Point As String
                ' Any anchor text not listed falls back to bottom-left ("BL").
                Select Case .ComboBox5.Text
                    Case "下中心"
                        Base_Point = "BC"
                    Case "中央"
                        Base_Point = "MC"
                    Case "上中心"
                        Base_Point = "TC"
                    Case "左下"
                        Base_Point = "BL"
                    Case "左中央"
                        Base_Point = "ML"
                    Case "左上"
                        Base_Point = "TL"
                    Case "右下"
                        Base_Point = "BR"
                    Case "右中央"
                        Base_Point = "MR"
                    Case "右上"
                        Base_Point = "TR"
                    Case Else
                        Base_Point = "BL"
                End Select

                Dim Wx As Double '座標原点X_測量座標
                Dim Wy As Double '座標原点Y_測量座標
                Dim Wz As Double '座標原点Z_測量座標
                Wx = Val(.Text_WX.Text)
                Wy = Val(.Text_WY.Text)
                Wz = Val(.Text_WZ.Text)

                Dim Rot As Double '座標回転値
                Dim Rx As Double '回転中心X
                Dim Ry As Double '回転中心Y
                Dim Rz As Double '回転中心Z
                Rot = Val(.Text_ZR.Text)
                Rx = Val(.Text_ZX.Text)
                Ry = Val(.Text_ZY.Text)
                Rz = Val(.Text_ZZ.Text)

                '文字オフセット
                Dim OffsetX As Double
                Dim OffsetY As Double

                ' No Case Else, so any other direction text leaves both offsets at 0 and the label
                ' sits on the point.
                Select Case .ComboBox4.Text
                    Case "上"
                        OffsetX = 0
                        OffsetY = TP
                    Case "下"
                        OffsetX = 0
                        OffsetY = -TP
                    Case "左"
                        OffsetX = -TP
                        OffsetY = 0
                    Case "右"
                        OffsetX = TP
                        OffsetY = 0
                End Select

                Dim Txt_Point() As Double = New Double(2) {}
                Dim WcsM As Double(,) = Acad_Vba_Tool.MyGetWcsMatrix
                Dim UcsM As Double(,) = Acad_Vba_Tool.MyGetUcsMatrix
                ' When UCS conversion applies, labels are first created at this origin and then
                ' moved and rotated into place.
                Dim ucs_txt_rep(2) As Double: 'UCS座標に作図
                ucs_txt_rep(0) = 0.0
                ucs_txt_rep(1) = 0.0
                ucs_txt_rep(2) = 0.0

                '------------------------------------------
                'UCS変換を行うか行わないかの判断
                '------------------------------------------
                Dim Ucs_Chg_Typ As Boolean = False
                ' UCS handling is used only when the option is checked and the UCS matrix differs
                ' from the WCS matrix.
                If .Check_Txt_Ucs.Checked = True Then
                    If Acad_Vba_Tool.EqMatrix_4to4(WcsM, UcsM) = False Then Ucs_Chg_Typ = True
                End If

                '無縮尺のため点名称の変換は下記で処理する
                For i = 0 To .DataGridView1.Rows.Count - 1
                    ' Rows missing column 1 or the name in column 2 are skipped entirely.
                    If .DataGridView1.Item(1, i).Value <> Nothing And
                      .DataGridView1.Item(2, i).Value <> Nothing Then
                        Dim PtName As String = .DataGridView1.Item(2, i).Value
                        Dim zx, zy, zz As Double
                        ' Left-handed survey axes use survXY and right-handed axes use mathXY.
                        ' Both take the origin Wx/Wy, the point's X/Y from columns 3/4 and the
                        ' rotation. The unit-converted result then gets the label offset plus the
                        ' rotation center added.
                        If .RadioButton9.Checked = True Then '左手
                            zx = mmXY(Unit, Unit_o, survXY(Wx, Wy, Val(.DataGridView1.Item(3, i).Value), Val(.DataGridView1.Item(4, i).Value), Rot, "X")) + OffsetX + Rx

                            zy = mmXY(Unit, Unit_o, survXY(Wx, Wy, Val(.DataGridView1.Item(3, i).Value), Val(.DataGridView1.Item(4, i).Value), Rot, "Y")) + OffsetY + Ry

                            ' Elevation comes from column 5 relative to Wz, with Rz added after
                            ' unit conversion.
                            zz = mmXY(Unit, Unit_o, Val(.DataGridView1.Item(5, i).Value) - Wz) + Rz
                        Else                                      '右手系（初期値）
                            zx = mmXY(Unit, Unit_o, mathXY(Wx, Wy, Val(.DataGridView1.Item(3, i).Value), Val(.DataGridView1.Item(4, i).Value), Rot, "X")) + OffsetX + Rx

                            zy = mmXY(Unit, Unit_o, mathXY(Wx, Wy, Val(.DataGridView1.Item(3, i).Value), Val(.DataGridView1.Item(4, i).Value), Rot, "Y")) + OffsetY + Ry

                            zz = mmXY(Unit, Unit_o, Val(.DataGridView1.Item(5, i).Value) - Wz) + Rz
                        End If

                        Txt_Point(0) = zx
                        Txt_Point(1) = zy
                        Txt_Point(2) = zz
                        PtName = Trim(PtName)
                        ' Names that are blank after trimming produce no label.
                        If PtName <> "" Then
                            ' Plane mode flattens every label to Z = 0.
                            If .RadioButton17.Checked = True Then Txt_Point(2) = 0.0 '平面選択
                            Dim TxtObj '変数を定義
                            If Ucs_Chg_Typ = False Then 'UCS変換
                                TxtObj = Acad_Vba_Tool.TextPlot(Txt_Point, PtName, TH, 0, Lay_Name, Col_Index, Base_Point, 1, TextStyle_Name, 1)
                            Else
                                TxtObj = Acad_Vba_Tool.TextPlot(ucs_txt_rep, PtName, TH, 0, Lay_Name, Col_Index, Base_Point, 1, TextStyle_Name, 1)
                                ' The offset is removed from the stored point because
                                ' TxtObj_Change_UcsDirection receives the bare point and the
                                ' offsets separately.
                                Txt_Point(0) = zx - OffsetX
                                Txt_Point(1) = zy - OffsetY
                                Acad_Vba_Tool.TxtObj_Change_UcsDirection(TxtObj, Txt_Point, OffsetX, OffsetY, WcsM, UcsM)
                            End If
                            ' Drops the reference to the created text object before the next row.
                            TxtObj = Nothing
                        End If
                    End If
                Next
            End With
            Return True

        Catch ex As Exception
            ' Reached for any failure, including the missing-style case thrown above. ErrNo counts
            ' these failures across calls.
            MessageBox.Show("点名称作図中にエラーが発生しました。", "点名称作図エラー",
             MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo = ErrNo + 1
            Return False
        End Try
    End Function

#End Region
End Module
