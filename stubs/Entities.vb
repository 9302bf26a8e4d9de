' A stand-in for the CAD, used to run and test VelmeLor on this machine. It is not the CAD.
'
' Model space and its entities (circle, point, 2D and 3D polyline, text, table), with the properties
' and methods of the AutoCAD ActiveX object model that the program calls. Every change writes the
' drawing file; CadStandIn.vb describes the file and each entity's record in it.

Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Model space: the entities in drawing order, and the Add methods that draw them.
''' </summary>
Public Class AcadModelSpace
    Implements IEnumerable

    Private ReadOnly Doc As AcadDocument
    Friend ReadOnly Items As New List(Of AcadEntity)

    Friend Sub New(Doc As AcadDocument)
        Me.Doc = Doc
    End Sub

    Default Public ReadOnly Property Item(Index As Object) As AcadEntity
        Get
            Return Items(CInt(Index))
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.ToList().GetEnumerator()
    End Function

    Public Function AddCircle(Center As Object, Radius As Double) As AcadCircle
        If Radius <= 0 Then Throw New ArgumentException("The radius must be positive.")
        Return Add(New AcadCircle(Doc, Nothing) With {.C = ToPoint(Center), .R = Radius})
    End Function

    Public Function AddPoint(Point As Object) As AcadPoint
        Return Add(New AcadPoint(Doc, Nothing) With {.P = ToPoint(Point)})
    End Function

    ''' <summary>VerticesList: x,y of two or more vertices, in the OCS (here WCS, elevation 0).</summary>
    Public Function AddLightWeightPolyline(VerticesList As Object) As AcadLWPolyline
        Dim Co As Double() = ToDoubles(VerticesList)
        If Co.Length < 4 OrElse Co.Length Mod 2 <> 0 Then Throw New ArgumentException("Invalid argument: x,y of 2 or more vertices are needed.")
        Return Add(New AcadLWPolyline(Doc, Nothing) With {.Co = Co})
    End Function

    ''' <summary>PointsArray: x,y,z of two or more vertices, in WCS.</summary>
    Public Function Add3DPoly(PointsArray As Object) As Acad3DPolyline
        Dim Co As Double() = ToDoubles(PointsArray)
        If Co.Length < 6 OrElse Co.Length Mod 3 <> 0 Then Throw New ArgumentException("Invalid argument: x,y,z of 2 or more vertices are needed.")
        Return Add(New Acad3DPolyline(Doc, Nothing) With {.Co = Co})
    End Function

    ''' <summary>Left-aligned text in the active text style, at rotation 0.</summary>
    Public Function AddText(TextString As String, InsertionPoint As Object, Height As Double) As AcadText
        If Height <= 0 Then Throw New ArgumentException("The height must be positive.")
        Dim P As Double() = ToPoint(InsertionPoint)
        Return Add(New AcadText(Doc, Nothing) With {.Str = TextString, .Ins = P, .AlignPt = P.ToArray(), .H = Height, .Style = Doc.ActiveTextStyle.Name})
    End Function

    ''' <summary>A table of NumRows × NumColumns empty cells, every row RowHeight high, every column ColWidth wide.</summary>
    Public Function AddTable(InsertionPoint As Object, NumRows As Integer, NumColumns As Integer, RowHeight As Double, ColWidth As Double) As AcadTable
        If NumRows < 1 OrElse NumColumns < 1 Then Throw New ArgumentException("A table needs a row and a column.")
        Dim T As New AcadTable(Doc, Nothing) With {.Ins = ToPoint(InsertionPoint)}
        T.Size(NumRows, NumColumns)
        For r As Integer = 0 To NumRows - 1
            T.RowH(r) = RowHeight
        Next
        For c As Integer = 0 To NumColumns - 1
            T.ColW(c) = ColWidth
        Next
        Return Add(T)
    End Function

    Friend Function Add(Of T As AcadEntity)(E As T) As T
        Items.Add(E)
        Doc.Save()
        Return E
    End Function
End Class

''' <summary>
''' What every entity has: handle, layer, colour, linetype, the edits that move it, and its record.
''' </summary>
Public MustInherit Class AcadEntity
    Protected ReadOnly Doc As AcadDocument
    Private LayerName As String
    Private ColorNo As Integer = 256
    Private LtName As String = "ByLayer"
    Private LwNo As Integer = -1
    Private LtScale As Double = 1
    Private Written As String   ' the record as last written; Nothing after a change

    ''' <summary>Handle Nothing: a new entity, with the next handle, on the layer CLAYER names.</summary>
    Friend Sub New(Doc As AcadDocument, Handle As String)
        Me.Doc = Doc
        Me.Handle = If(Handle, Doc.NewHandle())
        LayerName = CStr(Doc.Vars("CLAYER"))
    End Sub

    Public ReadOnly Property Handle As String
    Public MustOverride ReadOnly Property ObjectName As String

    ''' <summary>Must name a layer of the drawing.</summary>
    Public Property Layer As String
        Get
            Return LayerName
        End Get
        Set(value As String)
            LayerName = Doc.Layers.Item(value).Name
            Changed()
        End Set
    End Property

    ''' <summary>Colour index: 0 ByBlock, 1-255, 256 ByLayer.</summary>
    Public Property Color As Integer
        Get
            Return ColorNo
        End Get
        Set(value As Integer)
            ColorNo = value
            Changed()
        End Set
    End Property

    ''' <summary>Must name a linetype of the drawing.</summary>
    Public Property Linetype As String
        Get
            Return LtName
        End Get
        Set(value As String)
            LtName = Doc.Linetypes.Item(value).Name
            Changed()
        End Set
    End Property

    ''' <summary>acLnWtByLayer -1, acLnWtByBlock -2, acLnWtByLwDefault -3, or hundredths of a mm.</summary>
    Public Property Lineweight As Integer
        Get
            Return LwNo
        End Get
        Set(value As Integer)
            LwNo = value
            Changed()
        End Set
    End Property

    Public Property LinetypeScale As Double
        Get
            Return LtScale
        End Get
        Set(value As Double)
            LtScale = value
            Changed()
        End Set
    End Property

    ' Every change of the entity: its record is made again, and the drawing written.
    Protected Sub Changed()
        Written = Nothing
        Doc.Save()
    End Sub

    Public Sub Delete()
        Doc.Remove(Me)
    End Sub

    ''' <summary>Redraws the entity: nothing to do here.</summary>
    Public Sub Update()
    End Sub

    ''' <summary>Applies a 4×4 matrix (rotation, uniform scale and translation) to the entity.</summary>
    Public Sub TransformBy(TransformationMatrix As Object)
        Transform(ToMatrix(TransformationMatrix))
        Changed()
    End Sub

    ''' <summary>Moves the entity by the vector from Point1 to Point2.</summary>
    Public Sub Move(Point1 As Object, Point2 As Object)
        Dim P1 As Double() = ToPoint(Point1), P2 As Double() = ToPoint(Point2)
        Dim M As Double(,) = Geo.Identity()
        For i As Integer = 0 To 2
            M(i, 3) = P2(i) - P1(i)
        Next
        TransformBy(M)
    End Sub

    ''' <summary>Rotates the entity by RotationAngle (radians) about the axis through BasePoint parallel to the UCS Z axis.</summary>
    Public Sub Rotate(BasePoint As Object, RotationAngle As Double)
        TransformBy(Geo.Rotation(ToPoint(BasePoint), Geo.Unit(Geo.Cross(Doc.Vars("UCSXDIR"), Doc.Vars("UCSYDIR"))), RotationAngle))
    End Sub

    Protected MustOverride Sub Transform(M As Double(,))
    ' The type's own Property=value fields of its record, and reading them back (V holds the record's fields).
    Protected MustOverride Sub WriteFields(F As List(Of String))
    Protected MustOverride Sub ReadFields(V As Dictionary(Of String, String))

    Friend Function Record() As String
        If Written IsNot Nothing Then Return Written
        Dim F As New List(Of String) From {"ENTITY", Handle, ObjectName, "Layer=" & LayerName, "Color=" & ColorNo.ToString(Inv),
                                           "Linetype=" & LtName, "Lineweight=" & LwNo.ToString(Inv), "LinetypeScale=" & Num(LtScale)}
        WriteFields(F)
        Written = String.Join(ControlChars.Tab, F)
        Return Written
    End Function

    ''' <summary>The entity of an ENTITY record (F: its tab-separated fields).</summary>
    Friend Shared Function FromRecord(Doc As AcadDocument, F() As String) As AcadEntity
        Dim E As AcadEntity
        Select Case F(2)
            Case "AcDbCircle" : E = New AcadCircle(Doc, F(1))
            Case "AcDbPoint" : E = New AcadPoint(Doc, F(1))
            Case "AcDbPolyline" : E = New AcadLWPolyline(Doc, F(1))
            Case "AcDb3dPolyline" : E = New Acad3DPolyline(Doc, F(1))
            Case "AcDbText" : E = New AcadText(Doc, F(1))
            Case "AcDbTable" : E = New AcadTable(Doc, F(1))
            Case Else : Throw New InvalidDataException("unknown entity type " & F(2))
        End Select
        Dim V As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Field As String In F.Skip(3)
            Dim At As Integer = Field.IndexOf("="c)
            If At < 0 Then Throw New InvalidDataException("Property=value expected: " & Field)
            V(Field.Substring(0, At)) = Field.Substring(At + 1)
        Next
        E.LayerName = Txt(V, "Layer", E.LayerName)
        E.ColorNo = CInt(Dbl(V, "Color", E.ColorNo))
        E.LtName = Txt(V, "Linetype", E.LtName)
        E.LwNo = CInt(Dbl(V, "Lineweight", E.LwNo))
        E.LtScale = Dbl(V, "LinetypeScale", E.LtScale)
        E.ReadFields(V)
        Return E
    End Function

    ' A field's value, or Default when the record has no such field.
    Protected Shared Function Txt(V As Dictionary(Of String, String), Key As String, [Default] As String) As String
        Return If(V.ContainsKey(Key), V(Key), [Default])
    End Function

    Protected Shared Function Dbl(V As Dictionary(Of String, String), Key As String, [Default] As Double) As Double
        Return If(V.ContainsKey(Key), ParseNum(V(Key)), [Default])
    End Function

    Protected Shared Function Nms(V As Dictionary(Of String, String), Key As String, [Default] As Double()) As Double()
        Return If(V.ContainsKey(Key), ParseNums(V(Key)), [Default])
    End Function

    Protected Shared Function Bool(V As Dictionary(Of String, String), Key As String, [Default] As Boolean) As Boolean
        Return If(V.ContainsKey(Key), Boolean.Parse(V(Key)), [Default])
    End Function
End Class

Public Class AcadCircle
    Inherits AcadEntity

    Friend C As Double() = {0, 0, 0}
    Friend R As Double = 1
    Friend Nrm As Double() = {0, 0, 1}

    Friend Sub New(Doc As AcadDocument, Handle As String)
        MyBase.New(Doc, Handle)
    End Sub

    Public Overrides ReadOnly Property ObjectName As String = "AcDbCircle"

    Public ReadOnly Property Center As Object
        Get
            Return C.ToArray()
        End Get
    End Property

    Public ReadOnly Property Radius As Double
        Get
            Return R
        End Get
    End Property

    Public ReadOnly Property Normal As Object
        Get
            Return Nrm.ToArray()
        End Get
    End Property

    Protected Overrides Sub Transform(M As Double(,))
        R *= Geo.Length(Geo.Turn(M, Geo.OcsX(Nrm)))
        Nrm = Geo.Unit(Geo.Turn(M, Nrm))
        C = Geo.Apply(M, C)
    End Sub

    Protected Overrides Sub WriteFields(F As List(Of String))
        F.AddRange({"Center=" & Nums(C), "Radius=" & Num(R), "Normal=" & Nums(Nrm)})
    End Sub

    Protected Overrides Sub ReadFields(V As Dictionary(Of String, String))
        C = ToPoint(Nms(V, "Center", C))
        R = Dbl(V, "Radius", R)
        Nrm = ToPoint(Nms(V, "Normal", Nrm))
    End Sub
End Class

Public Class AcadPoint
    Inherits AcadEntity

    Friend P As Double() = {0, 0, 0}

    Friend Sub New(Doc As AcadDocument, Handle As String)
        MyBase.New(Doc, Handle)
    End Sub

    Public Overrides ReadOnly Property ObjectName As String = "AcDbPoint"

    Public ReadOnly Property Coordinates As Object
        Get
            Return P.ToArray()
        End Get
    End Property

    Protected Overrides Sub Transform(M As Double(,))
        P = Geo.Apply(M, P)
    End Sub

    Protected Overrides Sub WriteFields(F As List(Of String))
        F.Add("Coordinates=" & Nums(P))
    End Sub

    Protected Overrides Sub ReadFields(V As Dictionary(Of String, String))
        P = ToPoint(Nms(V, "Coordinates", P))
    End Sub
End Class

''' <summary>
''' What both polylines share: their vertices and whether they are closed.
''' </summary>
Public MustInherit Class AcadPolyline
    Inherits AcadEntity

    Friend Co As Double() = {}
    Friend IsClosed As Boolean

    Friend Sub New(Doc As AcadDocument, Handle As String)
        MyBase.New(Doc, Handle)
    End Sub

    Public ReadOnly Property Coordinates As Object
        Get
            Return Co.ToArray()
        End Get
    End Property

    Public Property Closed As Boolean
        Get
            Return IsClosed
        End Get
        Set(value As Boolean)
            IsClosed = value
            Changed()
        End Set
    End Property

    Protected Overrides Sub WriteFields(F As List(Of String))
        F.AddRange({"Coordinates=" & Nums(Co), "Closed=" & IsClosed.ToString()})
    End Sub

    Protected Overrides Sub ReadFields(V As Dictionary(Of String, String))
        Co = Nms(V, "Coordinates", Co)
        IsClosed = Bool(V, "Closed", IsClosed)
    End Sub
End Class

''' <summary>
''' A lightweight (2D) polyline: x,y vertices in the OCS of its Normal, at height Elevation.
''' </summary>
Public Class AcadLWPolyline
    Inherits AcadPolyline

    Friend Elev As Double
    Friend Nrm As Double() = {0, 0, 1}

    Friend Sub New(Doc As AcadDocument, Handle As String)
        MyBase.New(Doc, Handle)
    End Sub

    Public Overrides ReadOnly Property ObjectName As String = "AcDbPolyline"

    Public ReadOnly Property Elevation As Double
        Get
            Return Elev
        End Get
    End Property

    Public ReadOnly Property Normal As Object
        Get
            Return Nrm.ToArray()
        End Get
    End Property

    Protected Overrides Sub Transform(M As Double(,))
        Dim N2 As Double() = Geo.Unit(Geo.Turn(M, Nrm))
        Dim Z As Double = Elev
        For i As Integer = 0 To Co.Length - 2 Step 2
            Dim O As Double() = Geo.ToOcs(N2, Geo.Apply(M, Geo.FromOcs(Nrm, {Co(i), Co(i + 1), Elev})))
            Co(i) = O(0)
            Co(i + 1) = O(1)
            Z = O(2)
        Next
        Elev = Z
        Nrm = N2
    End Sub

    Protected Overrides Sub WriteFields(F As List(Of String))
        MyBase.WriteFields(F)
        F.AddRange({"Elevation=" & Num(Elev), "Normal=" & Nums(Nrm)})
    End Sub

    Protected Overrides Sub ReadFields(V As Dictionary(Of String, String))
        MyBase.ReadFields(V)
        Elev = Dbl(V, "Elevation", Elev)
        Nrm = ToPoint(Nms(V, "Normal", Nrm))
    End Sub
End Class

''' <summary>
''' A 3D polyline: x,y,z vertices in WCS.
''' </summary>
Public Class Acad3DPolyline
    Inherits AcadPolyline

    Friend Sub New(Doc As AcadDocument, Handle As String)
        MyBase.New(Doc, Handle)
    End Sub

    Public Overrides ReadOnly Property ObjectName As String = "AcDb3dPolyline"

    Protected Overrides Sub Transform(M As Double(,))
        For i As Integer = 0 To Co.Length - 3 Step 3
            Dim P As Double() = Geo.Apply(M, {Co(i), Co(i + 1), Co(i + 2)})
            Array.Copy(P, 0, Co, i, 3)
        Next
    End Sub
End Class

''' <summary>
''' Single-line text. Without font metrics the stand-in keeps InsertionPoint where it was put and
''' TextAlignmentPoint where it was put; for every Alignment but left, aligned and fit the CAD places
''' the text by TextAlignmentPoint.
''' </summary>
Public Class AcadText
    Inherits AcadEntity

    Friend Str As String = ""
    Friend Ins As Double() = {0, 0, 0}
    Friend AlignPt As Double() = {0, 0, 0}
    Friend Align As Integer
    Friend H As Double = 1
    Friend Rot As Double
    Friend Style As String = "Standard"
    Friend Wf As Double = 1
    Friend Nrm As Double() = {0, 0, 1}

    Friend Sub New(Doc As AcadDocument, Handle As String)
        MyBase.New(Doc, Handle)
    End Sub

    Public Overrides ReadOnly Property ObjectName As String = "AcDbText"

    Public Property TextString As String
        Get
            Return Str
        End Get
        Set(value As String)
            Str = value
            Changed()
        End Set
    End Property

    ''' <summary>WCS; can be set only for left (0), aligned (3) and fit (5) alignment, as in the CAD.</summary>
    Public Property InsertionPoint As Object
        Get
            Return Ins.ToArray()
        End Get
        Set(value As Object)
            If Align <> 0 AndAlso Align <> 3 AndAlso Align <> 5 Then Throw New COMException("InsertionPoint is read-only for this alignment; set TextAlignmentPoint.")
            Ins = ToPoint(value)
            Changed()
        End Set
    End Property

    Public Property TextAlignmentPoint As Object
        Get
            Return AlignPt.ToArray()
        End Get
        Set(value As Object)
            AlignPt = ToPoint(value)
            Changed()
        End Set
    End Property

    ''' <summary>acAlignment: 0 left, 1 center, 2 right, 3 aligned, 4 middle, 5 fit, 6 TL … 14 BR.</summary>
    Public Property Alignment As Integer
        Get
            Return Align
        End Get
        Set(value As Integer)
            Align = value
            Changed()
        End Set
    End Property

    Public Property Height As Double
        Get
            Return H
        End Get
        Set(value As Double)
            H = value
            Changed()
        End Set
    End Property

    ''' <summary>Radians, counterclockwise from the X axis of the text's OCS.</summary>
    Public Property Rotation As Double
        Get
            Return Rot
        End Get
        Set(value As Double)
            Rot = value
            Changed()
        End Set
    End Property

    ''' <summary>Must name a text style of the drawing.</summary>
    Public Property StyleName As String
        Get
            Return Style
        End Get
        Set(value As String)
            Style = Doc.TextStyles.Item(value).Name
            Changed()
        End Set
    End Property

    ''' <summary>The width factor.</summary>
    Public Property ScaleFactor As Double
        Get
            Return Wf
        End Get
        Set(value As Double)
            Wf = value
            Changed()
        End Set
    End Property

    Public ReadOnly Property Normal As Object
        Get
            Return Nrm.ToArray()
        End Get
    End Property

    Protected Overrides Sub Transform(M As Double(,))
        Dim D As Double() = Geo.Turn(M, Geo.FromOcs(Nrm, {Math.Cos(Rot), Math.Sin(Rot), 0}))
        H *= Geo.Length(D)
        Nrm = Geo.Unit(Geo.Turn(M, Nrm))
        Dim O As Double() = Geo.ToOcs(Nrm, D)
        Rot = Math.Atan2(O(1), O(0))
        If Rot < 0 Then Rot += 2 * Math.PI
        Ins = Geo.Apply(M, Ins)
        AlignPt = Geo.Apply(M, AlignPt)
    End Sub

    Protected Overrides Sub WriteFields(F As List(Of String))
        F.AddRange({"TextString=" & Esc(Str), "InsertionPoint=" & Nums(Ins), "TextAlignmentPoint=" & Nums(AlignPt),
                    "Alignment=" & Align.ToString(Inv), "Height=" & Num(H), "Rotation=" & Num(Rot), "StyleName=" & Style,
                    "ScaleFactor=" & Num(Wf), "Normal=" & Nums(Nrm)})
    End Sub

    Protected Overrides Sub ReadFields(V As Dictionary(Of String, String))
        Str = Unesc(Txt(V, "TextString", Str))
        Ins = ToPoint(Nms(V, "InsertionPoint", Ins))
        AlignPt = ToPoint(Nms(V, "TextAlignmentPoint", Ins))
        Align = CInt(Dbl(V, "Alignment", Align))
        H = Dbl(V, "Height", H)
        Rot = Dbl(V, "Rotation", Rot)
        Style = Txt(V, "StyleName", Style)
        Wf = Dbl(V, "ScaleFactor", Wf)
        Nrm = ToPoint(Nms(V, "Normal", Nrm))
    End Sub
End Class

''' <summary>
''' A table: its cells' text and text height, row heights and column widths. Rows and columns are
''' numbered from 0; the table runs from InsertionPoint (its top-left corner) along Direction.
''' </summary>
Public Class AcadTable
    Inherits AcadEntity

    Friend Ins As Double() = {0, 0, 0}
    Friend Dir As Double() = {1, 0, 0}
    Friend Nrm As Double() = {0, 0, 1}
    Friend RowH As Double()
    Friend ColW As Double()
    Friend TextH As Double(,)
    Friend Cells As String(,)
    Friend Style As String = "Standard"
    Friend NoTitle As Boolean

    Friend Sub New(Doc As AcadDocument, Handle As String)
        MyBase.New(Doc, Handle)
        Size(1, 1)
    End Sub

    ' Makes the table Rows × Cols, with empty cells, heights and widths 0.
    Friend Sub Size(Rows As Integer, Cols As Integer)
        ReDim RowH(Rows - 1), ColW(Cols - 1), TextH(Rows - 1, Cols - 1), Cells(Rows - 1, Cols - 1)
    End Sub

    Public Overrides ReadOnly Property ObjectName As String = "AcDbTable"

    Public Property InsertionPoint As Object
        Get
            Return Ins.ToArray()
        End Get
        Set(value As Object)
            Ins = ToPoint(value)
            Changed()
        End Set
    End Property

    Public ReadOnly Property Direction As Object
        Get
            Return Dir.ToArray()
        End Get
    End Property

    Public ReadOnly Property Normal As Object
        Get
            Return Nrm.ToArray()
        End Get
    End Property

    Public ReadOnly Property Rows As Integer
        Get
            Return RowH.Length
        End Get
    End Property

    Public ReadOnly Property Columns As Integer
        Get
            Return ColW.Length
        End Get
    End Property

    ''' <summary>Must name a table style of the drawing (Dictionaries("ACAD_TABLESTYLE")).</summary>
    Public Property StyleName As String
        Get
            Return Style
        End Get
        Set(value As String)
            Style = Doc.TableStyles.Item(value).Name
            Changed()
        End Set
    End Property

    Public Property TitleSuppressed As Boolean
        Get
            Return NoTitle
        End Get
        Set(value As Boolean)
            NoTitle = value
            Changed()
        End Set
    End Property

    Public Sub SetText(row As Integer, col As Integer, pStr As String)
        Cells(row, col) = pStr
        Changed()
    End Sub

    Public Sub SetRowHeight(row As Integer, Height As Double)
        RowH(row) = Height
        Changed()
    End Sub

    Public Sub SetColumnWidth(col As Integer, Width As Double)
        ColW(col) = Width
        Changed()
    End Sub

    Public Sub SetCellTextHeight(row As Integer, col As Integer, TextHeight As Double)
        TextH(row, col) = TextHeight
        Changed()
    End Sub

    Protected Overrides Sub Transform(M As Double(,))
        Dim D As Double() = Geo.Turn(M, Dir)
        Dim S As Double = Geo.Length(D)
        Dir = Geo.Unit(D)
        Nrm = Geo.Unit(Geo.Turn(M, Nrm))
        Ins = Geo.Apply(M, Ins)
        RowH = RowH.Select(Function(X) X * S).ToArray()
        ColW = ColW.Select(Function(X) X * S).ToArray()
        For r As Integer = 0 To Rows - 1
            For c As Integer = 0 To Columns - 1
                TextH(r, c) *= S
            Next
        Next
    End Sub

    Protected Overrides Sub WriteFields(F As List(Of String))
        F.AddRange({"InsertionPoint=" & Nums(Ins), "Direction=" & Nums(Dir), "Normal=" & Nums(Nrm),
                    "Rows=" & Rows.ToString(Inv), "Columns=" & Columns.ToString(Inv), "RowHeights=" & Nums(RowH),
                    "ColumnWidths=" & Nums(ColW), "CellTextHeights=" & Nums(TextH.Cast(Of Double)().ToArray()),
                    "StyleName=" & Style, "TitleSuppressed=" & NoTitle.ToString()})
        For r As Integer = 0 To Rows - 1
            For c As Integer = 0 To Columns - 1
                If Not String.IsNullOrEmpty(Cells(r, c)) Then F.Add("Text(" & r & "," & c & ")=" & Esc(Cells(r, c)))
            Next
        Next
    End Sub

    Protected Overrides Sub ReadFields(V As Dictionary(Of String, String))
        Ins = ToPoint(Nms(V, "InsertionPoint", Ins))
        Dir = ToPoint(Nms(V, "Direction", Dir))
        Nrm = ToPoint(Nms(V, "Normal", Nrm))
        Size(CInt(Dbl(V, "Rows", 1)), CInt(Dbl(V, "Columns", 1)))
        Array.Copy(Nms(V, "RowHeights", RowH), RowH, Rows)
        Array.Copy(Nms(V, "ColumnWidths", ColW), ColW, Columns)
        Dim Hs As Double() = Nms(V, "CellTextHeights", New Double(Rows * Columns - 1) {})
        For r As Integer = 0 To Rows - 1
            For c As Integer = 0 To Columns - 1
                TextH(r, c) = Hs(r * Columns + c)
                Cells(r, c) = Unesc(Txt(V, "Text(" & r & "," & c & ")", ""))
            Next
        Next
        Style = Txt(V, "StyleName", Style)
        NoTitle = Bool(V, "TitleSuppressed", NoTitle)
    End Sub
End Class

''' <summary>
''' Points, vectors and 4×4 matrices (rows of a matrix times a column point, as TransformBy takes them).
''' </summary>
Friend Module Geo
    Friend Function Identity() As Double(,)
        Return New Double(,) {{1, 0, 0, 0}, {0, 1, 0, 0}, {0, 0, 1, 0}, {0, 0, 0, 1}}
    End Function

    ''' <summary>The point P moved by M.</summary>
    Friend Function Apply(M As Double(,), P As Double()) As Double()
        Dim V As Double() = Turn(M, P)
        Return {V(0) + M(0, 3), V(1) + M(1, 3), V(2) + M(2, 3)}
    End Function

    ''' <summary>The vector V turned (and scaled) by M, without its translation.</summary>
    Friend Function Turn(M As Double(,), V As Double()) As Double()
        Return Enumerable.Range(0, 3).Select(Function(i) M(i, 0) * V(0) + M(i, 1) * V(1) + M(i, 2) * V(2)).ToArray()
    End Function

    Friend Function Dot(A As Double(), B As Double()) As Double
        Return A(0) * B(0) + A(1) * B(1) + A(2) * B(2)
    End Function

    Friend Function Cross(A As Double(), B As Double()) As Double()
        Return {A(1) * B(2) - A(2) * B(1), A(2) * B(0) - A(0) * B(2), A(0) * B(1) - A(1) * B(0)}
    End Function

    Friend Function Length(V As Double()) As Double
        Return Math.Sqrt(Dot(V, V))
    End Function

    Friend Function Unit(V As Double()) As Double()
        Dim L As Double = Length(V)
        Return {V(0) / L, V(1) / L, V(2) / L}
    End Function

    ''' <summary>The X axis of the OCS of normal N (the arbitrary axis algorithm); its Y axis is N × X.</summary>
    Friend Function OcsX(N As Double()) As Double()
        If Math.Abs(N(0)) < 1 / 64 AndAlso Math.Abs(N(1)) < 1 / 64 Then Return Unit(Cross({0.0, 1.0, 0.0}, N))
        Return Unit(Cross({0.0, 0.0, 1.0}, N))
    End Function

    ''' <summary>The WCS point of OCS coordinates O.</summary>
    Friend Function FromOcs(N As Double(), O As Double()) As Double()
        Dim X As Double() = OcsX(N), Y As Double() = Cross(N, X)
        Return Enumerable.Range(0, 3).Select(Function(i) O(0) * X(i) + O(1) * Y(i) + O(2) * N(i)).ToArray()
    End Function

    ''' <summary>The OCS coordinates of WCS point W.</summary>
    Friend Function ToOcs(N As Double(), W As Double()) As Double()
        Dim X As Double() = OcsX(N)
        Return {Dot(W, X), Dot(W, Cross(N, X)), Dot(W, N)}
    End Function

    ''' <summary>Rotation by Angle about the unit axis K through point B (right-handed).</summary>
    Friend Function Rotation(B As Double(), K As Double(), Angle As Double) As Double(,)
        Dim c As Double = Math.Cos(Angle), s As Double = Math.Sin(Angle), t As Double = 1 - c
        Dim M As Double(,) = {{t * K(0) * K(0) + c, t * K(0) * K(1) - s * K(2), t * K(0) * K(2) + s * K(1), 0},
                              {t * K(0) * K(1) + s * K(2), t * K(1) * K(1) + c, t * K(1) * K(2) - s * K(0), 0},
                              {t * K(0) * K(2) - s * K(1), t * K(1) * K(2) + s * K(0), t * K(2) * K(2) + c, 0},
                              {0, 0, 0, 1}}
        Dim RB As Double() = Turn(M, B)
        For i As Integer = 0 To 2
            M(i, 3) = B(i) - RB(i)
        Next
        Return M
    End Function
End Module
