' Labels the outline of each checked block with its edge lengths, writes each block's area back
' into the block grid, and inserts a coordinate table of the block points into the drawing. A
' block is a checked row of DataGridView2 whose column 4 lists point names separated by commas.
' Each name is found in DataGridView1 with SearchText, and X, Y and Z are read from columns 3, 4
' and 5. GaiAria and GaiDrw_XYhyu call Gaipoint_Set(1) first and go on only when DrwPNo is
' non-empty and NonNo is empty. GaiDist reads DataGridView2 directly. Failures show a message box
' and add to the shared ErrNo counter.
Imports System.Math
Imports System.Runtime.InteropServices.Marshal

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Runtime.InteropServices

Imports System.Reflection
Imports VB = Microsoft.VisualBasic

Partial Module Draw_CAD_VBA

    ''' <summary>
    ''' Draws one distance label per edge of each checked block. Edges are taken in list order and
    ''' closed back to the first point. Returns True when the loop finishes, and False when the text
    ''' style has a nonzero height or any exception occurs.
    ''' </summary>
    Function GaiDist()
        ''============================文字スタイルの高さデフォルト取得
        Dim Rota0 As Double
        ' Empty layer, linetype and style strings, and color 0, are what go to TextPlot when the
        ' user picked no override in the settings grids.
        Dim DistLay As String = ""
        Dim DistColr As Integer = 0
        Dim DistLT As String = ""
        Dim DistStyle As String = ""
        Dim DistTS As Object = Nothing

        Try
            ''================================色・線種のラジオボタン判別調査
            With Form1
                If .CheckBox6.Checked Then
                    Dim lyr As Integer = 0
                    If .DataGridView4.Item(0, 7).Value = "現在画層" Or .DataGridView4.Item(0, 7).Value = "" Then
                        lyr = 0
                    Else
                        lyr = 1
                    End If

                    Dim Col As Integer = 0
                    If .DataGridView4.Item(1, 7).Value = "現在色" Or .DataGridView4.Item(1, 7).Value = "" Then
                        Col = 0
                    Else
                        Col = 3
                    End If
                    Dim Lin As Integer = 0
                    If .DataGridView4.Item(2, 7).Value = "現在線種" Or .DataGridView4.Item(2, 7).Value = "" Then
                        Lin = 0
                    Else
                        Lin = 5
                    End If
                    ' Layer adds 1, color adds 3 and linetype adds 5, so each combination gives a
                    ' different sum. For example, a named layer and a named linetype with the
                    ' current color give 1+0+5 = 6.
                    Dim SEQ As Integer = lyr + Col + Lin

                    ' 1, 4, 6 and 9 are exactly the sums that include the layer's 1. The two tests
                    ' below pick out the sums that contain 3 and 5 in the same way.
                    If SEQ = 1 Or SEQ = 6 Or SEQ = 4 Or SEQ = 9 Then
                        DistLay = .DataGridView4.Item(0, 7).Value
                    End If
                    If SEQ = 3 OrElse SEQ = 4 OrElse SEQ = 8 OrElse SEQ = 9 Then
                        DistColr = SetColorIndex(.DataGridView4.Item(1, 7).Value.ToString)
                    End If
                    If SEQ = 5 OrElse SEQ = 6 OrElse SEQ = 8 OrElse SEQ = 9 Then
                        DistLT = .DataGridView4.Item(2, 7).Value
                    End If
                End If
            End With

            ' The active text style is the default. It is replaced only when CheckBox7 is on and a
            ' named style is chosen in DataGridView5 row 4.
            DistTS = Adoc.ActiveTextStyle()
            If Form1.CheckBox7.Checked Then
                If Form1.DataGridView5.Item(0, 4).Value <> "現在文字スタイル" And Form1.DataGridView5.Item(0, 4).Value <> "" Then
                    DistStyle = Form1.DataGridView5.Item(0, 4).Value
                    ' On BricsCAD the named style is found by walking the TextStyles collection
                    ' and comparing names. Other hosts index the collection by name.
                    If ProcName = "bricscad" Then
                        Dim Exist As Boolean = False
                        For Each TextStyle As Object In Adoc.TextStyles
                            DistTS = TextStyle

                            If DistTS.Name = DistStyle Then
                                Exist = True
                                Exit For
                            End If
                        Next
                        ' A missing style throws here so that the outer Catch reports the drawing
                        ' error, adds to ErrNo and returns False.
                        If Not Exist Then
                            Throw New ArgumentNullException
                        End If
                    Else
                        DistTS = Adoc.TextStyles(DistStyle)
                    End If

                End If
            End If

            '文字の高さを取得
            GetTxtH(DistTS)
            ' ChkTxtH is read after GetTxtH(DistTS). Any nonzero value stops the method before
            ' anything is drawn, with a message that labels are drawn only when the style's height
            ' is 0.
            If ChkTxtH <> 0 Then
                Form1.TopMost = True
                MessageBox.Show("使用する文字スタイルの高さの規定値が" & "「" & ChkTxtH.ToString & "」です。" & vbCr & vbCr & "「0」以外では点間距離は作図されません。", "確認",
                                       MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If


            ''================================m-mm単位設定　倍率取得
            Dim DL As String
            ' DL comes from RadioButton3 and UNIT from RadioButton5. Both are passed to mmXY for
            ' every coordinate.
            If Form1.RadioButton3.Checked Then
                DL = "mm"
            Else
                DL = "m"
            End If
            Dim UNIT As String
            Dim Funit As Double
            ' Funit scales sizes typed in millimetres into drawing units: 1 for mm, and 0.001 when
            ' the drawing is in metres.
            If Form1.RadioButton5.Checked Then
                UNIT = "mm"
                Funit = 1
            Else
                UNIT = "m"
                Funit = 0.001
            End If
            ''================================前準備（起点・向き・傾斜(zRad)・補正（dX,dY,dZ）
            Dim PntScale As Double = Val(Form1.ComboBox1.Text)
            ' Example: a size of 2.5, a scale of 500 and metre units give 2.5 × 500 × 0.001 = 1.25
            ' drawing units. The same size is later subtracted from the leader length DistDis.
            Dim DistWsiz As Double = Val(Form1.ComboBox18.Text) * PntScale * Funit '文字・背景マスク幅

            Dim Ptpos As String = Form1.ComboBox19.Text
            Dim JXY As String
            ' Converts the position name from ComboBox19 into the two-letter justification code
            ' given to TextPlot. Any unknown text falls back to BL.
            Select Case Ptpos
                Case "下中心"
                    JXY = "BC"
                Case "中央"
                    JXY = "MC"
                Case "上中心"
                    JXY = "TC"
                Case "左下"
                    JXY = "BL"
                Case "左中央"
                    JXY = "ML"
                Case "左上"
                    JXY = "TL"
                Case "右下"
                    JXY = "BR"
                Case "右中央"
                    JXY = "MR"
                Case "右上"
                    JXY = "TR"
                Case Else
                    JXY = "BL"
            End Select


            ' WX, WY and WZ are the origin taken off each survey point. zRad is the rotation
            ' applied by survXY or mathXY, and ZX, ZY and ZZ are offsets added after the unit
            ' conversion.
            Dim WX As Double = Val(Form1.Text_WX.Text)
            Dim WY As Double = Val(Form1.Text_WY.Text)
            Dim WZ As Double = Val(Form1.Text_WZ.Text)
            Dim zRad As Double = Val(Form1.Text_ZR.Text)
            Dim ZX As Double = Val(Form1.Text_ZX.Text)
            Dim ZY As Double = Val(Form1.Text_ZY.Text)
            Dim ZZ As Double = Val(Form1.Text_ZZ.Text)
            Dim DistDis As Double = Val(Form1.ComboBox17.Text) * PntScale * Funit '引出し線の長さ

            Dim RendCnt As Integer = DrwPNo.Replace("*", "").Split(","c).Distinct().ToArray().Length  '----DrwPnoの数


            Dim AlgBasePt(2) As Double     '計算基本点（A,Bの中間）
            ' ACS holds the world matrix and BCS the current UCS matrix. BCS is also changed
            ' inside the loop when the UCS path is taken.
            Dim ACS As Double(,) = MyGetWcsMatrix()      'World
            Dim BCS As Double(,) = MyGetUcsMatrix()      'UCS
            Dim OCS As Double(,) = Nothing    '文字引出部の原位置
            Dim InvOCS As Double(,) = Nothing
            Dim TpOrg(2) As Double
            TpOrg(0) = 0
            TpOrg(1) = 0
            TpOrg(2) = 0


            ' The UCS path is used only when Check_Txt_Ucs is on and the UCS really differs from
            ' the world system.
            Dim UCSBOOL As Boolean = False
            If Form1.Check_Txt_Ucs.Checked Then
                If EqMatrix_4to4(ACS, BCS) = False Then
                    UCSBOOL = True
                End If
            End If

            Dim AlgPT(2) As Double  'アルゴから返される1点

            Dim JisuPW As String = Form1.ComboBox14.Text
            ' "無" means no fixed precision, so distances are rounded to 8 decimals instead.
            If JisuPW = "無" Then
                JisuPW = "8"
            End If

            ' Only rows whose checkbox column is True are drawn. Rows with an empty point list are
            ' skipped.
            For i As Integer = 0 To Form1.DataGridView2.Rows.Count - 1
                If Form1.DataGridView2.Item(0, i).Value = True Then
                    Dim Riyousuu As String = Form1.DataGridView2.Item(4, i).Value
                    Riyousuu = Trim(Riyousuu)
                    If Riyousuu = "" Then
                    Else
                        Dim Wstr As String() = Split(Riyousuu, ",")         'World
                        ' A list with a single name has UBound 0 and gets no labels, because at
                        ' least two points are needed to form an edge.
                        If UBound(Wstr) > 0 Then
                            ' 配列Wstrの要素数分実行
                            For BB As Integer = 0 To UBound(Wstr)
                                Dim shukei1 As String
                                Dim shukei2 As String
                                ' 配列Wstrの最後にきたときに実行
                                If BB = UBound(Wstr) Then
                                    shukei1 = Wstr(BB).Trim()
                                    shukei2 = Wstr(0).Trim()
                                Else
                                    shukei1 = Wstr(BB).Trim()
                                    shukei2 = Wstr(BB + 1).Trim()
                                End If

                                ' Column 1 of DataGridView1 is searched for each name, and the
                                ' returned row index is used to read columns 3 to 5.
                                Dim NP1 As Integer = SearchText(Form1.DataGridView1, shukei1, 1)
                                Dim NP2 As Integer = SearchText(Form1.DataGridView1, shukei2, 1)
                                Dim X1 As Double = Val(Form1.DataGridView1.Item(3, NP1).Value)
                                Dim Y1 As Double = Val(Form1.DataGridView1.Item(4, NP1).Value)
                                Dim Z1 As Double = Val(Form1.DataGridView1.Item(5, NP1).Value)
                                Dim X2 As Double = Val(Form1.DataGridView1.Item(3, NP2).Value)
                                Dim Y2 As Double = Val(Form1.DataGridView1.Item(4, NP2).Value)
                                Dim Z2 As Double = Val(Form1.DataGridView1.Item(5, NP2).Value)


                                Dim IX1 As Double            '------------------平面座標
                                Dim IY1 As Double            '------------------平面座標
                                Dim PtDist As Double         '------------------距離
                                Dim IX2 As Double            '------------------平面座標
                                Dim IY2 As Double            '------------------平面座標
                                Dim IZ1 As Double            '------------------水準
                                Dim IZ2 As Double            '------------------水準

                                ' RadioButton17 chooses plan distance, which ignores Z. Otherwise
                                ' the 3D distance is used. The value is computed from the raw grid
                                ' coordinates, before any transform or offset.
                                If Form1.RadioButton17.Checked Then   '平面上

                                    PtDist = RoundVB(Dist(X1, Y1, X2, Y2), CInt(JisuPW))   '小数点以下[JisuPW]桁表示

                                Else      '空間上

                                    PtDist = RoundVB(Dist3D(X1, Y1, Z1, X2, Y2, Z2), CInt(JisuPW))   '小数点以下[JisuPW]桁表示

                                End If
                                ' RadioButton9 selects survXY and otherwise mathXY to turn the
                                ' grid coordinates into drawing X and Y. Z is only shifted by WZ,
                                ' converted and offset.
                                If Form1.RadioButton9.Checked = True Then
                                    IX1 = mmXY(DL, UNIT, survXY(WX, WY, X1, Y1, zRad, "X")) + ZX
                                    IY1 = mmXY(DL, UNIT, survXY(WX, WY, X1, Y1, zRad, "Y")) + ZY
                                    IZ1 = mmXY(DL, UNIT, (Z1 - WZ)) + ZZ
                                    IX2 = mmXY(DL, UNIT, survXY(WX, WY, X2, Y2, zRad, "X")) + ZX
                                    IY2 = mmXY(DL, UNIT, survXY(WX, WY, X2, Y2, zRad, "Y")) + ZY
                                    IZ2 = mmXY(DL, UNIT, (Z2 - WZ)) + ZZ
                                Else
                                    IX1 = mmXY(DL, UNIT, mathXY(WX, WY, X1, Y1, zRad, "X")) + ZX
                                    IY1 = mmXY(DL, UNIT, mathXY(WX, WY, X1, Y1, zRad, "Y")) + ZY
                                    IZ1 = mmXY(DL, UNIT, (Z1 - WZ)) + ZZ
                                    IX2 = mmXY(DL, UNIT, mathXY(WX, WY, X2, Y2, zRad, "X")) + ZX
                                    IY2 = mmXY(DL, UNIT, mathXY(WX, WY, X2, Y2, zRad, "Y")) + ZY
                                    IZ2 = mmXY(DL, UNIT, (Z2 - WZ)) + ZZ
                                End If
                                Dim PTLink As Object
                                ' The label is anchored from the midpoint of the transformed edge.
                                ' In plan mode the midpoint's Z is forced to 0 just below.
                                AlgBasePt(0) = (IX1 + IX2) / 2
                                AlgBasePt(1) = (IY1 + IY2) / 2
                                AlgBasePt(2) = (IZ1 + IZ2) / 2
                                If (Form1.RadioButton17.Checked) Then
                                    AlgBasePt(2) = 0
                                End If
                                '基準位置
                                If UCSBOOL = False Then
                                    ' In world mode TxtPtCal gets no matrices, and the label is
                                    ' plotted directly at the point it returns.
                                    AlgPT = TxtPtCal(IX1, IY1, IZ1, IX2, IY2, IZ2, AlgBasePt(0), AlgBasePt(1), AlgBasePt(2), DistWsiz, DistDis - DistWsiz, Rota0, 0, Nothing, Nothing)
                                    PTLink = TextPlot(AlgPT, PtDist, DistWsiz, 0, DistLay, DistColr, JXY, 1, DistStyle, 1)
                                    PTLink.Rotation = Rota0
                                Else
                                    ' In UCS mode TxtPtCal receives the UCS and world matrices.
                                    ' The text is then created at the origin TpOrg and moved into
                                    ' place with matrix transforms.
                                    AlgPT = TxtPtCal(IX1, IY1, IZ1, IX2, IY2, IZ2, AlgBasePt(0), AlgBasePt(1), AlgBasePt(2), DistWsiz, DistDis - DistWsiz, Rota0, 0, BCS, ACS)
                                    PTLink = TextPlot(TpOrg, PtDist, DistWsiz, 0, DistLay, DistColr, JXY, 1, DistStyle, 1)
                                    Dim LinkNormal As Object = PTLink.Normal
                                    OCS = MyGetOcsMatrix(LinkNormal)
                                    ' When the new text's normal gives an OCS different from the
                                    ' world matrix, the inverse OCS is applied first so that the
                                    ' text starts from world axes.
                                    If EqMatrix_4to4(ACS, OCS) = False Then
                                        InvOCS = MyGetInvOcsMatrix(LinkNormal)
                                        ' The BricsCAD branch passes a newly built 4×4 array
                                        ' literal of the same elements to TransformBy. Other hosts
                                        ' receive the matrix variable itself.
                                        If ProcName = "bricscad" Then
                                            PTLink.TransformBy({{InvOCS(0, 0), InvOCS(0, 1), InvOCS(0, 2), InvOCS(0, 3)},
                                                                {InvOCS(1, 0), InvOCS(1, 1), InvOCS(1, 2), InvOCS(1, 3)},
                                                                {InvOCS(2, 0), InvOCS(2, 1), InvOCS(2, 2), InvOCS(2, 3)},
                                                                {InvOCS(3, 0), InvOCS(3, 1), InvOCS(3, 2), InvOCS(3, 3)}})
                                        Else
                                            PTLink.TransformBy(InvOCS)
                                        End If
                                    End If
                                    ' The rotation is applied about the origin before the move, so
                                    ' the text turns in place and is not swung around a distant
                                    ' point.
                                    PTLink.rotate(TpOrg, Rota0)
                                    ' Putting AlgPT in the translation column makes the following
                                    ' TransformBy carry the rotated text from the origin to its
                                    ' target point in UCS terms. These three cells are rewritten
                                    ' for every edge.
                                    BCS(0, 3) = AlgPT(0)
                                    BCS(1, 3) = AlgPT(1)
                                    BCS(2, 3) = AlgPT(2)
                                    If ProcName = "bricscad" Then
                                        PTLink.TransformBy({{BCS(0, 0), BCS(0, 1), BCS(0, 2), BCS(0, 3)},
                                                            {BCS(1, 0), BCS(1, 1), BCS(1, 2), BCS(1, 3)},
                                                            {BCS(2, 0), BCS(2, 1), BCS(2, 2), BCS(2, 3)},
                                                            {BCS(3, 0), BCS(3, 1), BCS(3, 2), BCS(3, 3)}})
                                    Else
                                        PTLink.TransformBy(BCS)
                                    End If
                                End If

                                ' Releases the reference to the label before the next edge.
                                PTLink = Nothing

                            Next
                        End If
                    End If
                End If
            Next

            ' Reached only after every checked row has been processed.
            Return True
        Catch ex As Exception
            ' Any failure during drawing ends the whole run, not just the current edge.
            MessageBox.Show("距離作図中にエラーが発生しました。", "距離作図エラー",
                                   MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo += 1
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Computes the area of each checked block's closed outline and stores it in column 3 of
    ''' DataGridView2, rounded to the number of decimals set in ComboBox20.
    ''' </summary>
    Public Sub GaiAria()
        Gaipoint_Set(1)
        ' The areas are computed only when Gaipoint_Set leaves point numbers in DrwPNo and no
        ' exclusion filter in NonNo.
        If DrwPNo <> "" Then
            If NonNo = "" Then
                With Form1
                    Dim shukei1 As String
                    Dim shukei2 As String
                    Dim NP1 As Integer
                    Dim NP2 As Integer
                    Dim Y1 As Double
                    Dim Z1 As Double
                    Dim Y2 As Double
                    Dim Z2 As Double
                    Dim kettei As Double
                    Dim Summ As Double = 0
                    Dim AiCnT As Integer = 0
                    Dim AiPoint As Integer = CInt(Val(.ComboBox20.Text))


                    ''----------------------------------プログレスバー初期値及び上限値の設定
                    .ProgressBar1.Minimum = 0
                    ' The bar goes from 0 to the last row index, so setting Value to i inside the
                    ' loop never goes past Maximum.
                    .ProgressBar1.Maximum = .DataGridView2.Rows.Count - 1
                    .ProgressBar1.Value = 0


                    For i As Integer = 0 To .DataGridView2.Rows.Count - 1

                        ''-----------------------------------プログレスバー中継点の表示
                        .ProgressBar1.Value = i
                        ''-----------------------------------処理時間の長い事を明示
                        .LabelProgure.Text = "計算中・・・"
                        ' Update forces the label to repaint at once, since the loop runs without
                        ' yielding to the message loop.
                        .LabelProgure.Update()

                        If .DataGridView2.Item(0, i).Value = True Then
                            Dim Riyousuu As String = .DataGridView2.Item(4, i).Value
                            Riyousuu = Trim(Riyousuu)
                            If Riyousuu = "" Then
                            Else
                                Dim Wstr As String() = Split(Riyousuu, ",")         'World
                                ' Rows with fewer than two names are left with their existing area
                                ' value.
                                If UBound(Wstr) > 0 Then
                                    ' 配列Wstrの要素数分実行
                                    For BB As Integer = 0 To UBound(Wstr)
                                        ' 配列Wstrの最後にきたときに実行
                                        If BB = UBound(Wstr) Then
                                            ' The same wrap-around pairing as in GaiDist, so the
                                            ' outline is closed back to its first point.
                                            shukei1 = Wstr(BB).Trim()
                                            shukei2 = Wstr(0).Trim()
                                        Else
                                            shukei1 = Wstr(BB).Trim()
                                            shukei2 = Wstr(BB + 1).Trim()
                                        End If

                                        NP1 = SearchText(.DataGridView1, shukei1, 1)
                                        NP2 = SearchText(.DataGridView1, shukei2, 1)
                                        ' Area gets columns 3 and 4, X and Y, as GaiDist reads them.
                                        Dim X1 As Double = Val(.DataGridView1.Item(3, NP1).Value)
                                        Y1 = Val(.DataGridView1.Item(4, NP1).Value)
                                        Z1 = Val(.DataGridView1.Item(5, NP1).Value)
                                        Dim X2 As Double = Val(.DataGridView1.Item(3, NP2).Value)
                                        Y2 = Val(.DataGridView1.Item(4, NP2).Value)
                                        Z2 = Val(.DataGridView1.Item(5, NP2).Value)

                                        ' Each edge's value from Area is added to Summ. The total
                                        ' is used only after the closing edge.
                                        Dim Space As Double = Area(X1, Y1, X2, Y2)
                                        Summ += Space

                                        If BB = UBound(Wstr) Then
                                            ' After the closing edge the absolute sum is halved
                                            ' and rounded. For example, Summ = -2 with AiPoint 2
                                            ' stores 1, so the sign of the sum does not reach the
                                            ' result.
                                            kettei = RoundVB(Abs(Summ) / 2, AiPoint)
                                            .DataGridView2.Item(3, i).Value = kettei
                                            ' Resetting here keeps one block's total from carrying
                                            ' into the next row.
                                            Summ = 0

                                            AiCnT += 1


                                        End If

                                    Next
                                End If
                            End If
                        End If
                    Next

                    ' The label and bar are restored only on normal completion, because this
                    ' method has no error handler.
                    .LabelProgure.Text = "処理状況"
                    .ProgressBar1.Value = 0

                End With

            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks the layer and table-style settings, refreshes the block point selection, and then
    ''' builds the coordinate table.
    ''' </summary>
    Public Sub GaiDrw_XYhyu()

        If Form1.CheckBox6.Checked = True Then
            ' When layer overrides are on, settings group "4" must pass Setting_Check, otherwise
            ' nothing is drawn.
            If Setting_Check("4") = False Then

                Exit Sub


            End If
        End If

        If Form1.CheckBox7.Checked Then
            Dim StyleTemp As String = ""
            StyleTemp = Form1.Combo_TableStyle.Text
            If StyleTemp <> "現在表スタイル" And StyleTemp <> "" Then
                ' A named table style must pass TableStyle_Check before drawing. The current or
                ' empty style needs no check.
                If TableStyle_Check(StyleTemp) = False Then
                    Exit Sub
                End If
            End If
        End If


        ' Gaipoint_Set(1) has to run before DrwPNo and NonNo are tested below.
        Gaipoint_Set(1)

        ''------------------------------------------図面NMと除外フィルター両方設定されていた場合は文字表・X・Y,引出し線を作図
        If DrwPNo <> "" Then
            If NonNo = "" Then
                ' The result is not used. Gai_XYhyu already reports its own errors, and a
                ' cancelled pick just ends quietly.
                If Gai_XYhyu() = False Then
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the coordinate table of the points of the checked blocks (DrwPNo, each point once,
    ''' in the order listed) and inserts it at a picked point, like All_XYhyu and Aria_XYhyu.
    ''' Returns False when the item widths sum to 0, when the pick fails, or on error, and True
    ''' otherwise.
    ''' </summary>
    Private Function Gai_XYhyu()
        '　街区の座標値表作図関数

        Dim orgLayer As String = ""
        ' Zero, or an empty string, is passed to AcadTable whenever DataGridView4 row 4 or the
        ' table-style box holds the "current" entry or is blank.
        Dim orgColor As Integer = 0
        Dim orgLType As String = ""  'ライン種類
        Dim orgTableSG As String = ""  'テーブルスタイル

        Try
            With Form1

                'オリジナル図面情報登録（一覧表の行）
                If .CheckBox6.Checked = True Then
                    Dim Lay As String = CStr(.DataGridView4.Item(0, 4).Value)
                    Dim Col As String = CStr(.DataGridView4.Item(1, 4).Value)
                    Dim LTy As String = CStr(.DataGridView4.Item(2, 4).Value)
                    If Lay <> "現在画層" And Lay <> "" Then orgLayer = Lay
                    If Col <> "現在色" And Col <> "" Then orgColor = SetColorIndex(Col)
                    If LTy <> "現在線種" And LTy <> "" Then orgLType = LTy
                End If

                If .CheckBox7.Checked = True Then
                    If .Combo_TableStyle.Text <> "現在表スタイル" And .Combo_TableStyle.Text <> "" Then
                        orgTableSG = .Combo_TableStyle.Text
                    End If
                End If

                '座標単位
                Dim kW As Double = 1       '座標単位係数
                ' kW plays the same role as Funit in GaiDist: 1 for millimetre drawings and 0.001
                ' otherwise.
                If .RadioButton5.Checked = False Then kW = 0.001

                Dim SCALE As Double = Val(.ComboBox1.Text)  '尺度係数
                ' Every table row's entry in HS below is set to the absolute value of colW. rowH
                ' is passed to AcadTable as a separate argument.
                Dim colW As Double = Val(.ComboBox12.Text) * SCALE * kW 'テキスト幅
                Dim rowH As Double = Val(.ComboBox13.Text) * SCALE * kW 'テキスト高さ

                ' 項目: CheckBox1～5 が DataGridView1 の列 1～5、幅は TextBox2～6
                Dim Chk() As Object = {.CheckBox1, .CheckBox2, .CheckBox3, .CheckBox4, .CheckBox5}
                Dim Wid() As Object = {.TextBox2, .TextBox3, .TextBox4, .TextBox5, .TextBox6}
                Dim Koumoku() As String = {"番号", "点名", "X座標", "Y座標", "Z座標"}
                Dim s As Integer = 0  'カウンタ
                Dim noc(0 To 4) As Integer  '座標値項目の列
                Dim mD(0 To 4) As Double  '項目の幅
                Dim WidSum As Double = 0
                ' Selected items are packed to the front. For example, with CheckBox1, 3 and 4 on,
                ' noc starts 1, 3, 4, s = 3, and mD holds those three widths. Entries of noc past
                ' s are not used.
                For k As Integer = 0 To 4
                    If Chk(k).Checked = True Then
                        mD(s) = Val(Wid(k).Text) * SCALE * kW
                        WidSum += mD(s)
                        noc(s) = k + 1
                        s = s + 1
                    End If
                Next
                ' mD is trimmed to exactly s widths. When nothing is checked, s = 0 and the array
                ' becomes empty before the WidSum test ends the function.
                ReDim Preserve mD(0 To s - 1)

                '項目がすべて不使用ならば終了
                If WidSum = 0 Then
                    ' This also ends the function when items are checked but all their widths add
                    ' to 0.
                    Return False
                End If

                Dim str_Format As String = ""
                ' "N" adds thousands separators and "F" does not. With 3 decimals, 12345.6784
                ' shows as 12,345.678 or 12345.678. With "無" the format is empty and the value is
                ' written as raw text.
                If .ComboBox14.Text <> "無" Then
                    If .CheckBox10.Checked = True Then
                        str_Format = "N" & .ComboBox14.Text
                    Else
                        str_Format = "F" & .ComboBox14.Text
                    End If
                End If

                ' チェックした街区の点番号（同じ番号は 1 回）。1 行目は項目名。
                Dim PtNo() As String = DrwPNo.Split(",").Distinct().Where(Function(p) p <> "").ToArray()
                ' Each distinct non-empty point number gets one table row, and one extra row is
                ' added for the headings.
                Dim noRow As Integer = PtNo.Length + 1  '座標値行数
                Dim HS(0 To noRow - 1) As Double
                Dim HT(0 To noRow - 1, 0 To s - 1) As Object

                For i As Integer = 0 To noRow - 1
                    HS(i) = Math.Abs(colW)
                    For z As Integer = 0 To s - 1
                        If i = 0 Then
                            HT(0, z) = Koumoku(noc(z) - 1)  '第1行目に項目名
                        Else
                            ' Data row i shows PtNo(i - 1), located by name in column 1 of
                            ' DataGridView1.
                            Dim f As Integer = SearchText(.DataGridView1, PtNo(i - 1), 1)
                            Dim d_v As Object = .DataGridView1.Item(noc(z), f).Value
                            ' Null or blank grid cells leave their table cell as Nothing, so they
                            ' show up as empty cells.
                            If Not IsDBNull(d_v) AndAlso Not String.IsNullOrWhiteSpace(d_v) Then
                                ' Only DataGridView1 columns 3 and above, the coordinates, are
                                ' rounded and formatted. Number and name columns are copied as
                                ' trimmed text.
                                If noc(z) >= 3 And .ComboBox14.Text <> "無" Then  '座標,標高値
                                    Dim tmp_d As Double = RoundVB(Val(d_v), Val(.ComboBox14.Text))
                                    HT(i, z) = tmp_d.ToString(str_Format)
                                Else
                                    HT(i, z) = CStr(d_v).Trim()
                                End If
                            End If
                        End If
                    Next
                Next

                Dim point As Double()
                Try
                    ' Any exception from GetPoint, such as a cancelled pick, returns False without
                    ' the outer error message.
                    point = Adoc.Utility.GetPoint(, "挿入点を指定:")
                Catch ex As Exception
                    Return False
                End Try

                '座標値表作図
                Dim WcsM(,) As Double = MyGetWcsMatrix()
                Dim UcsM(,) As Double = MyGetUcsMatrix()
                Dim sPoint() As Double = {0, 0, 0}
                ' The UCS placement is used only when Check_Txt_Ucs is on and the UCS differs from
                ' the world system.
                Dim UcsMcheck As Boolean = .Check_Txt_Ucs.Checked AndAlso EqMatrix_4to4(WcsM, UcsM) = False

                Dim Acad_Table As Object
                ' Without the UCS placement, BricsCAD builds the table at the origin and moves it
                ' to the picked point through the inverse UCS matrix. Other hosts insert it at the
                ' picked point directly.
                If UcsMcheck = False Then
                    If ProcName = "bricscad" Then
                        Acad_Table = AcadTable(sPoint, HT, noRow, s, HS, mD, rowH, orgLayer, orgColor, "ByLayer", orgLType, 1, orgTableSG, SCALE, kW, True, 1)
                        TableObj_Change_InvUcsDirection(Acad_Table, point, 0, 0, WcsM, MyGetInvUcsMatrix())
                    Else
                        Acad_Table = AcadTable(point, HT, noRow, s, HS, mD, rowH, orgLayer, orgColor, "ByLayer", orgLType, 1, orgTableSG, SCALE, kW, True, 1)
                    End If
                Else
                    ' With the UCS placement the branches swap. BricsCAD inserts at the picked
                    ' point, and other hosts build at the origin and then move the table with the
                    ' world and UCS matrices.
                    If ProcName = "bricscad" Then
                        Acad_Table = AcadTable(point, HT, noRow, s, HS, mD, rowH, orgLayer, orgColor, "ByLayer", orgLType, 1, orgTableSG, SCALE, kW, True, 1)
                    Else
                        Acad_Table = AcadTable(sPoint, HT, noRow, s, HS, mD, rowH, orgLayer, orgColor, "ByLayer", orgLType, 1, orgTableSG, SCALE, kW, True, 1)
                        TableObj_Change_UcsDirection(Acad_Table, point, 0, 0, WcsM, UcsM)
                    End If
                End If

                ' Releases the reference to the table.
                Acad_Table = Nothing

            End With

            ' Set only after the table has been inserted. Any exception in the outer block returns
            ' False, shows the error and adds to ErrNo.
            Gai_XYhyu = True
        Catch ex As Exception
            MessageBox.Show("表作図中にエラーが発生しました。", "表作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)    'エラーメッセージ表示
            ErrNo = ErrNo + 1
            Gai_XYhyu = False
        End Try
    End Function


End Module
