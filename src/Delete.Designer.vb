<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Delete
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Delete))
        Me.about = New System.Windows.Forms.MenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList()
        Me.Header = New MichyPrima.ManilaDotNetSDK.ManilaHeader()
        Me.KListControl = New MichyPrima.ManilaDotNetSDK.KListControl()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.btnBack = New System.Windows.Forms.MenuItem()
        Me.cmMain = New System.Windows.Forms.ContextMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.btnDelete = New MichyPrima.ManilaDotNetSDK.ManilaButton()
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
        Me.Header.TextSize = 13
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
        Me.MainMenu1.MenuItems.Add(Me.btnBack)
        '
        'btnBack
        '
        Me.btnBack.Text = "back"
        '
        'cmMain
        '
        Me.cmMain.MenuItems.Add(Me.MenuItem1)
        Me.cmMain.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Modify"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "delete"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(3, 131)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(234, 25)
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.Text = "delete"
        '
        'Delete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(480, 800)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.KListControl)
        Me.Controls.Add(Me.Header)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "Delete"
        Me.Text = "Frontlator"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Header As MichyPrima.ManilaDotNetSDK.ManilaHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents KListControl As MichyPrima.ManilaDotNetSDK.KListControl
    Friend WithEvents about As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnBack As System.Windows.Forms.MenuItem
    Friend WithEvents cmMain As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents btnDelete As MichyPrima.ManilaDotNetSDK.ManilaButton
End Class
