''' <summary>
''' xUnit tests that drive Form1 through its own buttons, menu items and list view, as a user would.
''' Start shows the form so its load code runs, and Messages runs an action while a timer closes
''' every other open window and collects its text. Results reads the decoded text of the first list
''' row. The buy test puts a stub browser directory at the front of PATH, and that stub writes each
''' address it receives to a log file, which WaitForLines polls.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Registry key under the current user. The buy test deletes it before the first click and
    ''' creates it before the second, and it expects the BuyURL value to be used only once the key
    ''' exists.
    ''' </summary>
    Private Const BuyKey As String = "SOFTWARE\\Digital River\\SoftwarePassport\\File Innovations\\OCR.Net Barcode Components\\0"

    ''' <summary>
    ''' Opens Form1 as the program does, so that Form1_Load runs.
    ''' </summary>
    Private Shared Function Start() As Form1
        Dim lForm As New Form1()
        lForm.Show()
        Application.DoEvents()
        Return lForm
    End Function

    ''' <summary>
    ''' Runs a job of the window and closes each message box it shows. Returns their texts: Mono's
    ''' message box keeps its text in the field msgbox_text.
    ''' </summary>
    Private Shared Function Messages(pJob As Action) As List(Of String)
        Dim lTexts As New List(Of String)
        ' The timer ticks on the UI thread, so it can only fire while the action's modal box is
        ' pumping messages; it checks for open windows every 50 ms.
        Dim lTimer As New Timer With {.Interval = 50}
        AddHandler lTimer.Tick,
            Sub()
                ' The open forms are copied first because closing a box changes
                ' Application.OpenForms during the loop.
                For Each lBox As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If TypeOf lBox IsNot Form1 Then
                        lTexts.Add(CStr(lBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lBox)))
                        lBox.Close()
                    End If
                Next
            End Sub
        lTimer.Start()
        pJob()
        ' Disposing the timer stops it once the action has returned, so an action that shows no
        ' box yields an empty list.
        lTimer.Dispose()
        Return lTexts
    End Function

    Private Shared Function Results(pForm As Form1) As String
        ' Column 1 of the first row holds the decoded text.
        Return pForm.ListView1.Items(0).SubItems(1).Text
    End Function

    <Fact>
    Public Sub StartShowsTheShippedImageAndTheTypes()
        Using lForm As Form1 = Start()
            Assert.NotNull(lForm.pbImageFile.Image)
            Assert.Equal(12, lForm.cboSelectBarcodes.Items.Count)
            Assert.Equal("Code39", lForm.cboSelectBarcodes.Text)
            ' Status panel 1 shows the loaded file as a full path, resolved against the current
            ' directory.
            Assert.Equal(Path.GetFullPath("Code39 Example.tif"), lForm.StatusBar1.Panels(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProcessReadsTheImageWithTheChosenType()
        Using lForm As Form1 = Start()
            ' Processing must show exactly one box, holding the demo message.
            Assert.Equal({lForm.Barcode1.DemoMessage}, Messages(AddressOf lForm.cbProcessBarcodes.PerformClick))
            Assert.Equal("CODE39", Results(lForm))
            Assert.True(lForm.pbResults.Image.Width > 1)

            ' The rows are cleared so that the menu item's result can only come from its own run.
            lForm.ListView1.Items.Clear()
            Messages(AddressOf lForm.miProcess.PerformClick)
            Assert.Equal("CODE39", Results(lForm))
        End Using

        ' Code 128: start B, "Ab", check 63, stop.
        Dim lFile As String = Path.Combine(Path.GetTempPath(), "Form1Tests.tif")
        ' Check value = (104 + 1*33 + 2*66) mod 103 = 269 mod 103 = 63. There are 57 modules at 2
        ' px each from x = 40, so the image is 194 px wide and has a 40 px margin on each side.
        Dim lModules As String = "11010010000" & "10100011000" & "10010000110" & "10100110000" & "1100011101011"
        Using lImage As New System.Drawing.Bitmap(lModules.Length * 2 + 80, 60)
            Using lGraphics As Graphics = Graphics.FromImage(lImage)
                lGraphics.Clear(Color.White)
                For i As Integer = 0 To lModules.Length - 1
                    If lModules(i) = "1"c Then lGraphics.FillRectangle(Brushes.Black, 40 + i * 2, 10, 2, 40)
                Next
            End Using
            lImage.Save(lFile, Imaging.ImageFormat.Tiff)
        End Using
        ' mFileName is set before Show, so the form loads the generated image instead of the
        ' shipped one.
        Using lForm As New Form1 With {.mFileName = lFile}
            lForm.Show()
            lForm.cboSelectBarcodes.SelectedIndex = 2
            Messages(AddressOf lForm.cbProcessBarcodes.PerformClick)
            Assert.Equal("Ab", Results(lForm))
        End Using
    End Sub

    <Fact>
    Public Sub OriginalAndAutoScaleSizeTheImageAndAResizeKeepsTheMode()
        Using lForm As Form1 = Start()
            lForm.cbOriginal.PerformClick()
            ' Each resize checks that the chosen mode still holds: the original mode keeps the
            ' barcode's own bitmap instance, and auto scale keeps the image as wide as the panel.
            lForm.Width += 100
            Assert.Same(lForm.Barcode1.BitmapImage, lForm.pbImageFile.Image)

            lForm.cbAutoScale.PerformClick()
            lForm.Width -= 100
            Assert.Equal(lForm.pnlDocument.Width, lForm.pbImageFile.Image.Width)

            lForm.miOriginal.PerformClick()
            Assert.Same(lForm.Barcode1.BitmapImage, lForm.pbImageFile.Image)
            lForm.miAutoScale.PerformClick()
            Assert.Equal(lForm.pnlDocument.Width, lForm.pbImageFile.Image.Width)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAResultColoursItsBarcode()
        Using lForm As Form1 = Start()
            Messages(AddressOf lForm.cbProcessBarcodes.PerformClick)
            ' OnClick is protected, so it is called by reflection to raise the list view's Click
            ' event.
            Dim lClick As Reflection.MethodInfo = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            ' A click with no row selected must show exactly one box.
            Assert.Single(Messages(Sub() lClick.Invoke(lForm.ListView1, {EventArgs.Empty})))

            lForm.ListView1.Items(0).Selected = True
            Assert.Empty(Messages(Sub() lClick.Invoke(lForm.ListView1, {EventArgs.Empty})))
            ' With a row selected, no box appears, and the test expects the pixel at (40, 20) of
            ' the shipped image to be DarkRed.
            Assert.Equal(Color.DarkRed.ToArgb(), lForm.Barcode1.BitmapImage.GetPixel(40, 20).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub BuyNowOpensTheBrowserAtTheBuyAddress()
        Dim lLog As String = Path.GetTempFileName()
        Dim lStubs As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(lStubs, "stubs"))
            lStubs = Path.GetDirectoryName(lStubs.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' The stub directory is put first so the stub is found before any real browser;
        ' IEXPLORE_LOG tells it where to log.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(lStubs, "stubs") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("IEXPLORE_LOG", lLog)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(BuyKey, False)
        Try
            Using lForm As Form1 = Start()
                lForm.cbBuyNow.PerformClick()
                ' The test waits for the first launch before creating the key, so the first click
                ' cannot see the registry address.
                WaitForLines(lLog, 1)
                Microsoft.Win32.Registry.CurrentUser.CreateSubKey(BuyKey).SetValue("BuyURL", "http://localhost/buy")
                lForm.mnuBuyNow.PerformClick()
                Assert.Equal({"http://www.regnow.com/softsell/nph-softsell.cgi?item=15210-2", "http://localhost/buy"}, WaitForLines(lLog, 2))
            End Using
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(BuyKey, False)
        End Try
    End Sub

    Private Shared Function WaitForLines(pFile As String, pCount As Integer) As String()
        For i As Integer = 1 To 100
            ' The file is polled up to 100 times at 100 ms, about 10 s, and then read as it is, so
            ' a timeout shows up as a failed comparison.
            If File.ReadAllLines(pFile).Length >= pCount Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return File.ReadAllLines(pFile)
    End Function

    <Fact>
    Public Sub AboutShowsTheDemoMessage()
        Using lForm As Form1 = Start()
            Assert.Equal({lForm.Barcode1.DemoMessage}, Messages(AddressOf lForm.miAbout.PerformClick))
        End Using
    End Sub

End Class
