''' <summary>
''' Numeric helpers: mm/m conversion, rotating points about an origin in math or survey (X north, Y
''' east) axes, rounding half away from zero, searching and ranging DataGridView columns, and
''' distance and shoelace area terms. None of them keeps state.
''' </summary>
Module Module1

    ''' <summary>
    ''' 長さの単位換算（"mm" / "m"）。例: mmXY("m", "mm", 1.5) = 1500
    ''' </summary>
    Public Function mmXY(ByVal fromUnit As String, ByVal toUnit As String, ByVal value As Double) As Double
        ' Anything other than "m" counts as mm, so mmXY("mm", "m", 2500) = 2.5.
        If fromUnit = toUnit Then Return value
        If fromUnit = "m" Then Return value * 1000 '-m → mm
        Return value / 1000 '-mm → m
    End Function

    ''' <summary>
    ''' 測量座標系（X:北、Y:東）。原点(ox, oy)からの差のXとYを入れ替え、angle度だけ左回りに回した値。
    ''' 入替えと回転は鏡映なので、この関数はそれ自身が逆変換になる（作図→取得の両方に使う）。
    ''' </summary>
    Public Function survXY(ByVal ox As Double, ByVal oy As Double, ByVal x As Double, ByVal y As Double, ByVal angle As Double, ByVal xy As String) As Double
        ' Swapping both origin and point turns north into math Y: survXY(0, 0, 10, 0, 0, "Y")
        ' gives 10.
        Return mathXY(oy, ox, y, x, angle, xy)
    End Function

    ''' <summary>
    ''' 数学座標系。原点(ox, oy)からの差をangle度だけ左回りに回した値。
    ''' </summary>
    Public Function mathXY(ByVal ox As Double, ByVal oy As Double, ByVal x As Double, ByVal y As Double, ByVal angle As Double, ByVal xy As String) As Double
        ' mathXY(0, 0, 1, 0, 90, "X") gives about 6e-17 rather than 0, and "Y" gives 1; the origin
        ' is not added back to either.
        Dim r As Double = angle * Math.PI / 180
        Dim dx As Double = x - ox
        Dim dy As Double = y - oy
        ' Any other xy, lowercase "x" included, gives the Y component.
        If xy = "X" Then
            Return dx * Math.Cos(r) - dy * Math.Sin(r)
        Else
            Return dx * Math.Sin(r) + dy * Math.Cos(r)
        End If
    End Function

    ''' <summary>
    ''' mathXYの逆変換。原点(ox, oy)からの差をangle度だけ右回りに回した値。
    ''' </summary>
    Public Function mathXY_Load(ByVal ox As Double, ByVal oy As Double, ByVal x As Double, ByVal y As Double, ByVal angle As Double, ByVal xy As String) As Double
        ' mathXY_Load(0, 0, 0, 1, 90, "X") gives 1 and "Y" gives about 0, undoing that example.
        Return mathXY(ox, oy, x, y, -angle, xy)
    End Function

    ''' <summary>
    ''' 四捨五入（0から遠い方へ）。例: RoundVB(2.5, 0) = 3、RoundVB(-2.5, 0) = -3、RoundVB(1.005, 2) = 1.01
    ''' </summary>
    Public Function RoundVB(ByVal value As Double, ByVal digits As Integer) As Double
        ' Decimalに直してから丸めるので、1.005のように2進数で表せない値も見た目どおりに丸まる。
        Return CDbl(Math.Round(CDec(value), digits, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' 指定列の値（前後の空白を除く）がtextと一致する最初の行番号。無ければ-1。
    ''' </summary>
    Public Function SearchText(ByVal grid As DataGridView, ByVal text As String, ByVal column As Integer) As Integer
        For i As Integer = 0 To grid.Rows.Count - 1
            ' Only the cell is trimmed, not text; an empty cell reads as "", so searching for ""
            ' finds the first blank one.
            If Trim(CStr(grid.Item(column, i).Value)) = text Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' 点番号（1列目）のある行について、指定列の最大値（mode = 1）または最小値（mode = 2）。
    ''' </summary>
    Public Function MaxXYZ(ByVal grid As DataGridView, ByVal mode As Integer, ByVal column As Integer) As Double
        Dim result As Double = 0
        Dim first As Boolean = True
        For i As Integer = 0 To grid.Rows.Count - 1
            If Trim(CStr(grid.Item(1, i).Value)) <> "" Then
                Dim v As Double = Val(grid.Item(column, i).Value)
                ' The first flag seeds the result, so all-negative columns work, and no point rows
                ' give 0. Values 5, -2, 8 give 8 in mode 1 and -2 in mode 2; other modes keep the
                ' first value.
                If first OrElse (mode = 1 AndAlso v > result) OrElse (mode = 2 AndAlso v < result) Then
                    result = v
                    first = False
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' 2点間の平面距離
    ''' </summary>
    Public Function Dist(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' Dist(0, 0, 3, 4) = 5.
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    ''' <summary>
    ''' 2点間の空間距離
    ''' </summary>
    Public Function Dist3D(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double) As Double
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2)
    End Function

    ''' <summary>
    ''' 座標法（靴ひも公式）の1辺分の項。閉じた外周で合計し、Abs(合計) / 2 が面積。
    ''' </summary>
    Public Function Area(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' Unit square (0,0),(1,0),(1,1),(0,1): the terms 0, 1, 1, 0 sum to 2, giving area 1; the
        ' sum is positive when the points run counterclockwise.
        Return x1 * y2 - x2 * y1
    End Function

End Module
