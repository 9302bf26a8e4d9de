''' <summary>
''' 作図の共通関数。CAD は GetAutoVBA.Adoc を通して遅延バインディングで扱う。
''' 画層・線種・文字スタイル・表スタイルの "" と色・線種尺度の 0 は現在のままにする。
''' 最後の引数 RetObj が 0 の関数は Nothing を返し、1 の時は作った図形を返す。
''' </summary>
Module Acad_Vba_Tool

    ''' <summary>
    ''' DataGridView4 の色セルの文字から色番号を返す。ByLayer は 256、ByBlock は 0、1～255 はその番号。
    ''' </summary>
    Public Function SetColorIndex(ByVal ColorText As String) As Integer
        ' The cell text maps to a colour number: "ByLayer" gives 256 and "ByBlock" gives 0. Any
        ' other text goes through Val, which reads only a leading number, so "7" gives 7, "12abc"
        ' gives 12, and text such as "現在色" with no leading digits gives 0.
        Select Case ColorText
            Case "ByLayer"
                Return 256
            Case "ByBlock"
                Return 0
            Case Else
                ' Val returns a Double, so CInt rounds it to an Integer, for example "3.6" gives
                ' 4.
                Return CInt(Val(ColorText))
        End Select
    End Function

#Region "座標系マトリックス"

    ''' <summary>
    ''' ワールド座標系（単位行列）
    ''' </summary>
    Public Function MyGetWcsMatrix() As Double(,)
        ' An identity matrix, with only the diagonal set to 1, so EqMatrix_4to4 can compare the
        ' UCS and OCS matrices against World.
        Dim M(0 To 3, 0 To 3) As Double
        For i As Integer = 0 To 3
            M(i, i) = 1
        Next
        Return M
    End Function

    ''' <summary>
    ''' 現在の UCS（UCSORG・UCSXDIR・UCSYDIR）から UCS→WCS の行列を返す。列 0～2 が X・Y・Z 軸、列 3 が原点。
    ''' </summary>
    Public Function MyGetUcsMatrix() As Double(,)
        ' UCSORG, UCSXDIR and UCSYDIR come back as late-bound three-element arrays in WCS, so they
        ' are indexed 0 to 2 directly.
        Dim Org As Object = Adoc.GetVariable("UCSORG")
        Dim Xv As Object = Adoc.GetVariable("UCSXDIR")
        Dim Yv As Object = Adoc.GetVariable("UCSYDIR")
        Dim Xd() As Double = {Xv(0), Xv(1), Xv(2)}
        Dim Yd() As Double = {Yv(0), Yv(1), Yv(2)}
        ' The Z axis is X × Y, which keeps the frame right-handed. With the World axes, (1,0,0) ×
        ' (0,1,0) gives (0,0,1).
        Dim Zd() As Double = Cross(Xd, Yd)
        Dim M(0 To 3, 0 To 3) As Double
        For i As Integer = 0 To 2
            M(i, 0) = Xd(i)
            M(i, 1) = Yd(i)
            M(i, 2) = Zd(i)
            ' With the axes in columns 0 to 2 and the origin in column 3, multiplying [u,v,w,1] by
            ' M gives a WCS point. For example, origin (10,0,0) with World axes sends UCS (1,0,0)
            ' to (11,0,0).
            M(i, 3) = Org(i)
        Next
        M(3, 3) = 1
        Return M
    End Function

    ''' <summary>
    ''' UCS 行列の逆行列（WCS→UCS）
    ''' </summary>
    Public Function MyGetInvUcsMatrix() As Double(,)
        Dim U(,) As Double = MyGetUcsMatrix()
        Dim M(0 To 3, 0 To 3) As Double
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                M(i, j) = U(j, i)
                ' For an orthonormal frame the inverse is the transposed rotation, with
                ' translation −Rᵀ·origin, which is accumulated term by term here. For example,
                ' origin (10,0,0) with World axes gives M(0,3) = −10.
                M(i, 3) -= U(j, i) * U(j, 3)
            Next
        Next
        M(3, 3) = 1
        Return M
    End Function

    ''' <summary>
    ''' 法線 Normal の図形の OCS→WCS の行列（任意軸アルゴリズム）
    ''' </summary>
    Public Function MyGetOcsMatrix(ByVal Normal As Object) As Double(,)
        Dim Nz() As Double = {Normal(0), Normal(1), Normal(2)}
        Dim Ax() As Double
        ' This is the arbitrary axis rule. When the normal lies within 1/64 of the World Z axis in
        ' both X and Y, the OCS X axis is World Y × N; otherwise it is World Z × N. For example,
        ' normal (0,0,1) gives (0,1,0) × (0,0,1) = (1,0,0), and the result is the identity.
        If Math.Abs(Nz(0)) < 1 / 64 AndAlso Math.Abs(Nz(1)) < 1 / 64 Then
            Ax = Cross({0.0, 1.0, 0.0}, Nz)
        Else
            Ax = Cross({0.0, 0.0, 1.0}, Nz)
        End If
        ' Ax is normalised, but Nz is used as given, so the axes come out orthonormal only when
        ' Normal is a unit vector.
        Dim L As Double = Math.Sqrt(Ax(0) * Ax(0) + Ax(1) * Ax(1) + Ax(2) * Ax(2))
        Ax = {Ax(0) / L, Ax(1) / L, Ax(2) / L}
        ' Y completes the frame as N × X. For normal (0,0,1) this is (0,0,1) × (1,0,0) = (0,1,0).
        Dim Ay() As Double = Cross(Nz, Ax)
        Dim M(0 To 3, 0 To 3) As Double
        For i As Integer = 0 To 2
            M(i, 0) = Ax(i)
            M(i, 1) = Ay(i)
            M(i, 2) = Nz(i)
        Next
        M(3, 3) = 1
        Return M
    End Function

    ''' <summary>
    ''' OCS 行列の逆行列（回転だけなので転置）
    ''' </summary>
    Public Function MyGetInvOcsMatrix(ByVal Normal As Object) As Double(,)
        ' The OCS matrix has a zero translation column, so a full transpose inverts it, and M(3,3)
        ' stays 1.
        Dim O(,) As Double = MyGetOcsMatrix(Normal)
        Dim M(0 To 3, 0 To 3) As Double
        For i As Integer = 0 To 3
            For j As Integer = 0 To 3
                M(i, j) = O(j, i)
            Next
        Next
        Return M
    End Function

    ''' <summary>
    ''' 4×4 行列が等しいか
    ''' </summary>
    Public Function EqMatrix_4to4(ByVal A(,) As Double, ByVal B(,) As Double) As Boolean
        For i As Integer = 0 To 3
            For j As Integer = 0 To 3
                ' Each of the 16 elements may differ by up to 1e-9 before the matrices count as
                ' different, which absorbs rounding in the UCS variables.
                If Math.Abs(A(i, j) - B(i, j)) > 0.000000001 Then Return False
            Next
        Next
        Return True
    End Function

    Private Function Cross(ByVal A() As Double, ByVal B() As Double) As Double()
        ' This is the standard cross product, for example (1,0,0) × (0,1,0) = (0,0,1).
        Return {A(1) * B(2) - A(2) * B(1), A(2) * B(0) - A(0) * B(2), A(0) * B(1) - A(1) * B(0)}
    End Function

#End Region

#Region "図形作成"

    ' 画層・色・線の太さ・線種・線種尺度を設定する。"" と 0 は現在のまま。
    Private Sub SetProps(ByVal Ent As Object, ByVal LayerName As String, ByVal ColorNo As Integer,
                         Optional ByVal LineWeight As String = "", Optional ByVal LtypeName As String = "", Optional ByVal LtScale As Double = 0)
        ' Each property changes only when a value is given: an empty name or a zero colour or
        ' scale leaves the entity's current setting.
        If LayerName <> "" Then Ent.Layer = LayerName
        If ColorNo <> 0 Then Ent.Color = ColorNo
        ' Only the text "ByLayer" changes the lineweight. Any other string leaves it as created.
        If LineWeight = "ByLayer" Then Ent.Lineweight = -1   'acLnWtByLayer
        If LtypeName <> "" Then Ent.Linetype = LtypeName
        If LtScale <> 0 Then Ent.LinetypeScale = LtScale
    End Sub

    ''' <summary>
    ''' 円（中心, 半径, 画層, 色, 線の太さ, 線種, 線種尺度, RetObj）
    ''' </summary>
    Public Function AcadCircle(ByVal Center As Double(), ByVal Radius As Double, ByVal LayerName As String, ByVal ColorNo As Integer,
                               ByVal LineWeight As String, ByVal LtypeName As String, ByVal LtScale As Double, ByVal RetObj As Integer) As Object
        ' The circle goes into model space at a WCS centre, and the properties are applied after
        ' it exists.
        Dim Ent As Object = Adoc.ModelSpace.AddCircle(Center, Radius)
        SetProps(Ent, LayerName, ColorNo, LineWeight, LtypeName, LtScale)
        ' RetObj 0 drops the reference and returns Nothing; any other value hands the entity back
        ' to the caller.
        Return If(RetObj = 0, Nothing, Ent)
    End Function

    ''' <summary>
    ''' 点（位置, 画層, 色, RetObj）
    ''' </summary>
    Public Function AcadDBPoint(ByVal Pt As Double(), ByVal LayerName As String, ByVal ColorNo As Integer, ByVal RetObj As Integer) As Object
        Dim Ent As Object = Adoc.ModelSpace.AddPoint(Pt)
        ' The optional arguments keep their defaults here, so the point's lineweight, linetype and
        ' linetype scale stay unchanged.
        SetProps(Ent, LayerName, ColorNo)
        Return If(RetObj = 0, Nothing, Ent)
    End Function

    ''' <summary>
    ''' 2D ポリライン（X,Y の並び, 画層, 色, 線の太さ, 線種, 線種尺度, 閉じる, RetObj）
    ''' </summary>
    Public Function LwPlinePlot(ByVal Pts As Double(), ByVal LayerName As String, ByVal ColorNo As Integer, ByVal LineWeight As String,
                                ByVal LtypeName As String, ByVal LtScale As Double, ByVal Closed As Boolean, ByVal RetObj As Integer) As Object
        ' Pts is a flat X,Y list, so its length must be even. For example, {0,0, 10,0, 10,5} gives
        ' three vertices.
        Dim Ent As Object = Adoc.ModelSpace.AddLightWeightPolyline(Pts)
        Ent.Closed = Closed
        SetProps(Ent, LayerName, ColorNo, LineWeight, LtypeName, LtScale)
        Return If(RetObj = 0, Nothing, Ent)
    End Function

    ''' <summary>
    ''' 3D ポリライン（X,Y,Z の並び, 画層, 色, 線の太さ, 線種, 線種尺度, 閉じる, RetObj）
    ''' </summary>
    Public Function Pline3DPlot(ByVal Pts As Double(), ByVal LayerName As String, ByVal ColorNo As Integer, ByVal LineWeight As String,
                                ByVal LtypeName As String, ByVal LtScale As Double, ByVal Closed As Boolean, ByVal RetObj As Integer) As Object
        ' Pts is a flat list of X,Y,Z triples, so its length must be a multiple of 3.
        Dim Ent As Object = Adoc.ModelSpace.Add3DPoly(Pts)
        Ent.Closed = Closed
        SetProps(Ent, LayerName, ColorNo, LineWeight, LtypeName, LtScale)
        Return If(RetObj = 0, Nothing, Ent)
    End Function

    ''' <summary>
    ''' gcad（25 より前）の 3D ポリライン。3DPOLY コマンドで作図し（座標は * 付きの WCS）、Ti ミリ秒待ってから
    ''' 渡された選択セットに最後の図形を取って属性を設定する。取れなかった時は NotFound を True にして Nothing を返す。
    ''' </summary>
    Public Function Gcad21_Pline3DPlot(ByVal SelSet As Object, ByVal Pts As Double(), ByVal LayerName As String, ByVal ColorNo As Integer,
                                       ByVal LineWeight As String, ByVal LtypeName As String, ByVal LtScale As Double, ByVal Closed As Boolean,
                                       ByRef NotFound As Boolean, ByVal RetObj As Integer) As Object
        ' Invariant culture writes "." as the decimal point, so a locale that uses a comma cannot
        ' break the comma-separated coordinate input.
        Dim Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Cmd As String = "_3DPOLY" & vbCr
        For i As Integer = 0 To UBound(Pts) Step 3
            ' Pts must hold whole triples, or Pts(i + 2) runs past the end. For example, {0,0,0,
            ' 1,2,0} builds "*0,0,0", then "*1,2,0", each followed by a carriage return.
            Cmd &= "*" & Pts(i).ToString(Inv) & "," & Pts(i + 1).ToString(Inv) & "," & Pts(i + 2).ToString(Inv) & vbCr
        Next
        If Closed Then
            Cmd &= "_C" & vbCr
        Else
            ' "_C" closes the polyline and ends the command; otherwise an empty Enter ends it
            ' open.
            Cmd &= vbCr
        End If
        Adoc.SendCommand(Cmd)
        ' The pause gives the sent command time to finish before the last entity is selected.
        System.Threading.Thread.Sleep(Ti)

        SelSet.Clear()
        ' The set is cleared first so only the newly selected "last" entity is in it.
        SelSet.Select(4)   'acSelectionSetLast
        If SelSet.Count = 0 Then
            ' NotFound is only ever set to True here, so the caller must start it at False.
            NotFound = True
            Return Nothing
        End If
        Dim Ent As Object = SelSet.Item(0)
        SetProps(Ent, LayerName, ColorNo, LineWeight, LtypeName, LtScale)
        Return If(RetObj = 0, Nothing, Ent)
    End Function

    ''' <summary>
    ''' 文字（挿入点, 文字列, 高さ, 回転角(rad), 画層, 色, 基点 "TL"～"BR", 幅係数, 文字スタイル, RetObj）
    ''' </summary>
    Public Function TextPlot(ByVal InsPt As Double(), ByVal TextStr As String, ByVal Height As Double, ByVal Rotation As Double,
                             ByVal LayerName As String, ByVal ColorNo As Integer, ByVal Justify As String, ByVal WidthFactor As Double,
                             ByVal StyleName As String, ByVal RetObj As Integer) As Object
        Dim Ent As Object = Adoc.ModelSpace.AddText(TextStr, InsPt, Height)
        If StyleName <> "" Then Ent.StyleName = StyleName
        SetProps(Ent, LayerName, ColorNo)
        ' A WidthFactor of 0 keeps the width from the text style.
        If WidthFactor <> 0 Then Ent.ScaleFactor = WidthFactor
        ' The Alignment line below is 6 plus the code's position in TL to BR, so "MC" (index 4)
        ' gives 10. A code not in the list gives IndexOf −1, and so 5.
        Ent.Rotation = Rotation
        ' acAlignmentTopLeft(6) ～ acAlignmentBottomRight(14) の順
        Ent.Alignment = 6 + Array.IndexOf({"TL", "TC", "TR", "ML", "MC", "MR", "BL", "BC", "BR"}, Justify)
        ' Every alignment from 6 to 14 places the text by its alignment point, so setting that
        ' point to InsPt anchors the justified corner or centre there.
        Ent.TextAlignmentPoint = InsPt
        Return If(RetObj = 0, Nothing, Ent)
    End Function

    ''' <summary>
    ''' 表（挿入点, セル(行,列), 行数, 列数, 行の高さ(), 列の幅(), 文字高さ, 画層, 色, 線の太さ, 線種, 線種尺度,
    ''' 表スタイル, 尺度, 単位係数, タイトル行なし, RetObj）。1 行目は項目名の行。
    ''' 寸法は呼び出し側で尺度・単位係数を掛けて渡されるので、DrwScale と UnitFactor はここでは使わない。
    ''' </summary>
    Public Function AcadTable(ByVal InsPt As Double(), ByVal Cells(,) As Object, ByVal NumRows As Integer, ByVal NumCols As Integer,
                              ByVal RowHeights() As Double, ByVal ColWidths() As Double, ByVal TextHeight As Double,
                              ByVal LayerName As String, ByVal ColorNo As Integer, ByVal LineWeight As String, ByVal LtypeName As String,
                              ByVal LtScale As Double, ByVal StyleName As String, ByVal DrwScale As Double, ByVal UnitFactor As Double,
                              ByVal TitleOff As Boolean, ByVal RetObj As Integer) As Object
        ' AddTable needs a default row height and column width, so the first of each is passed.
        ' Every row and column is then sized on its own below, so RowHeights and ColWidths need
        ' NumRows and NumCols entries.
        Dim Tbl As Object = Adoc.ModelSpace.AddTable(InsPt, NumRows, NumCols, RowHeights(0), ColWidths(0))
        If StyleName <> "" Then Tbl.StyleName = StyleName
        ' With TitleOff True the title row is suppressed, so row 0 holds the item names.
        Tbl.TitleSuppressed = TitleOff
        For c As Integer = 0 To NumCols - 1
            Tbl.SetColumnWidth(c, ColWidths(c))
        Next
        For r As Integer = 0 To NumRows - 1
            Tbl.SetRowHeight(r, RowHeights(r))
            For c As Integer = 0 To NumCols - 1
                ' The text height is set on each cell, which overrides the style's height.
                Tbl.SetCellTextHeight(r, c, TextHeight)
                ' Cells holding Nothing are left empty.
                If Cells(r, c) IsNot Nothing Then Tbl.SetText(r, c, CStr(Cells(r, c)))
            Next
        Next
        ' Layer and the other properties are applied once the whole table is filled.
        SetProps(Tbl, LayerName, ColorNo, LineWeight, LtypeName, LtScale)
        Return If(RetObj = 0, Nothing, Tbl)
    End Function

    ''' <summary>
    ''' 図形をグループ GroupName にまとめる
    ''' </summary>
    Public Sub AcadGroupAdd(ByVal GroupName As String, ByVal Objs As Object)
        ' A new named group is created, and Objs is appended to it as one batch.
        Adoc.Groups.Add(GroupName).AppendItems(Objs)
    End Sub

#End Region

#Region "UCS 方向"

    ''' <summary>
    ''' 原点に作った文字を UCS の向きにして点 Pt へ運ぶ。OffX・OffY は UCS の X・Y 軸方向のずらし量。
    ''' WcsM は作った時の座標系（ワールド＝単位行列）なので計算には使わない。
    ''' </summary>
    Public Sub TxtObj_Change_UcsDirection(ByVal Obj As Object, ByVal Pt As Double(), ByVal OffX As Double, ByVal OffY As Double,
                                          ByVal WcsM(,) As Double, ByVal UcsM(,) As Double)
        ' The UCS X and Y axes are columns 0 and 1 of UcsM. For example, with World axes, Pt
        ' (100,50,0) and OffX 2, the object ends at (102,50,0).
        CarryTo(Obj, UcsM, Pt, OffX, OffY, {UcsM(0, 0), UcsM(1, 0), UcsM(2, 0)}, {UcsM(0, 1), UcsM(1, 1), UcsM(2, 1)})
    End Sub

    ''' <summary>
    ''' 原点に作った表を UCS の向きにして点 Pt へ運ぶ（TxtObj_Change_UcsDirection と同じ）。
    ''' </summary>
    Public Sub TableObj_Change_UcsDirection(ByVal Obj As Object, ByVal Pt As Double(), ByVal OffX As Double, ByVal OffY As Double,
                                            ByVal WcsM(,) As Double, ByVal UcsM(,) As Double)
        ' A table is moved in exactly the same way as a single text.
        TxtObj_Change_UcsDirection(Obj, Pt, OffX, OffY, WcsM, UcsM)
    End Sub

    ''' <summary>
    ''' 原点に UCS の向きで作られた表を逆行列 InvUcsM で UCS から戻し、点 Pt へ運ぶ。OffX・OffY は UCS の軸方向。
    ''' </summary>
    Public Sub TableObj_Change_InvUcsDirection(ByVal Obj As Object, ByVal Pt As Double(), ByVal OffX As Double, ByVal OffY As Double,
                                               ByVal WcsM(,) As Double, ByVal InvUcsM(,) As Double)
        ' 逆行列の回転部分は転置なので、UCS の X・Y 軸はその行 0・行 1
        CarryTo(Obj, InvUcsM, Pt, OffX, OffY, {InvUcsM(0, 0), InvUcsM(0, 1), InvUcsM(0, 2)}, {InvUcsM(1, 0), InvUcsM(1, 1), InvUcsM(1, 2)})
    End Sub

    ' Rot の回転部分で向きを変え、Pt ＋ OffX・Ux ＋ OffY・Uy へ移す（図形は原点にある）。
    Private Sub CarryTo(ByVal Obj As Object, ByVal Rot(,) As Double, ByVal Pt As Double(), ByVal OffX As Double, ByVal OffY As Double,
                        ByVal Ux() As Double, ByVal Uy() As Double)
        ' Only the upper 3×3 rotation of Rot is copied; its own translation is dropped.
        Dim M(0 To 3, 0 To 3) As Double
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                M(i, j) = Rot(i, j)
            Next
            ' The object sits at the origin, so the rotation leaves it there, and this translation
            ' then places it at Pt plus the offsets along the axes.
            M(i, 3) = Pt(i) + OffX * Ux(i) + OffY * Uy(i)
        Next
        M(3, 3) = 1
        Obj.TransformBy(M)
    End Sub

    ''' <summary>
    ''' 点間距離の文字位置。線分 1-2 の基点（中点）から、読む向きの左側（Side が 0 以外なら右側）へ
    ''' Gap ＋ TxtSize / 2 離れた点を返し、文字の回転角(rad)を Rota に返す。文字が逆さにならないよう
    ''' 角度は -90°～90° の向きにする。UcsM が渡された時は UCS の XY 面で計算する（点は WCS、角度は UCS の X 軸から）。
    ''' WcsM はワールド（単位行列）なので計算には使わない。
    ''' </summary>
    Public Function TxtPtCal(ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double,
                             ByVal BaseX As Double, ByVal BaseY As Double, ByVal BaseZ As Double, ByVal TxtSize As Double, ByVal Gap As Double,
                             ByRef Rota As Double, ByVal Side As Integer, ByVal UcsM(,) As Double, ByVal WcsM(,) As Double) As Double()
        ' With no UcsM the World X and Y axes are used.
        Dim Ux() As Double = {1.0, 0.0, 0.0}
        Dim Uy() As Double = {0.0, 1.0, 0.0}
        If UcsM IsNot Nothing Then
            Ux = {UcsM(0, 0), UcsM(1, 0), UcsM(2, 0)}
            Uy = {UcsM(0, 1), UcsM(1, 1), UcsM(2, 1)}
        End If
        ' The segment 1→2 is projected onto the plane's axes, giving its in-plane direction (Du,
        ' Dv).
        Dim Du As Double = (X2 - X1) * Ux(0) + (Y2 - Y1) * Ux(1) + (Z2 - Z1) * Ux(2)
        Dim Dv As Double = (X2 - X1) * Uy(0) + (Y2 - Y1) * Uy(1) + (Z2 - Z1) * Uy(2)

        Dim Ang As Double = Math.Atan2(Dv, Du)
        ' The angle is folded into (−90°, 90°] so the text never reads upside down. For example,
        ' 180° becomes 0° and −90° becomes 90°.
        If Ang > Math.PI / 2 Then
            Ang -= Math.PI
        ElseIf Ang <= -Math.PI / 2 Then
            Ang += Math.PI
        End If
        ' A negative angle is expressed from 0 to 2π, so −30° becomes 330°.
        If Ang < 0 Then Ang += 2 * Math.PI
        Rota = Ang

        Dim Off As Double = Gap + TxtSize / 2
        ' A Side other than 0 flips the offset to the right-hand side of the reading direction.
        If Side <> 0 Then Off = -Off
        ' (−sin, cos) is the unit normal 90° left of the reading direction. For example, Ang 0
        ' with Off 3 gives (0, 3), which is 3 up the plane's Y axis.
        Dim Nu As Double = -Math.Sin(Ang) * Off
        Dim Nv As Double = Math.Cos(Ang) * Off
        ' The in-plane offset is turned back into WCS through the axes. The UCS origin is not
        ' added because the base point is already given in WCS.
        Return {BaseX + Nu * Ux(0) + Nv * Uy(0), BaseY + Nu * Ux(1) + Nv * Uy(1), BaseZ + Nu * Ux(2) + Nv * Uy(2)}
    End Function

#End Region

#Region "設定の確認"

    ''' <summary>
    ''' DataGridView4 の行（"0,1,2,3" のように指定）の画層と線種が図面にあるか確認する。無ければ知らせて False。
    ''' </summary>
    Public Function Setting_Check(ByVal RowList As String) As Boolean
        Dim Msg As String = ""
        With Form1.DataGridView4
            ' Each entry must be a row index. A non-numeric entry makes CInt throw, and nothing
            ' here catches it.
            For Each RowNo As String In RowList.Split(","c)
                Dim r As Integer = CInt(RowNo)
                Dim LayName As String = .Item(0, r).Value
                Dim LtName As String = .Item(2, r).Value
                ' In VB a Nothing cell compares equal to "", so empty cells are skipped along with
                ' "現在画層".
                If LayName <> "現在画層" AndAlso LayName <> "" AndAlso Not HasName(Adoc.Layers, LayName) Then
                    Msg &= "「" & .Rows(r).HeaderCell.Value & "」の画層「" & LayName & "」" & vbCrLf
                End If
                If LtName <> "現在線種" AndAlso LtName <> "" AndAlso Not HasName(Adoc.Linetypes, LtName) Then
                    Msg &= "「" & .Rows(r).HeaderCell.Value & "」の線種「" & LtName & "」" & vbCrLf
                End If
            Next
        End With
        ' All the missing names are gathered first, so one message lists every problem.
        If Msg <> "" Then
            Form1.TopMost = True
            MessageBox.Show("図面に次の画層・線種がありません。" & vbCr & vbCr & Msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 表スタイルが図面にあるか確認する。無ければ知らせて False。
    ''' </summary>
    Public Function TableStyle_Check(ByVal StyleName As String) As Boolean
        ' Table styles are looked up among the entries of the drawing's "Acad_TableStyle"
        ' dictionary.
        If HasName(Adoc.Dictionaries.Item("Acad_TableStyle"), StyleName) Then Return True
        Form1.TopMost = True
        MessageBox.Show("表スタイル「" & StyleName & "」が図面にありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
    End Function

    ' 集まり（画層・線種・表スタイル）に名前があるか（大文字小文字は区別しない）
    Private Function HasName(ByVal Items As Object, ByVal Name As String) As Boolean
        For Each Item As Object In Items
            ' The comparison ignores case, so "LAYER1" matches "Layer1". The scan stops at the
            ' first match.
            If String.Compare(Item.Name, Name, True) = 0 Then Return True
        Next
        Return False
    End Function

#End Region

End Module
