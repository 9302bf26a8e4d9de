Imports System.Globalization

''' <summary>
''' The jobs that talk to the CAD, run from the main window's buttons against the CAD stand-in,
''' with the result read from the window or from the stand-in's drawing file.
''' </summary>
<Collection("Form1")>
Public Class CadJobsTests
    ''' <summary>
    ''' Cosine of 30° (about 0.8660), used to build the expected coordinates; the sine of 30° is
    ''' written directly as 0.5.
    ''' </summary>
    Private Shared ReadOnly Cos30 As Double = Math.Cos(Math.PI / 6)

    ''' <summary>
    ''' Parses a comma-separated field such as an entity's Center or Coordinates with the invariant
    ''' culture, so a decimal point is read the same on any machine culture.
    ''' </summary>
    Private Shared Function Pt(text As String) As Double()
        Return text.Split(","c).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' Compares only the first expected.Length values, each to 6 decimal places. An actual field
    ''' with more values, such as a centre that also has Z, still passes when only X and Y are
    ''' expected, but it needs at least that many values.
    ''' </summary>
    Private Shared Sub Near(expected() As Double, actual As String)
        Dim a = Pt(actual)
        For i = 0 To expected.Length - 1
            Assert.Equal(expected(i), a(i), 6)
        Next
    End Sub

    ''' <summary>
    ''' Survey origin (100, 200, 0), CAD origin (1000, 2000, 0), turned 30°, survey and drawing
    ''' in metres, scale 1/500, circles of size 1: point (150, 260) lands at
    ''' (1000 + 60cos30 - 25, 2000 + 30 + 50cos30).
    ''' </summary>
    Private Shared Function PlotForm() As Form1
        Dim f = OpenForm()
        f.RadioButton4.Checked = True
        f.RadioButton6.Checked = True
        f.Text_WX.Text = "100" : f.Text_WY.Text = "200" : f.Text_WZ.Text = "0"
        f.Text_ZX.Text = "1000" : f.Text_ZY.Text = "2000" : f.Text_ZZ.Text = "0"
        f.Text_ZR.Text = "30"
        f.ComboBox1.Text = "500" : f.ComboBox2.Text = "円" : f.ComboBox3.Text = "1"
        ' Point B works out like A: (110, 210) less the origin is (10, 10), and turning that gives
        ' (1000 + 10cos30 - 5, 2000 + 5 + 10cos30). Both keep their own Z, 5 and 7.
        Points(f, "1,A,150,260,5", "2,B,110,210,7")
        Return f
    End Function

    <Fact>
    Sub Plot_AllRowsInSurveyAxesThenZoom()
        Dim f = PlotForm()
        f.RadioButton18.Checked = True
        f.ComboBox4.Text = "右" : f.ComboBox7.Text = "1" : f.ComboBox8.Text = "下" : f.ComboBox11.Text = "1"
        ' Writes a new empty drawing with no picks queued.
        Drawing({})
        ' With no replies queued, any dialog would be cancelled and its text recorded, so the
        ' empty Shown below proves the job raised no message.
        Answer()
        f.Button1.PerformClick()
        Assert.Empty(Shown)
        Dim circles = Entities("AcDbCircle")
        Near({1000 + 60 * Cos30 - 25, 2030 + 50 * Cos30, 5}, circles(0)("Center"))
        Near({1000 + 10 * Cos30 - 5, 2005 + 10 * Cos30, 7}, circles(1)("Center"))
        ' The same 1 × 500 / 1000 = 0.5 drawing units that spaces the texts is the circle's
        ' diameter, so the radius is 0.25.
        Assert.Equal(0.25, Pt(circles(0)("Radius"))(0), 9)
        ' A single 3D polyline joins the checked rows in grid order, carrying each point's Z.
        Dim line = Entities("AcDb3dPolyline").Single()
        Near({1000 + 60 * Cos30 - 25, 2030 + 50 * Cos30, 5, 1000 + 10 * Cos30 - 5, 2005 + 10 * Cos30, 7}, line("Coordinates"))
        ' Texts come in the drawing order checked here: the two names first, then the two Z
        ' values.
        Dim texts = Entities("AcDbText").Select(Function(t) t("TextString")).ToList()
        Assert.Equal({"A", "B"}, texts.Take(2))
        Assert.Equal({5.0, 7.0}, texts.Skip(2).Select(Function(t) Val(t)))
        ' 離れ 1 at 1/500 in a drawing in metres: the name 0.5 right of its point, the Z value 0.5 below.
        Dim c = Pt(circles(0)("Center"))
        Near({c(0) + 0.5, c(1)}, Entities("AcDbText")(0)("TextAlignmentPoint"))
        Near({c(0), c(1) - 0.5}, Entities("AcDbText")(2)("TextAlignmentPoint"))
        ' One ZOOM record is written after the drawing.
        Assert.Single(Records("ZOOM"))
    End Sub

    <Fact>
    Sub Plot_ListedRowsInMathAxesAndMillimetres()
        Dim f = PlotForm()
        f.RadioButton10.Checked = True
        f.RadioButton5.Checked = True
        f.RadioButton2.Checked = True
        ' Only point 2 is drawn with this option set, as the single circle below shows.
        f.TextBox1.Text = "2"
        f.RadioButton14.Checked = True
        f.RadioButton16.Checked = True
        Drawing({})
        f.Button1.PerformClick()
        ' Point 2 is (10, 10) from the origin: turned 30° and taken from m into mm, in 2D.
        Near({1000 + 10000 * (Cos30 - 0.5), 2000 + 10000 * (0.5 + Cos30), 0}, Entities("AcDbCircle").Single()("Center"))
        ' With these options no name or Z text is drawn.
        Assert.Empty(Entities("AcDbText"))
    End Sub

    <Fact>
    Sub Plot_NamesFollowATurnedUcs()
        Dim f = PlotForm()
        f.RadioButton15.Checked = False : f.RadioButton16.Checked = True
        f.ComboBox4.Text = "右"
        f.Check_Txt_Ucs.Checked = True
        ' UCSXDIR along world +Y and UCSYDIR along world -X give a UCS turned 90°
        ' counter-clockwise.
        Drawing({"VAR" & vbTab & "UCSXDIR" & vbTab & "0,1,0", "VAR" & vbTab & "UCSYDIR" & vbTab & "-1,0,0"})
        f.Button1.PerformClick()
        Dim center = Pt(Entities("AcDbCircle")(0)("Center"))
        Dim name = Entities("AcDbText")(0)
        ' The name takes the UCS turn, π/2.
        Assert.Equal(Math.PI / 2, Pt(name("Rotation"))(0), 9)
        Dim at = Pt(name("InsertionPoint"))
        ' Right along the UCS X axis is world +Y, so the name shares the circle's X and sits above
        ' it.
        Assert.Equal(center(0), at(0), 6)
        Assert.True(at(1) > center(1))
    End Sub

    <Fact>
    Sub PickPoints_RegistersTheSurveyCoordinatesOfThePlottedPlaces()
        Dim f = PlotForm()
        f.ComboBox14.Text = "3"
        ' The first pick lands exactly where point A was plotted. The second is at (1005, 2010,
        ' 1), which is (5, 10) from the CAD origin.
        Drawing({}, $"{1000 + 60 * Cos30 - 25},{2030 + 50 * Cos30},5".Replace(" ", ""), "1005,2010,1")
        ' Registration starts at row 2, the first row after the two points.
        f.DataGridView1.CurrentCell = f.DataGridView1.Item(1, 2)
        ' OK to the opening message, then 7 as the first number, K- as the name prefix and 3 as
        ' the first name counter.
        Answer(DialogResult.OK, "7", "K-", "3")
        f.Button2.PerformClick()
        Assert.StartsWith("現在のアクティブな【行】から座標点を登録します。", Shown(0))
        Dim g = f.DataGridView1
        ' The first pick is taken back through the inverse of the plot, recovering A's survey
        ' coordinates 150, 260, 5.
        Assert.Equal({"7", "K-3", "150", "260", "5"}, Enumerable.Range(1, 5).Select(Function(c) CStr(g.Item(c, 2).Value)))
        ' Each further pick goes to the next row with both counters raised by one: 8 and K-4.
        Assert.Equal("8", CStr(g.Item(1, 3).Value))
        Assert.Equal("K-4", CStr(g.Item(2, 3).Value))
        ' Inverse of the turn: survey X = 100 + (-5 × 0.5 + 10cos30) = 100 + 10cos30 - 2.5.
        Assert.Equal(100 + 10 * Cos30 - 2.5, CDbl(g.Item(3, 3).Value), 3)
        ' A circle and a name are drawn at each registered pick.
        Assert.Equal(2, Entities("AcDbCircle").Count)
        Assert.Equal({"K-3", "K-4"}, Entities("AcDbText").Select(Function(t) t("TextString")))
    End Sub

    <Fact>
    Sub CoordinateTable_AtThePickedPoint()
        Dim f = PlotForm()
        ' Three column boxes on and two off give the three columns checked below.
        f.CheckBox1.Checked = True : f.CheckBox2.Checked = True : f.CheckBox3.Checked = True
        f.CheckBox4.Checked = False : f.CheckBox5.Checked = False
        f.ComboBox14.Text = "2"
        ' The single pick is the table's insertion point.
        Drawing({}, "50,60,0")
        f.Button3.PerformClick()
        Dim table = Entities("AcDbTable").Single()
        Near({50, 60, 0}, table("InsertionPoint"))
        ' One header row plus the two point rows.
        Assert.Equal("3", table("Rows"))
        Assert.Equal("3", table("Columns"))
        Assert.Equal({"番号", "点名", "X座標"}, {table("Text(0,0)"), table("Text(0,1)"), table("Text(0,2)")})
        ' B's X of 110 shows as 110.00 with ComboBox14 at 2.
        Assert.Equal({"2", "B", "110.00"}, {table("Text(2,0)"), table("Text(2,1)"), table("Text(2,2)")})
    End Sub

    <Fact>
    Sub BlockAreas_IntoTheBlockGrid()
        Dim f = OpenForm()
        Points(f, "1,A,0,0,0", "2,B,10,0,0", "3,C,10,15,0", "4,D,0,15,0", "5,E,20,0,0")
        Blocks(f, "R|1,2,3,4", "T|2,5,3")
        ' A checked block whose point numbers were never typed is passed over.
        f.DataGridView2.Rows.Add(True, Nothing, "U")
        f.ComboBox20.Text = "2"
        f.Button4.PerformClick()
        ' Block R is the 10 × 15 rectangle of points 1-4: 150. Block T, from (10,0), (20,0) and
        ' (10,15), has base 10 and height 15: 75. The area is written to column 3.
        Assert.Equal(150.0, CDbl(f.DataGridView2.Item(3, 0).Value))
        Assert.Equal(75.0, CDbl(f.DataGridView2.Item(3, 1).Value))
    End Sub

    <Fact>
    Sub BlockPlot_ClosedLineNameAndDistancesPerBlock()
        Dim f = OpenForm()
        f.RadioButton4.Checked = True : f.RadioButton6.Checked = True
        Points(f, "1,A,0,0,0", "2,B,10,0,0", "3,C,10,15,0", "4,D,0,15,0")
        Blocks(f, "R|1,2,3,4")
        ' A point whose name was never typed gets no name.
        f.DataGridView1.Item(2, 3).Value = Nothing
        f.CheckBox11.Checked = True
        f.CheckBox12.Checked = True
        f.CheckBox13.Checked = True
        Drawing({})
        Answer()
        f.Button5.PerformClick()
        Assert.Empty(Shown)
        ' One lightweight polyline per block, closed.
        Dim ring = Entities("AcDbPolyline").Single()
        Assert.Equal("True", ring("Closed"))
        ' Survey axes: X north becomes the drawing's Y.
        Near({0, 0, 0, 10, 15, 10, 15, 0}, ring("Coordinates"))
        Dim texts = Entities("AcDbText").Select(Function(t) t("TextString")).ToList()
        ' The block's name is written as text.
        Assert.Contains("R", texts)
        Assert.Equal({"A", "B", "C"}, texts.Where(Function(t) t Like "[A-D]"))
        ' Each side length of the 10 × 15 ring is written once per side, so 10 and 15 appear twice
        ' each.
        Assert.Equal(2, texts.Where(Function(t) Val(t) = 10).Count())
        Assert.Equal(2, texts.Where(Function(t) Val(t) = 15).Count())
        ' The block's entities are gathered in one GROUP record whose second field is the block
        ' name.
        Assert.Equal("R", Records("GROUP").Single()(1))
        Assert.Single(Records("ZOOM"))
    End Sub

    <Fact>
    Sub BlockTable_HoldsThePointsOfTheCheckedBlocks()
        Dim f = OpenForm()
        Points(f, "1,A,0,0,0", "2,B,10,0,0", "3,C,10,15,0", "4,D,0,15,0", "5,E,20,0,0")
        Blocks(f, "R|1,2,3", "T|2,5")
        f.DataGridView2.Rows.Add(False, "", "U", "", "4")
        Drawing({}, "0,0,0")
        f.Button6.PerformClick()
        Dim table = Entities("AcDbTable").Single()
        ' The header row is skipped, so rows 1 onward hold point numbers.
        Dim numbers = Enumerable.Range(1, CInt(table("Rows")) - 1).Select(Function(r) table($"Text({r},0)"))
        ' R gives 1, 2, 3 and T adds only 5, since 2 is already listed. The unchecked U row's
        ' point 4 is left out.
        Assert.Equal({"1", "2", "3", "5"}, numbers)
    End Sub

    <Fact>
    Sub OriginAndAngle_FromPicksInTheCad()
        Dim f = OpenForm()
        ' One pick for the origin, then two for the direction: (1,1) to (2,2) is 45°.
        Drawing({}, "12.5,-3,4", "1,1,0", "2,2,0")
        f.Button11.PerformClick()
        ' The picked values go into the boxes as written, so -3 stays -3.
        Assert.Equal({"12.5", "-3", "4"}, {f.Text_ZX.Text, f.Text_ZY.Text, f.Text_ZZ.Text})
        f.Button12.PerformClick()
        Assert.Equal("45", f.Text_ZR.Text)
    End Sub

    <Fact>
    Sub ReadLists_LayersLinetypesStylesFromTheCad()
        Dim f = OpenForm()
        Drawing({"LAYER" & vbTab & "境界", "LINETYPE" & vbTab & "DASHED", "TEXTSTYLE" & vbTab & "Mincho" & vbTab & "0",
                 "TABLESTYLE" & vbTab & "Coords"})
        ' CheckBox6 turns on the custom layer grid whose combo columns are filled below.
        f.CheckBox6.Checked = True
        f.TabControl1.SelectedTab = f.TabPage3
        f.Button8.PerformClick()
        ' Each record kind fills its own list: layers and linetypes into DataGridView4's columns,
        ' text styles into DataGridView5, table styles into the combo box.
        Assert.True(DirectCast(f.DataGridView4.Columns("Column10"), DataGridViewComboBoxColumn).Items.Contains("境界"))
        Assert.True(DirectCast(f.DataGridView4.Columns("Column12"), DataGridViewComboBoxColumn).Items.Contains("DASHED"))
        Assert.True(DirectCast(f.DataGridView5.Columns("Column13"), DataGridViewComboBoxColumn).Items.Contains("Mincho"))
        Assert.True(f.Combo_TableStyle.Items.Contains("Coords"))
    End Sub

    <Fact>
    Sub LayerChoice_LayerWithLinetypeAndCurrentColourIsUsedByPlotAndPick()
        Dim f = PlotForm()
        f.RadioButton14.Checked = True : f.RadioButton16.Checked = True : f.RadioButton8.Checked = True
        Drawing({"LAYER" & vbTab & "PTS", "LINETYPE" & vbTab & "DASHED"})
        f.CheckBox6.Checked = True
        ' Column 0 of DataGridView4 holds the layer and column 2 the linetype, as the defaults at
        ' start show.
        f.DataGridView4.Item(0, 1).Value = "PTS"
        f.DataGridView4.Item(2, 1).Value = "DASHED"
        f.Button1.PerformClick()
        ' A fresh pick for the registration that follows the plot.
        File.WriteAllLines(PicksPath, {"5,5,0"})
        Answer(DialogResult.OK, "9", "T-", "1")
        f.Button2.PerformClick()
        ' Two plotted circles plus one picked. Each is on PTS with DASHED and colour 256, the
        ' number that SetColorIndex gives ByLayer.
        Assert.Equal(3, Entities("AcDbCircle").Count)
        Assert.All(Entities("AcDbCircle"), Sub(c) Assert.Equal({"PTS", "DASHED", "256"}, {c("Layer"), c("Linetype"), c("Color")}))
    End Sub

    <Fact>
    Sub ColourChoice_ANumberPickedFromTheListColoursTheLine()
        Dim f = PlotForm()
        f.RadioButton12.Checked = True : f.RadioButton14.Checked = True : f.RadioButton16.Checked = True
        Drawing({})
        f.CheckBox6.Checked = True
        Dim colours = DirectCast(f.DataGridView4.Columns("Column11"), DataGridViewComboBoxColumn).Items
        ' The last entry of the colour list turns out as colour 255 on the line.
        f.DataGridView4.Item(1, 3).Value = colours(colours.Count - 1)
        Answer()
        f.Button1.PerformClick()
        Assert.Empty(Shown)
        Assert.Equal("255", Entities("AcDbPolyline").Single()("Color"))
    End Sub

    <Fact>
    Sub HarmlessMistakes_EndInTheirMessageWithNothingDrawn()
        Dim f = OpenForm()
        Drawing({"LAYER" & vbTab & "PTS", "TEXTSTYLE" & vbTab & "Fixed" & vbTab & "2.5", "ACTIVE" & vbTab & "TEXTSTYLE" & vbTab & "Fixed"})
        ' No replies are queued, so every message below is recorded and cancelled in turn.
        Answer()
        ' Each following step raises exactly one of the six messages asserted below, in the same
        ' order. This first plot has an empty grid.
        f.Button1.PerformClick()
        Points(f, "1,A,150,260,5")
        f.RadioButton2.Checked = True
        f.Button1.PerformClick()
        f.Button4.PerformClick()
        f.CheckBox6.Checked = True
        ' A layer the drawing lacks stops the table job before anything is drawn.
        f.DataGridView4.Item(0, 4).Value = "NOPE"
        f.Button3.PerformClick()
        f.CheckBox6.Checked = False
        f.CheckBox7.Checked = True
        f.Combo_TableStyle.Text = "NoStyle"
        f.Button3.PerformClick()
        f.CheckBox7.Checked = False
        ' The active text style has a fixed height of 2.5 rather than 0, so the plot refuses to
        ' draw names.
        f.RadioButton1.Checked = True
        f.RadioButton12.Checked = True
        f.RadioButton8.Checked = True
        f.Button1.PerformClick()
        Assert.Equal({"プロットするデータが無いか、番号がありません。",
                      "点が何も選択されていません。",
                      "面積計算する街区が選択（チェック）されていません。",
                      "図面に次の画層・線種がありません。" & vbCr & vbCr & "「一覧表」の画層「NOPE」" & vbCrLf,
                      "表スタイル「NoStyle」が図面にありません。",
                      "使用する文字スタイルの高さの規定値が「2.5」です。" & vbCr & vbCr & "「0」以外では点名称は作図されません。"}, Shown)
        Assert.Empty(Entities("AcDbText"))
        Assert.Empty(Entities("AcDbTable"))
    End Sub

    <Fact>
    Sub NoCad_TheUserIsToldAndNothingElseHappens()
        ' Text_ZX is 1000 here, which the last check below expects to be left untouched.
        Dim f = PlotForm()
        ' A drawing the stand-in cannot read keeps it from starting, as when no CAD can be had.
        Drawing({"NOT A RECORD"})
        Answer()
        f.Button1.PerformClick()
        f.Button11.PerformClick()
        ' One connection message per button.
        Assert.Equal(2, Shown.Count)
        Assert.All(Shown, Sub(s) Assert.StartsWith("CADが起動していないか、CADに接続できません。", s))
        ' The drawing file is left exactly as written.
        Assert.Equal({"NOT A RECORD"}, File.ReadAllLines(DrawingPath))
        Assert.Equal("1000", f.Text_ZX.Text)
    End Sub

    <Fact>
    Sub CancelledPicks_LeaveTheBoxesAndGridAsTheyWere()
        Dim f = OpenForm()
        Drawing({})
        ' Text_ZX is set to 7 so that the check below shows it was left untouched.
        f.Text_ZX.Text = "7"
        Answer()
        ' With no picks queued, both picks end without a value and the boxes keep theirs.
        f.Button11.PerformClick()
        f.Button12.PerformClick()
        f.Button3.PerformClick()
        Assert.Equal("7", f.Text_ZX.Text)
        Assert.Equal("0", f.Text_ZR.Text)
        ' Only the table job speaks, about the empty grid; the cancelled picks show nothing.
        Assert.Equal({"プロットするデータが無いか、番号がありません。"}, Shown)
        Assert.Empty(Records("ENTITY"))
        ' After one registration, a second one cancelled at its first box takes no pick.
        File.WriteAllLines(PicksPath, {"5,5,0"})
        ' The trailing OK is still queued for the second press: it accepts that press's opening
        ' message, so the number box after it finds the queue empty and is cancelled.
        Answer(DialogResult.OK, "1", "T-", "1", DialogResult.OK)
        f.Button2.PerformClick()
        Dim rows = f.DataGridView1.Rows.Count
        File.WriteAllLines(PicksPath, {"6,6,0"})
        f.Button2.PerformClick()
        Assert.StartsWith("最初に登録する点番を入力してください。", Shown.Last())
        ' The queued pick is still in the file, so no pick was taken.
        Assert.Equal({"6,6,0"}, File.ReadAllLines(PicksPath))
        Assert.Equal(rows, f.DataGridView1.Rows.Count)
    End Sub
End Class
