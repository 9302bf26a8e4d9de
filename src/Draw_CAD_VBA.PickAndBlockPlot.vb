' Lets the user pick points one by one in the CAD document; for each point it records a number, a
' name and computed X, Y, Z coordinates in the next rows of DataGridView1, and it can draw a
' marker and a name label at the point. Get_xyz reads all settings from Form1 once, then loops on
' GetPoint until the pick is cancelled. The point-size variable PDSIZE is read at the start and
' written back in the Finally block, so a temporary marker size never outlasts the command.
' Gai_Drw runs a fixed sequence of drawing steps and stops at the first one that returns False.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports VelmeLor.GetAutoVBA

Partial Module Draw_CAD_VBA

    Public Function Get_xyz()

        Dim nRowSel As Integer
        Dim Array1() As Double
        Dim WZ As Double, WX As Double, WY As Double, ZR As Double, ZX As Double, ZY As Double, ZZ As Double
        Dim s_align As String
        Dim PointLen(1) As Double
        Dim xyPt As Double()
        Dim Unit_o As String
        Dim Unit_Tani As Double
        Dim SC As Double
        Dim NewPdSize As Object
        Dim PtLay As String = ""
        Dim PtCol As Integer = 0
        Dim TxtLay As String = ""
        Dim TxtCol As Integer = 0
        Dim TxtLin As String = ""
        Dim PtLin As String = ""
        Dim txtSt As String = ""
        Dim TxtStyle As Object = Nothing
        Dim PDSIZE As Object = Nothing

        ' Each enabled output (markers for CheckBox8, labels for CheckBox9) must pass its own
        ' Setting_Check before anything is read or drawn.
        If Form1.CheckBox8.Checked = True Then
            If Setting_Check("1") = False Then Return False
        End If

        If Form1.CheckBox9.Checked = True Then
            If Setting_Check("0") = False Then Return False
        End If

        Try
            ' PDSIZE is saved before any change so the Finally block can restore it, including
            ' after the early Return False below.
            PDSIZE = Adoc.GetVariable("PDSIZE")

            If InpuNON <> 1 Then Return False

            With Form1
                If .CheckBox6.Checked = True Then

                    Dim Longs1 As Integer = 0
                    Dim Longs2 As Integer = 0
                    Dim Longs3 As Integer = 0

                    ' Each column adds a distinct flag (layer 1, colour 3, linetype 5). Every sum
                    ' of a subset is unique, so each Select below tests one flag. For example,
                    ' layer and linetype set with colour left at the placeholder gives 1+0+5=6, so
                    ' layer and linetype are applied and TxtCol stays 0.
                    If .DataGridView4.Item(0, 0).Value = "現在画層" Or .DataGridView4.Item(0, 0).Value = "" Then
                        Longs1 = 0
                    Else
                        Longs1 = 1
                    End If

                    If .DataGridView4.Item(1, 0).Value = "現在色" Or .DataGridView4.Item(1, 0).Value = "" Then
                        Longs2 = 0
                    Else
                        Longs2 = 3
                    End If

                    If .DataGridView4.Item(2, 0).Value = "現在線種" Or .DataGridView4.Item(2, 0).Value = "" Then
                        Longs3 = 0
                    Else
                        Longs3 = 5
                    End If

                    Select Case Longs1 + Longs2 + Longs3
                        Case 1, 6, 4, 9
                            TxtLay = .DataGridView4.Item(0, 0).Value
                    End Select

                    Select Case Longs1 + Longs2 + Longs3
                        Case 3, 4, 8, 9
                            TxtCol = SetColorIndex(.DataGridView4.Item(1, 0).Value.ToString)
                    End Select

                    Select Case Longs1 + Longs2 + Longs3
                        Case 5, 6, 8, 9
                            TxtLin = .DataGridView4.Item(2, 0).Value
                    End Select

                    ' The flags are cleared because row 1 of DataGridView4 is evaluated the same
                    ' way, this time for the point marker instead of the text.
                    Longs1 = 0
                    Longs2 = 0
                    Longs3 = 0

                    If .DataGridView4.Item(0, 1).Value = "現在画層" Or .DataGridView4.Item(0, 1).Value = "" Then
                        Longs1 = 0
                    Else
                        Longs1 = 1
                    End If

                    If .DataGridView4.Item(1, 1).Value = "現在色" Or .DataGridView4.Item(1, 1).Value = "" Then
                        Longs2 = 0
                    Else
                        Longs2 = 3
                    End If

                    If .DataGridView4.Item(2, 1).Value = "現在線種" Or .DataGridView4.Item(2, 1).Value = "" Then
                        Longs3 = 0
                    Else
                        Longs3 = 5
                    End If

                    Select Case Longs1 + Longs2 + Longs3
                        Case 1, 6, 4, 9
                            PtLay = .DataGridView4.Item(0, 1).Value
                    End Select

                    Select Case Longs1 + Longs2 + Longs3
                        Case 3, 4, 8, 9
                            PtCol = SetColorIndex(.DataGridView4.Item(1, 1).Value.ToString)
                    End Select

                    Select Case Longs1 + Longs2 + Longs3
                        Case 5, 6, 8, 9
                            PtLin = .DataGridView4.Item(2, 1).Value
                    End Select
                End If

                'カレントセルの行を取得
                For Each c As DataGridViewCell In .DataGridView1.SelectedCells
                    ' Keeps the row of the last cell the loop visits; with no selection nRowSel
                    ' stays 0, so recording starts at the first row.
                    nRowSel = c.RowIndex
                Next

                Dim Unit As String
                If .RadioButton3.Checked Then Unit = "mm" Else Unit = "m"  '投影座標の入力単位
                ' Unit_Tani turns paper-size values into drawing units. For example, ComboBox3 = 2
                ' at scale 500 in metres gives NewPdSize = 2*500*0.001 = 1.
                If .RadioButton5.Checked Then Unit_o = "mm" : Unit_Tani = 1 Else Unit_o = "m" : Unit_Tani = 0.001 '作図上の単位

                SC = Val(.ComboBox1.Text)
                NewPdSize = (Val(.ComboBox3.Text) * SC) * Unit_Tani

                '作図原点
                WX = Val(.Text_WX.Text)
                WY = Val(.Text_WY.Text)
                WZ = Val(.Text_WZ.Text)

                ZR = Val(.Text_ZR.Text)
                ZX = Val(.Text_ZX.Text)
                ZY = Val(.Text_ZY.Text)
                ZZ = Val(.Text_ZZ.Text)

                ' The marker size is changed only for point markers. Older gcad versions get it
                ' through a typed command followed by a pause of Ti; other hosts set the variable
                ' directly.
                If .ComboBox2.Text = "点" Then
                    If ProcName = "gcad" AndAlso FileMajorVer < 25 Then
                        Adoc.SendCommand("PDSIZE" + vbCr + (NewPdSize).ToString + vbCr)
                        Thread.Sleep(Ti)
                    Else
                        Adoc.SetVariable("PDSIZE", NewPdSize)
                    End If
                End If
                Array1 = New Double(2) {}

                TxtStyle = Adoc.ActiveTextStyle

                Dim StyleFound As Boolean

                If .CheckBox7.Checked = True AndAlso .DataGridView5.Item(0, 0).Value <> "現在文字スタイル" And .DataGridView5.Item(0, 0).Value <> "" Then

                    txtSt = .DataGridView5.Item(0, 0).Value
                    'テキストスタイル新規採用
                    '文字挿入 2020.5.15 ?
                    If ProcName = "bricscad" Then
                        StyleFound = False
                        ' On this host the style is found by name. The loop variable is TxtStyle
                        ' itself, so after Exit For it holds the match. If no style matches, the
                        ' exception goes to the outer Catch, which shows the error message and
                        ' restores PDSIZE.
                        For Each TxtStyle In Adoc.TextStyles
                            If TxtStyle.Name = txtSt Then
                                StyleFound = True
                                Exit For
                            End If
                        Next
                        If StyleFound = False Then
                            Throw New ArgumentNullException
                        End If
                    Else
                        TxtStyle = Adoc.TextStyles(txtSt)
                    End If
                End If

                GetTxtH(TxtStyle)

                ' The value checked here is the one left by GetTxtH for the chosen style. Any
                ' nonzero height ends the command before a single point is picked.
                If ChkTxtH <> 0 Then

                    Form1.TopMost = True
                    MessageBox.Show("使用する文字スタイルの高さの規定値が「" & ChkTxtH.ToString & "」です。" & vbCr & vbCr _
                    & "「0」以外では点名称は作図されません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If

                ' PointLen(0) is the label height and PointLen(1) the label offset distance; both
                ' are scaled the same way as the marker size.
                PointLen(0) = Val(.ComboBox6.Text) * SC * Unit_Tani
                PointLen(1) = Val(.ComboBox7.Text) * SC * Unit_Tani

                Dim x As Double, y As Double
                Select Case .ComboBox5.Text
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
                        ' Unrecognised alignment text falls back to bottom-left.
                        s_align = "BL"

                End Select

                'オフセット
                Select Case .ComboBox4.Text
                    Case "上"
                        x = 0 : y = PointLen(1)

                    Case "下"
                        x = 0 : y = -PointLen(1)

                    Case "左"
                        x = -PointLen(1) : y = 0

                    Case "右"
                        x = PointLen(1) : y = 0

                End Select

                Dim WcsMatx As Double(,) = MyGetWcsMatrix()
                Dim UcsMatx As Double(,) = MyGetUcsMatrix()
                Dim MoveA As Double() = {0, 0, 0}
                Dim UcsChange As Boolean = False

                ' Text is turned to the UCS only when the option is checked and the current UCS
                ' really differs from the WCS.
                If .Check_Txt_Ucs.Checked = True AndAlso EqMatrix_4to4(WcsMatx, UcsMatx) = False Then
                    UcsChange = True
                End If

                Dim MaxCnt As Integer = 100
                Dim MaxLeng As Integer = MaxCnt

                Dim NumCnt As Integer = 0

                Do
                    Try '中止時
                        ' Cancelling the pick raises an exception. That ends the loop normally, so
                        ' the function still returns True.
                        xyPt = Adoc.Utility.GetPoint(, "挿入点を指定:")
                        Thread.Sleep(Ti)
                    Catch ex As Exception '作図を中止した場合
                        Exit Do
                    End Try

                    ' Adds a row when recording reaches the last one, so that Rows(nRowSel + 1)
                    ' exists when the current cell moves below.
                    If .DataGridView1.RowCount = nRowSel + 1 Then .DataGridView1.RowCount += 1
                    .DataGridView1.Item(1, nRowSel).Value = XyNO
                    .DataGridView1.Item(2, nRowSel).Value = inputText & inputName
                    Dim Point_X As Double
                    Dim Point_Y As Double
                    Dim Point_Z As Double

                    ' RadioButton9 chooses survXY over mathXY_Load to turn the picked X and Y
                    ' relative to ZX, ZY and ZR into the two output values. Each result then goes
                    ' through mmXY and is offset by WX or WY.
                    If .RadioButton9.Checked Then

                        ' The option "無" skips rounding; any other text is taken as the digit
                        ' count for RoundVB.
                        If .ComboBox14.Text <> "無" Then
                            Point_X = RoundVB(mmXY(Unit_o, Unit, survXY(ZX, ZY, xyPt(0), xyPt(1), ZR, "X")) + WX, CInt(.ComboBox14.Text))
                            Point_Y = RoundVB(mmXY(Unit_o, Unit, survXY(ZX, ZY, xyPt(0), xyPt(1), ZR, "Y")) + WY, CInt(.ComboBox14.Text))
                            ' Z is measured from the drawing origin ZZ, converted from drawing
                            ' units to input units, and then shifted by the survey origin WZ.
                            Point_Z = RoundVB(mmXY(Unit_o, Unit, xyPt(2) - ZZ) + WZ, CInt(.ComboBox14.Text))
                        Else
                            Point_X = mmXY(Unit_o, Unit, survXY(ZX, ZY, xyPt(0), xyPt(1), ZR, "X")) + WX
                            Point_Y = mmXY(Unit_o, Unit, survXY(ZX, ZY, xyPt(0), xyPt(1), ZR, "Y")) + WY
                            Point_Z = mmXY(Unit_o, Unit, xyPt(2) - ZZ) + WZ

                        End If

                    Else

                        If .ComboBox14.Text <> "無" Then
                            Point_X = RoundVB(mmXY(Unit_o, Unit, mathXY_Load(ZX, ZY, xyPt(0), xyPt(1), ZR, "X")) + WX, CInt(.ComboBox14.Text))
                            Point_Y = RoundVB(mmXY(Unit_o, Unit, mathXY_Load(ZX, ZY, xyPt(0), xyPt(1), ZR, "Y")) + WY, CInt(.ComboBox14.Text))
                            Point_Z = RoundVB(mmXY(Unit_o, Unit, xyPt(2) - ZZ) + WZ, CInt(.ComboBox14.Text))
                        Else
                            Point_X = mmXY(Unit_o, Unit, mathXY_Load(ZX, ZY, xyPt(0), xyPt(1), ZR, "X")) + WX
                            Point_Y = mmXY(Unit_o, Unit, mathXY_Load(ZX, ZY, xyPt(0), xyPt(1), ZR, "Y")) + WY
                            Point_Z = mmXY(Unit_o, Unit, xyPt(2) - ZZ) + WZ
                        End If

                    End If

                    .DataGridView1.Item(3, nRowSel).Value = Point_X
                    .DataGridView1.Item(4, nRowSel).Value = Point_Y
                    .DataGridView1.Item(5, nRowSel).Value = Point_Z

                    ' The Z value is cleared only after the computed Z is stored in the grid, so
                    ' the marker and label are drawn flat while the table keeps the picked height.
                    If .RadioButton17.Checked = True Then xyPt(2) = 0

                    If .CheckBox8.Checked = True Then
                        If .ComboBox2.Text = "円" Then
                            ' NewPdSize is used as the diameter, so the circle gets half of it as
                            ' radius.
                            AcadCircle(xyPt, NewPdSize / 2, PtLay, PtCol, "ByLayer", PtLin, 1, 0)

                        ElseIf .ComboBox2.Text = "点" Then
                            AcadDBPoint(xyPt, PtLay, PtCol, 0)
                        End If
                    End If
                    Dim Text As String = inputText & inputName
                    If .CheckBox9.Checked = True Then

                        ' The unshifted pick point is kept in Array1 for the UCS branch. There the
                        ' label is first created at the origin MoveA and then moved and turned by
                        ' TxtObj_Change_UcsDirection using this point and the x, y offset.
                        Array1(0) = xyPt(0)
                        Array1(1) = xyPt(1)
                        Array1(2) = xyPt(2)
                        Dim TxtObj As Object
                        If UcsChange = False Then
                            Array1(0) = xyPt(0) + x
                            Array1(1) = xyPt(1) + y
                            Array1(2) = xyPt(2)
                            TxtObj = TextPlot(Array1, Text, PointLen(0), 0, TxtLay, TxtCol, s_align, 1, txtSt, 1)
                        Else
                            TxtObj = TextPlot(MoveA, Text, PointLen(0), 0, TxtLay, TxtCol, s_align, 1, txtSt, 1)
                            TxtObj_Change_UcsDirection(TxtObj, Array1, x, y, WcsMatx, UcsMatx)
                        End If
                        TxtObj = Nothing
                    End If

                    ' Number, name and row advance together, so the next pick fills the next row.
                    .DataGridView1.CurrentCell = .DataGridView1.Rows(nRowSel + 1).Cells(1)
                    XyNO += 1

                    inputName += 1

                    nRowSel += 1

                    NumCnt += 1
                    ' The prompt comes each time the count passes another MaxCnt. For example, the
                    ' 101st point asks; answering Yes raises the limit to 200, so the next prompt
                    ' comes at point 201.
                    If NumCnt > MaxLeng Then
                        If MessageBox.Show("点の数が、" & MaxLeng.ToString & "を超えました。続行しますか?", "点の個数確認", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                            Exit Do
                        Else
                            MaxLeng += MaxCnt
                        End If
                    End If
                Loop
            End With

            Return True
        Catch ex As Exception
            ' Any failure while reading settings, picking or drawing ends here; ErrNo counts these
            ' failures.
            MessageBox.Show("点取得中に予期せぬエラーが発生しました。" & vbCrLf _
                            & "または、作図待ち中に次の動作が行われた可能性があります。作図待ち時間を変更して再度実行して下さい。", "点取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo += 1
            Return False
        Finally
            ' Restoring the saved PDSIZE uses the same host and version choice as the change
            ' above. Restore errors are ignored so they cannot replace the function's result.
            Try
                If ProcName = "gcad" AndAlso FileMajorVer < 25 Then
                    Adoc.SendCommand("PDSIZE" + vbCr + (PDSIZE).ToString + vbCr)
                Else
                    Adoc.SetVariable("PDSIZE", PDSIZE)
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    Public Sub Gai_Drw() '外のを作図

        With Form1
            ' With CheckBox6 on, the listed settings must pass Setting_Check before anything is
            ' drawn.
            If .CheckBox6.Checked = True AndAlso Setting_Check("0,1,2,3,6,7") = False Then Exit Sub
        End With

        Gaipoint_Set(1)

        ' Drawing runs only when DrwPNo is non-empty and NonNo is empty, the two values read after
        ' Gaipoint_Set(1).
        If DrwPNo <> "" AndAlso NonNo = "" Then
            With Form1
                ' Each nested If exits only when its option is selected and its step returns
                ' False. An unselected step is skipped, but the progress bar still advances.
                If .RadioButton11.Checked Then If Gaipoint_Drw() = False Then Exit Sub
                .ProgressBar1.Value = 20
                .LabelProgure.Text = "計算中・・・"
                .LabelProgure.Update()

                If .RadioButton13.Checked Then If Gainame_Drw() = False Then Exit Sub
                .ProgressBar1.Value = 40
                .LabelProgure.Text = "計算中・・・"
                .LabelProgure.Update()

                If .RadioButton15.Checked Then If GaiZ_Drw() = False Then Exit Sub
                .ProgressBar1.Value = 60
                .LabelProgure.Text = "計算中・・・"
                .LabelProgure.Update()

                If .RadioButton7.Checked Then If GaiLINE_Drw() = False Then Exit Sub
                .ProgressBar1.Value = 80
                .LabelProgure.Text = "計算中・・・"
                .LabelProgure.Update()

                If .CheckBox11.Checked Then If GaiTxt_name() = False Then Exit Sub
                .ProgressBar1.Value = 100
                .LabelProgure.Text = "計算中・・・"
                .LabelProgure.Update()

                If .CheckBox13.Checked Then If GaiDist() = False Then Exit Sub
                .ProgressBar1.Value = 120
                .LabelProgure.Text = "計算中・・・"
                .LabelProgure.Update()

            End With

        End If

    End Sub

End Module
