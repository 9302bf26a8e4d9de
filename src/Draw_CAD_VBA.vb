' Sets up the drawing-settings controls on Form1 and sends drawing and zoom commands to the open
' CAD document Adoc. Draw_set builds DataGridView4, which holds a layer, colour and linetype
' choice for each of eight drawn elements. Moji_set builds DataGridView5, which holds a text style
' for five labels, and resets Combo_TableStyle. Extra_Gaso later swaps in layer, linetype,
' text-style and table-style names read from Adoc, so Draw_set and Moji_set must run first to
' create the rows it writes. CheckBox6 and CheckBox7 gate the two grids through DataGrid4sho and
' Moji_cmbsho, while All_plot and AllGamen turn the form's inputs into CAD output.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing

Module Draw_CAD_VBA

    Public NonNo As String = ""     '非表示点名称
    Public inputText As String = "T-"   'キー入力点名称
    Public Ti As Integer            'インデックス
    Public XyNO As Integer = 1     '登録する点番
    Public inputName As String = "1" '点名称選択
    Public InpuNON As Integer = 0 '点番入力の有無


    ''' <summary>
    ''' コントロールの色を指定
    ''' </summary>
    Public Sub Draw_set()
        ' A Graphics object is created only to read the panel's horizontal DPI and is disposed at
        ' once. k scales every pixel size against a 120 DPI baseline, so at 96 DPI k = 0.8 and the
        ' 230 px layer column becomes 184 px.
        Dim g As Graphics = Form1.Panel2.CreateGraphics()
        Dim k As Double = g.DpiX / 120
        g.Dispose()
        With Form1.DataGridView4
            .AllowUserToResizeRows = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

            '画層セット
            Dim DGVCmbCol As New DataGridViewComboBoxColumn
            DGVCmbCol.Items.Add("現在画層")
            DGVCmbCol.Items.Add("0")
            DGVCmbCol.Items.Add("D-BMK-SRVR")
            DGVCmbCol.Items.Add("D-BMK-HTXT")
            DGVCmbCol.Items.Add("D-BMK-ROW")

            ' The drop-down button is drawn only in the cell being edited, and the other cells
            ' show plain text.
            DGVCmbCol.DisplayStyleForCurrentCellOnly = True
            DGVCmbCol.DataPropertyName = "Column10"
            .Columns.Insert(.Columns("Column10").Index, DGVCmbCol)
            .Columns.Remove("Column10")
            DGVCmbCol.Name = "Column10"

            '色セット
            Dim DGVCmbCol11 As New DataGridViewComboBoxColumn
            DGVCmbCol11.Items.Add("現在色")
            DGVCmbCol11.Items.Add("ByLayer")
            DGVCmbCol11.Items.Add("ByBlock")
            ' Colour choices run from the two placeholders and ByLayer/ByBlock through numbers 1
            ' to 255.
            For i = 1 To 255 Step 1
                ' Colour numbers 1 to 255 are added as strings, as LoadSS restores them, so the
                ' cells compare with "現在色" like the other items.
                DGVCmbCol11.Items.Add(CStr(i))
            Next

            DGVCmbCol11.DisplayStyleForCurrentCellOnly = True
            DGVCmbCol11.DataPropertyName = "Column11"
            .Columns.Insert(.Columns("Column11").Index, DGVCmbCol11)
            .Columns.Remove("Column11")
            DGVCmbCol11.Name = "Column11"

            '線種
            Dim DGVCmbCol12 As New DataGridViewComboBoxColumn
            DGVCmbCol12.Items.Add("現在線種")
            DGVCmbCol12.Items.Add("ByLayer")
            DGVCmbCol12.Items.Add("ByBlock")
            DGVCmbCol12.Items.Add("CONTINUOUS")

            DGVCmbCol12.DisplayStyleForCurrentCellOnly = True
            DGVCmbCol12.DataPropertyName = "Column12"
            .Columns.Insert(.Columns("Column12").Index, DGVCmbCol12)
            .Columns.Remove("Column12")
            DGVCmbCol12.Name = "Column12"

            .Columns(0).HeaderText = "画層"
            .Columns(1).HeaderText = "色"
            .Columns(2).HeaderText = "線種"
            .RowHeadersWidth = 120 * k
            .Columns(0).Width = 230 * k
            .Columns(1).Width = 100 * k
            .Columns(2).Width = 170 * k
            ' Rows(0) must already exist here. The template height set next applies to the rows
            ' that RowCount = 8 adds.
            .Rows(0).Height = 25 * k
            .RowTemplate.Height = 25 * k
            ' Each of the eight rows stands for one kind of drawn element, named by the row
            ' headers below, so row index and meaning are tied together.
            .RowCount = 8
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            Dim col As Integer
            For col = 0 To 2 Step 1
                .Columns(col).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(col).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            Next
            .Rows(0).HeaderCell.Value = "点名称"
            .Rows(1).HeaderCell.Value = "プロット点"
            .Rows(2).HeaderCell.Value = "Z座標値"
            .Rows(3).HeaderCell.Value = "結線"
            .Rows(4).HeaderCell.Value = "一覧表"
            .Rows(5).HeaderCell.Value = "現在使用不可"
            .Rows(6).HeaderCell.Value = "街区名称"
            .Rows(7).HeaderCell.Value = "点間距離"
            ' Each cell starts at its column's first item. A combo cell whose value is not among
            ' the column's Items raises DataError, so these strings must match the placeholder
            ' items exactly.
            For j = 0 To 7 Step 1
                .Item(0, j).Value = "現在画層"
            Next

            For j = 0 To 7 Step 1
                .Item(1, j).Value = "現在色"
            Next

            For j = 0 To 7 Step 1
                .Item(2, j).Value = "現在線種"
            Next
        End With
        ' Checked is set to False and DataGrid4sho is then called directly, so the grid starts
        ' disabled even if the checkbox was already unchecked and no change event fired.
        Form1.CheckBox6.Checked = False
        DataGrid4sho()
    End Sub

    ''' <summary>
    ''' 案内設定のコントロールの表示を切換
    ''' </summary>
    Public Sub DataGrid4sho()
        With Form1.DataGridView4
            ' When the checkbox is on, Color.Empty lets the rows inherit the grid's normal colours
            ' again. When it is off, the grid and Button8 are disabled and shown in beige and
            ' silver.
            If Form1.CheckBox6.Checked = True Then
                .Enabled = True
                .RowsDefaultCellStyle.BackColor = Color.Empty
                .RowsDefaultCellStyle.ForeColor = Color.Empty
                Form1.Button8.Enabled = True
            Else
                .Enabled = False
                .RowsDefaultCellStyle.BackColor = Color.Beige
                .RowsDefaultCellStyle.ForeColor = Color.Silver
                Form1.Button8.Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' 高さ文字のセット
    ''' </summary>
    Public Sub Moji_set()
        Dim g As Graphics = Form1.Panel2.CreateGraphics()
        Dim k As Double = g.DpiX / 120
        g.Dispose()
        With Form1.DataGridView5
            .AllowUserToResizeRows = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

            '文字スタイルセット
            Dim DGVCmbCol13 As New DataGridViewComboBoxColumn
            DGVCmbCol13.Items.Add("現在文字スタイル")
            DGVCmbCol13.Items.Add("Standard")

            DGVCmbCol13.DisplayStyleForCurrentCellOnly = True
            DGVCmbCol13.DataPropertyName = "Column13"
            .Columns.Insert(.Columns("Column13").Index, DGVCmbCol13)
            .Columns.Remove("Column13")
            DGVCmbCol13.Name = "Column13"

            .Columns(0).HeaderText = "文字スタイル"
            .RowHeadersWidth = 120 * k
            .Columns(0).Width = 150 * k
            .Rows(0).Height = 25 * k
            .RowTemplate.Height = 25 * k
            ' Five rows, one for each labelled text item in the headers below. Each starts at the
            ' text-style placeholder.
            .RowCount = 5
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            .Rows(0).HeaderCell.Value = "点名称"
            .Rows(1).HeaderCell.Value = "Z座標値"
            .Rows(2).HeaderCell.Value = "現在使用不可"
            .Rows(3).HeaderCell.Value = "街区名称"
            .Rows(4).HeaderCell.Value = "点間距離"

            For j = 0 To 4 Step 1
                .Item(0, j).Value = "現在文字スタイル"
            Next
        End With
        ' The table-style list is reset to just the placeholder and "Standard", with the
        ' placeholder shown.
        Form1.Combo_TableStyle.Items.Clear()
        Form1.Combo_TableStyle.Items.Add("現在表スタイル")
        Form1.Combo_TableStyle.Items.Add("Standard")
        Form1.Combo_TableStyle.Text = "現在表スタイル"
        Form1.CheckBox7.Checked = False

        Moji_cmbsho()
    End Sub

    ''' <summary>
    ''' 文字設定のコントロールの表示を切換
    ''' </summary>
    Public Sub Moji_cmbsho()
        With Form1.DataGridView5
            ' Mirrors DataGrid4sho for the text-style grid, and Button9 and Combo_TableStyle
            ' follow the same enabled state.
            If Form1.CheckBox7.Checked = True Then
                .Enabled = True
                .RowsDefaultCellStyle.BackColor = Color.Empty
                .RowsDefaultCellStyle.ForeColor = Color.Empty
                Form1.Button9.Enabled = True
                Form1.Combo_TableStyle.Enabled = True
            Else
                .Enabled = False
                .RowsDefaultCellStyle.BackColor = Color.Beige
                .RowsDefaultCellStyle.ForeColor = Color.Silver
                Form1.Button9.Enabled = False
                Form1.Combo_TableStyle.Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' CADより追加情報を取得
    ''' </summary>
    Public Sub Extra_Gaso()
        ' Every CAD access below is late-bound through Adoc, and any exception ends in one error
        ' message. Columns already replaced before a failure stay replaced.
        Try
            Dim g As Graphics = Form1.Panel2.CreateGraphics()
            Dim k As Double = g.DpiX / 120
            g.Dispose()

            With Form1.DataGridView4
                Dim DGVCmbCol As New DataGridViewComboBoxColumn
                DGVCmbCol.Items.Add("現在画層")
                ' Layer names follow the placeholder in the order the document's Layers collection
                ' gives them. Column11 is not rebuilt, so the colour list from Draw_set is kept.
                For Each lay In Adoc.Layers
                    DGVCmbCol.Items.Add(lay.name)
                Next

                DGVCmbCol.DisplayStyleForCurrentCellOnly = True
                DGVCmbCol.DataPropertyName = "Column10"
                .Columns.Insert(.Columns("Column10").Index, DGVCmbCol)
                .Columns.Remove("Column10")
                DGVCmbCol.Name = "Column10"

                '線種
                Dim DGVCmbCol12 As New DataGridViewComboBoxColumn
                DGVCmbCol12.Items.Add("現在線種")
                For Each ltype In Adoc.Linetypes
                    DGVCmbCol12.Items.Add(ltype.Name)
                Next

                DGVCmbCol12.DisplayStyleForCurrentCellOnly = True
                DGVCmbCol12.DataPropertyName = "Column12"
                .Columns.Insert(.Columns("Column12").Index, DGVCmbCol12)
                .Columns.Remove("Column12")
                DGVCmbCol12.Name = "Column12"

                ' Row count and heights are not set here; the eight rows and five rows made by
                ' Draw_set and Moji_set are reused.
                .Columns(0).HeaderText = "画層"
                .Columns(1).HeaderText = "色"
                .Columns(2).HeaderText = "線種"
                .Columns(0).Width = 230 * k
                .Columns(1).Width = 100 * k
                .Columns(2).Width = 170 * k
                For j = 0 To 2 Step 1
                    .Columns(j).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns(j).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(j).DefaultCellStyle.WrapMode = DataGridViewTriState.False
                Next
                ' Every cell is reset to its placeholder, because an earlier choice such as
                ' "D-BMK-SRVR" may not be among the new items. Such a cell would otherwise raise
                ' DataError.
                For j = 0 To 7 Step 1
                    .Item(0, j).Value = "現在画層"
                Next

                For j = 0 To 7 Step 1
                    .Item(1, j).Value = "現在色"
                Next

                For j = 0 To 7 Step 1
                    .Item(2, j).Value = "現在線種"
                Next
            End With
            With Form1.DataGridView5
                Dim DGVCmbCol13 As New DataGridViewComboBoxColumn
                DGVCmbCol13.Items.Add("現在文字スタイル")
                For Each sType In Adoc.TextStyles
                    DGVCmbCol13.Items.Add(sType.Name)
                Next

                DGVCmbCol13.DisplayStyleForCurrentCellOnly = True
                DGVCmbCol13.DataPropertyName = "Column13"
                .Columns.Insert(.Columns("Column13").Index, DGVCmbCol13)
                .Columns.Remove("Column13")
                DGVCmbCol13.Name = "Column13"

                .Columns(0).HeaderText = "文字スタイル"
                .Columns(0).Width = 150 * k
                .Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.False

                For j = 0 To 4 Step 1
                    .Item(0, j).Value = "現在文字スタイル"
                Next
            End With

            ' Table-style names come from the document's "Acad_TableStyle" named dictionary. The
            ' Contains check keeps any name from being listed twice, including one equal to the
            ' placeholder.
            Dim Tablestylelist As Object = Adoc.Dictionaries("Acad_TableStyle")
            Form1.Combo_TableStyle.Items.Clear()
            Form1.Combo_TableStyle.Items.Add("現在表スタイル")
            For Each TS As Object In Tablestylelist
                Dim Tstext As String = TS.Name
                If Not Form1.Combo_TableStyle.Items.Contains(Tstext) Then
                    Form1.Combo_TableStyle.Items.Add(Tstext)
                End If
            Next
            Form1.Combo_TableStyle.Text = "現在表スタイル"

        Catch ex As Exception
            MessageBox.Show("CADより取得に失敗", "CADより取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the Height of the given text-style object in the shared ChkTxtH. The parameter is
    ''' untyped, so the property is resolved at run time.
    ''' </summary>
    Public Sub GetTxtH(TxtStyle)
        ChkTxtH = TxtStyle.Height
    End Sub

    ''' <summary>
    ''' 入力データからCADに作図
    ''' </summary>
    Public Sub All_plot()
        With Form1
            ' Settings are checked only while the settings grid is enabled, and a failed check
            ' stops all plotting.
            If .CheckBox6.Checked = True Then
                If Setting_Check("0,1,2,3") = False Then Exit Sub
            End If

            ' Each radio button is tested on its own, so point, line, text and Z-value plotting
            ' run in that order for every checked button. The first routine that returns False
            ' stops the ones after it.
            If .RadioButton11.Checked = True Then
                If Plot_point() = False Then Exit Sub
            End If
            If .RadioButton7.Checked = True Then
                If Plot_Line() = False Then Exit Sub
            End If
            If .RadioButton13.Checked = True Then
                If Plot_Txt() = False Then Exit Sub
            End If
            If .RadioButton15.Checked = True Then
                If Plot_Ztxt() = False Then Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' CADの画面縮尺を現在地の座標に変更
    ''' </summary>
    Public Sub AllGamen()
        Try
            With Form1
                ' Mode 1 of MaxXYZ supplies the upper corner and mode 2 the lower corner, taken
                ' from columns 3 and 4 of DataGridView1.
                Dim xmax As Double = Module1.MaxXYZ(.DataGridView1, 1, 3)
                Dim ymax As Double = Module1.MaxXYZ(.DataGridView1, 1, 4)
                Dim xmin As Double = Module1.MaxXYZ(.DataGridView1, 2, 3)
                Dim ymin As Double = Module1.MaxXYZ(.DataGridView1, 2, 4)
                Dim F_Flo As Double = Val(.ComboBox1.Text)
                Dim F_txh As Double = Val(.ComboBox3.Text) * F_Flo

                Dim wx, wy, wz As Double
                ' Val reads the leading number and gives 0 for blank or non-numeric text, so an
                ' empty box counts as zero. For example, Val("12.5m") is 12.5.
                wx = Val(.Text_WX.Text)
                wy = Val(.Text_WY.Text)
                wz = Val(.Text_WZ.Text)
                Dim zr, zx, zy, zz As Double
                zr = Val(.Text_ZR.Text)
                zx = Val(.Text_ZX.Text)
                zy = Val(.Text_ZY.Text)
                zz = Val(.Text_ZZ.Text)

                Dim DZ1 As String
                ' The two unit strings, "mm" or "m" from RadioButton3 and RadioButton5, are passed
                ' to mmXY for every converted coordinate.
                If .RadioButton3.Checked Then
                    DZ1 = "mm"
                Else
                    DZ1 = "m"
                End If
                Dim DZ3 As String
                If .RadioButton5.Checked Then
                    DZ3 = "mm"
                Else
                    DZ3 = "m"
                End If
                Dim x1, y1, x2, y2 As Double
                ' RadioButton9 chooses survXY over mathXY. Each corner's X and Y are transformed
                ' separately from the same pair of inputs, then zx and zy are added after the unit
                ' conversion.
                If .RadioButton9.Checked = True Then
                    x1 = mmXY(DZ1, DZ3, survXY(wx, wy, xmax, ymax, zr, "X")) + zx
                    y1 = mmXY(DZ1, DZ3, survXY(wx, wy, xmax, ymax, zr, "Y")) + zy
                    x2 = mmXY(DZ1, DZ3, survXY(wx, wy, xmin, ymin, zr, "X")) + zx
                    y2 = mmXY(DZ1, DZ3, survXY(wx, wy, xmin, ymin, zr, "Y")) + zy
                Else
                    x1 = mmXY(DZ1, DZ3, mathXY(wx, wy, xmax, ymax, zr, "X")) + zx
                    y1 = mmXY(DZ1, DZ3, mathXY(wx, wy, xmax, ymax, zr, "Y")) + zy
                    x2 = mmXY(DZ1, DZ3, mathXY(wx, wy, xmin, ymin, zr, "X")) + zx
                    y2 = mmXY(DZ1, DZ3, mathXY(wx, wy, xmin, ymin, zr, "Y")) + zy
                End If

                ' ZoomWindow takes two three-element Double arrays for the window corners, with Z
                ' fixed at 0 because only the plan extent matters.
                Dim MinP(2) As Double
                Dim MaxP(2) As Double
                MinP(0) = x2
                MinP(1) = y2
                MinP(2) = 0
                MaxP(0) = x1
                MaxP(1) = y1
                MaxP(2) = 0
                Adoc.Application.ZoomWindow(MinP, MaxP)

            End With
        Catch ex As Exception
            MessageBox.Show("画面ZOOM中にエラーが発生しました。", "画面ZOOM作図エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' ErrNo is a shared counter that grows by one for each failed zoom.
            ErrNo += 1
        End Try
    End Sub

End Module
