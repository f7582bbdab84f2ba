Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents openFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents statusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents mnuColor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuColorBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuColorRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuColorGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents saveFileDlg As System.Windows.Forms.SaveFileDialog

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.statusBar1 = New System.Windows.Forms.StatusBar
        Me.mnuColor = New System.Windows.Forms.MenuItem
        Me.mnuColorBlue = New System.Windows.Forms.MenuItem
        Me.mnuColorRed = New System.Windows.Forms.MenuItem
        Me.mnuColorGreen = New System.Windows.Forms.MenuItem
        Me.mnuFileNew = New System.Windows.Forms.MenuItem
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem
        Me.saveFileDlg = New System.Windows.Forms.SaveFileDialog
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileSave = New System.Windows.Forms.MenuItem
        Me.menuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.openFileDlg = New System.Windows.Forms.OpenFileDialog
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.panel1 = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'statusBar1
        '
        Me.statusBar1.Location = New System.Drawing.Point(0, 241)
        Me.statusBar1.Name = "statusBar1"
        Me.statusBar1.Size = New System.Drawing.Size(368, 16)
        Me.statusBar1.TabIndex = 3
        Me.statusBar1.Text = "statusBar1"
        '
        'mnuColor
        '
        Me.mnuColor.Index = 1
        Me.mnuColor.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuColorBlue, Me.mnuColorRed, Me.mnuColorGreen})
        Me.mnuColor.Text = "色(&C)"
        '
        'mnuColorBlue
        '
        Me.mnuColorBlue.Index = 0
        Me.mnuColorBlue.Text = "青(&B)"
        '
        'mnuColorRed
        '
        Me.mnuColorRed.Index = 1
        Me.mnuColorRed.Text = "赤(&R)"
        '
        'mnuColorGreen
        '
        Me.mnuColorGreen.Index = 2
        Me.mnuColorGreen.Text = "緑(G)"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Index = 0
        Me.mnuFileNew.Text = "新規作成(&N)"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Index = 1
        Me.mnuFileOpen.Text = "開く(&O)..."
        '
        'saveFileDlg
        '
        Me.saveFileDlg.FileName = "doc1"
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSave, Me.menuItem4, Me.mnuFileExit})
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Index = 2
        Me.mnuFileSave.Text = "保存(&S)..."
        '
        'menuItem4
        '
        Me.menuItem4.Index = 3
        Me.menuItem4.Text = "-"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 4
        Me.mnuFileExit.Text = "終了(&X)"
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuColor})
        '
        'panel1
        '
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Location = New System.Drawing.Point(16, 24)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(200, 136)
        Me.panel1.TabIndex = 2
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(368, 257)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.statusBar1, Me.panel1})
        Me.Menu = Me.mainMenu1
        Me.Name = "frmMain"
        Me.Text = "LinesVB"
        Me.ResumeLayout(False)

    End Sub

End Class
