Imports System.Reflection

''' <summary>
''' The tests' shared steps: the main window opened as the program opens it, the CAD stand-in's
''' drawing and picks files, and the answers to the program's message and input boxes.
''' </summary>
Module TestKit
    Public ReadOnly IniPath As String = Path.Combine(Application.StartupPath, "MK_plotxy.ini")
    Public ReadOnly DrawingPath As String = Path.Combine(Path.GetTempPath(), "velmelor-test-drawing.txt")
    Public ReadOnly PicksPath As String = Path.Combine(Path.GetTempPath(), "velmelor-test-picks.txt")

    ''' <summary>The texts of the dialogs met since the last Answer, in order.</summary>
    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly Replies As New Queue(Of Object)
    Private Answerer As Timer

    ''' <summary>
    ''' Closes the window left by the last test and opens a new one through the default instance,
    ''' so that its Load runs as at start. The saved settings go first unless kept.
    ''' </summary>
    Function OpenForm(Optional keepIni As Boolean = False) As Form1
        My.MyProject.Forms.Form1 = Nothing
        If Not keepIni Then File.Delete(IniPath)
        Dim f As Form1 = My.MyProject.Forms.Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Rows of DataGridView1, each "number,name,X,Y,Z", checked for joining.</summary>
    Sub Points(f As Form1, ParamArray rows() As String)
        For Each r In rows
            Dim v = r.Split(","c)
            f.DataGridView1.Rows.Add(True, v(0), v(1), v(2), v(3), v(4))
        Next
    End Sub

    ''' <summary>Rows of DataGridView2, each "name|numbers", checked.</summary>
    Sub Blocks(f As Form1, ParamArray rows() As String)
        For Each r In rows
            Dim v = r.Split("|"c)
            Dim i = f.DataGridView2.Rows.Add()
            f.DataGridView2.Item(0, i).Value = True
            f.DataGridView2.Item(2, i).Value = v(0)
            f.DataGridView2.Item(4, i).Value = v(1)
        Next
    End Sub

    ''' <summary>
    ''' A drawing file holding the given records (none: a new drawing), the picks to come, and a
    ''' CAD connection made anew, as when the user starts the CAD with that drawing.
    ''' </summary>
    Sub Drawing(records() As String, ParamArray picks() As String)
        File.WriteAllLines(DrawingPath, records)
        File.WriteAllLines(PicksPath, picks)
        Environment.SetEnvironmentVariable("CADSTUB_DRAWING", DrawingPath)
        Environment.SetEnvironmentVariable("CADSTUB_PICKS", PicksPath)
        GetAutoVBA.ACAD_Kaiho(True)
    End Sub

    ''' <summary>The drawing file's records of one kind, each split into its fields.</summary>
    Function Records(kind As String) As List(Of String())
        Return File.ReadAllLines(DrawingPath).Select(Function(l) l.Split(vbTab(0))).
            Where(Function(v) v(0) = kind).ToList()
    End Function

    ''' <summary>The drawing's entities of one type in drawing order, each its Property=value fields.</summary>
    Function Entities(type As String) As List(Of Dictionary(Of String, String))
        Return Records("ENTITY").Where(Function(v) v(2) = type).Select(
            Function(v) v.Skip(3).ToDictionary(Function(p) p.Split("="c)(0), Function(p) p.Substring(p.IndexOf("="c) + 1))).ToList()
    End Function

    ''' <summary>
    ''' Answers the next dialogs in order: a DialogResult closes a message box with it, a String
    ''' is typed into an input box before OK. A dialog beyond them is cancelled.
    ''' </summary>
    Sub Answer(ParamArray answers() As Object)
        Shown.Clear()
        Replies.Clear()
        For Each a In answers
            Replies.Enqueue(a)
        Next
        If Answerer Is Nothing Then
            Answerer = New Timer With {.Interval = 50}
            AddHandler Answerer.Tick, AddressOf CloseDialogs
            Answerer.Start()
        End If
    End Sub

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal).ToList()
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Shown.Add(If(text IsNot Nothing, CStr(text.GetValue(f)), f.Controls.OfType(Of Label).First().Text))
            Dim reply As Object = If(Replies.Count > 0, Replies.Dequeue(), DialogResult.Cancel)
            If TypeOf reply Is String Then
                f.Controls.OfType(Of TextBox).First().Text = reply
                reply = DialogResult.OK
            End If
            f.DialogResult = reply
        Next
    End Sub
End Module
