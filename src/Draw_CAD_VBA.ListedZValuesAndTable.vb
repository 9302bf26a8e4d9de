' Places surveyed point data from DataGridView1 into the CAD drawing in two ways: Z-value text
' labels for the grid rows listed in TextBox1, and a table of the checked point columns. Both
' routines read their settings from Form1 controls and optionally take layer, colour and style
' overrides from DataGridView4. They scale paper sizes by the scale combo and the coordinate-unit
' factor kW. When the UCS differs from the WCS they either place objects directly or create them
' at the origin and then transform them with the matrices. Drw_XYhyu validates the table settings
' and then calls All_XYhyu; every failure is caught, shown in a message box, counted in ErrNo and
' returned as False.
Partial Module Draw_CAD_VBA

    ''' <summary>
    ''' Returns True once every listed row has been processed, and False when the chosen text style
    ''' has a fixed height or any step throws.
    ''' </summary>
    Private Function Aria_Ztxt()
        '　Z座標値作図関数
        Dim orgLayer As String = ""
        Dim orgColor As Integer = 0
        Dim orgTextSG As String = ""
        Dim TextSG As Object = Nothing
        Try
            With Form1
                If .CheckBox6.Checked = True Then

                    'オリジナル図面情報登録
                    Dim layer_ck As Integer = 0
                    ' Each override gets its own weight (layer 1, colour 3, linetype 5), so the
                    ' sum ck shows which ones are set. For example, layer plus linetype gives
                    ' 1+5=6, which matches the layer and linetype cases below but not the colour
                    ' case.
                    If .DataGridView4.Item(0, 2).Value = "現在画層" Or .DataGridView4.Item(0, 2).Value = "" Then
                        layer_ck = 0
                    Else
                        layer_ck = 1
                    End If

                    Dim color_ck As Integer = 0
                    If .DataGridView4.Item(1, 2).Value = "現在色" Or .DataGridView4.Item(1, 2).Value = "" Then
                        color_ck = 0
                    Else
                        color_ck = 3
                    End If

                    Dim ltype_ck As Integer = 0
                    If .DataGridView4.Item(2, 2).Value = "現在線種" Or .DataGridView4.Item(2, 2).Value = "" Then
                        ltype_ck = 0
                    Else
                        ltype_ck = 5
                    End If

                    Dim ck As Integer = layer_ck + color_ck + ltype_ck
                    Dim orgLType As String

                    Select Case ck
                        Case 1, 6, 4, 9
                            orgLayer = .DataGridView4.Item(0, 2).Value
                    End Select

                    Select Case ck
                        Case 3, 4, 8, 9
                            ' If an override is not set, orgLayer stays empty and orgColor stays
                            ' 0, and those defaults are what TextPlot receives.
                            orgColor = SetColorIndex(.DataGridView4.Item(1, 2).Value.ToString)
                    End Select

                    Select Case ck
                        Case 5, 6, 8, 9
                            orgLType = .DataGridView4.Item(2, 2).Value

                    End Select

                End If

                'Z座標文字作図用
                TextSG = Adoc.ActiveTextStyle
                ' The text style override applies only when the cell holds a real style name;
                ' otherwise TextSG stays the document's active text style and orgTextSG stays
                ' empty.
                If .CheckBox7.Checked = True AndAlso (.DataGridView5.Item(0, 1).Value <> "現在文字スタイル" And .DataGridView5.Item(0, 1).Value <> "") Then
                    orgTextSG = .DataGridView5.Item(0, 1).Value

                    If ProcName = "bricscad" Then
                        'bricscadで作図
                        Dim ObjFlg As Boolean = False

                        ' On bricscad the collection is searched by name, and a missing name
                        ' throws, which the outer Catch turns into the error message and a False
                        ' result.
                        For Each TextSG In Adoc.TextStyles
                            If TextSG.Name = orgTextSG Then
                                ObjFlg = True
                                Exit For
                            End If
                        Next

                        If ObjFlg = False Then
                            Throw New ArgumentNullException
                        End If
                    Else
                        ' Other hosts look the style up by name directly; a missing name also ends
                        ' in the Catch.
                        TextSG = Adoc.TextStyles(orgTextSG)
                    End If

                End If

                'テキストスタイルの高さチェック
                GetTxtH(TextSG)
                ' GetTxtH sets ChkTxtH to the style's fixed height. Any non-zero value stops the
                ' routine before anything is drawn.
                If ChkTxtH <> 0 Then
                    'Form1を前面に表示
                    Form1.TopMost = True

                    'メッセージボックス表示
                    MessageBox.Show("使用する文字スタイルの高さの規定値が「" & ChkTxtH.ToString & "」です。" &
                                    vbCr & vbCr & "「0」以外ではZ座標値は作図されません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If

                '距離単位
                Dim LUnitN1 As String
                ' LUnitN1 and LUnitN2 are passed to mmXY so grid values are converted between the
                ' distance unit and the coordinate unit.
                If .RadioButton3.Checked = True Then
                    LUnitN1 = "mm"
                Else
                    LUnitN1 = "m"
                End If
                '座標単位
                Dim LUnitN2 As String
                Dim kW As Double
                ' kW converts paper sizes into drawing units: with metre coordinates, millimetre
                ' sizes are multiplied by 0.001.
                If .RadioButton5.Checked = True Then
                    LUnitN2 = "mm"
                    kW = 1       '座標単位係数
                Else
                    LUnitN2 = "m"
                    kW = 0.001   '座標単位係数
                End If

                Dim SCALE As Double = Val(.ComboBox1.Text)  '尺度係数
                ' For example, size 2.5, scale 500 and metre coordinates give 2.5*500*0.001 = 1.25
                ' drawing units; txtspace is computed the same way.
                Dim txth As Double = Val(.ComboBox10.Text) * SCALE * kW 'テキスト高さ
                Dim txtspace As Double = Val(.ComboBox11.Text) * SCALE * kW

                Dim s_align As String  '文字位置

                ' Position names map to two-letter codes (vertical B/M/T, horizontal L/C/R) for
                ' TextPlot; any other text falls back to bottom-left.
                Select Case .ComboBox9.Text
                    Case "下中心"
                        s_align = "BC"
                    Case "中央"
                        s_align = "MC"
                    Case "上中心"
                        s_align = "TC"
                    Case "左下"
                        s_align = "BL"
                    Case "左中央"
                        s_align = "ML"
                    Case "左上"
                        s_align = "TL"
                    Case "右下"
                        s_align = "BR"
                    Case "右中央"
                        s_align = "MR"
                    Case "右上"
                        s_align = "TR"
                    Case Else
                        s_align = "BL"
                End Select

                '基準座標
                Dim x As Double = Val(.Text_WX.Text) '点
                Dim y As Double = Val(.Text_WY.Text) '点
                Dim z0 As Double = Val(.Text_WZ.Text) '点
                Dim zR As Double = Val(.Text_ZR.Text) 'ラジアン

                '基準座標補正値
                Dim hx As Double = Val(.Text_ZX.Text) 'ｘ
                Dim hy As Double = Val(.Text_ZY.Text) 'ｙ
                Dim hz As Double = Val(.Text_ZZ.Text) 'ｚ

                'Z座標値テキスト補正値
                Dim hxa As Double
                Dim hya As Double
                ' The label is shifted by txtspace in the chosen direction. If ComboBox8 matches
                ' none of the four, hxa and hya stay 0 and the label sits at the point plus hx and
                ' hy.
                Select Case .ComboBox8.Text
                    Case "上"
                        hxa = 0
                        hya = txtspace
                    Case "下"
                        hxa = 0
                        hya = -txtspace
                    Case "左"
                        hxa = -txtspace
                        hya = 0
                    Case "右"
                        hxa = txtspace
                        hya = 0
                End Select

                'Z座標値テキストの内容
                Dim hStr As String = .TextBox1.Text

                Dim hStrr As String = ","
                ' Counts the commas. For "3,7,12", (6-4)\1 = 2, so the loop runs three times, once
                ' per Split element.
                Dim hStr_c As Integer = (hStr.Length - (hStr.Replace(hStrr, "")).Length) \ hStrr.Length

                '文字に変換
                Dim strHJ() As String = Split(.TextBox1.Text, ",")

                '2次元点
                Dim vPoint(0 To 2) As Double

                Dim i As Integer

                Dim v As Integer

                Dim d_str As String  '文字列データ

                ' UCS-aligned placement is used only when Check_Txt_Ucs is on and the UCS matrix
                ' actually differs from the WCS matrix.
                Dim WcsM(,) As Double = MyGetWcsMatrix()
                Dim UcsM(,) As Double = MyGetUcsMatrix()
                Dim sPoint(0 To 2) As Double
                sPoint(0) = 0
                sPoint(1) = 0
                sPoint(2) = 0
                Dim UcsMcheck As Boolean = False

                If .Check_Txt_Ucs.Checked = True Then
                    If EqMatrix_4to4(WcsM, UcsM) = False Then
                        UcsMcheck = True
                    End If
                End If

                'Z座標の作成
                For i = 0 To hStr_c
                    ' Entries are 1-based row numbers, so "3" reads grid row index 2. Blank or
                    ' non-numeric entries give Val 0, so v is -1 and the entry is skipped; a
                    ' number past the last row makes the grid access throw into the Catch.
                    v = Val(strHJ(i)) - 1
                    If v >= 0 Then
                        'Z座標値文字列の読込み
                        If .DataGridView1.Item(1, v).Value <> Nothing And .DataGridView1.Item(5, v).Value <> Nothing Then
                            d_str = .DataGridView1.Item(5, v).Value  'Z座標値

                            'Z座標値（実地）算出
                            Dim XX2 As Double
                            Dim YY2 As Double
                            Dim ZZ2 As Double
                            ' RadioButton9 picks survXY, otherwise mathXY; both take base x and y,
                            ' the row's columns 3 and 4 and rotation zR, and return the requested
                            ' X or Y component, which mmXY then converts. Offsets are added after
                            ' conversion, and Z is taken relative to z0, plus hz.
                            If .RadioButton9.Checked = True Then
                                XX2 = mmXY(LUnitN1, LUnitN2, survXY(x, y, Val(.DataGridView1.Item(3, v).Value), Val(.DataGridView1.Item(4, v).Value), zR, "X")) + hxa + hx
                                YY2 = mmXY(LUnitN1, LUnitN2, survXY(x, y, Val(.DataGridView1.Item(3, v).Value), Val(.DataGridView1.Item(4, v).Value), zR, "Y")) + hya + hy
                                ZZ2 = mmXY(LUnitN1, LUnitN2, Val(.DataGridView1.Item(5, v).Value) - z0) + hz

                            Else
                                XX2 = mmXY(LUnitN1, LUnitN2, mathXY(x, y, Val(.DataGridView1.Item(3, v).Value), Val(.DataGridView1.Item(4, v).Value), zR, "X")) + hxa + hx
                                YY2 = mmXY(LUnitN1, LUnitN2, mathXY(x, y, Val(.DataGridView1.Item(3, v).Value), Val(.DataGridView1.Item(4, v).Value), zR, "Y")) + hya + hy
                                ZZ2 = mmXY(LUnitN1, LUnitN2, Val(.DataGridView1.Item(5, v).Value) - z0) + hz

                            End If

                            ' Text that is only whitespace becomes empty and is not drawn.
                            d_str = d_str.Trim

                            vPoint(0) = XX2
                            vPoint(1) = YY2
                            vPoint(2) = ZZ2

                            'Z座標値作図
                            If d_str <> "" Then
                                Dim sTxtKey As Object
                                ' RadioButton17 puts the label at Z=0 and keeps its plan position.
                                If .RadioButton17.Checked = True Then
                                    vPoint(2) = 0
                                End If

                                ' Outside UCS mode the label is created directly at vPoint. In UCS
                                ' mode it is created at the origin, and TxtObj_Change_UcsDirection
                                ' then receives the point without the label offset and the offsets
                                ' hxa and hya separately.
                                If UcsMcheck = False Then
                                    'Z座標値作図
                                    sTxtKey = TextPlot(vPoint, d_str, txth, 0, orgLayer, orgColor, s_align, 1, orgTextSG, 1)
                                Else
                                    'Z座標値作図
                                    sTxtKey = TextPlot(sPoint, d_str, txth, 0, orgLayer, orgColor, s_align, 1, orgTextSG, 1)
                                    vPoint(0) = XX2 - hxa
                                    vPoint(1) = YY2 - hya
                                    'Z座標値の向き
                                    TxtObj_Change_UcsDirection(sTxtKey, vPoint, hxa, hya, WcsM, UcsM)
                                End If
                                ' Drops the local reference to the created text before the next
                                ' row.
                                sTxtKey = Nothing
                            End If
                        End If
                    End If
                Next

            End With

            Aria_Ztxt = True
        Catch ex As Exception
            MessageBox.Show("Z座標値作図中にエラーが発生しました。", "Z座標値作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)    'エラーメッセージ表示
            ' ErrNo accumulates failures across calls; nothing here resets it.
            ErrNo = ErrNo + 1
            Aria_Ztxt = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the layer, colour and linetype settings in row "4" (when CheckBox6 is on) and a named
    ''' table style (when CheckBox7 is on); if either check fails, nothing is drawn. The Boolean
    ''' returned by All_XYhyu is discarded.
    ''' </summary>
    Public Sub Drw_XYhyu()
        '　座標値作図表示メニューより呼ばれる
        With Form1
            If .CheckBox6.Checked Then
                'オリジナル図面情報登録
                If Setting_Check("4") = False Then
                    Exit Sub
                End If
            End If

            'オリジナル表スタイル
            If .CheckBox7.Checked Then
                Dim TableSG As String = .Combo_TableStyle.Text

                If TableSG <> "現在表スタイル" And TableSG <> "" Then
                    If TableStyle_Check(TableSG) = False Then
                        Exit Sub
                    End If
                End If
            End If

            All_XYhyu()
        End With
    End Sub

    ''' <summary>
    ''' Builds a table with a header row, then one row for each grid row whose column 1 is filled,
    ''' and one column for each checked item in the order number, name, X, Y, Z. The user picks the
    ''' insertion point; the function returns False when no item is usable, the pick fails or an
    ''' error occurs.
    ''' </summary>
    Private Function All_XYhyu()
        '　座標値作図関数

        Dim orgLayer As String = ""
        Dim orgColor As Integer = 0
        Dim orgLType As String = ""  'ライン種類
        Dim orgTableSG As String = ""  'テーブルスタイル

        Try
            With Form1

                'オリジナル図面情報登録
                If .CheckBox6.Checked = True Then
                    Dim layer_ck As Integer = 0
                    ' Uses the same weighting as Aria_Ztxt, but reads row 4 of DataGridView4.
                    If .DataGridView4.Item(0, 4).Value = "現在画層" Or .DataGridView4.Item(0, 4).Value = "" Then
                        layer_ck = 0
                    Else
                        layer_ck = 1
                    End If

                    Dim color_ck As Integer = 0
                    If .DataGridView4.Item(1, 4).Value = "現在色" Or .DataGridView4.Item(1, 4).Value = "" Then
                        color_ck = 0
                    Else
                        color_ck = 3
                    End If

                    Dim ltype_ck As Integer = 0
                    If .DataGridView4.Item(2, 4).Value = "現在線種" Or .DataGridView4.Item(2, 4).Value = "" Then
                        ltype_ck = 0
                    Else
                        ltype_ck = 5
                    End If

                    Dim ck As Integer = layer_ck + color_ck + ltype_ck

                    Select Case ck
                        Case 1, 6, 4, 9
                            orgLayer = .DataGridView4.Item(0, 4).Value
                    End Select

                    Select Case ck
                        Case 3, 4, 8, 9
                            orgColor = SetColorIndex(.DataGridView4.Item(1, 4).Value.ToString)
                    End Select

                    Select Case ck
                        Case 5, 6, 8, 9
                            ' The linetype is kept here and passed to AcadTable.
                            orgLType = .DataGridView4.Item(2, 4).Value
                    End Select

                End If

                If .CheckBox7.Checked = True Then
                    ' A blank cell or the current-style entry leaves orgTableSG empty.
                    If .Combo_TableStyle.Text = "現在表スタイル" Or .Combo_TableStyle.Text = "" Then
                        orgTableSG = ""
                    Else
                        orgTableSG = .Combo_TableStyle.Text
                    End If

                End If

                '座標単位
                Dim kW As Double
                If .RadioButton5.Checked = True Then
                    kW = 1       '座標単位係数
                Else
                    kW = 0.001   '座標単位係数
                End If

                Dim SCALE As Double = Val(.ComboBox1.Text)  '尺度係数
                ' colW is negated, but only its magnitude is used below, in HS.
                Dim colW As Double = Val(.ComboBox12.Text) * SCALE * -1 * kW 'テキスト幅
                Dim rowH As Double = Val(.ComboBox13.Text) * SCALE * kW 'テキスト高さ

                Dim s As Integer = 0  'カウンタ
                Dim noc1 As Integer '座標値項目1
                Dim noc2 As Integer '座標値項目2
                Dim noc3 As Integer '座標値項目3
                Dim noc4 As Integer '座標値項目4
                Dim noc5 As Integer '座標値項目5
                Dim mD(0 To 4) As Double  '文字列データ
                Dim strMD(0 To 4) As String  '文字列データ
                ' -1 never equals a grid column index, so an unchecked item never matches the
                ' Select Case in the column loop.
                noc1 = -1
                noc2 = -1
                noc3 = -1
                noc4 = -1
                noc5 = -1

                Dim Wid_No As Double
                Dim Wid_Name As Double
                Dim Wid_X As Double
                Dim Wid_Y As Double
                Dim Wid_Z As Double

                ' Each checked item appends its width and header at position s, so the table
                ' column order follows this sequence. For example, with only name and Z checked,
                ' s=2 and mD holds the name width, then the Z width.
                If .CheckBox1.Checked = True Then
                    Wid_No = Val(.TextBox2.Text) * SCALE
                    mD(s) = Wid_No * kW
                    strMD(s) = "番号"
                    s = s + 1
                    noc1 = 1
                Else
                    Wid_No = 0
                End If
                If .CheckBox2.Checked = True Then
                    Wid_Name = Val(.TextBox3.Text) * SCALE
                    mD(s) = Wid_Name * kW
                    strMD(s) = "点名"
                    s = s + 1
                    noc2 = 2
                Else
                    Wid_Name = 0
                End If
                If .CheckBox3.Checked = True Then
                    Wid_X = Val(.TextBox4.Text) * SCALE
                    mD(s) = Wid_X * kW
                    strMD(s) = "X座標"
                    s = s + 1
                    noc3 = 3
                Else
                    Wid_X = 0
                End If
                If .CheckBox4.Checked = True Then
                    Wid_Y = Val(.TextBox5.Text) * SCALE
                    mD(s) = Wid_Y * kW
                    strMD(s) = "Y座標"
                    s = s + 1
                    noc4 = 4
                Else
                    Wid_Y = 0
                End If
                If .CheckBox5.Checked = True Then
                    Wid_Z = Val(.TextBox6.Text) * SCALE
                    mD(s) = Wid_Z * kW
                    strMD(s) = "Z座標"
                    s = s + 1
                    noc5 = 5
                Else
                    Wid_Z = 0
                End If
                ' Trims both arrays to the checked count; mD is in drawing units (×kW), while the
                ' Wid_ values include only the scale.
                ReDim Preserve mD(0 To s - 1)
                ReDim Preserve strMD(0 To s - 1)

                '項目がすべて不使用ならば終了
                If Wid_No + Wid_Name + Wid_X + Wid_Y + Wid_Z = 0 Then
                    Return False
                End If

                Dim sc As Integer = 0
                Dim noRow As Integer = 0
                Dim str_Format As String = ""

                ' str_Format is a .NET numeric format string. "N" adds group separators and "F" does
                ' not. With ComboBox14 = "3", a rounded 12345.679 prints as "12,345.679" or
                ' "12345.679" (separator per current culture).
                If .ComboBox14.Text <> "無" Then
                    If .CheckBox10.Checked = True Then
                        str_Format = "N" & .ComboBox14.Text
                    Else
                        str_Format = "F" & .ComboBox14.Text
                    End If
                End If

                ' HS holds one height per table row: index 0 for the header, then one per counted
                ' data row, with room for Rows.Count+1 rows. HT(row, column) holds the cell
                ' contents, with row 0 holding the headers.
                Dim HS(0 To .DataGridView1.Rows.Count) As Double
                Dim HT(0 To .DataGridView1.Rows.Count, 0 To s - 1) As Object

                HS(sc) = Math.Abs(colW)
                sc = sc + 1
                Dim z As Integer
                z = 0

                ' Walks the grid columns; z is the next table column and advances only after an
                ' enabled column. sc restarts at 1 for each column and counts only grid rows with
                ' column 1 filled, so every table column skips the same rows and the rows stay
                ' aligned.
                For v As Integer = 0 To .DataGridView1.Columns.Count - 1
                    sc = 1
                    Select Case v
                        Case noc1, noc2, noc3, noc4, noc5
                            For i As Integer = 0 To .DataGridView1.Rows.Count - 1
                                If i = 0 Then
                                    HT(0, z) = strMD(z)  '第1行目にｍ付項目名
                                End If
                                If .DataGridView1.Item(1, i).Value <> Nothing Then
                                    HS(sc) = Math.Abs(colW)
                                    ' A blank or DBNull cell leaves HT as Nothing but still
                                    ' advances sc, so later rows keep their positions.
                                    If (Not IsDBNull(.DataGridView1.Item(v, i).Value)) And (Not String.IsNullOrWhiteSpace(.DataGridView1.Item(v, i).Value)) Then
                                        Select Case v
                                            Case noc1, noc2 '文字列
                                                Dim d_str As String  '文字列データ
                                                d_str = .DataGridView1.Item(v, i).Value  '文字列データ
                                                d_str = d_str.Trim()

                                                HT(sc, z) = d_str  '変換したm付データを格納
                                            Case noc3, noc4, noc5 '座標,標高値
                                                ' With a decimal count set, Val parses the cell
                                                ' (non-numeric text gives 0) and RoundVB rounds it
                                                ' before formatting; with "無" the trimmed text is
                                                ' copied unchanged.
                                                If .ComboBox14.Text <> "無" Then
                                                    Dim m_d As Double = Val(.DataGridView1.Item(v, i).Value)  '変換したm付データを格納
                                                    Dim tmp_d As Double
                                                    tmp_d = RoundVB(m_d, Val(.ComboBox14.Text))
                                                    HT(sc, z) = tmp_d.ToString(str_Format)
                                                Else
                                                    Dim d_str As String  '文字列データ
                                                    d_str = .DataGridView1.Item(v, i).Value  '文字列データ
                                                    d_str = d_str.Trim()

                                                    HT(sc, z) = d_str  '変換したm付データを格納

                                                End If
                                        End Select
                                    End If

                                    sc = sc + 1
                                End If
                            Next
                            z = z + 1
                    End Select
                    ' noRow ends as the largest sc, that is the header plus the counted rows; a
                    ' disabled column leaves sc at 1, which never lowers it.
                    If noRow < sc Then
                        noRow = sc  '座標値行数
                    End If
                Next

                Dim point As Double()
                Dim Acad_Table As Object
                Try
                    ' GetPoint throws when the pick is cancelled; that returns False without a
                    ' message and without incrementing ErrNo.
                    point = Adoc.Utility.GetPoint(, "挿入点を指定:")
                Catch ex As Exception
                    Return False
                End Try

                '座標値表作図
                Dim WcsM(,) As Double = MyGetWcsMatrix()
                Dim UcsM(,) As Double = MyGetUcsMatrix()
                Dim iUscM(,) As Double = MyGetInvUcsMatrix()
                Dim sPoint(0 To 2) As Double
                sPoint(0) = 0
                sPoint(1) = 0
                sPoint(2) = 0
                Dim UcsMcheck As Boolean = False

                ' Same WCS-versus-UCS test as in Aria_Ztxt.
                If .Check_Txt_Ucs.Checked = True Then
                    If EqMatrix_4to4(WcsM, UcsM) = False Then
                        UcsMcheck = True
                    End If
                End If

                'COM
                If UcsMcheck = False Then
                    ' Outside UCS mode, bricscad builds the table at the origin and moves it to
                    ' point through the inverse UCS matrix, while other hosts insert it at point
                    ' directly.
                    If ProcName = "bricscad" Then
                        Acad_Table = AcadTable(sPoint, HT, noRow, s, HS, mD, rowH, orgLayer, orgColor, "ByLayer", orgLType, 1, orgTableSG, SCALE, kW, True, 1)

                        TableObj_Change_InvUcsDirection(Acad_Table, point, 0, 0, WcsM, iUscM)
                    Else
                        Acad_Table = AcadTable(point, HT, noRow, s, HS, mD, rowH, orgLayer, orgColor, "ByLayer", orgLType, 1, orgTableSG, SCALE, kW, True, 1)
                    End If
                Else
                    ' In UCS mode the roles swap: bricscad inserts at point directly, while other
                    ' hosts build at the origin and transform by UcsM to point.
                    If ProcName = "bricscad" Then
                        Acad_Table = AcadTable(point, HT, noRow, s, HS, mD, rowH, orgLayer, orgColor, "ByLayer", orgLType, 1, orgTableSG, SCALE, kW, True, 1)
                    Else
                        Acad_Table = AcadTable(sPoint, HT, noRow, s, HS, mD, rowH, orgLayer, orgColor, "ByLayer", orgLType, 1, orgTableSG, SCALE, kW, True, 1)
                        TableObj_Change_UcsDirection(Acad_Table, point, 0, 0, WcsM, UcsM)
                    End If
                End If

                ' Drops the local reference to the created table.
                Acad_Table = Nothing

            End With

            All_XYhyu = True
        Catch ex As Exception
            MessageBox.Show("表作図中にエラーが発生しました。", "表作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)    'エラーメッセージ表示
            ErrNo = ErrNo + 1
            All_XYhyu = False
        End Try
    End Function

End Module
