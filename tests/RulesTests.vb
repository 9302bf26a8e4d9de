''' <summary>
''' The rules the drawing jobs rest on: coordinate conversions and their inverses, rounding,
''' grid look-ups, colours and the UCS matrices.
''' </summary>
<Collection("Form1")>
Public Class RulesTests

    <Fact>
    Sub Conversions_SurveyAxesSwapThenTurnAndAreTheirOwnInverse()
        ' Origin (100, 200), point X=150 (north), Y=260 (east), turned 30° counter-clockwise.
        Dim x = survXY(100, 200, 150, 260, 30, "X")
        Dim y = survXY(100, 200, 150, 260, 30, "Y")
        ' Survey axes: the offsets are dX = 50 north and dY = 60 east. Drawing x = dY·cos30 -
        ' dX·sin30 and y = dY·sin30 + dX·cos30.
        Assert.Equal(60 * Math.Cos(Math.PI / 6) - 50 * 0.5, x, 9)
        Assert.Equal(60 * 0.5 + 50 * Math.Cos(Math.PI / 6), y, 9)
        ' Applying survXY to its own result with origin 0 gives back the offsets 50 and 60.
        Assert.Equal(50, survXY(0, 0, x, y, 30, "X"), 9)
        Assert.Equal(60, survXY(0, 0, x, y, 30, "Y"), 9)
    End Sub

    <Fact>
    Sub Conversions_MathAxesTurnAndMathXYLoadTurnsBack()
        Dim x = mathXY(100, 200, 150, 260, 30, "X")
        Dim y = mathXY(100, 200, 150, 260, 30, "Y")
        ' Math axes keep the order: x = 50cos30 - 60 × 0.5 and y = 50 × 0.5 + 60cos30.
        Assert.Equal(50 * Math.Cos(Math.PI / 6) - 60 * 0.5, x, 9)
        Assert.Equal(50 * 0.5 + 60 * Math.Cos(Math.PI / 6), y, 9)
        Assert.Equal(50, mathXY_Load(0, 0, x, y, 30, "X"), 9)
        Assert.Equal(60, mathXY_Load(0, 0, x, y, 30, "Y"), 9)
    End Sub

    <Fact>
    Sub Conversions_MetresAndMillimetres()
        ' Metres to millimetres multiplies by 1000, millimetres to metres divides by it, and the
        ' same unit leaves the value as it is.
        Assert.Equal(1500, mmXY("m", "mm", 1.5))
        Assert.Equal(1.5, mmXY("mm", "m", 1500))
        Assert.Equal(1.5, mmXY("m", "m", 1.5))
    End Sub

    <Fact>
    Sub RoundVB_HalfAwayFromZeroForEveryDigitsType()
        ' Halves round away from zero, 2.5 to 3 and -2.5 to -3, and digits work whether given as
        ' an integer, a double or a string.
        Assert.Equal(3.0, RoundVB(2.5, 0))
        Assert.Equal(-3.0, RoundVB(-2.5, 0))
        Assert.Equal(1.01, RoundVB(1.005, 2.0))
        Assert.Equal(10.12345679, RoundVB(10.123456785, "8"))
    End Sub

    <Fact>
    Sub GridLookUps_SearchTextAndMaxXYZ()
        Dim f = OpenForm()
        Points(f, " 7 ,A,5,1,0", "8,B,-3,9,0")
        f.DataGridView1.Rows.Add(False, "", "", "100", "", "")
        ' The number " 7 " is found by "7", so padding around a number does not stop the match.
        Assert.Equal(0, SearchText(f.DataGridView1, "7", 1))
        Assert.Equal(1, SearchText(f.DataGridView1, "8", 1))
        Assert.Equal(-1, SearchText(f.DataGridView1, "9", 1))
        ' The row with no number is left out, so X 100 does not count. Mode 1 gives the largest X,
        ' 5; mode 2 the smallest, -3.
        Assert.Equal(5, MaxXYZ(f.DataGridView1, 1, 3))
        Assert.Equal(-3, MaxXYZ(f.DataGridView1, 2, 3))
    End Sub

    <Fact>
    Sub SetColorIndex_NumbersByLayerAndByBlock()
        ' ByLayer is 256, ByBlock 0, and digits are read as the number.
        Assert.Equal(256, SetColorIndex("ByLayer"))
        Assert.Equal(0, SetColorIndex("ByBlock"))
        Assert.Equal(5, SetColorIndex("5"))
    End Sub

    <Fact>
    Sub UcsMatrices_FromTheDrawingAndTheirInverse()
        Drawing({"VAR" & vbTab & "UCSORG" & vbTab & "10,20,0", "VAR" & vbTab & "UCSXDIR" & vbTab & "0,1,0",
                 "VAR" & vbTab & "UCSYDIR" & vbTab & "-1,0,0"})
        GetAcad()
        GetActiveDocument()
        Dim u = MyGetUcsMatrix()
        ' Column 0 is the UCS X axis (0, 1, 0) and row 0 of column 3 holds the origin's X, 10.
        Assert.Equal({0.0, 1.0, 0.0, 10.0}, {u(0, 0), u(1, 0), u(2, 0), u(0, 3)})
        Assert.Equal(1.0, u(2, 2))
        Dim inv = MyGetInvUcsMatrix()
        Dim product(3, 3) As Double
        For i = 0 To 3
            For j = 0 To 3
                For k = 0 To 3
                    product(i, j) += u(i, k) * inv(k, j)
                Next
            Next
        Next
        ' The matrix times its inverse gives the WCS identity.
        Assert.True(EqMatrix_4to4(product, MyGetWcsMatrix()))
        ' A turned UCS differs from the WCS matrix.
        Assert.False(EqMatrix_4to4(u, MyGetWcsMatrix()))
    End Sub
End Class
