''' <summary>
''' Each test drives a shown frmMain, built as Sub Main builds it. They stay in one class so that
''' no two forms run at once.
''' </summary>
Public Class FrmMainTests

    ''' <summary>
    ''' Pumps pending messages once after Show so the form and its controls are created and laid out
    ''' before a test drives them.
    ''' </summary>
    Private Shared Function ShowMain() As frmMain
        Dim f As frmMain = New frmMain()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function LinesOf(ByVal f As frmMain) As ArrayList
        ' Reads the form's private Lines field by reflection and returns that very list object, so
        ' tests can check with Assert.Same whether an action swapped the list or kept it.
        Return CType(GetType(frmMain).GetField("Lines", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ArrayList)
    End Function

    Private Shared Sub DrawLine(ByVal f As frmMain, ByVal p1 As Point, ByVal p2 As Point)
        For Each e As (name As String, pt As Point) In {("OnMouseDown", p1), ("OnMouseUp", p2)}
            ' Calls Control's protected OnMouseDown and OnMouseUp on panel1, raising the panel's
            ' events as if the left button were pressed at p1 and released at p2, with one click
            ' and zero wheel delta.
            GetType(Control).GetMethod(e.name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.panel1, New Object() {New MouseEventArgs(MouseButtons.Left, 1, e.pt.X, e.pt.Y, 0)})
        Next
    End Sub

    Private Shared Sub AssertColor(ByVal f As frmMain, ByVal item As MenuItem, ByVal status As String)
        For Each m As MenuItem In f.mnuColor.MenuItems
            ' Each color item must be checked exactly when it is the expected one, so exactly one
            ' item ends up checked.
            Assert.Equal(m Is item, m.Checked)
        Next
        Assert.Equal(status, f.statusBar1.Text)
    End Sub

    ''' <summary>
    ''' Under Mono a file dialog is a form of its own: the timer ticks inside its modal loop and
    ''' presses its accept button, or closes it to cancel.
    ''' </summary>
    Private Shared Sub AnswerDialog(ByVal accept As Boolean)
        Dim t As Timer = New Timer()
        t.Interval = 100
        ' Every 100 ms the handler looks for the first open form that is not frmMain, treats it as
        ' the dialog, stops the timer and answers it once.
        AddHandler t.Tick, Sub()
                               For Each dlg As Form In Application.OpenForms
                                   If Not TypeOf dlg Is frmMain Then
                                       t.Stop()
                                       ' Pressing AcceptButton confirms the file name already set
                                       ' on the dialog, while Close dismisses it as a cancel.
                                       If accept Then dlg.AcceptButton.PerformClick() Else dlg.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    Private Shared Sub OpenFile(ByVal f As frmMain, ByVal path As String, Optional ByVal accept As Boolean = True)
        f.openFileDlg.FileName = path
        ' The timer is armed before the click because the click blocks inside the dialog's modal
        ' loop until the timer answers it.
        AnswerDialog(accept)
        f.mnuFileOpen.PerformClick()
    End Sub

    Private Shared Function TempVbd() As String
        ' A new GUID for each name keeps files from separate tests or runs from colliding.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".vbd")
    End Function

    <Fact()>
    Public Sub StartsEmptyInBlue()
        Using f As frmMain = ShowMain()
            AssertColor(f, f.mnuColorBlue, "Color [Blue]")
            Assert.Empty(LinesOf(f))
        End Using
    End Sub

    <Fact()>
    Public Sub MouseDrawsAndPaintsLine()
        Using f As frmMain = ShowMain()
            DrawLine(f, New Point(10, 20), New Point(110, 20))
            Dim l As LineCls = CType(Assert.Single(LinesOf(f)), LineCls)
            Assert.Equal((New Point(10, 20), New Point(110, 20), Color.Blue), (l.pt1, l.pt2, l.lineColor))
            Using b As Bitmap = New Bitmap(f.panel1.Width, f.panel1.Height)
                f.panel1.DrawToBitmap(b, New Rectangle(0, 0, b.Width, b.Height))
                ' Pixel (60, 20) is the midpoint of the line from (10, 20) to (110, 20), since (10
                ' + 110) / 2 = 60.
                Assert.Equal(Color.Blue.ToArgb(), b.GetPixel(60, 20).ToArgb())
            End Using
        End Using
    End Sub

    <Fact()>
    Public Sub ColorMenuPicksColorOfNextLine()
        Using f As frmMain = ShowMain()
            For Each c As (item As MenuItem, col As Color, status As String) In {(f.mnuColorRed, Color.Red, "Color [Red]"), (f.mnuColorGreen, Color.Green, "Color [Green]")}
                c.item.PerformClick()
                AssertColor(f, c.item, c.status)
                DrawLine(f, New Point(5, 5), New Point(50, 40))
                ' Only the most recently drawn line must carry the color just picked.
                Assert.Equal(c.col, CType(LinesOf(f)(LinesOf(f).Count - 1), LineCls).lineColor)
            Next
        End Using
    End Sub

    <Fact()>
    Public Sub NewClearsDrawingAndColor()
        Using f As frmMain = ShowMain()
            DrawLine(f, New Point(5, 5), New Point(50, 40))
            f.mnuColorRed.PerformClick()
            f.mnuFileNew.PerformClick()
            Assert.Empty(LinesOf(f))
            AssertColor(f, f.mnuColorBlue, "Color [Blue]")
        End Using
    End Sub

    <Fact()>
    Public Sub SavedDrawingOpensAgainAndCancelKeepsIt()
        Dim file As String = TempVbd()
        ' Projects each line to a (pt1, pt2, color) tuple so that lists read back from the file
        ' compare by value rather than by instance.
        Dim key As Func(Of Object, (Point, Point, Color)) = Function(o) (CType(o, LineCls).pt1, CType(o, LineCls).pt2, CType(o, LineCls).lineColor)
        Using f As frmMain = ShowMain()
            DrawLine(f, New Point(10, 20), New Point(110, 20))
            f.mnuColorGreen.PerformClick()
            DrawLine(f, New Point(30, 40), New Point(50, 60))
            ' Snapshot taken before saving, for comparison after New and Open.
            Dim saved As Object() = LinesOf(f).ToArray()
            f.saveFileDlg.FileName = file
            AnswerDialog(True)
            f.mnuFileSave.PerformClick()
            Assert.True(IO.File.Exists(file))
            ' After saving, the window title shows the saved path.
            Assert.Equal("LinesVB - " & file, f.Text)

            f.mnuFileNew.PerformClick()
            OpenFile(f, file)
            ' The reopened drawing must hold the same lines in the same order.
            Assert.Equal(saved.Select(key), LinesOf(f).Cast(Of Object).Select(key))

            Dim opened As ArrayList = LinesOf(f)
            OpenFile(f, file, False)
            ' A cancelled open must leave the very same list in place.
            Assert.Same(opened, LinesOf(f))
            Assert.Equal(2, opened.Count)
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact()>
    Public Sub OpenRejectsOtherRootsAndKeepsDrawing()
        Using f As frmMain = ShowMain()
            DrawLine(f, New Point(5, 5), New Point(50, 40))
            Dim before As ArrayList = LinesOf(f)
            ' A file whose root is a Hashtable is expected to fail with SerializationException,
            ' and one whose root is a Point with InvalidCastException.
            For Each c As (root As Object, thrown As Type) In New (Object, Type)() {(New Hashtable(), GetType(SerializationException)), (New Point(1, 2), GetType(InvalidCastException))}
                Dim file As String = TempVbd()
                Using fs As FileStream = IO.File.Create(file)
                    ' Call is needed to invoke a method on a newly created object as a statement.
                    Call New BinaryFormatter().Serialize(fs, c.root)
                End Using
                ' A failed open closes the file, so opening it again fails the same way.
                For i As Integer = 1 To 2
                    Assert.IsType(c.thrown, Record.Exception(Sub() OpenFile(f, file)))
                Next
                ' After each failed open the form still holds its original one-line list.
                Assert.Same(before, LinesOf(f))
                Assert.Single(before)
                IO.File.Delete(file)
            Next
        End Using
    End Sub

    <Fact()>
    Public Sub ExitClosesWindow()
        ' No Using here, because Exit is expected to dispose the form itself.
        Dim f As frmMain = ShowMain()
        f.mnuFileExit.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

End Class
