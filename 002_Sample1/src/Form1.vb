' A Windows Forms screen that loads an image file into the Barcode1 component and shows it at
' original size or scaled to the document panel. It runs barcode recognition with the chosen
' barcode type and checksum setting, then shows the result image and a list of hits. Picking a
' list entry redraws the document through SetSampleColor. The file path in mFileName and the size
' mode in mSize are shared by the open, resize and selection handlers, so each redraw reuses the
' last choice.
Option Strict On
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' A relative name, so the startup load looks for it in the current working directory. It is
    ''' replaced by the path picked in the open dialog.
    ''' </summary>
    Public mFileName As String = "Code39 Example.tif"
    ''' <summary>
    ''' Only "ORIGINAL" shows the image unscaled. Any other value, such as "AUTOSCALE", scales it to
    ''' the panel.
    ''' </summary>
    Public mSize As String = "AUTOSCALE"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Process "

    ''' <summary>
    ''' The button stays disabled while recognition runs, so a second click cannot start another
    ''' pass.
    ''' </summary>
    Private Sub Process()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.cbProcessBarcodes.Enabled = False
        ' The combo index is cast straight to the type enum, so the combo's item order must match
        ' the enum order. SetBarcodeTypes fills the combo in Form1_Load.
        Me.Barcode1.BarcodeType = CType(Me.cboSelectBarcodes.SelectedIndex, VALTALIO.Barcode.BarcodeTypes)
        If Me.cbxCheckSum.Checked Then
            Me.Barcode1.CheckSum = VALTALIO.Barcode.CheckSums.WithCheckSum
        Else
            Me.Barcode1.CheckSum = VALTALIO.Barcode.CheckSums.NoCheckSum
        End If
        Me.Barcode1.Process()
        Me.pbResults.Image = Me.Barcode1.GetDemoResults
        Me.Barcode1.SetListView(Me.ListView1)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
        Me.cbProcessBarcodes.Enabled = True
        MsgBox(Me.Barcode1.DemoMessage)
    End Sub

#End Region

#Region "File Open"

    ''' <summary>
    ''' Only "LOAD" and "SELECT" do anything. Any exception from either path is shown in a message
    ''' box instead of being raised.
    ''' </summary>
    Private Sub OpenFile(ByVal OpenType As String)
        Try
            If OpenType = "LOAD" Then
                ' At startup a missing default file is skipped without a message.
                If File.Exists(Me.mFileName) Then
                    Me.Barcode1.BitmapImageFile = mFileName
                    Me.pbImageFile.Image = Me.Barcode1.BitmapImage
                    ' The relative default name is widened to a full path for display. The
                    ' dialog's FileName is shown as returned.
                    Me.StatusBar1.Panels(1).Text = Path.GetFullPath(Me.mFileName)
                    ' Reapplies the current size mode so the new image matches the display
                    ' setting.
                    Me.ResizeImage(Me.mSize)
                End If
            End If
            If OpenType = "SELECT" Then
                If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                    Me.mFileName = OpenFileDialog1.FileName
                    Me.StatusBar1.Panels(1).Text = Me.mFileName
                    Me.Barcode1.BitmapImageFile = mFileName
                    Me.pbImageFile.Image = Me.Barcode1.BitmapImage
                    Me.ResizeImage(Me.mSize)
                End If
            End If
        Catch ex As Exception
            MsgBox("Error opening file. " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Resize and Index Change"

    ''' <summary>
    ''' Stores the mode first, so later resize and splitter events keep the same choice.
    ''' </summary>
    Private Sub ResizeImage(ByVal pSize As String)
        mSize = pSize
        If mSize = "ORIGINAL" Then
            Me.pbImageFile.Image = Me.Barcode1.BitmapImage
        Else
            Me.pbImageFile.Image = Me.Barcode1.ScaleImage(Me.Barcode1.BitmapImage, Me.pnlDocument.Width, Me.pnlDocument.Height)
        End If
    End Sub

    Private Sub IndexChange()
        Try
            ' Uses the first selected item. With nothing selected, Item(0) throws, and the Catch
            ' reports it.
            Me.pbImageFile.Image = Me.Barcode1.SetSampleColor(ListView1.Items(ListView1.SelectedIndices.Item(0)))
            ResizeImage(mSize)
        Catch ex As Exception
            MsgBox("Error selecting index " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Menu Events"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Barcode types are loaded before the default file so the combo is ready for Process.
        Me.Barcode1.SetBarcodeTypes(Me.cboSelectBarcodes)
        Me.OpenFile("LOAD")
    End Sub

    Private Sub miOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOpen.Click
        OpenFile("SELECT")
    End Sub

    Private Sub mniExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniExit.Click
        End
    End Sub

    Private Sub miOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOriginal.Click
        ResizeImage("ORIGINAL")
    End Sub

    Private Sub miProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miProcess.Click
        Me.Process()
    End Sub

    Private Sub miAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAbout.Click
        MsgBox(Me.Barcode1.DemoMessage)
    End Sub

    Private Sub miAutoScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAutoScale.Click
        ResizeImage("AUTOSCALE")
    End Sub

    Private Sub cbGetFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGetFile.Click
        OpenFile("SELECT")
    End Sub

    Private Sub cbProcessBarcodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProcessBarcodes.Click
        Process()
    End Sub

    ''' <summary>
    ''' Window resizes and splitter drags redraw in the current mode, so autoscaled images follow
    ''' the panel size.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeImage(Me.mSize)
    End Sub

    Private Sub splLeft_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles splLeft.MouseMove
        ResizeImage(Me.mSize)
    End Sub

    Private Sub splBottom_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles splBottom.MouseMove
        ResizeImage(Me.mSize)
    End Sub

    Private Sub cbOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOriginal.Click
        ResizeImage("ORIGINAL")
    End Sub

    Private Sub cbAutoScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAutoScale.Click
        ResizeImage("AUTOSCALE")
    End Sub

    ''' <summary>
    ''' Click, key release and mouse wheel all refresh the highlighted result, covering both mouse
    ''' and keyboard selection.
    ''' </summary>
    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        IndexChange()
    End Sub

    Private Sub ListView1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyUp
        IndexChange()
    End Sub

    Private Sub ListView1_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseWheel
        IndexChange()
    End Sub

    Private Sub BuyNow()
        Dim rKey As Microsoft.Win32.RegistryKey
        Dim key As String = "SOFTWARE\\Digital River\\SoftwarePassport\\File Innovations\\OCR.Net Barcode Components\\0"
        Dim URL As String = Nothing
        ' Looks under the machine hive first, then falls back to the current user hive.
        rKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key)
        If rKey Is Nothing Then
            rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)
        End If
        If Not rKey Is Nothing Then
            URL = CStr(rKey.GetValue("BuyURL"))
            rKey.Close()
        End If
        ' In Visual Basic a string equals Nothing when it is Nothing or empty, so a missing or
        ' blank registry value both use the built-in link.
        If URL = Nothing Then
            URL = "http://www.regnow.com/softsell/nph-softsell.cgi?item=15210-2"
        End If
        ' Opens the link with the IExplore.exe executable, not the default browser.
        System.Diagnostics.Process.Start("IExplore.exe", URL)

    End Sub

    Private Sub cbBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBuyNow.Click
        BuyNow()
    End Sub

    Private Sub mnuBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuyNow.Click
        BuyNow()
    End Sub

#End Region

End Class
