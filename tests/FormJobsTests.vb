''' <summary>
''' The jobs of the main window that need no CAD: start, save on exit, grid editing, custom
''' settings, origin from the grid and the draw wait.
''' </summary>
<Collection("Form1")>
Public Class FormJobsTests

    <Fact>
    Sub Start_OpensWithDefaultSettings()
        Dim f = OpenForm()
        ' DataGridView4 and ComboBox17 start disabled until CheckBox6 and CheckBox13 switch them
        ' on.
        Assert.Equal("現在画層", f.DataGridView4.Item(0, 0).Value)
        Assert.Equal("現在線種", f.DataGridView4.Item(2, 7).Value)
        Assert.Equal("現在文字スタイル", f.DataGridView5.Item(0, 4).Value)
        Assert.Equal("現在表スタイル", f.Combo_TableStyle.Text)
        Assert.False(f.DataGridView4.Enabled)
        Assert.False(f.ComboBox17.Enabled)
    End Sub

    <Fact>
    Sub SaveOnExit_SettingsComeBackAtNextStart()
        Dim f = OpenForm()
        ' CheckBox14 has the settings saved on exit; the next test shows that without it nothing
        ' is kept.
        f.CheckBox14.Checked = True
        f.CheckBox6.Checked = True
        f.DataGridView4.Item(0, 1).Value = "0"
        f.DataGridView4.Item(1, 1).Value = "ByLayer"
        f.RadioButton4.Checked = True
        f.Text_WX.Text = "1234.5"
        f.ComboBox5.Text = "右上"
        ' Yes to the save-and-exit message.
        Answer(DialogResult.Yes)
        SaveQ()
        Assert.StartsWith("現在の設定を保存して終了します。", Shown.Single())
        ' The settings file is read as code page 932 (Shift-JIS), one setting per line in
        ' semicolon-separated fields.
        Assert.Contains("Z00;00;CheckBox14;True", File.ReadAllLines(IniPath, Text.Encoding.GetEncoding(932)))

        f = OpenForm(keepIni:=True)
        Assert.True(f.CheckBox6.Checked)
        Assert.True(f.DataGridView4.Enabled)
        Assert.Equal("0", f.DataGridView4.Item(0, 1).Value)
        ' Only the edited row changes; row 2 keeps its default.
        Assert.Equal("現在画層", f.DataGridView4.Item(0, 2).Value)
        Assert.True(f.RadioButton4.Checked)
        Assert.Equal("1234.5", f.Text_WX.Text)
        Assert.Equal("右上", f.ComboBox5.Text)
    End Sub

    <Fact>
    Sub Start_SavedSettingsStayAwayWhenCheckBox14IsOff()
        Dim f = OpenForm()
        f.Text_WX.Text = "99"
        ZumenOut()
        f = OpenForm(keepIni:=True)
        Assert.NotEqual("99", f.Text_WX.Text)
    End Sub

    <Fact>
    Sub GridEditing_CopyPasteInsertAndDeleteRows()
        Dim f = OpenForm()
        Points(f, "1,P1,10,20,1", "2,P2,30,40,2")
        Dim g = f.DataGridView1
        f.ActiveControl = g
        g.ClearSelection()
        g.Item(1, 0).Selected = True
        g.Item(2, 0).Selected = True
        ' The two selected cells of row 0 are copied tab-separated.
        copy_menu()
        Assert.Equal("1" & vbTab & "P1", Clipboard.GetText().TrimEnd())
        g.CurrentCell = g.Item(1, 2)
        Paste_menu_Visible()
        ' Pasting at column 1 of row 2 puts P1 in column 2, keeping the copied layout.
        Assert.Equal("P1", g.Item(2, 2).Value)

        g.CurrentCell = g.Item(1, 1)
        ' A blank row is inserted at the current row, pushing P2 down to row 2.
        Gyoin_menu()
        Assert.Equal("", g.Item(1, 1).Value & "")
        Assert.Equal("P2", g.Item(2, 2).Value)

        g.ClearSelection()
        g.Rows(0).Selected = True
        ' Deleting row 0 moves the blank row up to row 0 and the P2 row, numbered 2, to row 1.
        GyoDele_menu()
        Assert.Equal("", g.Item(1, 0).Value & "")
        Assert.Equal("2", g.Item(1, 1).Value)
    End Sub

    <Fact>
    Sub GridEditing_JoinChecksAndClearing()
        Dim f = OpenForm()
        Points(f, "1,P1,10,20,1", "2,P2,30,40,2", "3,P3,50,60,3")
        Dim g = f.DataGridView1
        f.ActiveControl = g
        Answer(DialogResult.No)
        ' No to the all-rows question unchecks every row, although Points added them all checked.
        Allchek_menu()
        Assert.StartsWith("全てのチェックボックス", Shown.Single())
        Assert.All(Enumerable.Range(0, 3), Sub(i) Assert.False(CBool(g.Item(0, i).Value)))

        g.ClearSelection()
        g.Item(0, 1).Selected = True
        Answer(DialogResult.Yes)
        ' Yes checks only the rows with a selected cell, here row 1.
        Setchek_menu()
        Assert.Equal({False, True, False}, Enumerable.Range(0, 3).Select(Function(i) CBool(g.Item(0, i).Value)))

        g.ClearSelection()
        g.Item(3, 2).Selected = True
        ' Only the selected cell is cleared; the rest of the row stays.
        SetDele_menu()
        Assert.Equal("", g.Item(3, 2).Value & "")
        Assert.Equal("P3", g.Item(2, 2).Value)

        ' The cells are emptied but the three rows remain.
        clear_menu()
        Assert.Equal(3, g.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Assert.Equal("", g.Item(1, 0).Value & "")

        Dele_menu()
        Assert.Equal(0, g.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
    End Sub

    <Fact>
    Sub GridEditing_RefusedOutsideAGrid()
        Dim f = OpenForm()
        f.ActiveControl = f.TextBox1
        Answer()
        copy_menu()
        ' Copying is refused when the active control is not a grid.
        Assert.Equal({"コピー元のセル範囲がアクティブでないか選択されていません。"}, Shown)
    End Sub

    <Fact>
    Sub CustomSettings_CheckBoxesSwitchTheirControls()
        Dim f = OpenForm()
        f.CheckBox6.Checked = True
        Assert.True(f.DataGridView4.Enabled And f.Button8.Enabled)
        f.CheckBox7.Checked = True
        Assert.True(f.DataGridView5.Enabled And f.Combo_TableStyle.Enabled And f.Button9.Enabled)
        f.CheckBox11.Checked = True
        Assert.True(f.ComboBox15.Enabled And f.ComboBox16.Enabled)
        f.CheckBox13.Checked = True
        Assert.True(f.ComboBox17.Enabled And f.ComboBox20.Enabled)
        f.CheckBox6.Checked = False
        f.CheckBox13.Checked = False
        ' Turning a box off disables again the controls it switched on.
        Assert.False(f.DataGridView4.Enabled Or f.Button8.Enabled Or f.ComboBox17.Enabled)
    End Sub

    <Fact>
    Sub OriginFromGrid_SmallestOrLargestOfNumberedRows()
        Dim f = OpenForm()
        Points(f, "1,P1,10,-20,5", "2,P2,30,40,-2")
        ' A row with no number is ignored, so its -99 and 99 never win.
        f.DataGridView1.Rows.Add(False, "", "", "-99", "99", "99")
        Answer(DialogResult.Yes)
        ' Yes takes each column's smallest value: X 10, Y -20, Z -2. No takes the largest: 30, 40,
        ' 5.
        GentenXYZ()
        Assert.Equal({"10", "-20", "-2"}, {f.Text_WX.Text, f.Text_WY.Text, f.Text_WZ.Text})
        Answer(DialogResult.No)
        GentenXYZ()
        Assert.Equal({"30", "40", "5"}, {f.Text_WX.Text, f.Text_WY.Text, f.Text_WZ.Text})
    End Sub

    <Fact>
    Sub DrawWait_BoxSetsTheWait()
        Dim f = OpenForm()
        f.Combo_DrawWait.Text = "250"
        ' Typing in the box sets the wait straight away, with no button.
        Assert.Equal(250, Draw_CAD_VBA.Ti)
    End Sub
End Class
