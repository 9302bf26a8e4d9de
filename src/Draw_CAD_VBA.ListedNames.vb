' Draws point-name labels from the Form1 point table into the active CAD document as text objects.
' Aria_Txt reads layer, colour, text style, unit, height, alignment and offset settings from the
' form. It refuses to draw if the chosen style has a fixed height. It then walks the rows listed
' in TextBox1, converts each row's coordinates to drawing units and places the row's trimmed name
' with TextPlot. When UCS alignment is requested and the UCS differs from the WCS, each text is
' created at the origin and then repositioned by TxtObj_Change_UcsDirection.
Option Explicit On

Imports System
Imports System.Math
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports VelmeLor.Acad_Vba_Tool


Partial Module Draw_CAD_VBA

   '****テキスト設定の取得、反映
    '*****点名称描画*****
    Private Function Aria_Txt()
        ' Layer and colour passed to TextPlot keep their defaults unless CheckBox6 supplies an
        ' override.
        Dim LyrT As String = ""           '点の作成レイヤー　
        Dim ColorS As Integer　　　　　　'点の作成色
        Dim Linet As String　　　　　　　'点の作成線種
        ' Starts as the active text style and is replaced by the style named in DataGridView5 when
        ' CheckBox7 is on; GetTxtH reads whichever style ends up here.
        Dim TxtStyle As Object = Nothing             '文字スタイルオブジェクト用
        Dim TxtStyleS As String = ""      '文字スタイル名

        Try
            With Form1

                '点データからレイヤー、色、線種の設定変更
                If .CheckBox6.Checked Then
                    Dim LyrInt, ColorInt, LinetInt As Integer
                    ' Each column adds a distinct weight (layer 1, colour 3, linetype 5) so that
                    ' the sum shows which overrides are set; the "current" placeholder entries or
                    ' an empty cell add 0.
                    LyrInt = 0 : If .DataGridView4(0, 0).Value = "現在画層" Or .DataGridView4(0, 0).Value = "" Then LyrInt = 0 Else LyrInt = 1
                    ColorInt = 0 : If .DataGridView4(1, 0).Value = "現在色" Or .DataGridView4(1, 0).Value = "" Then ColorInt = 0 Else ColorInt = 3
                    LinetInt = 0 : If .DataGridView4(2, 0).Value = "現在線種" Or .DataGridView4(2, 0).Value = "" Then LinetInt = 0 Else LinetInt = 5

                    ' Each sum maps to one combination. For example, a layer and a linetype given
                    ' with the colour left current gives 1+0+5=6, so the cases below copy the
                    ' layer and the linetype but not the colour.
                    Dim ChkI As Integer = LyrInt + ColorInt + LinetInt
                    Select Case ChkI
                        Case 1, 4, 6, 9
                            LyrT = .DataGridView4(0, 0).Value
                    End Select

                    Select Case ChkI
                        Case 3, 4, 8, 9
                            ColorS = SetColorIndex(.DataGridView4(1, 0).Value.ToString)
                    End Select

                    Select Case ChkI
                        Case 5, 6, 8, 9
                            Linet = .DataGridView4(2, 0).Value
                    End Select
                End If

                'オブジェクトなどを定義
                TxtStyle = GetAutoVBA.Adoc.ActiveTextStyle

                '文字スタイル名
                If .CheckBox7.Checked Then
                    If .DataGridView5(0, 0).Value <> "現在文字スタイル" And .DataGridView5(0, 0).Value <> "" Then
                        TxtStyleS = .DataGridView5(0, 0).Value
                        ' On BricsCAD the collection is searched by name, and a missing style
                        ' throws, which the Catch turns into the error message and a False result;
                        ' after Exit For, TxtStyle holds the matched style.
                        If GetAutoVBA.ProcName = "bricscad" Then
                            Dim flagX As Boolean = False
                            For Each TxtStyle In GetAutoVBA.Adoc.TextStyles
                                If TxtStyle.Name = TxtStyleS Then
                                    flagX = True
                                    Exit For
                                End If
                            Next
                            If Not flagX Then Throw New System.ArgumentNullException '点名称スタイルが存在しない場合
                        Else
                            TxtStyle = GetAutoVBA.Adoc.TextStyles(TxtStyleS)
                        End If
                    End If
                End If

                'テキストスタイルの高さ取得：基本以外の場合設定必要。点名称にも影響する
                Call GetTxtH(TxtStyle)
                ' A non-zero value read after GetTxtH means the style fixes the height, so nothing
                ' is drawn and False is returned without incrementing ErrNo.
                If ChkTxtH Then
                    Form1.TopMost = True
                    MessageBox.Show("使用する文字スタイルの高さの規定値が「" & ChkTxtH.ToString & "」です。" & vbCr & vbCr & _
                                    "「0」以外では点名称は作図されません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

                '座標
                Dim wxn, dxn As String
                Dim WX01 As Double
                If .RadioButton3.Checked Then
                    wxn = "mm"
                Else
                    wxn = "m"
                End If

                ' WX01 scales form values into drawing units: 1 for millimetres, 0.001 for metres.
                If .RadioButton5.Checked Then
                    dxn = "mm"
                    WX01 = 1
                Else
                    dxn = "m"
                    WX01 = 0.001
                End If

                '文字の高さ
                Dim DMM As Double
                DMM = Val(.ComboBox1.Text)

                Dim TH As Double '点名称文字高
                ' Height and offset are the entered sizes times the scale in ComboBox1 and WX01;
                ' for example, 2.5 at scale 500 in metres gives 2.5*500*0.001 = 1.25.
                TH = Val(.ComboBox6.Text) * DMM * WX01
                Dim TP As Double '点名称位置
                TP = Val(.ComboBox7.Text) * DMM * WX01
                Dim HP As String

                Select Case .ComboBox5.Text
                    Case "下中心" : HP = "BC"
                    Case "中央" : HP = "MC"
                    Case "上中心" : HP = "TC"

                    Case "左下" : HP = "BL"
                    Case "左中央" : HP = "ML"
                    Case "左上" : HP = "TL"

                    Case "右下" : HP = "BR"
                    Case "右中央" : HP = "MR"
                    Case "右上" : HP = "TR"
                    ' Unrecognised alignment text falls back to bottom-left.
                    Case Else : HP = "BL"
                End Select

                Dim WX, WY, WZ, CRR, CRX, CRY, CRZ As Double

                WX = Val(.Text_WX.Text) : WY = Val(.Text_WY.Text) : WZ = Val(.Text_WZ.Text)
                CRR = Val(.Text_ZR.Text) : CRX = Val(.Text_ZX.Text) : CRY = Val(.Text_ZY.Text) : CRZ = Val(.Text_ZZ.Text)
                Dim TX1, TX2 As Double

                ' The label moves away from its point by TP along one axis; with no matching
                ' direction both offsets stay 0 and the label sits on the point.
                Select Case .ComboBox4.Text
                    Case "上" : TX1 = 0 : TX2 = TP
                    Case "下" : TX1 = 0 : TX2 = -TP
                    Case "左" : TX1 = -TP : TX2 = 0
                    Case "右" : TX1 = TP : TX2 = 0
                End Select

                Dim B() As String, OPL, SSS As String, Lcnt As Integer
                OPL = .TextBox1.Text
                ' Lcnt counts the commas, so the loop visits Lcnt+1 entries of B; for example,
                ' "3,1,7" gives Lcnt 2 and rows 3, 1 and 7 in that order.
                SSS = "," : Lcnt = (OPL.Length - OPL.Replace(SSS, "").Length) \ SSS.Length

                B = Split(.TextBox1.Text, ",")  'TextBox1 ->移動方向

                Dim ii As Integer, arr() As Double, iv As Integer
                Dim Cmat1(,), Cmat(,), ZuVC(2) As Double

                ReDim arr(2), Cmat1(3, 3), Cmat(3, 3), ZuVC(2)
                Cmat1 = MyGetWcsMatrix() : Cmat = MyGetUcsMatrix()
                ZuVC(0) = 0 : ZuVC(1) = 0 : ZuVC(2) = 0
                Dim t_Ucs As Boolean = False
                If .Check_Txt_Ucs.Checked Then
                    ' UCS placement applies only when it is requested and the current UCS matrix
                    ' differs from the WCS matrix; otherwise text goes straight to the computed
                    ' coordinates.
                    If EqMatrix_4to4(Cmat1, Cmat) = False Then
                        t_Ucs = True
                    End If
                End If

                For ii = 0 To Lcnt
                    ' Entries are 1-based row numbers; a blank, zero or non-numeric entry yields
                    ' -1 and is skipped.
                    iv = Val(B(ii)) - 1       '移動方向

                    If iv >= 0 Then
                        ' A row needs values in column 1 and in column 2 (the name); columns 3 and
                        ' 4 give plan coordinates and column 5 the elevation.
                        If .DataGridView1(1, iv).Value <> Nothing And _
                            .DataGridView1(2, iv).Value <> Nothing Then

                            '計画点名称
                            Dim MyChr As String = CType(.DataGridView1(2, iv).Value, String)

                            '座標(幾何計算)
                            Dim X, Y, Z As Double
                            ' RadioButton9 chooses survXY over mathXY for placing the point
                            ' relative to WX, WY with rotation CRR; mmXY converts units, then the
                            ' label offset and the CR shift are added, and Z is the elevation
                            ' relative to WZ.
                            If .RadioButton9.Checked Then
                                 X = mmXY(wxn, dxn, survXY(WX, WY, Val(.DataGridView1(3, iv).Value), Val(.DataGridView1(4, iv).Value), CRR, "X")) + TX1 + CRX
                                 Y = mmXY(wxn, dxn, survXY(WX, WY, Val(.DataGridView1(3, iv).Value), Val(.DataGridView1(4, iv).Value), CRR, "Y")) + TX2 + CRY
                                 Z = mmXY(wxn, dxn, Val(.DataGridView1(5, iv).Value) - WZ) + CRZ
                            Else
                                 X = mmXY(wxn, dxn, mathXY(WX, WY, Val(.DataGridView1(3, iv).Value), Val(.DataGridView1(4, iv).Value), CRR, "X")) + TX1 + CRX
                                 Y = mmXY(wxn, dxn, mathXY(WX, WY, Val(.DataGridView1(3, iv).Value), Val(.DataGridView1(4, iv).Value), CRR, "Y")) + TX2 + CRY
                                 Z = mmXY(wxn, dxn, Val(.DataGridView1(5, iv).Value) - WZ) + CRZ
                            End If
                            '図心座標    WCS座標変更
                            arr(0) = X : arr(1) = Y : arr(2) = Z
                            MyChr = MyChr.Trim  '注記文字整形
                            If MyChr <> "" Then
                                If .RadioButton17.Checked Then
                                    ' Flattens the label onto elevation zero.
                                    arr(2) = 0
                                End If

                                Dim ObjS As Object
                                If t_Ucs = False Then
                                    ObjS = TextPlot(arr, MyChr, TH, 0, LyrT, ColorS, HP, 1, TxtStyleS, 1)
                                Else
                                    ' The text is created at the origin, arr is reset to the point
                                    ' without the label offset, and TxtObj_Change_UcsDirection
                                    ' gets that offset and both matrices to position the text.
                                    ObjS = TextPlot(ZuVC, MyChr, TH, 0, LyrT, ColorS, HP, 1, TxtStyleS, 1)
                                    arr(0) = X - TX1 : arr(1) = Y - TX2
                                    Call TxtObj_Change_UcsDirection(ObjS, arr, TX1, TX2, Cmat1, Cmat)
                                End If
                                ' Drops the reference to the created text before the next row.
                                ObjS = Nothing
                            End If
                        End If
                    End If

                Next ii
            End With
            ' Reached only after every listed row has been processed.
            Return True

        Catch ex As Exception
            MessageBox.Show("点名称作図中にエラーが発生しました。", "点名称作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' ErrNo is not local, so the increment persists beyond this call; labels drawn before
            ' the failing row remain in the drawing.
            ErrNo += 1 : Return False
        End Try
    End Function

End Module
