' Draws each elevation value from DataGridView1 as text in the CAD document, and zooms the view
' around rows listed by number, using settings read from Form1 controls. Plot_Ztxt and SetGamen
' place a row the same way. Columns 3 and 4 go through survXY or mathXY (chosen by RadioButton9)
' with the origin and rotation boxes, then through mmXY for the input and output units. A drawn
' label and the zoom window therefore agree apart from the label offset. Set_plot runs the enabled
' drawing steps in a fixed order and stops at the first one that returns False. Failures are shown
' in a message box and counted in the shared ErrNo.
Partial Module Draw_CAD_VBA


    ''' <summary>
    ''' Returns True once every row has been handled. Returns False when the chosen text style has a
    ''' nonzero default height, or when any exception is caught.
    ''' </summary>
    Private Function Plot_Ztxt()

        'MK_数値登録GLを使い、Z座標値を文字作図する

        Dim TxtLayer As String = ""
        Dim TxtColor As Integer = 0
        Dim TxtLine As String = ""
        Dim TxtStyle As Object = Nothing
        Dim TxtStyleName As String = ""

        Try

            With Form1

                If .CheckBox6.Checked = True Then
                    ' The weights 1, 3 and 5 give every combination a distinct sum. For example,
                    ' layer and linetype set with the default colour gives 1+0+5 = 6. Six is in
                    ' the layer and linetype lists below but not in the colour list.
                    Dim 型1 As Integer = 0
                    If .DataGridView4.Item(0, 2).Value = "現在画層" Or .DataGridView4.Item(0, 2).Value = "" Then
                        型1 = 0
                    Else
                        型1 = 1
                    End If
                    Dim 型2 As Integer = 0
                    If .DataGridView4.Item(1, 2).Value = "現在色" Or .DataGridView4.Item(1, 2).Value = "" Then
                        型2 = 0
                    Else
                        型2 = 3
                    End If
                    Dim 型3 As Integer = 0
                    If .DataGridView4.Item(2, 2).Value = "現在線種" Or .DataGridView4.Item(2, 2).Value = "" Then
                        型3 = 0
                    Else
                        型3 = 5
                    End If
                    Dim 型総和 As Integer = 型1 + 型2 + 型3
                    ' The sums 1, 4, 6 and 9 are exactly the ones that include 型1 = 1. The colour
                    ' and linetype lists below pick out 型2 = 3 and 型3 = 5 the same way.
                    If 型総和 = 1 Or 型総和 = 4 Or 型総和 = 6 Or 型総和 = 9 Then
                        TxtLayer = CStr(.DataGridView4.Item(0, 2).Value)
                    End If

                    If 型総和 = 3 OrElse 型総和 = 4 OrElse 型総和 = 8 OrElse 型総和 = 9 Then
                        TxtColor = SetColorIndex(.DataGridView4.Item(1, 2).Value.ToString)
                    End If

                    If 型総和 = 5 OrElse 型総和 = 6 OrElse 型総和 = 8 OrElse 型総和 = 9 Then
                        TxtLine = CStr(.DataGridView4.Item(2, 2).Value)
                    End If

                End If

                ' The active style is the fallback. When no style is chosen, TxtStyleName stays ""
                ' and is passed to TextPlot as is.
                TxtStyle = Adoc.ActiveTextStyle

                If .CheckBox7.Checked = True Then
                    If .DataGridView5.Item(0, 1).Value <> "現在文字スタイル" And .DataGridView5.Item(0, 1).Value <> "" Then
                        TxtStyleName = CStr(.DataGridView5.Item(0, 1).Value)
                        ' On BricsCAD the style collection is scanned by name, and Exit For leaves
                        ' TxtStyle on the match. If no name matches, the throw lands in the Catch
                        ' below and the function returns False.
                        If ProcName = "bricscad" Then
                            Dim ChkTS As Boolean = False
                            For Each TxtStyle In Adoc.TextStyles
                                If TxtStyle.Name = TxtStyleName Then
                                    ChkTS = True
                                    Exit For
                                End If
                            Next
                            If ChkTS = False Then
                                Throw New ArgumentNullException()
                            End If
                        Else
                            TxtStyle = Adoc.TextStyles(TxtStyleName)
                        End If
                    End If
                End If

                ' After GetTxtH, ChkTxtH is tested. As the message says, a style with a nonzero
                ' default height stops all drawing before any text is placed.
                GetTxtH(TxtStyle)

                If ChkTxtH <> 0 Then
                    Form1.TopMost = True

                    MessageBox.Show("使用する文字スタイルの高さの規定値が" & "「" & ChkTxtH.ToString & "」" & "です。" & vbCr & vbCr & "「0」以外ではZ座標値は作図されません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Plot_Ztxt = False
                    Exit Function
                End If

                Dim Unit_Tani As Double

                Dim Unit As String
                Dim Unit_o As String

                If .RadioButton3.Checked = True Then
                    Unit = "mm"
                Else
                    Unit = "m"
                End If

                If .RadioButton5.Checked = True Then
                    Unit_o = "mm"

                    ' Unit_Tani is 1 for mm output and 0.001 for m output. It scales the text size and
                    ' offset entered in mm.
                    Unit_Tani = 1
                Else
                    Unit_o = "m"

                    Unit_Tani = 0.001
                End If

                Dim SC As Double
                Dim Txt_H As Double

                Dim Txt_Space As Double

                SC = Val(.ComboBox1.Text)
                ' For example, a text size of 2.5 at scale 100 with metre output (Unit_Tani 0.001)
                ' gives 2.5*100*0.001 = 0.25.
                Txt_H = Val(.ComboBox10.Text) * SC * Unit_Tani

                Txt_Space = Val(.ComboBox11.Text) * SC * Unit_Tani

                Dim s_align As String = ""
                ' Any alignment text not listed here falls back to BL.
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

                Dim 原点WX As Double
                Dim 原点WY As Double
                Dim 原点WZ As Double
                Dim ZtxtR As Double
                Dim ZtxtX1 As Double
                Dim ZtxtY1 As Double
                Dim ZtxtZ1 As Double
                原点WX = Val(.Text_WX.Text)
                原点WY = Val(.Text_WY.Text)
                原点WZ = Val(.Text_WZ.Text)
                ZtxtR = Val(.Text_ZR.Text)
                ZtxtX1 = Val(.Text_ZX.Text)
                ZtxtY1 = Val(.Text_ZY.Text)
                ZtxtZ1 = Val(.Text_ZZ.Text)

                Dim ZX2 As Double
                Dim ZY2 As Double
                ' For any other direction text, ZX2 and ZY2 keep their default 0, so no offset is
                ' applied. For example, "右" with Txt_Space 0.5 moves each label 0.5 in +X.
                Select Case .ComboBox8.Text
                    Case "上"
                        ZX2 = 0
                        ZY2 = Txt_Space
                    Case "下"
                        ZX2 = 0
                        ZY2 = -Txt_Space
                    Case "左"
                        ZX2 = -Txt_Space
                        ZY2 = 0
                    Case "右"
                        ZX2 = Txt_Space
                        ZY2 = 0
                End Select

                Dim Array_0 As Double()
                ReDim Array_0(3 - 1)

                'ユーザーUCS・ＷＣＳ比較関連

                Dim WMatrix_R As Double(,) = MyGetWcsMatrix()
                Dim UMatrix_R As Double(,) = MyGetUcsMatrix()
                Dim zero_pt As Double() = {0, 0, 0}

                Dim Ucs_Chk As Boolean = False 'ユーザーUCS・ＷＣＳ判定用
                If .Check_Txt_Ucs.Checked = True Then
                    ' The UCS path is used only when Check_Txt_Ucs is ticked and the user UCS
                    ' matrix differs from the WCS matrix. Otherwise text is placed directly at the
                    ' computed point.
                    If EqMatrix_4to4(WMatrix_R, UMatrix_R) = False Then
                        Ucs_Chk = True
                    End If
                End If

                For i As Integer = 0 To .DataGridView1.Rows.Count - 1

                    Dim NX As Double
                    Dim NY As Double
                    Dim NZ As Double

                    ' A row is drawn only when columns 1 and 5 hold values. Column 5 is used both
                    ' as the label text and as the elevation.
                    If .DataGridView1.Item(1, i).Value <> Nothing And .DataGridView1.Item(5, i).Value <> Nothing Then
                        Dim txtstr As String = CStr(.DataGridView1.Item(5, i).Value)
                        If .RadioButton9.Checked = True Then
                            ' The direction offset ZX2 and the user offset ZtxtX1 are added after
                            ' mmXY, so both are in output units and are not rotated with the
                            ' point.
                            NX = mmXY(Unit, Unit_o, survXY(原点WX, 原点WY, Val(.DataGridView1.Item(3, i).Value), Val(.DataGridView1.Item(4, i).Value), ZtxtR, "X")) + ZX2 + ZtxtX1
                            NY = mmXY(Unit, Unit_o, survXY(原点WX, 原点WY, Val(.DataGridView1.Item(3, i).Value), Val(.DataGridView1.Item(4, i).Value), ZtxtR, "Y")) + ZY2 + ZtxtY1
                            ' Z is the elevation relative to 原点WZ. The ZtxtZ1 offset is added after
                            ' the unit conversion, so it is in drawing units.
                            NZ = mmXY(Unit, Unit_o, Val(.DataGridView1.Item(5, i).Value) - 原点WZ) + ZtxtZ1
                        Else
                            NX = mmXY(Unit, Unit_o, mathXY(原点WX, 原点WY, Val(.DataGridView1.Item(3, i).Value), Val(.DataGridView1.Item(4, i).Value), ZtxtR, "X")) + ZX2 + ZtxtX1
                            NY = mmXY(Unit, Unit_o, mathXY(原点WX, 原点WY, Val(.DataGridView1.Item(3, i).Value), Val(.DataGridView1.Item(4, i).Value), ZtxtR, "Y")) + ZY2 + ZtxtY1
                            NZ = mmXY(Unit, Unit_o, Val(.DataGridView1.Item(5, i).Value) - 原点WZ) + ZtxtZ1
                        End If


                        txtstr = txtstr.Trim
                        Array_0(0) = (NX)
                        Array_0(1) = (NY)
                        Array_0(2) = (NZ)

                        ' The label was trimmed above, so a blank or space-only value draws
                        ' nothing.
                        If txtstr <> "" Then
                            Dim Obj_A As Object

                            ' With RadioButton17 the text sits at Z = 0, while its string still
                            ' shows the elevation.
                            If .RadioButton17.Checked = True Then
                                Array_0(2) = 0
                            End If

                            If Ucs_Chk = False Then
                                Obj_A = (TextPlot(Array_0, txtstr, Txt_H, 0, TxtLayer, TxtColor, s_align, 1, TxtStyleName, 1))
                            Else
                                ' In the UCS case the text is created at the origin and then moved
                                ' by TxtObj_Change_UcsDirection. The direction offset is removed
                                ' from Array_0 and passed separately as ZX2 and ZY2. Array_0(2)
                                ' keeps NZ, or 0 when flattened.
                                Obj_A = (TextPlot(zero_pt, txtstr, Txt_H, 0, TxtLayer, TxtColor, s_align, 1, TxtStyleName, 1))
                                Array_0(0) = (NX) - ZX2
                                Array_0(1) = (NY) - ZY2
                                Call TxtObj_Change_UcsDirection(Obj_A, Array_0, ZX2, ZY2, WMatrix_R, UMatrix_R)
                            End If
                            Obj_A = Nothing

                        End If

                    End If

                Next
            End With

            Return True

        Catch ex As Exception
            ' Any failure, including a style name that was not found, ends the loop here. Labels
            ' already drawn stay in the document.
            MessageBox.Show("Z座標値作図中にエラーが発生しました。", "Z座標値作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ErrNo += 1
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each step runs only when its control is ticked, because OrElse skips the call when the first
    ''' test is true. Not (f() = False) is true only when f returns True. For example, if
    ''' RadioButton11 is checked and Aria_point returns False, Aria_Line, Aria_Txt and Aria_Ztxt are
    ''' not run.
    ''' </summary>
    Sub Set_plot()

        With Form1

            If .CheckBox6.Checked = False OrElse Not (Setting_Check("0,1,2,3") = False) Then  '選択作図

                If .RadioButton11.Checked = False OrElse Not (Aria_point() = False) Then
                    If .RadioButton7.Checked = False OrElse Not (Aria_Line() = False) Then
                        If .RadioButton13.Checked = False OrElse Not (Aria_Txt() = False) Then
                            If .RadioButton15.Checked = False OrElse Not (Aria_Ztxt() = False) Then
                            End If
                        End If
                    End If
                End If

            End If

        End With
    End Sub

    ''' <summary>
    ''' Zooms the view to the bounding box of the DataGridView1 rows whose 1-based numbers are
    ''' typed, comma-separated, in TextBox1.
    ''' </summary>
    Public Sub SetGamen()

        'MK_画面ZOOM

        Try

            With Form1


                Dim ZtxtX1 As Double
                Dim ZtxtY1 As Double
                Dim ZtxtZ1 As Double
                Dim 原点WX As Double
                Dim 原点WY As Double
                Dim 原点WZ As Double
                Dim ZtxtR As Double

                原点WX = Val(.Text_WX.Text)
                原点WY = Val(.Text_WY.Text)
                原点WZ = Val(.Text_WZ.Text)
                ZtxtR = Val(.Text_ZR.Text)
                ZtxtX1 = Val(.Text_ZX.Text)
                ZtxtY1 = Val(.Text_ZY.Text)
                ZtxtZ1 = Val(.Text_ZZ.Text)
                Dim Unit As String
                Dim Unit_o As String


                If .RadioButton3.Checked = True Then
                    Unit = "mm"
                Else
                    Unit = "m"
                End If

                If .RadioButton5.Checked = True Then
                    Unit_o = "mm"

                Else
                    Unit_o = "m"

                End If


                Dim 選択 As String = .TextBox1.Text
                Dim 特定 As String = ","
                ' カンマ数 counts the commas, so the loop runs once per entry. For example, "3,7,12"
                ' has 2 commas, so i runs 0 to 2.
                Dim カンマ数 As Integer = (選択.Length - (選択.Replace(特定, "")).Length) \ 特定.Length
                Dim 選択分割() As String = Split(.TextBox1.Text, ",")

                Dim st0 As Integer
                Dim ZoomX As Double
                Dim ZoomY As Double

                Dim st1 As Double = 0
                Dim st2 As Double = 0
                Dim st3 As Double = 0
                Dim st4 As Double = 0
                Dim stSet As Boolean = False

                For i As Integer = 0 To カンマ数


                    ' Entries are 1-based row numbers, so "3" selects row index 2. An empty or
                    ' non-numeric entry gives Val 0, which becomes -1 and is skipped. A number
                    ' past the last row raises an exception, which is handled in the Catch.
                    st0 = CInt(Val(選択分割(i)) - 1)

                    If st0 >= 0 AndAlso .DataGridView1.Item(1, st0).Value <> Nothing Then
                        If .RadioButton9.Checked = True Then
                            ' The label direction offset ZX2/ZY2 and the Z value are not used
                            ' here, so the window frames the points themselves.
                            ZoomX = mmXY(Unit, Unit_o, survXY(原点WX, 原点WY, Val(.DataGridView1.Item(3, st0).Value), Val(.DataGridView1.Item(4, st0).Value), ZtxtR, "X")) + ZtxtX1
                            ZoomY = mmXY(Unit, Unit_o, survXY(原点WX, 原点WY, Val(.DataGridView1.Item(3, st0).Value), Val(.DataGridView1.Item(4, st0).Value), ZtxtR, "Y")) + ZtxtY1
                        Else
                            ZoomX = mmXY(Unit, Unit_o, mathXY(原点WX, 原点WY, Val(.DataGridView1.Item(3, st0).Value), Val(.DataGridView1.Item(4, st0).Value), ZtxtR, "X")) + ZtxtX1
                            ZoomY = mmXY(Unit, Unit_o, mathXY(原点WX, 原点WY, Val(.DataGridView1.Item(3, st0).Value), Val(.DataGridView1.Item(4, st0).Value), ZtxtR, "Y")) + ZtxtY1
                        End If

                        ' The first valid point seeds all four bounds, so the initial zeros never
                        ' widen the box.
                        If stSet = False Then
                            st1 = ZoomX
                            st2 = ZoomY
                            st3 = ZoomX
                            st4 = ZoomY
                            stSet = True
                        End If

                        ' st1/st2 track the minimum X/Y and st3/st4 the maximum. For example,
                        ' points (10,5) and (4,8) give st1=4, st2=5, st3=10 and st4=8.
                        If st1 > ZoomX Then
                            st1 = ZoomX
                        End If
                        If st2 > ZoomY Then
                            st2 = ZoomY
                        End If
                        If st3 < ZoomX Then
                            st3 = ZoomX
                        End If
                        If st4 < ZoomY Then
                            st4 = ZoomY
                        End If

                    End If

                Next

                ' If no entry is valid, both corners stay at (0,0).
                Dim coords1 As Double() = New Double(2) {}
                Dim coords2 As Double() = New Double(2) {}

                coords1(0) = (st3)
                coords1(1) = (st4)
                coords1(2) = 0


                coords2(0) = (st1)
                coords2(1) = (st2)
                coords2(2) = 0

                ' The window runs from the maximum corner (coords1) to the minimum corner
                ' (coords2), with Z fixed at 0.
                Adoc.Application.ZoomWindow(coords1, coords2)
            End With

        Catch ex As Exception
            ' Unlike Plot_Ztxt, this returns nothing to the caller. The only trace of the failure
            ' is the message and the ErrNo count.
            MessageBox.Show("画面ZOOM中にエラーが発生しました。", "画面ZOOMエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ErrNo += 1
        End Try
    End Sub


End Module
