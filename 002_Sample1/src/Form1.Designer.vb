Option Strict On

Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cbProcessBarcodes As System.Windows.Forms.Button
    Friend WithEvents cbGetFile As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbResults As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSelectBarcodes As System.Windows.Forms.ComboBox
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pbImageFile As System.Windows.Forms.PictureBox
    Friend WithEvents cbOriginal As System.Windows.Forms.Button
    Friend WithEvents cbAutoScale As System.Windows.Forms.Button
    Friend WithEvents cbxCheckSum As System.Windows.Forms.CheckBox
    Friend WithEvents mniExit As System.Windows.Forms.MenuItem
    Friend WithEvents pnlTopLeft As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlDocument As System.Windows.Forms.Panel
    Friend WithEvents pnlRightBottom As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents splBottom As System.Windows.Forms.Splitter
    Friend WithEvents splLeft As System.Windows.Forms.Splitter
    Friend WithEvents miOpen As System.Windows.Forms.MenuItem
    Friend WithEvents miAutoScale As System.Windows.Forms.MenuItem
    Friend WithEvents miOriginal As System.Windows.Forms.MenuItem
    Friend WithEvents miProcess As System.Windows.Forms.MenuItem
    Friend WithEvents miAbout As System.Windows.Forms.MenuItem
    Friend WithEvents cbBuyNow As System.Windows.Forms.Button
    Friend WithEvents Barcode1 As VALTALIO.Barcode
    Friend WithEvents mnuBuyNow As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.cbBuyNow = New System.Windows.Forms.Button
        Me.cbAutoScale = New System.Windows.Forms.Button
        Me.cbOriginal = New System.Windows.Forms.Button
        Me.cbProcessBarcodes = New System.Windows.Forms.Button
        Me.cbGetFile = New System.Windows.Forms.Button
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pbResults = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlTopLeft = New System.Windows.Forms.Panel
        Me.cbxCheckSum = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboSelectBarcodes = New System.Windows.Forms.ComboBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.miOpen = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mniExit = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.miAutoScale = New System.Windows.Forms.MenuItem
        Me.miOriginal = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.miProcess = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuBuyNow = New System.Windows.Forms.MenuItem
        Me.miAbout = New System.Windows.Forms.MenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.pnlDocument = New System.Windows.Forms.Panel
        Me.pbImageFile = New System.Windows.Forms.PictureBox
        Me.splBottom = New System.Windows.Forms.Splitter
        Me.pnlRightBottom = New System.Windows.Forms.Panel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Label3 = New System.Windows.Forms.Label
        Me.splLeft = New System.Windows.Forms.Splitter
        Me.Barcode1 = New VALTALIO.Barcode(Me.components)
        Me.pnlMenu.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pbResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTopLeft.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlDocument.SuspendLayout()
        CType(Me.pbImageFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRightBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenu
        '
        Me.pnlMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMenu.Controls.Add(Me.cbBuyNow)
        Me.pnlMenu.Controls.Add(Me.cbAutoScale)
        Me.pnlMenu.Controls.Add(Me.cbOriginal)
        Me.pnlMenu.Controls.Add(Me.cbProcessBarcodes)
        Me.pnlMenu.Controls.Add(Me.cbGetFile)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(752, 36)
        Me.pnlMenu.TabIndex = 0
        '
        'cbBuyNow
        '
        Me.cbBuyNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBuyNow.ForeColor = System.Drawing.Color.Red
        Me.cbBuyNow.Location = New System.Drawing.Point(564, 4)
        Me.cbBuyNow.Name = "cbBuyNow"
        Me.cbBuyNow.Size = New System.Drawing.Size(112, 23)
        Me.cbBuyNow.TabIndex = 4
        Me.cbBuyNow.Text = "Buy Now"
        '
        'cbAutoScale
        '
        Me.cbAutoScale.Location = New System.Drawing.Point(396, 4)
        Me.cbAutoScale.Name = "cbAutoScale"
        Me.cbAutoScale.Size = New System.Drawing.Size(112, 23)
        Me.cbAutoScale.TabIndex = 3
        Me.cbAutoScale.Text = "AutoScale Image"
        '
        'cbOriginal
        '
        Me.cbOriginal.Location = New System.Drawing.Point(277, 4)
        Me.cbOriginal.Name = "cbOriginal"
        Me.cbOriginal.Size = New System.Drawing.Size(112, 23)
        Me.cbOriginal.TabIndex = 2
        Me.cbOriginal.Text = "Original Image"
        '
        'cbProcessBarcodes
        '
        Me.cbProcessBarcodes.Location = New System.Drawing.Point(112, 4)
        Me.cbProcessBarcodes.Name = "cbProcessBarcodes"
        Me.cbProcessBarcodes.Size = New System.Drawing.Size(112, 23)
        Me.cbProcessBarcodes.TabIndex = 1
        Me.cbProcessBarcodes.Text = "Process Barcodes"
        '
        'cbGetFile
        '
        Me.cbGetFile.Location = New System.Drawing.Point(12, 4)
        Me.cbGetFile.Name = "cbGetFile"
        Me.cbGetFile.Size = New System.Drawing.Size(92, 23)
        Me.cbGetFile.TabIndex = 0
        Me.cbGetFile.Text = "Get File"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 519)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(752, 22)
        Me.StatusBar1.TabIndex = 1
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StatusBarPanel1.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Text = "File Name: "
        Me.StatusBarPanel1.Width = 70
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Width = 665
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.Panel1)
        Me.pnlLeft.Controls.Add(Me.pnlTopLeft)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 36)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(180, 483)
        Me.pnlLeft.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pbResults)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 96)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(180, 387)
        Me.Panel1.TabIndex = 6
        '
        'pbResults
        '
        Me.pbResults.Location = New System.Drawing.Point(4, 32)
        Me.pbResults.Name = "pbResults"
        Me.pbResults.Size = New System.Drawing.Size(172, 80)
        Me.pbResults.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbResults.TabIndex = 0
        Me.pbResults.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 28)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "  Demo Text Results"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTopLeft
        '
        Me.pnlTopLeft.Controls.Add(Me.cbxCheckSum)
        Me.pnlTopLeft.Controls.Add(Me.Label1)
        Me.pnlTopLeft.Controls.Add(Me.cboSelectBarcodes)
        Me.pnlTopLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopLeft.Name = "pnlTopLeft"
        Me.pnlTopLeft.Size = New System.Drawing.Size(180, 96)
        Me.pnlTopLeft.TabIndex = 5
        '
        'cbxCheckSum
        '
        Me.cbxCheckSum.Checked = True
        Me.cbxCheckSum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxCheckSum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxCheckSum.Location = New System.Drawing.Point(12, 56)
        Me.cbxCheckSum.Name = "cbxCheckSum"
        Me.cbxCheckSum.Size = New System.Drawing.Size(156, 24)
        Me.cbxCheckSum.TabIndex = 4
        Me.cbxCheckSum.Text = "CheckSum"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Select Barcode Type"
        '
        'cboSelectBarcodes
        '
        Me.cboSelectBarcodes.Location = New System.Drawing.Point(8, 24)
        Me.cboSelectBarcodes.Name = "cboSelectBarcodes"
        Me.cboSelectBarcodes.Size = New System.Drawing.Size(164, 21)
        Me.cboSelectBarcodes.TabIndex = 2
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem5, Me.MenuItem10, Me.MenuItem8})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miOpen, Me.MenuItem3, Me.mniExit})
        Me.MenuItem1.Text = "File"
        '
        'miOpen
        '
        Me.miOpen.Index = 0
        Me.miOpen.Text = "Open"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mniExit
        '
        Me.mniExit.Index = 2
        Me.mniExit.Text = "Exit"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miAutoScale, Me.miOriginal})
        Me.MenuItem5.Text = "View"
        '
        'miAutoScale
        '
        Me.miAutoScale.Index = 0
        Me.miAutoScale.Text = "AutoScale"
        '
        'miOriginal
        '
        Me.miOriginal.Index = 1
        Me.miOriginal.Text = "Original"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 2
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miProcess})
        Me.MenuItem10.Text = "Tools"
        '
        'miProcess
        '
        Me.miProcess.Index = 0
        Me.miProcess.Text = "Process"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBuyNow, Me.miAbout})
        Me.MenuItem8.Text = "Help"
        '
        'mnuBuyNow
        '
        Me.mnuBuyNow.Index = 0
        Me.mnuBuyNow.Text = "Buy Now"
        '
        'miAbout
        '
        Me.miAbout.Index = 1
        Me.miAbout.Text = "About"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "tif files (*.tif)|*.tif|bmp files (*.bmp)|*.bmp|jpeg files (*.jpeg)|*.jpeg|jpg fi" & _
        "les (*.jpg)|*.jpg|gif files (*.gif)|*.gif|All files (*.*)|*.*"
        Me.OpenFileDialog1.FilterIndex = 6
        Me.OpenFileDialog1.InitialDirectory = "."
        '
        'pnlRight
        '
        Me.pnlRight.AutoScroll = True
        Me.pnlRight.Controls.Add(Me.pnlDocument)
        Me.pnlRight.Controls.Add(Me.splBottom)
        Me.pnlRight.Controls.Add(Me.pnlRightBottom)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(188, 36)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(564, 483)
        Me.pnlRight.TabIndex = 3
        '
        'pnlDocument
        '
        Me.pnlDocument.AutoScroll = True
        Me.pnlDocument.Controls.Add(Me.pbImageFile)
        Me.pnlDocument.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDocument.Location = New System.Drawing.Point(0, 0)
        Me.pnlDocument.Name = "pnlDocument"
        Me.pnlDocument.Size = New System.Drawing.Size(564, 339)
        Me.pnlDocument.TabIndex = 1
        '
        'pbImageFile
        '
        Me.pbImageFile.Location = New System.Drawing.Point(0, 0)
        Me.pbImageFile.Name = "pbImageFile"
        Me.pbImageFile.Size = New System.Drawing.Size(100, 50)
        Me.pbImageFile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbImageFile.TabIndex = 0
        Me.pbImageFile.TabStop = False
        '
        'splBottom
        '
        Me.splBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splBottom.Location = New System.Drawing.Point(0, 339)
        Me.splBottom.Name = "splBottom"
        Me.splBottom.Size = New System.Drawing.Size(564, 8)
        Me.splBottom.TabIndex = 3
        Me.splBottom.TabStop = False
        '
        'pnlRightBottom
        '
        Me.pnlRightBottom.Controls.Add(Me.ListView1)
        Me.pnlRightBottom.Controls.Add(Me.Label3)
        Me.pnlRightBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRightBottom.Location = New System.Drawing.Point(0, 347)
        Me.pnlRightBottom.Name = "pnlRightBottom"
        Me.pnlRightBottom.Size = New System.Drawing.Size(564, 136)
        Me.pnlRightBottom.TabIndex = 2
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(0, 28)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(564, 108)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(564, 28)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Barcode Results"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'splLeft
        '
        Me.splLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splLeft.Location = New System.Drawing.Point(180, 36)
        Me.splLeft.Name = "splLeft"
        Me.splLeft.Size = New System.Drawing.Size(8, 483)
        Me.splLeft.TabIndex = 4
        Me.splLeft.TabStop = False
        '
        'Barcode1
        '
        Me.Barcode1.BarcodeType = VALTALIO.Barcode.BarcodeTypes.Code39
        Me.Barcode1.BitmapImage = Nothing
        Me.Barcode1.BitmapImageFile = ""
        Me.Barcode1.Brightness = 5
        Me.Barcode1.CheckSum = VALTALIO.Barcode.CheckSums.NoCheckSum
        Me.Barcode1.Despeckle = 1
        Me.Barcode1.ErrorCharacter = Global.Microsoft.VisualBasic.ChrW(63)
        Me.Barcode1.ExtendedPictureBox = Nothing
        Me.Barcode1.OrderID = "Demo"
        Me.Barcode1.ProductName = "Demo"
        Me.Barcode1.RegistrationCodes = "Demo"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 541)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.splLeft)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.pnlMenu)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OCR Tools VB.Net Sample  --   1D Barcodes"
        Me.pnlMenu.ResumeLayout(False)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTopLeft.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.pnlDocument.ResumeLayout(False)
        Me.pnlDocument.PerformLayout()
        CType(Me.pbImageFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRightBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
