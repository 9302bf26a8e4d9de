' Zooms the CAD view to the points of the checked blocks (街区) and draws those points in model
' space as circles or point entities. Gaipoint_Set builds the shared DrwPNo string, a comma-joined
' list of point numbers taken from the checked rows of DataGridView2. GaikuGamen calls
' Gaipoint_Set itself, but Gaipoint_Drw reads DrwPNo as it stands, so Gaipoint_Set must run before
' it. Both routines look up each number in DataGridView1 and convert its stored coordinates to
' drawing coordinates with survXY or mathXY, mmXY and the Form1 offsets. Each reports a failure
' with a message box, a rise in ErrNo and a False result.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports Acad_Vba_Tool
Imports System.IO.File
Partial Module Draw_CAD_VBA
#Region "外接四角表示(四角描画2D範囲から)"


    ''' <summary>
    ''' 外接四角表示(四角描画2D範囲から)
    ''' (ModelSpace) (Public)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>チェックした街区の点から外接四角を取得してビューを拡大する</remarks>
    Public Function GaikuGamen() As Object

        ' Rebuilds DrwPNo with tp 0, so nothing is checked and no message is shown here. An empty
        ' result means no block row is checked.
        Gaipoint_Set(0)
        If DrwPNo = "" Then
            Return False
        End If
        Try
            With Form1

                Dim Wtani As String
                ' Wtani and Xtani become the first two arguments of every mmXY call below, so both
                ' radio groups decide how each converted value is scaled.
                If .RadioButton3.Checked = True Then
                    Wtani = "mm"
                Else
                    Wtani = "m"
                End If

                Dim Xtani As String
                Dim Rtani As Double
                ' Rtani scales the symbol size HH. With mm drawing units, ComboBox3 times the
                ' scale is used as it is; with m, it is divided by 1000. For example, 2 × 500
                ' gives 1000 in mm or 1 in m.
                If .RadioButton5.Checked = True Then
                    Xtani = "mm"
                    Rtani = 1
                Else
                    Xtani = "m"
                    Rtani = 0.001
                End If

                Dim WSC As Double
                WSC = Val(.ComboBox1.Text)
                Dim HH As Object
                HH = Val(.ComboBox3.Text) * WSC * Rtani

                Dim BX, BY, BZ As Double
                BX = Val(.Text_WX.Text)
                BY = Val(.Text_WY.Text)
                BZ = Val(.Text_WZ.Text)

                ' ZR goes into survXY or mathXY together with the base point BX, BY. ZX, ZY and ZZ
                ' are added after mmXY, so they are in drawing units.
                Dim ZR, ZX, ZY, ZZ As Double
                ZR = Val(.Text_ZR.Text)
                ZX = Val(.Text_ZX.Text)
                ZY = Val(.Text_ZY.Text)
                ZZ = Val(.Text_ZZ.Text)


                ' Distinct removes repeats, so a point number listed in several checked rows is
                ' processed once.
                Dim Ts() As String = DrwPNo.Split(",")
                Dim DS As IEnumerable(Of String) = Ts.Distinct

                Dim MaxN As Integer             '点数
                MaxN = DS.ToArray.Length

                Dim i, f As Integer
                Dim x, y As Double

                Dim MinX As Double = 0
                Dim MinY As Double = 0
                Dim MaxX As Double = 0
                Dim MaxY As Double = 0
                Dim MinMaxSet As Boolean = False

                ' Empty entries, such as those left by consecutive or trailing commas, are skipped
                ' by the <> "" test.
                For i = 0 To MaxN
                    If DS(i) <> "" Then
                        ' SearchText gives the DataGridView1 row whose column 1 holds the point
                        ' number. Columns 3 and 4 of that row hold the two plane coordinates.
                        f = SearchText(.DataGridView1, DS(i), 1)
                        ' RadioButton9 selects survXY instead of mathXY. Both take the base point,
                        ' the point's two values, ZR, and "X" or "Y" to pick which result comes
                        ' back.
                        If .RadioButton9.Checked = True Then
                            x = mmXY(Wtani, Xtani, _
                                            survXY(BX, BY, _
                                                    Val(.DataGridView1.Item(3, f).Value), Val(.DataGridView1.Item(4, f).Value), ZR, "X")) + ZX
                            y = mmXY(Wtani, Xtani, _
                                                  survXY(BX, BY, _
                                                                  Val(.DataGridView1.Item(3, f).Value), Val(.DataGridView1.Item(4, f).Value), ZR, "Y")) + ZY
                        Else
                            x = mmXY(Wtani, Xtani, _
                                            mathXY(BX, BY, _
                                                   Val(.DataGridView1.Item(3, f).Value), Val(.DataGridView1.Item(4, f).Value), ZR, "X")) + ZX
                            y = mmXY(Wtani, Xtani, _
                                                 mathXY(BX, BY, _
                                                        Val(.DataGridView1.Item(3, f).Value), Val(.DataGridView1.Item(4, f).Value), ZR, "Y")) + ZY
                        End If

                        ' The first point seeds all four bounds, so the starting zeros cannot pull
                        ' the box toward the origin. For example, points (10,20) and (30,5) give
                        ' min (10,5) and max (30,20).
                        If MinMaxSet = False Then
                            MinX = x : MinY = y
                            MaxX = x : MaxY = y
                            MinMaxSet = True
                        End If
                        If MinX > x Then MinX = x
                        If MinY > y Then MinY = y
                        If MaxX < x Then MaxX = x
                        If MaxY < y Then MaxY = y
                    End If
                Next

                Dim pt As Double()
                Dim pt2 As Double()
                ReDim pt(2)
                ReDim pt2(2)
                ' ZoomWindow takes the max corner and then the min corner as three-element arrays.
                ' Z is set to 0 because only X and Y bounds are gathered.
                pt(0) = MaxX : pt(1) = MaxY : pt(2) = 0
                pt2(0) = MinX : pt2(1) = MinY : pt2(2) = 0
                Adoc.Application.ZoomWindow(pt, pt2)

            End With

            Return True
        Catch ex As Exception
            MessageBox.Show("画面ZOOM中にエラーが発生しました。", "画面ZOOMエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo += 1
            Return False
        End Try
    End Function
#End Region

#Region "点のセット"

    ''' <summary>
    ''' チェックした街区の点番号の取得
    ''' (Public)
    ''' </summary>
    ''' <param name="tp"></param>
    ''' <remarks></remarks>
    Public Sub Gaipoint_Set(ByVal tp As Integer)

        ' Column 0 of DataGridView2 is tested as the check flag and column 4 supplies the point
        ' number text. DrwPNo is cleared and rebuilt on every call, with each checked row's
        ' trimmed text appended after a comma.
        With Form1
            Dim T1 As String = ""
            DrwPNo = ""
            Dim i As Integer
            For i = 0 To .DataGridView2.Rows.Count - 1
                If .DataGridView2.Item(0, i).Value = True Then         '点描
                    T1 = .DataGridView2.Item(4, i).Value
                    T1 = Trim(T1)
                    If DrwPNo = "" Then
                        DrwPNo = T1
                    Else
                        DrwPNo = DrwPNo & "," & T1
                    End If
                End If
            Next
            ' tp 1 reports problems to the user. Any other value, such as the 0 passed by
            ' GaikuGamen, only rebuilds DrwPNo.
            If DrwPNo = "" Then
                If tp = 1 Then
                    MessageBox.Show("街区にチェックをして下さい。" & vbCrLf & _
                                    "街区チェック：" & NonNo, "エラー", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                If tp = 1 Then
                    ' Each distinct number that SearchText does not find (result below zero) is
                    ' added to NonNo and listed in one message. For example, "12,15,12" with 15
                    ' absent gives NonNo "15". NonNo is shared and keeps its value after return.
                    Dim Ts() As String = DrwPNo.Split(",")
                    Dim DS As IEnumerable(Of String) = Ts.Distinct

                    Dim MaxN As Integer             '点数
                    MaxN = DS.ToArray.Length

                    Dim f As Integer
                    NonNo = ""
                    For i = 0 To MaxN
                        If DS(i) <> "" Then
                            f = SearchText(.DataGridView1, DS(i), 1)
                            If f < 0 Then
                                If NonNo = "" Then
                                    NonNo = DS(i)
                                Else
                                    NonNo = NonNo & "," & DS(i)
                                End If
                            End If
                        End If
                    Next
                    If NonNo <> "" Then
                        MessageBox.Show("点番号が見つかりませんでした。" & vbCrLf & _
                                        "点番号：" & NonNo, "エラー", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region "コントロールポイント図面作成(2012/12/07現在での全てで使用可)"

    ''' <summary>
    ''' コントロールポイント図面作成(2012/12/07現在での全てで使用可)
    ''' (ModelSpace) (Public)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>座標ファイルの選択にチェックの入っている街区のコントロールポイントを表示する</remarks>
    Public Function Gaipoint_Drw() As Object

        Dim MyLayerL As String = ""
        Dim MyColorL As Integer = 0
        Dim MyLtypL As String = ""

        Dim Myorig As Object = Nothing

        Try

            ' The current PDSIZE is saved so the Finally block can put it back after point drawing
            ' changes it.
            Myorig = Adoc.GetVariable("PDSIZE")

            With Form1
                ' CheckBox6 turns on the layer, color and linetype taken from row 1 of
                ' DataGridView4. Otherwise MyLayerL, MyColorL and MyLtypL stay "", 0 and "".
                If .CheckBox6.Checked = True Then
                    Dim T1 As Integer : Dim T2 As Integer : Dim T3 As Integer
                    If .DataGridView4.Item(0, 1).Value = "現在画層" Or .DataGridView4.Item(0, 1).Value = "" Then
                        T1 = 0
                    Else
                        T1 = 1
                    End If
                    If .DataGridView4.Item(1, 1).Value = "現在色" Or .DataGridView4.Item(1, 1).Value = "" Then
                        T2 = 0
                    Else
                        T2 = 3
                    End If
                    If .DataGridView4.Item(2, 1).Value = "現在線種" Or .DataGridView4.Item(2, 1).Value = "" Then
                        T3 = 0
                    Else
                        T3 = 5
                    End If
                    ' The flags 1, 3 and 5 make every sum name one combination: 1 is layer, 3
                    ' color, 5 linetype, 4 layer+color, 6 layer+linetype, 8 color+linetype and 9
                    ' all three. For example, color left as 現在色 with the others set gives 1+0+5 =
                    ' 6, so layer and linetype are used and MyColorL stays 0.
                    Select Case T1 + T2 + T3
                        Case 1, 6, 4, 9 : MyLayerL = .DataGridView4.Item(0, 1).Value
                    End Select
                    Select Case T1 + T2 + T3
                        ' SetColorIndex converts the color cell text into the index later passed
                        ' to AcadCircle and AcadDBPoint.
                        Case 3, 4, 8, 9 : MyColorL = SetColorIndex(.DataGridView4.Item(1, 1).Value.ToString)
                    End Select
                    Select Case T1 + T2 + T3
                        Case 5, 6, 8, 9 : MyLtypL = .DataGridView4.Item(2, 1).Value                 'ラインスタイル
                    End Select
                End If

                Dim Wtani As String
                If .RadioButton3.Checked = True Then
                    Wtani = "mm"
                Else
                    Wtani = "m"
                End If

                Dim Xtani As String
                Dim Rtani As Double
                If .RadioButton5.Checked = True Then
                    Xtani = "mm"
                    Rtani = 1
                Else
                    Xtani = "m"
                    Rtani = 0.001
                End If

                Dim WSC As Double
                WSC = Val(.ComboBox1.Text)
                Dim HH As Object
                HH = Val(.ComboBox3.Text) * WSC * Rtani

                Dim BX, BY, BZ As Double
                BX = Val(.Text_WX.Text)
                BY = Val(.Text_WY.Text)
                BZ = Val(.Text_WZ.Text)

                Dim ZR, ZX, ZY, ZZ As Double
                ZR = Val(.Text_ZR.Text)
                ZX = Val(.Text_ZX.Text)
                ZY = Val(.Text_ZY.Text)
                ZZ = Val(.Text_ZZ.Text)


                ' Point size is set only in 点 mode. gcad with FileMajorVer below 25 gets it as a
                ' typed PDSIZE command followed by a pause of Ti ms; other hosts get it through
                ' SetVariable.
                If .ComboBox2.Text = "点" Then
                    If ProcName = "gcad" AndAlso FileMajorVer < 25 Then
                        Adoc.SendCommand("PDSIZE" & vbCr & HH.ToString & vbCr)
                        System.Threading.Thread.Sleep(Ti)
                    Else
                        Adoc.SetVariable("PDSIZE", HH)
                    End If
                End If

                ' DrwPNo is used as the latest Gaipoint_Set call left it, since this function does
                ' not rebuild it.
                Dim Ts() As String = DrwPNo.Split(",")
                Dim DS As IEnumerable(Of String) = Ts.Distinct

                Dim MaxN As Integer             '点数
                MaxN = DS.ToArray.Length

                Dim i, f As Integer
                Dim x, y, z As Double


                Dim Base(2) As Double
                For i = 0 To MaxN
                    If DS(i) <> "" Then
                        f = SearchText(.DataGridView1, DS(i), 1)
                        ' X and Y are derived exactly as in GaikuGamen, so the drawn points line
                        ' up with the zoom window that routine computes.
                        If .RadioButton9.Checked = True Then
                            x = mmXY(Wtani, Xtani, _
                                            survXY(BX, BY, _
                                                    Val(.DataGridView1.Item(3, f).Value), Val(.DataGridView1.Item(4, f).Value), ZR, "X")) + ZX
                            y = mmXY(Wtani, Xtani, _
                                                  survXY(BX, BY, _
                                                                  Val(.DataGridView1.Item(3, f).Value), Val(.DataGridView1.Item(4, f).Value), ZR, "Y")) + ZY
                            ' Column 5 holds the height. BZ is subtracted before mmXY and ZZ is
                            ' added after it, matching how X and Y are offset.
                            z = mmXY(Wtani, Xtani, _
                                         Val(.DataGridView1.Item(5, f).Value) - BZ) + ZZ

                        Else
                            x = mmXY(Wtani, Xtani, _
                                            mathXY(BX, BY, _
                                                   Val(.DataGridView1.Item(3, f).Value), Val(.DataGridView1.Item(4, f).Value), ZR, "X")) + ZX
                            y = mmXY(Wtani, Xtani, _
                                                 mathXY(BX, BY, _
                                                        Val(.DataGridView1.Item(3, f).Value), Val(.DataGridView1.Item(4, f).Value), ZR, "Y")) + ZY
                            z = mmXY(Wtani, Xtani, _
                                         Val(.DataGridView1.Item(5, f).Value) - BZ) + ZZ

                        End If

                        Base(0) = x
                        Base(1) = y
                        Base(2) = z

                        ' RadioButton17 flattens every entity to Z 0, while X and Y keep their
                        ' converted values.
                        If .RadioButton17.Checked = True Then           'hテキストのZ座標
                            Base(2) = 0
                        End If


                        ' The circle's diameter equals HH. When ComboBox2 holds text other than 円
                        ' or 点, nothing is drawn for the point.
                        If .ComboBox2.Text = "円" Then          '座標に円を描く(半径はスケールと係数を乗じた値/2)
                            AcadCircle(Base, HH / 2, MyLayerL, MyColorL, "ByLayer", MyLtypL, 1, 0)

                        ElseIf .ComboBox2.Text = "点" Then          '座標に点を描く
                            AcadDBPoint(Base, MyLayerL, MyColorL, 0)

                        End If
                    End If
                Next

            End With
            Return True

        Catch ex As Exception
            MessageBox.Show("点作図中にエラーが発生しました。", "点作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrNo += 1
            Return False
        Finally
            ' PDSIZE is restored after both success and failure, through the same two routes used
            ' to set it. Errors here are swallowed, so they cannot replace the result or the
            ' message already shown.
            Try
                If ProcName = "gcad" AndAlso FileMajorVer < 25 Then
                    Adoc.SendCommand("PDSIZE" & vbCr & Myorig.ToString & vbCr)
                Else

                    Adoc.SetVariable("PDSIZE", Myorig)

                End If
            Catch ex As Exception
            End Try

        End Try
    End Function

#End Region


End Module
