Imports System.IO

''' <summary>
''' Finds a CAD over COM, either running or newly started, and keeps it and its active drawing in
''' module fields across commands. GetAcad fills AcadApp, ProcName and FileMajorVer.
''' GetActiveDocument then takes Adoc from AcadApp. GetDWGName, Gcad_Send_ESC and Get_Ang_VBA work
''' on that Adoc, so calls must come in that order.
''' </summary>
Module GetAutoVBA
    Public Adoc As Object '-アクティブな図面
    Public ProcName As String = "" '-CADのプログラム名（小文字、拡張子なし）例: acad, bricscad, gcad
    Public FileMajorVer As Integer '-CADのメジャーバージョン
    Dim AcadApp As Object '-CADアプリケーション（コマンド間で保持）

    '-接続を試すCADのProgID（順に試す）
    Dim ProgIDs() As String = {"AutoCAD.Application", "BricscadApp.AcadApplication", "GStarCAD.Application", "nanoCAD.Application"}

    ''' <summary>
    ''' CADアプリケーションを取得する。起動中のCADを先に探し、無ければ起動する。取得できなければメッセージを出してNothing。
    ''' </summary>
    Public Function GetAcad() As Object
        ' 保持しているCADが終了していれば、接続し直す。
        If AcadApp IsNot Nothing Then
            ' Reading FullName here is the liveness check: a closed CAD makes the call throw, and
            ' the stale reference is dropped before searching again.
            Try
                SetAppName()
                Return AcadApp
            Catch ex As Exception
                AcadApp = Nothing
            End Try
        End If

        ' Running instances come first, in ProgIDs order. GetObject throws for a kind that is not
        ' running, and CreateObject below starts one only if none answered.
        For Each progId As String In ProgIDs
            Try
                AcadApp = GetObject(, progId)
            Catch ex As Exception
            End Try
            If AcadApp IsNot Nothing Then Exit For
        Next
        If AcadApp Is Nothing Then
            For Each progId As String In ProgIDs
                Try
                    AcadApp = CreateObject(progId)
                Catch ex As Exception
                End Try
                If AcadApp IsNot Nothing Then Exit For
            Next
        End If

        Try
            ' With AcadApp still Nothing, this call throws too, so the same Catch also covers a
            ' failed search.
            SetAppName()
        Catch ex As Exception
            AcadApp = Nothing
        End Try

        If AcadApp Is Nothing Then
            MsgBox("CADが起動していないか、CADに接続できません。" & vbCrLf & "CADを起動してから再度実行して下さい。", vbOKOnly + vbExclamation, "CAD接続エラー")
        End If
        Return AcadApp
    End Function

    ' ProcName と FileMajorVer をCADのFullNameとVersionから設定する。FullNameは "C:\...\acad.exe" の形。
    Private Sub SetAppName()
        Dim fullName As String = AcadApp.FullName
        ' With no separator LastIndexOfAny gives -1, so +1 keeps the whole string;
        ' "C:\CAD\acad.exe" ends up as "acad".
        fullName = fullName.Substring(fullName.LastIndexOfAny({"\"c, "/"c}) + 1)
        ProcName = LCase(Path.GetFileNameWithoutExtension(fullName))
        ' Val reads only the leading number and Fix drops the fraction, so "24.1s" gives 24; text
        ' that starts with no number gives 0.
        FileMajorVer = CInt(Fix(Val(AcadApp.Version))) '-"24.0" → 24
    End Sub

    ''' <summary>
    ''' アクティブな図面をAdocに設定する。図面が無ければメッセージを出してNothing。
    ''' </summary>
    Public Function GetActiveDocument() As Object
        Try
            Adoc = AcadApp.ActiveDocument
        Catch ex As Exception
            Adoc = Nothing
        End Try
        If Adoc Is Nothing Then
            MsgBox("開いている図面がありません。" & vbCrLf & "図面を開いてから再度実行して下さい。", vbOKOnly + vbExclamation, "図面確認")
        End If
        Return Adoc
    End Function

    ''' <summary>
    ''' アクティブな図面の名前。取得できなければメッセージを出してNothing。
    ''' </summary>
    Public Function GetDWGName() As String
        Try
            Return Adoc.Name
        Catch ex As Exception
            MsgBox("図面名を取得できません。", vbOKOnly + vbExclamation, "図面確認")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 点・角度を指示するためにCADを表示する（最小化されていれば元に戻す）。
    ''' </summary>
    Public Sub ACAD_Activate()
        Try
            AcadApp.Visible = True
            If AcadApp.WindowState = 2 Then AcadApp.WindowState = 1 '-acMin → acNorm
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 図面オブジェクトを解放する。flagがTrueならCADアプリケーションも解放する。
    ''' </summary>
    Public Sub ACAD_Kaiho(ByVal flag As Boolean)
        ' Keeping AcadApp lets the next GetAcad reuse it after its liveness check.
        Adoc = Nothing
        If flag Then AcadApp = Nothing
    End Sub

    ''' <summary>
    ''' gcadの実行中のコマンドをESCで取り消す。
    ''' </summary>
    Public Sub Gcad_Send_ESC()
        ' There is no Try here, so errors from the CAD reach the caller.
        Adoc.SendCommand(Chr(27) & Chr(27))
    End Sub

    ''' <summary>
    ''' CADで指示した角度（ラジアン）。指示を中止したときはDouble.NaN。
    ''' </summary>
    Public Function Get_Ang_VBA() As Double
        Try
            ' With no base point the user picks both points; a cancel becomes NaN, which callers
            ' must test with Double.IsNaN.
            Return Adoc.Utility.GetAngle(, "角度を指示:")
        Catch ex As Exception
            Return Double.NaN
        End Try
    End Function

End Module
