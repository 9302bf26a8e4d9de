' Draws survey points from a grid of point rows into the open CAD document, either as a marker at
' each point or as one polyline through them. The user types 1-based row numbers separated by
' commas into TextBox1. Each listed row of DataGridView1 is converted with survXY or mathXY, then
' mmXY, and the user's offsets are added. Layer, colour and linetype come from DataGridView4: row
' 1 for markers and row 3 for lines. Both functions return True or False and add 1 to ErrNo on
' failure. When the host is gcad with a major version below 25, the code takes separate paths:
' PDSIZE is changed through the command line, and lines need a temporary selection set.
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft    'VBA
Imports System.Runtime.InteropServices.Marshal    'COMオブジェクト解放の時使う ReleaseComObject
Imports System.Reflection
Imports System.Threading.Thread
Imports System.Type
Imports System.Convert
Partial Module Draw_CAD_VBA
    ''' <summary>
    ''' Draws one marker per listed row. The document's PDSIZE is read at the start and written back
    ''' in Finally, so a temporary marker size never outlives the call, whether drawing succeeds or
    ''' fails.
    ''' </summary>
    Private Function Aria_point() As Object

        Dim LayerName As String = ""
        Dim ColorIndex As Integer = 0
        Dim LineType As String = ""
        Dim PDSIZE As Object = Nothing

        Try


            ' The restore in Finally depends on this value; if this read throws, PDSIZE stays
            ' Nothing and the restore attempt fails inside its own silent Try.
            PDSIZE = GetAutoVBA.Adoc.GetVariable("PDSIZE")


            With Form1

                '==運用のための各種設定========================================
                '現在画層
                If .CheckBox6.Checked = True Then

                    Dim layerbin As Integer = 0
                    If .DataGridView4.Item(0, 1).Value = "現在画層" Or _
                    .DataGridView4.Item(0, 1).Value = "" Then
                        layerbin = 0
                    Else
                        layerbin = 1
                    End If
                    Dim colorbin As Integer = 0
                    If .DataGridView4.Item(1, 1).Value = "現在色" Or _
                    .DataGridView4.Item(1, 1).Value = "" Then
                        colorbin = 0
                    Else
                        colorbin = 3
                    End If
                    Dim linebin As Integer = 0
                    If .DataGridView4.Item(2, 1).Value = "現在線種" Or _
                    .DataGridView4.Item(2, 1).Value = "" Then
                        linebin = 0
                    Else
                        linebin = 5
                    End If


                    Dim opflg As Integer = 0
                    ' Each overridden setting adds a distinct weight (layer 1, colour 3, linetype
                    ' 5), so every combination gives a unique sum: 0 none, 1 L, 3 C, 4 L+C, 5 T, 6
                    ' L+T, 8 C+T, 9 all. For example, a layer and a linetype with the current
                    ' colour give 1+0+5=6, so LayerName and LineType are set and ColorIndex stays
                    ' 0.
                    opflg = layerbin + colorbin + linebin

                    If opflg = 1 Or opflg = 6 Or opflg = 4 Or opflg = 9 Then
                        LayerName = CStr(.DataGridView4.Item(0, 1).Value)
                    End If
                    If opflg = 3 OrElse opflg = 4 OrElse opflg = 8 OrElse opflg = 9 Then
                        ColorIndex = SetColorIndex(.DataGridView4.Item(1, 1).Value.ToString)
                    End If
                    If opflg = 5 OrElse opflg = 6 OrElse opflg = 8 OrElse opflg = 9 Then
                        LineType = CStr(.DataGridView4.Item(2, 1).Value)
                    End If

                End If
                '========現在画層=======================

                '==単位系の設定=========================
                Dim Unit As String
                Dim Unit_o As String
                Dim Unit_Tani As Double
                ' Unit is the unit of the grid data and Unit_o the drawing unit; both are passed
                ' to mmXY. Unit_Tani only scales the marker size, by 1 for mm output and 0.001 for
                ' m.
                If .RadioButton3.Checked = True Then
                    Unit = "mm"
                Else
                    Unit = "m"
                End If
                If .RadioButton5.Checked = True Then
                    Unit_o = "mm"
                    Unit_Tani = 1
                Else
                    Unit_o = "m"
                    Unit_Tani = 0.001
                End If

                '----------------------------------------------------------------------
                'マーキングの大きさの決定
                Dim SC As Double
                SC = Val(.ComboBox1.Text)
                Dim mk_size As Object
                ' Marker size is the ComboBox3 value × the scale in ComboBox1 × Unit_Tani; e.g. 2
                ' at scale 500 with metre output gives 2×500×0.001 = 1. Val turns non-numeric text
                ' into 0, giving a zero size.
                mk_size = (Val(.ComboBox3.Text) * (SC) * Unit_Tani)

                '点のワールド座標系
                Dim GX As Double
                Dim GY As Double
                Dim GZ As Double
                '変換係数
                Dim ZR As Double
                Dim ZX As Double
                Dim ZY As Double
                Dim ZZ As Double

                GX = Val(.Text_WX.Text)
                GY = Val(.Text_WY.Text)
                GZ = Val(.Text_WZ.Text)
                ZR = Val(.Text_ZR.Text)
                ZX = Val(.Text_ZX.Text)
                ZY = Val(.Text_ZY.Text)
                ZZ = Val(.Text_ZZ.Text)

                '-測点作図---------------------------------------------------------------
                If .ComboBox2.Text = "点" Then

                    ' Older gcad sets the variable by typing the command and then waits Ti
                    ' milliseconds for it to take effect; other hosts set it directly through
                    ' SetVariable.
                    If GetAutoVBA.ProcName = "gcad" AndAlso GetAutoVBA.FileMajorVer < 25 Then

                        'gcad

                        GetAutoVBA.Adoc.SendCommand("PDSIZE" & vbCr & mk_size.ToString & vbCr)

                        Thread.Sleep(Ti)

                    Else
                        'Nanacad or Autocad
                        GetAutoVBA.Adoc.SetVariable("PDSIZE", mk_size)

                    End If

                End If

                Dim strRange As String
                Dim strKamma As String
                'カンマの数を求める
                strRange = .TextBox1.Text
                strKamma = ","
                Dim iKammaSuu As Integer
                ' Subtracting the length without commas counts the separators; "3,5,7" gives 2, so
                ' the loop runs over all three Split elements. Empty text gives 0 commas and a
                ' single "" element, which Val turns into 0 and the loop then skips.
                iKammaSuu = (strRange.Length - (strRange.Replace(strKamma, "")).Length) \ strKamma.Length


                '区切り文字で文字列を分割する
                Dim ary() As String = Split(.TextBox1.Text, ",")
                Dim ii As Integer
                Dim ii2 As Integer
                Dim vt(2) As Double
                For ii = 0 To iKammaSuu

                    ' Entries are 1-based row numbers; 0 or non-numeric text gives -1 and is
                    ' skipped. A number past the last grid row makes Item throw, which ends in the
                    ' Catch below.
                    ii2 = Val(ary(ii)) - 1
                    If ii2 >= 0 Then

                        ' Rows with an empty column 1 are not drawn.
                        If .DataGridView1.Item(1, ii2).Value <> Nothing Then

                            'Point座標変換計算

                            Dim dxx As Double
                            Dim dyy As Double
                            Dim dzz As Double


                            ' RadioButton9 chooses survXY, otherwise mathXY; both get the origin
                            ' GX,GY, the row's columns 3 and 4, the rotation ZR and the axis
                            ' letter. Height is column 5 minus GZ. mmXY converts the result from
                            ' Unit to Unit_o, and the offsets ZX, ZY and ZZ are added after that
                            ' conversion.
                            If .RadioButton9.Checked = True Then     '任意座標変換
                                dxx = (mmXY(Unit, Unit_o, survXY(GX, GY, Val(.DataGridView1.Item(3, ii2).Value), Val(.DataGridView1.Item(4, ii2).Value), ZR, "X")) + ZX)        'スタート
                                dyy = (mmXY(Unit, Unit_o, survXY(GX, GY, Val(.DataGridView1.Item(3, ii2).Value), Val(.DataGridView1.Item(4, ii2).Value), ZR, "Y")) + ZY)        'スタート
                                dzz = (mmXY(Unit, Unit_o, Val(.DataGridView1.Item(5, ii2).Value) - GZ)) + ZZ               'スタート
                            Else      '多次元座標変換
                                dxx = (mmXY(Unit, Unit_o, mathXY(GX, GY, Val(.DataGridView1.Item(3, ii2).Value), Val(.DataGridView1.Item(4, ii2).Value), ZR, "X")) + ZX)        'スタート
                                dyy = (mmXY(Unit, Unit_o, mathXY(GX, GY, Val(.DataGridView1.Item(3, ii2).Value), Val(.DataGridView1.Item(4, ii2).Value), ZR, "Y")) + ZY)        'スタート
                                dzz = (mmXY(Unit, Unit_o, Val(.DataGridView1.Item(5, ii2).Value) - GZ)) + ZZ               'スタート

                            End If

                            vt(0) = (dxx)
                            vt(1) = (dyy)
                            vt(2) = (dzz)

                            ' RadioButton17 selects 2D output, so every marker is placed at Z = 0.
                            If .RadioButton17.Checked = True Then

                                vt(2) = 0

                            End If


                            ' The circle's diameter equals mk_size. A "点" point takes its
                            ' displayed size from the PDSIZE set above. Any other ComboBox2 text
                            ' computes the coordinates but draws nothing.
                            If .ComboBox2.Text = "円" Then
                                AcadCircle(vt, (mk_size / 2), LayerName, ColorIndex, "ByLayer", LineType, 1, 0)

                            ElseIf .ComboBox2.Text = "点" Then
                                AcadDBPoint(vt, LayerName, ColorIndex, 0)
                            End If

                        End If
                    End If

                Next ii

            End With

            Aria_point = True

        Catch ex As System.Exception

            MessageBox.Show("点作図中にエラーが発生しました。", "点作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo = ErrNo + 1
            Aria_point = False
        Finally

            ' The restore has its own Try so that a failure here cannot replace the True or False
            ' already assigned.
            Try

                If GetAutoVBA.ProcName = "gcad" AndAlso GetAutoVBA.FileMajorVer < 25 Then

                    'Gcad
                    GetAutoVBA.Adoc.SendCommand("PDSIZE" & vbCr & PDSIZE.ToString & vbCr)

                Else
                    GetAutoVBA.Adoc.SetVariable("PDSIZE", PDSIZE)

                End If

            Catch ex As System.Exception

            End Try

        End Try

    End Function

    ''' <summary>
    ''' Collects the checked rows (column 0 True) in list order into one flat coordinate array and
    ''' draws a single 2D lightweight polyline or 3D polyline through them.
    ''' </summary>
    Private Function Aria_Line() As Object

        Dim LayerName As String = ""
        Dim ColorIndex As Integer = 0
        Dim LineType As String = ""
        Dim TmpObj As Object = Nothing

        Try

            '----SSET準備-----------------------------------------------------------------------------------
            If GetAutoVBA.ProcName = "gcad" AndAlso GetAutoVBA.FileMajorVer < 25 Then

                Try

                    'SSET Set
                    TmpObj = GetAutoVBA.Adoc.SelectionSets.Add("MK_VBA_LastSelection_Set009")


                Catch ex As System.Exception

                    GetAutoVBA.Adoc.SelectionSets("MK_VBA_LastSelection_Set009").Delete
                    Aria_Line = False
                    Exit Function

                End Try

            End If
            '----SSET設定終わり---------------------------------------------------------------------------------


            With Form1
                '==運用のための各種設定========================================
                '現在画層
                If .CheckBox6.Checked = True Then

                    Dim layerbin As Integer = 0
                    If .DataGridView4.Item(0, 3).Value = "現在画層" Or _
                    .DataGridView4.Item(0, 3).Value = "" Then
                        layerbin = 0
                    Else
                        layerbin = 1
                    End If
                    Dim colorbin As Integer = 0
                    If .DataGridView4.Item(1, 3).Value = "現在色" Or _
                    .DataGridView4.Item(1, 3).Value = "" Then
                        colorbin = 0
                    Else
                        colorbin = 3
                    End If
                    Dim linebin As Integer = 0
                    If .DataGridView4.Item(2, 3).Value = "現在線種" Or _
                    .DataGridView4.Item(2, 3).Value = "" Then
                        linebin = 0
                    Else
                        linebin = 5
                    End If


                    Dim opflg As Integer = 0
                    opflg = layerbin + colorbin + linebin

                    If opflg = 1 Or opflg = 6 Or opflg = 4 Or opflg = 9 Then
                        LayerName = CStr(.DataGridView4.Item(0, 3).Value)
                    End If

                    If opflg = 3 OrElse opflg = 4 OrElse opflg = 8 OrElse opflg = 9 Then
                        ColorIndex = SetColorIndex(.DataGridView4.Item(1, 3).Value.ToString)
                    End If

                    If opflg = 5 OrElse opflg = 6 OrElse opflg = 8 OrElse opflg = 9 Then
                        LineType = CStr(.DataGridView4.Item(2, 3).Value)
                    End If

                End If

                '点のワールド座標系
                Dim GX As Double
                Dim GY As Double
                Dim GZ As Double
                '変換係数
                Dim ZR As Double
                Dim ZX As Double
                Dim ZY As Double
                Dim ZZ As Double

                GX = Val(.Text_WX.Text)
                GY = Val(.Text_WY.Text)
                GZ = Val(.Text_WZ.Text)
                ZR = Val(.Text_ZR.Text)
                ZX = Val(.Text_ZX.Text)
                ZY = Val(.Text_ZY.Text)
                ZZ = Val(.Text_ZZ.Text)

                '単位系の設定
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
                Dim strRange As String
                Dim strKamma As String
                'カンマの数を求める

                strRange = .TextBox1.Text
                strKamma = ","
                Dim iKammaSuu As Integer
                iKammaSuu = (strRange.Length - (strRange.Replace(strKamma, "")).Length) \ strKamma.Length

                '区切り文字で文字列を分割する
                Dim ary() As String = Split(.TextBox1.Text, ",")
                Dim ii As Integer
                Dim ii2 As Integer
                Dim i3 As Integer
                Dim i4 As Integer
                Dim i5 As Integer

                i3 = 0
                i4 = 0

                Dim vt(2) As Double

                Dim CXX As Double
                Dim CYY As Double
                Dim CZZ As Double

                i5 = 0
                ' The array is sized for three values per listed entry, the most the 3D case can
                ' need. It is trimmed to i5 values with ReDim Preserve before plotting.
                ReDim vt((iKammaSuu + 1) * 3 - 1)

                For ii = 0 To iKammaSuu

                    ii2 = Val(ary(ii)) - 1
                    If ii2 >= 0 Then

                        If .DataGridView1.Item(1, ii2).Value <> Nothing Then

                            'Point座標変換計算
                            If .RadioButton9.Checked = True Then     '任意座標変換
                                CXX = (mmXY(Unit, Unit_o, survXY(GX, GY, Val(.DataGridView1.Item(3, ii2).Value), Val(.DataGridView1.Item(4, ii2).Value), ZR, "X")) + ZX)        'スタート
                                CYY = (mmXY(Unit, Unit_o, survXY(GX, GY, Val(.DataGridView1.Item(3, ii2).Value), Val(.DataGridView1.Item(4, ii2).Value), ZR, "Y")) + ZY)        'スタート
                                CZZ = (mmXY(Unit, Unit_o, Val(.DataGridView1.Item(5, ii2).Value) - GZ)) + ZZ               'スタート
                            Else     '多次元座標変換
                                CXX = (mmXY(Unit, Unit_o, mathXY(GX, GY, Val(.DataGridView1.Item(3, ii2).Value), Val(.DataGridView1.Item(4, ii2).Value), ZR, "X")) + ZX)        'スタート
                                CYY = (mmXY(Unit, Unit_o, mathXY(GX, GY, Val(.DataGridView1.Item(3, ii2).Value), Val(.DataGridView1.Item(4, ii2).Value), ZR, "Y")) + ZY)        'スタート
                                CZZ = (mmXY(Unit, Unit_o, Val(.DataGridView1.Item(5, ii2).Value) - GZ)) + ZZ               'スタート

                            End If


                            ' i3 marks that at least one row was stored and i4 that at least one
                            ' listed row was unchecked. Because this test already requires column
                            ' 0 to be True, unchecked rows in 2D mode reach the Else branch below,
                            ' where they only set i4.
                            If .RadioButton17.Checked = True And .DataGridView1.Item(0, ii2).Value = True Then     '2次元の結線図
                                If .DataGridView1.Item(0, ii2).Value = True Then
                                    ' 2D stores X,Y pairs, so i5 advances by 2; rows 3 and 5
                                    ' checked give {x3,y3,x5,y5} and i5 = 4.
                                    vt(i5) = CXX
                                    vt(i5 + 1) = CYY
                                    i5 = i5 + 2
                                    i3 = 1
                                Else
                                    i4 = 1

                                End If


                            Else      '3次元用

                                ' 3D stores X,Y,Z triples, so i5 advances by 3.
                                If .DataGridView1.Item(0, ii2).Value = True Then
                                    vt(i5) = CXX
                                    vt(i5 + 1) = CYY
                                    vt(i5 + 2) = CZZ
                                    i5 = i5 + 3
                                    i3 = 1
                                Else
                                    i4 = 1
                                End If

                            End If

                        End If
                    End If

                Next ii
                ' The warning appears only when every valid listed row is unchecked. If no valid
                ' rows exist at all, both flags stay 0 and the array is trimmed to zero length
                ' before plotting.
                If i3 = 0 And i4 = 1 Then

                    Form1.TopMost = True

                    MessageBox.Show("全て結線無に設定してあります。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)

                ElseIf .RadioButton17.Checked = True Then     '2次元の結線図

                    ReDim Preserve vt(i5 - 1)
                    Acad_Vba_Tool.LwPlinePlot(vt, LayerName, ColorIndex, "ByLayer", LineType, 1, False, 0)

                Else      '3次元用

                    ReDim Preserve vt(i5 - 1)

                    If GetAutoVBA.ProcName = "gcad" AndAlso GetAutoVBA.FileMajorVer < 25 Then

                        'gcad
                        Dim ErrFlg As Boolean = False
                        ' The helper reports failure through ErrFlg rather than by throwing. In
                        ' that case the selection set is removed here before the function returns
                        ' False.
                        Acad_Vba_Tool.Gcad21_Pline3DPlot(TmpObj, vt, LayerName, ColorIndex, "ByLayer", LineType, 1, False, ErrFlg, 0)

                        If ErrFlg Then

                            MessageBox.Show("結線作図中に予期せぬエラーが発生しました。" & vbCrLf & "または、作図待ち中に次の動作が行われた可能性があります。作図待ち時間を変更して再度実行して下さい。", "結線作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ErrNo = ErrNo + 1
                            TmpObj.Delete()
                            Aria_Line = False
                            Exit Function
                        End If

                    Else
                        Acad_Vba_Tool.Pline3DPlot(vt, LayerName, ColorIndex, "ByLayer", LineType, 1, False, 0)
                    End If

                End If


            End With

            ' The temporary selection set is also deleted on the success path, so the same name
            ' can be added on the next call.
            If GetAutoVBA.ProcName = "gcad" AndAlso GetAutoVBA.FileMajorVer < 25 Then

                TmpObj.Delete()

            End If

            Aria_Line = True

        Catch ex As System.Exception

            MessageBox.Show("結線作図中にエラーが発生しました。", "結線作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' TmpObj is Nothing when the failure happened before Add succeeded, so only a set that
            ' was actually created is deleted.
            If GetAutoVBA.ProcName = "gcad" AndAlso GetAutoVBA.FileMajorVer < 25 Then

                'gcad
                If TmpObj Is Nothing = False Then

                    TmpObj.Delete()

                End If
            End If
            ErrNo = ErrNo + 1
            Aria_Line = False

        End Try

    End Function

End Module
