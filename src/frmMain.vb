' Runs a line-drawing window: a press, drag and release on the panel adds a LineCls in the chosen
' color to the Lines list, and Paint redraws every stored line. During a drag, a white rubber-band
' segment is drawn directly on the panel and erased in the background color. Lines is saved to and
' loaded from .vbd files with BinaryFormatter, and loading goes through a binder limited to five
' type names. Load must create Lines before any paint.
Option Explicit On 

Option Strict On


Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Dim CurFileName As String
    Dim Lines As ArrayList
    ''' <summary>
    ''' StartPoint is the press position, RubberPoint is the last rubber-band end drawn (the next
    ''' MouseMove erases it), and MouseStatus is True only between MouseDown and MouseUp.
    ''' </summary>
    Dim StartPoint As Point
    Dim RubberPoint As Point
    Dim MouseStatus As Boolean
    Dim curCol As Color

    Private Class LineFileBinder
        Inherits SerializationBinder

        ''' <summary>
        ''' Maps each serialized type name to a local type; any name outside the five listed raises
        ''' SerializationException, so Deserialize fails on files that refer to other types.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Select Case typeName
                Case "System.Collections.ArrayList"
                    Return GetType(ArrayList)
                Case "System.Object[]"
                    Return GetType(Object())
                Case "LinesVB.LineCls"
                    Return GetType(LineCls)
                Case "System.Drawing.Point"
                    Return GetType(Point)
                Case "System.Drawing.Color"
                    Return GetType(Color)
            End Select
            Throw New SerializationException(typeName)
        End Function
    End Class

    <STAThread()> _
    Shared Sub Main()
        System.Windows.Forms.Application.Run(New frmMain)
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Lines = New ArrayList()
        panel1.Dock = DockStyle.Fill

        InitDraw()

    End Sub

    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        InitDraw()
    End Sub

    ''' <summary>
    ''' Resets to an empty drawing with Blue checked; changePen then sets curCol to Blue, and
    ''' Refresh clears the panel.
    ''' </summary>
    Private Sub InitDraw()
        Lines.Clear()
        mnuColorRed.Checked = False
        mnuColorGreen.Checked = False
        mnuColorBlue.Checked = True
        MouseStatus = False
        changePen()
        panel1.Refresh()

    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click

        openFileDlg.Filter = "LinesVBデータファイル(*.vbd)|*.vbd|すべて(*.*)|*.*"
        openFileDlg.DefaultExt = "vbd"
        Dim btnResult As DialogResult = openFileDlg.ShowDialog(Me)

        If btnResult = DialogResult.OK Then

            CurFileName = openFileDlg.FileName

            Dim fs As FileStream = File.Open(CurFileName, FileMode.Open)
            Try
                Dim f As BinaryFormatter = New BinaryFormatter()
                f.Binder = New LineFileBinder()
                Dim o As Object = f.Deserialize(fs)
                ' The loaded list replaces the current Lines; Finally closes the stream even if
                ' Deserialize throws.
                Lines = CType(o, ArrayList)
            Finally
                fs.Close()
            End Try
            fs = Nothing

            Me.Text = "LinesVB - " + CurFileName
            panel1.Refresh()

        End If
    End Sub

    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click

        saveFileDlg.Filter = "LinesVBデータファイル(*.vbd)|*.vbd|すべて(*.*)|*.*"
        saveFileDlg.DefaultExt = "vbd"
        Dim btnResult As DialogResult = saveFileDlg.ShowDialog(Me)

        If btnResult = DialogResult.OK Then

            CurFileName = saveFileDlg.FileName

            Dim fs As FileStream = File.Create(CurFileName)
            Dim f As BinaryFormatter = New BinaryFormatter()
            ' Serializes the whole Lines ArrayList, which is the root object mnuFileOpen_Click
            ' casts back to ArrayList.
            f.Serialize(fs, Lines)
            fs.Close()
            fs = Nothing

            Me.Text = "LinesVB - " + CurFileName

        End If
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub


    Private Sub panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel1.MouseDown

        StartPoint = New Point(e.X, e.Y)
        ' Both points start at the press position, so the first MouseMove erase covers only that
        ' point.
        RubberPoint = New Point(e.X, e.Y)

        MouseStatus = True

    End Sub

    Private Sub panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel1.MouseUp

        MouseStatus = False
        ' curCol is recomputed from the checked menu item before the new line takes it; Refresh
        ' then repaints all lines, which wipes the rubber band.
        changePen()
        Dim endPoint As Point = New Point(e.X, e.Y)
        Dim l As LineCls = New LineCls(curCol, StartPoint, endPoint)
        Lines.Add(l)
        panel1.Refresh()

    End Sub

    Private Sub panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panel1.Paint

        Dim g As Graphics = e.Graphics

        Dim ie As IEnumerator = Lines.GetEnumerator

        Dim l As LineCls
        Do While ie.MoveNext
            l = CType(ie.Current, LineCls)
            l.Draw(g)
        Loop

    End Sub

    Private Sub panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel1.MouseMove

        If MouseStatus = False Then
            Exit Sub
        End If

        Dim endPoint As Point = New Point(e.X, e.Y)

        ' Draws straight onto the panel outside Paint: the previous segment is overdrawn in the
        ' background color, then the new one in white. Nothing is stored until MouseUp.
        Using g As Graphics = panel1.CreateGraphics(), erasePen As Pen = New Pen(panel1.BackColor, 1), rubberPen As Pen = New Pen(Color.White, 1)
            g.DrawLine(erasePen, StartPoint, RubberPoint)
            RubberPoint = endPoint
            g.DrawLine(rubberPen, StartPoint, RubberPoint)
        End Using

    End Sub

    Private Sub mnuColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColorBlue.Click, mnuColorGreen.Click, mnuColorRed.Click

        mnuColorBlue.Checked = False
        mnuColorRed.Checked = False
        mnuColorGreen.Checked = False
        ' Only the clicked item stays checked; for example, clicking Green leaves Green alone
        ' checked, so changePen picks Green.
        CType(sender, MenuItem).Checked = True
        changePen()

    End Sub

    Private Sub changePen()
        ' Blue is the fallback; Green is tested last, so if Red and Green were both checked, Green
        ' would win.
        curCol = Color.Blue
        If mnuColorRed.Checked Then curCol = Color.Red
        If mnuColorGreen.Checked Then curCol = Color.Green
        statusBar1.Text = curCol.ToString()
    End Sub


End Class
