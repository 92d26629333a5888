<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.about = New System.Windows.Forms.MenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList()
        Me.Header = New MichyPrima.ManilaDotNetSDK.ManilaHeader()
        Me.KListControl = New MichyPrima.ManilaDotNetSDK.KListControl()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.btnExit = New System.Windows.Forms.MenuItem()
        Me.btnMainmenu = New System.Windows.Forms.MenuItem()
        Me.btnTransToEng = New System.Windows.Forms.MenuItem()
        Me.btnTransToGer = New System.Windows.Forms.MenuItem()
        Me.btnInputChange = New System.Windows.Forms.MenuItem()
        Me.btnImport = New System.Windows.Forms.MenuItem()
        Me.btnadd = New System.Windows.Forms.MenuItem()
        Me.btnSettings = New System.Windows.Forms.MenuItem()
        Me.btnChangeLangua = New System.Windows.Forms.MenuItem()
        Me.btnChangeDE = New System.Windows.Forms.MenuItem()
        Me.btnChangeEN = New System.Windows.Forms.MenuItem()
        Me.btnLike = New System.Windows.Forms.MenuItem()
        Me.btnLikeYes = New System.Windows.Forms.MenuItem()
        Me.btnLikeNo = New System.Windows.Forms.MenuItem()
        Me.btnRecordCnt = New System.Windows.Forms.MenuItem()
        Me.btnRecordCnt_1 = New System.Windows.Forms.MenuItem()
        Me.btnRecordCnt_5 = New System.Windows.Forms.MenuItem()
        Me.btnRecordCnt_10 = New System.Windows.Forms.MenuItem()
        Me.btnRecordCnt_20 = New System.Windows.Forms.MenuItem()
        Me.btnLog = New System.Windows.Forms.MenuItem()
        Me.btnAbout = New System.Windows.Forms.MenuItem()
        Me.txtSearchstr = New MichyPrima.ManilaDotNetSDK.ManilaNewTextBox()
        Me.btnSearch = New MichyPrima.ManilaDotNetSDK.ManilaButton()
        Me.myPanel = New System.Windows.Forms.Panel()
        Me.btnLangua = New MichyPrima.ManilaDotNetSDK.ManilaButton()
        Me.cmMain = New System.Windows.Forms.ContextMenu()
        Me.miEdit = New System.Windows.Forms.MenuItem()
        Me.miDelete = New System.Windows.Forms.MenuItem()
        Me.miAdd = New System.Windows.Forms.MenuItem()
        Me.miDetails = New System.Windows.Forms.MenuItem()
        Me.myPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'about
        '
        Me.about.Text = "about"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(25, 25)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        '
        'Header
        '
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(480, 25)
        Me.Header.TextSize = 13.0!
        '
        'KListControl
        '
        Me.KListControl.BackColor = System.Drawing.Color.Silver
        Me.KListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KListControl.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.KListControl.Location = New System.Drawing.Point(0, 25)
        Me.KListControl.Name = "KListControl"
        Me.KListControl.Size = New System.Drawing.Size(480, 775)
        Me.KListControl.TabIndex = 1
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.btnExit)
        Me.MainMenu1.MenuItems.Add(Me.btnMainmenu)
        '
        'btnExit
        '
        Me.btnExit.Text = "Beenden"
        '
        'btnMainmenu
        '
        Me.btnMainmenu.MenuItems.Add(Me.btnTransToEng)
        Me.btnMainmenu.MenuItems.Add(Me.btnTransToGer)
        Me.btnMainmenu.MenuItems.Add(Me.btnInputChange)
        Me.btnMainmenu.MenuItems.Add(Me.btnSettings)
        Me.btnMainmenu.MenuItems.Add(Me.btnLog)
        Me.btnMainmenu.MenuItems.Add(Me.btnAbout)
        Me.btnMainmenu.Text = "Menü"
        '
        'btnTransToEng
        '
        Me.btnTransToEng.Checked = True
        Me.btnTransToEng.Text = "Deutsch->Englisch"
        '
        'btnTransToGer
        '
        Me.btnTransToGer.Text = "english -> german"
        '
        'btnInputChange
        '
        Me.btnInputChange.MenuItems.Add(Me.btnImport)
        Me.btnInputChange.MenuItems.Add(Me.btnadd)
        Me.btnInputChange.Text = "Einträge bearbeiten"
        '
        'btnImport
        '
        Me.btnImport.Text = "Importieren"
        '
        'btnadd
        '
        Me.btnadd.Text = "Einfügen"
        '
        'btnSettings
        '
        Me.btnSettings.MenuItems.Add(Me.btnChangeLangua)
        Me.btnSettings.MenuItems.Add(Me.btnLike)
        Me.btnSettings.MenuItems.Add(Me.btnRecordCnt)
        Me.btnSettings.Text = "Einstellungen"
        '
        'btnChangeLangua
        '
        Me.btnChangeLangua.MenuItems.Add(Me.btnChangeDE)
        Me.btnChangeLangua.MenuItems.Add(Me.btnChangeEN)
        Me.btnChangeLangua.Text = "UI Sprache ändern"
        '
        'btnChangeDE
        '
        Me.btnChangeDE.Text = "Deutsch"
        '
        'btnChangeEN
        '
        Me.btnChangeEN.Text = "Englisch"
        '
        'btnLike
        '
        Me.btnLike.MenuItems.Add(Me.btnLikeYes)
        Me.btnLike.MenuItems.Add(Me.btnLikeNo)
        Me.btnLike.Text = "'like' erlaubt"
        '
        'btnLikeYes
        '
        Me.btnLikeYes.Text = "Ja"
        '
        'btnLikeNo
        '
        Me.btnLikeNo.Text = "Nein"
        '
        'btnRecordCnt
        '
        Me.btnRecordCnt.MenuItems.Add(Me.btnRecordCnt_1)
        Me.btnRecordCnt.MenuItems.Add(Me.btnRecordCnt_5)
        Me.btnRecordCnt.MenuItems.Add(Me.btnRecordCnt_10)
        Me.btnRecordCnt.MenuItems.Add(Me.btnRecordCnt_20)
        Me.btnRecordCnt.Text = "anz. Datensätze"
        '
        'btnRecordCnt_1
        '
        Me.btnRecordCnt_1.Text = "1"
        '
        'btnRecordCnt_5
        '
        Me.btnRecordCnt_5.Text = "5"
        '
        'btnRecordCnt_10
        '
        Me.btnRecordCnt_10.Text = "10"
        '
        'btnRecordCnt_20
        '
        Me.btnRecordCnt_20.Text = "20"
        '
        'btnLog
        '
        Me.btnLog.Text = "ChangeLog"
        '
        'btnAbout
        '
        Me.btnAbout.Text = "about"
        '
        'txtSearchstr
        '
        Me.txtSearchstr.Location = New System.Drawing.Point(5, 30)
        Me.txtSearchstr.Name = "txtSearchstr"
        Me.txtSearchstr.Size = New System.Drawing.Size(120, 30)
        Me.txtSearchstr.TabIndex = 3
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(130, 5)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(65, 25)
        Me.btnSearch.TabIndex = 4
        Me.btnSearch.Text = "suchen"
        '
        'myPanel
        '
        Me.myPanel.BackColor = System.Drawing.Color.Silver
        Me.myPanel.Controls.Add(Me.btnLangua)
        Me.myPanel.Controls.Add(Me.btnSearch)
        Me.myPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.myPanel.Location = New System.Drawing.Point(0, 25)
        Me.myPanel.Name = "myPanel"
        Me.myPanel.Size = New System.Drawing.Size(480, 35)
        '
        'btnLangua
        '
        Me.btnLangua.Location = New System.Drawing.Point(210, 5)
        Me.btnLangua.Name = "btnLangua"
        Me.btnLangua.Size = New System.Drawing.Size(25, 25)
        Me.btnLangua.TabIndex = 5
        Me.btnLangua.Text = "DE"
        '
        'cmMain
        '
        Me.cmMain.MenuItems.Add(Me.miEdit)
        Me.cmMain.MenuItems.Add(Me.miDelete)
        Me.cmMain.MenuItems.Add(Me.miAdd)
        Me.cmMain.MenuItems.Add(Me.miDetails)
        '
        'miEdit
        '
        Me.miEdit.Text = "Modify"
        '
        'miDelete
        '
        Me.miDelete.Text = "Delete"
        '
        'miAdd
        '
        Me.miAdd.Text = "Add"
        '
        'miDetails
        '
        Me.miDetails.Enabled = False
        Me.miDetails.Text = "Details"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(480, 800)
        Me.Controls.Add(Me.txtSearchstr)
        Me.Controls.Add(Me.myPanel)
        Me.Controls.Add(Me.KListControl)
        Me.Controls.Add(Me.Header)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "Main"
        Me.Text = "Frontlator"
        Me.myPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Header As MichyPrima.ManilaDotNetSDK.ManilaHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents KListControl As MichyPrima.ManilaDotNetSDK.KListControl
    Friend WithEvents about As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnExit As System.Windows.Forms.MenuItem
    Friend WithEvents btnMainmenu As System.Windows.Forms.MenuItem
    Friend WithEvents btnAbout As System.Windows.Forms.MenuItem
    Friend WithEvents txtSearchstr As MichyPrima.ManilaDotNetSDK.ManilaNewTextBox
    Friend WithEvents btnSearch As MichyPrima.ManilaDotNetSDK.ManilaButton
    Friend WithEvents btnTransToEng As System.Windows.Forms.MenuItem
    Friend WithEvents btnTransToGer As System.Windows.Forms.MenuItem
    Friend WithEvents myPanel As System.Windows.Forms.Panel
    Friend WithEvents btnImport As System.Windows.Forms.MenuItem
    Friend WithEvents btnLog As System.Windows.Forms.MenuItem
    Friend WithEvents cmMain As System.Windows.Forms.ContextMenu
    Friend WithEvents miEdit As System.Windows.Forms.MenuItem
    Friend WithEvents miDelete As System.Windows.Forms.MenuItem
    Friend WithEvents miAdd As System.Windows.Forms.MenuItem
    Friend WithEvents miDetails As System.Windows.Forms.MenuItem
    Friend WithEvents btnLangua As MichyPrima.ManilaDotNetSDK.ManilaButton
    Friend WithEvents btnadd As System.Windows.Forms.MenuItem
    Friend WithEvents btnSettings As System.Windows.Forms.MenuItem
    Friend WithEvents btnChangeLangua As System.Windows.Forms.MenuItem
    Friend WithEvents btnChangeDE As System.Windows.Forms.MenuItem
    Friend WithEvents btnChangeEN As System.Windows.Forms.MenuItem
    Friend WithEvents btnInputChange As System.Windows.Forms.MenuItem
    Friend WithEvents btnLike As System.Windows.Forms.MenuItem
    Friend WithEvents btnLikeYes As System.Windows.Forms.MenuItem
    Friend WithEvents btnLikeNo As System.Windows.Forms.MenuItem
    Friend WithEvents btnRecordCnt As System.Windows.Forms.MenuItem
    Friend WithEvents btnRecordCnt_1 As System.Windows.Forms.MenuItem
    Friend WithEvents btnRecordCnt_5 As System.Windows.Forms.MenuItem
    Friend WithEvents btnRecordCnt_10 As System.Windows.Forms.MenuItem
    Friend WithEvents btnRecordCnt_20 As System.Windows.Forms.MenuItem

End Class
