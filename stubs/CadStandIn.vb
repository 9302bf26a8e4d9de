' A stand-in for the CAD, used to run and test VelmeLor on this machine. It is not the CAD.
'
' VelmeLor keeps no reference to it: CreateObject("AutoCAD.Application") finds AcadApplication below
' when CadStandIn.dll lies beside VelmeLor.exe, and every call creates a new instance. It has the
' few members of the standard AutoCAD ActiveX object model that the program calls, with their names,
' argument order and results, and does their work on a drawing kept in a plain text file. Entities
' are in Entities.vb.
'
' Environment variables:
'   CADSTUB_DRAWING  Path of the drawing file. A new application reads it (where there is no such
'                    file, it starts a new drawing and writes it there), and every change writes the
'                    whole drawing back. Unset: a new drawing kept in memory only. The program keeps
'                    its application object from one command to the next, so it sees a file edited
'                    by hand during a run only after a restart. A line the stand-in can't read makes
'                    the application fail to start, naming the line.
'   CADSTUB_PICKS    Path of the picks file: one picked point a line, "x,y,z" (or "x,y") in WCS,
'                    invariant culture. Each pick of Utility.GetPoint or Utility.GetAngle takes the
'                    first line and writes the file back without it, so separate instances share the
'                    queue. With no line left (or no file), or on a line that is not a point (such as
'                    "cancel"), the pick throws a COMException, as a cancelled pick does.
'
' The drawing file: UTF-8 text, one record a line, fields separated by tabs, the first field the
' record kind. Numbers in invariant culture ("0.5"), points "x,y,z", lists "a,b,c". Blank lines and
' lines starting with # are skipped (and not written back). A new drawing has layer 0, linetypes
' ByLayer, ByBlock and Continuous, text style Standard of height 0 and table style Standard; a file
' without them gets them. The records, in the order they are written:
'   HANDSEED    hex                    handle of the next new entity
'   VAR         name  value            system variables: PDSIZE, PDMODE, CLAYER (the layer new
'                                      entities go on), UCSORG, UCSXDIR, UCSYDIR (the current UCS;
'                                      read-only to SetVariable as in the CAD, so set them here)
'   LAYER       name
'   LINETYPE    name
'   TEXTSTYLE   name  height           height 0 = no fixed height
'   ACTIVE      TEXTSTYLE  name        the active text style (ActiveTextStyle)
'   TABLESTYLE  name                   the entries of Dictionaries("ACAD_TABLESTYLE")
'   UNDO        open  closed           undo marks begun and not yet ended; marks ended so far
'   ZOOM        x,y,z  x,y,z           corners of the last Application.ZoomWindow (none before it)
'   ENTITY      handle  type  Property=value ...   one model-space entity, in drawing order
'   GROUP       name  handle,handle,...
'   SELSET      name  handle,handle,...             a selection set (SelectionSets)
' An entity's properties carry their ActiveX names; in text values \ tab CR LF are written \\ \t \r \n.
'   every type:      Layer  Color (256 ByLayer, 0 ByBlock, 1-255)  Linetype  Lineweight  LinetypeScale
'   AcDbCircle       Center  Radius  Normal
'   AcDbPoint        Coordinates
'   AcDbPolyline     Coordinates (x,y,x,y,... in its OCS)  Closed  Elevation  Normal
'   AcDb3dPolyline   Coordinates (x,y,z,x,y,z,...)  Closed
'   AcDbText         TextString  InsertionPoint  TextAlignmentPoint  Alignment (0 left, 6 TL, 7 TC,
'                    8 TR, 9 ML, 10 MC, 11 MR, 12 BL, 13 BC, 14 BR)  Height  Rotation (radians)
'                    StyleName  ScaleFactor  Normal
'   AcDbTable        InsertionPoint  Direction  Normal  Rows  Columns  RowHeights  ColumnWidths
'                    CellTextHeights (row after row; 0 = not set)  StyleName  TitleSuppressed
'                    Text(row,col) (one field for each cell that has text)
' For example (tabs shown as |):
'   LAYER|D-BMK-SRVR
'   TEXTSTYLE|Fixed|2.5
'   VAR|UCSORG|100,200,0
'   ENTITY|104|AcDbText|Layer=0|Color=256|Linetype=ByLayer|Lineweight=-1|LinetypeScale=1|
'       TextString=T-1|InsertionPoint=1,2,0|TextAlignmentPoint=1,2,0|Alignment=12|Height=2.5|
'       Rotation=0|StyleName=Standard|ScaleFactor=1|Normal=0,0,1          (all on one line)
' A hand-written ENTITY line may leave out properties: they take the values a new entity has.
'
' SendCommand reads its text as the command line does (CR, LF and space are Enter; ESC cancels):
' a system variable's name and then its value (PDSIZE), _UNDO BE and _UNDO E, and _3DPOLY with its
' points ("*x,y,z" in WCS, "x,y,z" in the UCS) ended by an empty Enter, or closed with C. Other
' commands are ignored.

Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The CAD application, with its one drawing.
''' </summary>
<ProgId("AutoCAD.Application")>
Public Class AcadApplication
    Private ReadOnly Doc As AcadDocument

    Public Sub New()
        Doc = New AcadDocument(Me, Environment.GetEnvironmentVariable("CADSTUB_DRAWING"))
    End Sub

    ''' <summary>The program file; its name makes the program's ProcName "acad".</summary>
    Public ReadOnly Property FullName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "acad.exe")
    Public ReadOnly Property Name As String = "AutoCAD"
    Public ReadOnly Property Version As String = "24.0"
    Public Property Visible As Boolean = True
    ''' <summary>acNorm 1, acMin 2, acMax 3</summary>
    Public Property WindowState As Integer = 1

    Public ReadOnly Property ActiveDocument As AcadDocument
        Get
            Return Doc
        End Get
    End Property

    ''' <summary>Keeps the window's corners in the drawing file (ZOOM record).</summary>
    Public Sub ZoomWindow(LowerLeft As Object, UpperRight As Object)
        Doc.Zoom = {ToPoint(LowerLeft), ToPoint(UpperRight)}
        Doc.Save()
    End Sub
End Class

''' <summary>
''' The drawing: its tables, system variables, model space, groups, selection sets and command line.
''' </summary>
Public Class AcadDocument
    Private ReadOnly App As AcadApplication
    Private ReadOnly FilePath As String

    Friend ReadOnly Vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Friend ReadOnly TableStyles As AcadCollection
    Friend ActiveStyleName As String = "Standard"
    Friend NextHandle As Integer = &H100
    Friend UndoOpen As Integer
    Friend UndoClosed As Integer
    Friend Zoom As Double()()

    ' Command line: the command waiting for input ("" at the command prompt), its points so far and
    ' the text typed since the last Enter.
    Private CmdName As String = ""
    Private ReadOnly CmdPoints As New List(Of Double)
    Private ReadOnly Typed As New StringBuilder

    Friend Sub New(App As AcadApplication, FilePath As String)
        Me.App = App
        Me.FilePath = FilePath
        ModelSpace = New AcadModelSpace(Me)
        Layers = New AcadCollection(Me, "Layers", Function(N) New AcadNamed(N))
        Linetypes = New AcadCollection(Me, "Linetypes", Function(N) New AcadNamed(N))
        TextStyles = New AcadCollection(Me, "TextStyles", Function(N) New AcadTextStyle(N, 0))
        TableStyles = New AcadCollection(Me, "ACAD_TABLESTYLE", Function(N) New AcadNamed(N))
        Dictionaries = New AcadCollection(Me, "Dictionaries", Nothing)
        Dictionaries.Items.Add(TableStyles)
        Groups = New AcadCollection(Me, "Groups", Function(N) New AcadGroup(Me, N, New List(Of String)))
        SelectionSets = New AcadCollection(Me, "SelectionSets", Function(N) New AcadSelectionSet(Me, N, New List(Of String)))
        Utility = New AcadUtility(Me)

        Vars("PDSIZE") = 0.0
        Vars("PDMODE") = 0
        Vars("CLAYER") = "0"
        Vars("UCSORG") = New Double() {0, 0, 0}
        Vars("UCSXDIR") = New Double() {1, 0, 0}
        Vars("UCSYDIR") = New Double() {0, 1, 0}

        If FilePath <> "" AndAlso File.Exists(FilePath) Then Load()
        AddMissing(Layers, 0, New AcadNamed("0"))
        AddMissing(Linetypes, 0, New AcadNamed("ByLayer"))
        AddMissing(Linetypes, 1, New AcadNamed("ByBlock"))
        AddMissing(Linetypes, 2, New AcadNamed("Continuous"))
        AddMissing(TextStyles, 0, New AcadTextStyle("Standard", 0))
        AddMissing(TableStyles, 0, New AcadNamed("Standard"))
        If FilePath <> "" AndAlso Not File.Exists(FilePath) Then Save()
    End Sub

    Public ReadOnly Property Application As AcadApplication
        Get
            Return App
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return If(FilePath = "", "Drawing1.dwg", Path.GetFileName(FilePath))
        End Get
    End Property

    Public ReadOnly Property ModelSpace As AcadModelSpace
    Public ReadOnly Property Layers As AcadCollection
    Public ReadOnly Property Linetypes As AcadCollection
    Public ReadOnly Property TextStyles As AcadCollection
    ''' <summary>Holds one dictionary, ACAD_TABLESTYLE, whose entries are the table styles.</summary>
    Public ReadOnly Property Dictionaries As AcadCollection
    Public ReadOnly Property Groups As AcadCollection
    Public ReadOnly Property SelectionSets As AcadCollection
    Public ReadOnly Property Utility As AcadUtility

    Public ReadOnly Property ActiveTextStyle As AcadTextStyle
        Get
            Return TextStyles.Item(ActiveStyleName)
        End Get
    End Property

    Public Function GetVariable(Name As String) As Object
        If Not Vars.ContainsKey(Name) Then Throw New COMException("Error getting system variable " & Name)
        Dim Value As Object = Vars(Name)
        If TypeOf Value Is Double() Then Return DirectCast(Value, Double()).Clone()
        Return Value
    End Function

    Public Sub SetVariable(Name As String, Value As Object)
        If Not Vars.ContainsKey(Name) OrElse Name.ToUpperInvariant().StartsWith("UCS") OrElse Value Is Nothing Then
            Throw New COMException("Error setting system variable " & Name)
        End If
        If TypeOf Vars(Name) Is Double Then
            Vars(Name) = CDbl(Value)
        ElseIf TypeOf Vars(Name) Is Integer Then
            Vars(Name) = CInt(Value)
        Else
            Vars(Name) = Layers.Item(CStr(Value)).Name   ' CLAYER: an existing layer
        End If
        Save()
    End Sub

    Public Sub StartUndoMark()
        UndoOpen += 1
        Save()
    End Sub

    Public Sub EndUndoMark()
        If UndoOpen = 0 Then Return
        UndoOpen -= 1
        UndoClosed += 1
        Save()
    End Sub

    ''' <summary>
    ''' Types Command on the command line: CR, LF and space are Enter, ESC cancels what is pending.
    ''' Input left without an Enter waits for the next call.
    ''' </summary>
    Public Sub SendCommand(Command As String)
        For Each C As Char In Command
            Select Case C
                Case ChrW(27)
                    CmdName = ""
                    CmdPoints.Clear()
                    Typed.Clear()
                Case ControlChars.Cr, ControlChars.Lf, " "c
                    Dim Input As String = Typed.ToString()
                    Typed.Clear()
                    Enter(Input)
                Case Else
                    Typed.Append(C)
            End Select
        Next
    End Sub

    ' One entered input: a command name at the command prompt, otherwise the answer to the command.
    Private Sub Enter(Input As String)
        Dim Word As String = Input.TrimStart("_"c, "."c, "-"c, "'"c).ToUpperInvariant()
        Select Case CmdName
            Case ""
                If Word = "UNDO" OrElse Word = "3DPOLY" OrElse (Vars.ContainsKey(Word) AndAlso Not Word.StartsWith("UCS")) Then CmdName = Word
            Case "UNDO"
                If Word = "BE" OrElse Word = "BEGIN" Then StartUndoMark()
                If Word = "E" OrElse Word = "END" Then EndUndoMark()
                CmdName = ""
            Case "3DPOLY"
                If Input = "" OrElse Word = "C" OrElse Word = "CLOSE" Then
                    If CmdPoints.Count >= 6 Then ModelSpace.Add(New Acad3DPolyline(Me, Nothing) With {.Co = CmdPoints.ToArray(), .IsClosed = (Input <> "")})
                    CmdPoints.Clear()
                    CmdName = ""
                Else
                    Dim P As Double() = CommandPoint(Input)
                    If P IsNot Nothing Then CmdPoints.AddRange(P)
                End If
            Case Else   ' a system variable: an empty Enter keeps its value
                Try
                    If Input <> "" Then SetVariable(CmdName, VarFromText(CmdName, Input))
                Catch ex As Exception
                    ' The command line rejects a value it can't take; SendCommand throws nothing.
                End Try
                CmdName = ""
        End Select
    End Sub

    ' A point typed on the command line: "*x,y,z" in WCS, "x,y,z" or "x,y" in the UCS. Nothing when
    ' the input is not a point.
    Private Function CommandPoint(Input As String) As Double()
        Try
            Dim Wcs As Boolean = Input.StartsWith("*")
            Dim P As Double() = ToPoint(ParseNums(Input.TrimStart("*"c)))
            If Wcs Then Return P
            Dim O As Double() = Vars("UCSORG"), X As Double() = Vars("UCSXDIR"), Y As Double() = Vars("UCSYDIR")
            Dim Z As Double() = Geo.Cross(X, Y)
            Return Enumerable.Range(0, 3).Select(Function(i) O(i) + P(0) * X(i) + P(1) * Y(i) + P(2) * Z(i)).ToArray()
        Catch ex As FormatException
            Return Nothing
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function

    Friend Function NewHandle() As String
        NextHandle += 1
        Return (NextHandle - 1).ToString("X")
    End Function

    Friend Function EntityByHandle(Handle As String) As AcadEntity
        Return ModelSpace.Items.FirstOrDefault(Function(E) E.Handle = Handle)
    End Function

    ' Deletes an entity from model space and from every group and selection set.
    Friend Sub Remove(E As AcadEntity)
        ModelSpace.Items.Remove(E)
        For Each G As AcadGroup In Groups.Items
            G.Members.Remove(E.Handle)
        Next
        For Each S As AcadSelectionSet In SelectionSets.Items
            S.Members.Remove(E.Handle)
        Next
        Save()
    End Sub

    ' The value of system variable Name written as Text, of the variable's own type.
    Private Function VarFromText(Name As String, Text As String) As Object
        If TypeOf Vars(Name) Is Double Then Return ParseNum(Text)
        If TypeOf Vars(Name) Is Integer Then Return CInt(ParseNum(Text))
        If TypeOf Vars(Name) Is Double() Then Return ToPoint(ParseNums(Text))
        Return Text
    End Function

    Private Shared Function VarText(Value As Object) As String
        If TypeOf Value Is Double Then Return Num(Value)
        If TypeOf Value Is Integer Then Return CInt(Value).ToString(Inv)
        If TypeOf Value Is Double() Then Return Nums(Value)
        Return CStr(Value)
    End Function

    Private Shared Sub AddMissing(Coll As AcadCollection, Index As Integer, Item As AcadNamed)
        If Coll.Find(Item.Name) Is Nothing Then Coll.Items.Insert(Math.Min(Index, Coll.Items.Count), Item)
    End Sub

    ''' <summary>Writes the whole drawing to the drawing file (nothing when there is none).</summary>
    Friend Sub Save()
        If FilePath = "" Then Return
        Dim L As New List(Of String) From {"# Drawing of the CAD stand-in; stubs/CadStandIn.vb describes this format."}
        L.Add(Rec("HANDSEED", NextHandle.ToString("X")))
        For Each V In Vars
            L.Add(Rec("VAR", V.Key, VarText(V.Value)))
        Next
        For Each N As AcadNamed In Layers.Items
            L.Add(Rec("LAYER", N.Name))
        Next
        For Each N As AcadNamed In Linetypes.Items
            L.Add(Rec("LINETYPE", N.Name))
        Next
        For Each S As AcadTextStyle In TextStyles.Items
            L.Add(Rec("TEXTSTYLE", S.Name, Num(S.Height)))
        Next
        L.Add(Rec("ACTIVE", "TEXTSTYLE", ActiveStyleName))
        For Each N As AcadNamed In TableStyles.Items
            L.Add(Rec("TABLESTYLE", N.Name))
        Next
        L.Add(Rec("UNDO", UndoOpen.ToString(Inv), UndoClosed.ToString(Inv)))
        If Zoom IsNot Nothing Then L.Add(Rec("ZOOM", Nums(Zoom(0)), Nums(Zoom(1))))
        For Each E As AcadEntity In ModelSpace.Items
            L.Add(E.Record())
        Next
        For Each G As AcadGroup In Groups.Items
            L.Add(Rec("GROUP", G.Name, String.Join(",", G.Members)))
        Next
        For Each S As AcadSelectionSet In SelectionSets.Items
            L.Add(Rec("SELSET", S.Name, String.Join(",", S.Members)))
        Next
        File.WriteAllLines(FilePath, L)
    End Sub

    Private Shared Function Rec(ParamArray Fields() As String) As String
        Return String.Join(ControlChars.Tab, Fields)
    End Function

    ' Reads the drawing file; a line it can't read stops the CAD from starting, naming the line.
    Private Sub Load()
        Dim LineNo As Integer = 0
        For Each Line As String In File.ReadAllLines(FilePath)
            LineNo += 1
            If Line.Trim() = "" OrElse Line.StartsWith("#") Then Continue For
            Dim F() As String = Line.Split(ControlChars.Tab)
            Try
                Select Case F(0).ToUpperInvariant()
                    Case "HANDSEED"
                        NextHandle = Convert.ToInt32(F(1), 16)
                    Case "VAR"
                        If Not Vars.ContainsKey(F(1)) Then Throw New InvalidDataException("no system variable " & F(1))
                        Vars(F(1)) = VarFromText(F(1), F(2))
                    Case "LAYER"
                        Layers.Items.Add(New AcadNamed(F(1)))
                    Case "LINETYPE"
                        Linetypes.Items.Add(New AcadNamed(F(1)))
                    Case "TEXTSTYLE"
                        TextStyles.Items.Add(New AcadTextStyle(F(1), If(F.Length > 2, ParseNum(F(2)), 0)))
                    Case "ACTIVE"
                        If F(1).ToUpperInvariant() <> "TEXTSTYLE" Then Throw New InvalidDataException("ACTIVE TEXTSTYLE expected")
                        ActiveStyleName = F(2)
                    Case "TABLESTYLE"
                        TableStyles.Items.Add(New AcadNamed(F(1)))
                    Case "UNDO"
                        UndoOpen = CInt(F(1))
                        UndoClosed = CInt(F(2))
                    Case "ZOOM"
                        Zoom = {ToPoint(ParseNums(F(1))), ToPoint(ParseNums(F(2)))}
                    Case "ENTITY"
                        ModelSpace.Items.Add(AcadEntity.FromRecord(Me, F))
                    Case "GROUP"
                        Groups.Items.Add(New AcadGroup(Me, F(1), HandleList(F)))
                    Case "SELSET"
                        SelectionSets.Items.Add(New AcadSelectionSet(Me, F(1), HandleList(F)))
                    Case Else
                        Throw New InvalidDataException("unknown record " & F(0))
                End Select
            Catch ex As Exception
                Throw New InvalidDataException(FilePath & " line " & LineNo & ": " & ex.Message, ex)
            End Try
        Next
        For Each E As AcadEntity In ModelSpace.Items
            NextHandle = Math.Max(NextHandle, Convert.ToInt32(E.Handle, 16) + 1)
        Next
    End Sub

    Private Shared Function HandleList(F() As String) As List(Of String)
        If F.Length < 3 OrElse F(2) = "" Then Return New List(Of String)
        Return F(2).Split(","c).ToList()
    End Function
End Class

''' <summary>
''' A named table entry: a layer, a linetype or a table style (and the base of the other named objects).
''' </summary>
Public Class AcadNamed
    Public ReadOnly Property Name As String

    Friend Sub New(Name As String)
        Me.Name = Name
    End Sub
End Class

Public Class AcadTextStyle
    Inherits AcadNamed

    ''' <summary>The fixed text height; 0 when the style has none.</summary>
    Public ReadOnly Property Height As Double

    Friend Sub New(Name As String, Height As Double)
        MyBase.New(Name)
        Me.Height = Height
    End Sub
End Class

''' <summary>
''' A collection of named objects (Layers, Linetypes, TextStyles, Dictionaries, Groups,
''' SelectionSets) or a dictionary (ACAD_TABLESTYLE). Names are matched without regard to case.
''' </summary>
Public Class AcadCollection
    Inherits AcadNamed
    Implements IEnumerable

    Private ReadOnly Doc As AcadDocument
    Private ReadOnly Make As Func(Of String, AcadNamed)
    Friend ReadOnly Items As New List(Of AcadNamed)

    Friend Sub New(Doc As AcadDocument, Name As String, Make As Func(Of String, AcadNamed))
        MyBase.New(Name)
        Me.Doc = Doc
        Me.Make = Make
    End Sub

    ''' <summary>The item of that name, or at that 0-based position; a missing name throws.</summary>
    Default Public ReadOnly Property Item(Index As Object) As AcadNamed
        Get
            If TypeOf Index Is String Then
                Dim Found As AcadNamed = Find(CStr(Index))
                If Found Is Nothing Then Throw New COMException("Key not found: " & CStr(Index))
                Return Found
            End If
            Return Items(CInt(Index))
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    ''' <summary>
    ''' Adds a new item. A name already there gives back that item, except in Groups and
    ''' SelectionSets, where it throws.
    ''' </summary>
    Public Function Add(Name As String) As AcadNamed
        If Make Is Nothing Then Throw New NotSupportedException("The stand-in can't add to " & Me.Name)
        Dim Found As AcadNamed = Find(Name)
        If Found IsNot Nothing Then
            If TypeOf Found Is AcadGroup OrElse TypeOf Found Is AcadSelectionSet Then Throw New COMException("Duplicate record name: " & Name)
            Return Found
        End If
        Dim NewItem As AcadNamed = Make(Name)
        Items.Add(NewItem)
        Doc.Save()
        Return NewItem
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.ToList().GetEnumerator()
    End Function

    Friend Function Find(Name As String) As AcadNamed
        Return Items.FirstOrDefault(Function(N) String.Equals(N.Name, Name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

''' <summary>
''' A group: a named list of entities.
''' </summary>
Public Class AcadGroup
    Inherits AcadNamed

    Private ReadOnly Doc As AcadDocument
    Friend ReadOnly Members As List(Of String)

    Friend Sub New(Doc As AcadDocument, Name As String, Members As List(Of String))
        MyBase.New(Name)
        Me.Doc = Doc
        Me.Members = Members
    End Sub

    ''' <summary>Adds the entities of an array to the group.</summary>
    Public Sub AppendItems(Objects As Object)
        For Each E As AcadEntity In DirectCast(Objects, Array)
            If Not Members.Contains(E.Handle) Then Members.Add(E.Handle)
        Next
        Doc.Save()
    End Sub
End Class

''' <summary>
''' A selection set: a named list of entities.
''' </summary>
Public Class AcadSelectionSet
    Inherits AcadNamed

    Private ReadOnly Doc As AcadDocument
    Friend ReadOnly Members As List(Of String)

    Friend Sub New(Doc As AcadDocument, Name As String, Members As List(Of String))
        MyBase.New(Name)
        Me.Doc = Doc
        Me.Members = Members
    End Sub

    Default Public ReadOnly Property Item(Index As Object) As AcadEntity
        Get
            Return Doc.EntityByHandle(Members(CInt(Index)))
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Members.Count
        End Get
    End Property

    ''' <summary>Empties the set.</summary>
    Public Sub Clear()
        Members.Clear()
        Doc.Save()
    End Sub

    ''' <summary>Adds entities to the set. Only Mode 4, acSelectionSetLast (the last entity drawn), is modelled.</summary>
    Public Sub [Select](Mode As Integer, Optional Point1 As Object = Nothing, Optional Point2 As Object = Nothing,
                        Optional FilterType As Object = Nothing, Optional FilterData As Object = Nothing)
        If Mode <> 4 Then Throw New NotSupportedException("The stand-in selects only with acSelectionSetLast (4).")
        Dim Last As AcadEntity = Doc.ModelSpace.Items.LastOrDefault()
        If Last IsNot Nothing AndAlso Not Members.Contains(Last.Handle) Then Members.Add(Last.Handle)
        Doc.Save()
    End Sub

    ''' <summary>Deletes the set (not its entities).</summary>
    Public Sub Delete()
        Doc.SelectionSets.Items.Remove(Me)
        Doc.Save()
    End Sub
End Class

''' <summary>
''' Picks from the picks file.
''' </summary>
Public Class AcadUtility
    Private ReadOnly Doc As AcadDocument

    Friend Sub New(Doc As AcadDocument)
        Me.Doc = Doc
    End Sub

    ''' <summary>The next picked point, in WCS.</summary>
    Public Function GetPoint(Optional Point As Object = Nothing, Optional Prompt As Object = Nothing) As Object
        Return NextPick()
    End Function

    ''' <summary>
    ''' The angle in radians (0 to 2π, counterclockwise from the UCS X axis, in the UCS XY plane) from
    ''' Point, or from a first pick when Point is not given, to the next pick.
    ''' </summary>
    Public Function GetAngle(Optional Point As Object = Nothing, Optional Prompt As Object = Nothing) As Double
        Dim P1 As Double() = If(Point Is Nothing OrElse TypeOf Point Is Reflection.Missing, NextPick(), ToPoint(Point))
        Dim P2 As Double() = NextPick()
        Dim D As Double() = {P2(0) - P1(0), P2(1) - P1(1), P2(2) - P1(2)}
        Dim A As Double = Math.Atan2(Geo.Dot(D, Doc.Vars("UCSYDIR")), Geo.Dot(D, Doc.Vars("UCSXDIR")))
        Return If(A < 0, A + 2 * Math.PI, A)
    End Function

    ' Takes the first line of the picks file and writes the file back without it.
    Private Function NextPick() As Double()
        Dim PicksPath As String = Environment.GetEnvironmentVariable("CADSTUB_PICKS")
        If String.IsNullOrEmpty(PicksPath) OrElse Not File.Exists(PicksPath) Then Throw Cancelled()
        Dim Lines As List(Of String) = File.ReadAllLines(PicksPath).Where(Function(L) L.Trim() <> "").ToList()
        If Lines.Count = 0 Then Throw Cancelled()
        File.WriteAllLines(PicksPath, Lines.Skip(1))
        Try
            Return ToPoint(ParseNums(Lines(0)))
        Catch ex As Exception
            Throw Cancelled()
        End Try
    End Function

    Private Shared Function Cancelled() As COMException
        Return New COMException("The pick was cancelled (no point left in CADSTUB_PICKS).", &H80020009)
    End Function
End Class

''' <summary>
''' Numbers, points and text as the drawing file and the picks file write them, and the arrays that
''' late-bound calls pass (Double() or Object()).
''' </summary>
Friend Module Values
    Friend ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Friend Function Num(D As Double) As String
        Return D.ToString("R", Inv)
    End Function

    Friend Function Nums(A As Double()) As String
        Return String.Join(",", A.Select(Function(D) Num(D)))
    End Function

    Friend Function ParseNum(S As String) As Double
        Return Double.Parse(S.Trim(), NumberStyles.Float, Inv)
    End Function

    Friend Function ParseNums(S As String) As Double()
        If S.Trim() = "" Then Return New Double() {}
        Return S.Split(","c).Select(Function(T) ParseNum(T)).ToArray()
    End Function

    ''' <summary>The numbers of a one-dimensional array of any element type.</summary>
    Friend Function ToDoubles(O As Object) As Double()
        If Not TypeOf O Is Array Then Throw New ArgumentException("An array of numbers is needed.")
        Dim L As New List(Of Double)
        For Each X As Object In DirectCast(O, Array)
            L.Add(CDbl(X))
        Next
        Return L.ToArray()
    End Function

    ''' <summary>A 3D point from 3 numbers, or from 2 with Z = 0.</summary>
    Friend Function ToPoint(O As Object) As Double()
        Dim D As Double() = ToDoubles(O)
        If D.Length = 2 Then Return {D(0), D(1), 0}
        If D.Length <> 3 Then Throw New ArgumentException("A point needs 3 numbers.")
        Return D
    End Function

    ''' <summary>A 4×4 transformation matrix from a two-dimensional array.</summary>
    Friend Function ToMatrix(O As Object) As Double(,)
        Dim A As Array = DirectCast(O, Array)
        If A.Rank <> 2 OrElse A.GetLength(0) <> 4 OrElse A.GetLength(1) <> 4 Then Throw New ArgumentException("A 4×4 matrix is needed.")
        Dim M(3, 3) As Double
        For i As Integer = 0 To 3
            For j As Integer = 0 To 3
                M(i, j) = CDbl(A.GetValue(A.GetLowerBound(0) + i, A.GetLowerBound(1) + j))
            Next
        Next
        Return M
    End Function

    Friend Function Esc(S As String) As String
        Return S.Replace("\", "\\").Replace(ControlChars.Tab, "\t").Replace(ControlChars.Cr, "\r").Replace(ControlChars.Lf, "\n")
    End Function

    Friend Function Unesc(S As String) As String
        Dim B As New StringBuilder
        Dim i As Integer = 0
        While i < S.Length
            If S(i) = "\"c AndAlso i + 1 < S.Length Then
                i += 1
                Select Case S(i)
                    Case "t"c : B.Append(ControlChars.Tab)
                    Case "r"c : B.Append(ControlChars.Cr)
                    Case "n"c : B.Append(ControlChars.Lf)
                    Case Else : B.Append(S(i))
                End Select
            Else
                B.Append(S(i))
            End If
            i += 1
        End While
        Return B.ToString()
    End Function
End Module
