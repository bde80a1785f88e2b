Partial Class BribeDor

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbAbort As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents cbGetFile As System.Windows.Forms.Button
    Friend WithEvents cbProcess As System.Windows.Forms.Button
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlDocument As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBuyNow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents cbBuyNow As System.Windows.Forms.Button
    Friend WithEvents cbProcessFile As System.Windows.Forms.Button
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpper As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLower As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNumeric As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSpecial As System.Windows.Forms.MenuItem
    Friend WithEvents mnuS2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.MenuItem
    Friend WithEvents txtResults As System.Windows.Forms.RichTextBox
    Friend WithEvents spVersion As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Elnevio1 As ELNEVIO.ELNEVIO
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOriginalSize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAutoScaleSize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(BribeDor))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cbProcessFile = New System.Windows.Forms.Button
        Me.cbBuyNow = New System.Windows.Forms.Button
        Me.cbAbort = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.cbGetFile = New System.Windows.Forms.Button
        Me.cbProcess = New System.Windows.Forms.Button
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.spVersion = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.pnlDocument = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.pnlResults = New System.Windows.Forms.Panel
        Me.txtResults = New System.Windows.Forms.RichTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuUpper = New System.Windows.Forms.MenuItem
        Me.mnuLower = New System.Windows.Forms.MenuItem
        Me.mnuNumeric = New System.Windows.Forms.MenuItem
        Me.mnuSpecial = New System.Windows.Forms.MenuItem
        Me.mnuS2 = New System.Windows.Forms.MenuItem
        Me.mnuOption = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuOriginalSize = New System.Windows.Forms.MenuItem
        Me.mnuAutoScaleSize = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuZoomIn = New System.Windows.Forms.MenuItem
        Me.mnuZoomOut = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuRegister = New System.Windows.Forms.MenuItem
        Me.mnuBuyNow = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.Elnevio1 = New ELNEVIO.ELNEVIO(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Panel1.SuspendLayout()
        CType(Me.spVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        Me.pnlDocument.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlResults.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cbProcessFile)
        Me.Panel1.Controls.Add(Me.cbBuyNow)
        Me.Panel1.Controls.Add(Me.cbAbort)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.cbGetFile)
        Me.Panel1.Controls.Add(Me.cbProcess)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(804, 68)
        Me.Panel1.TabIndex = 9
        '
        'cbProcessFile
        '
        Me.cbProcessFile.BackColor = System.Drawing.SystemColors.Control
        Me.cbProcessFile.Location = New System.Drawing.Point(264, 8)
        Me.cbProcessFile.Name = "cbProcessFile"
        Me.cbProcessFile.Size = New System.Drawing.Size(112, 23)
        Me.cbProcessFile.TabIndex = 10
        Me.cbProcessFile.Text = "Process Entire File"
        '
        'cbBuyNow
        '
        Me.cbBuyNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBuyNow.ForeColor = System.Drawing.Color.Red
        Me.cbBuyNow.Location = New System.Drawing.Point(496, 8)
        Me.cbBuyNow.Name = "cbBuyNow"
        Me.cbBuyNow.Size = New System.Drawing.Size(112, 23)
        Me.cbBuyNow.TabIndex = 9
        Me.cbBuyNow.Text = "Buy Now"
        '
        'cbAbort
        '
        Me.cbAbort.BackColor = System.Drawing.SystemColors.Control
        Me.cbAbort.Enabled = False
        Me.cbAbort.Location = New System.Drawing.Point(380, 8)
        Me.cbAbort.Name = "cbAbort"
        Me.cbAbort.Size = New System.Drawing.Size(112, 23)
        Me.cbAbort.TabIndex = 4
        Me.cbAbort.Text = "Abort"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 36)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(600, 23)
        Me.ProgressBar1.TabIndex = 1
        '
        'cbGetFile
        '
        Me.cbGetFile.BackColor = System.Drawing.SystemColors.Control
        Me.cbGetFile.Location = New System.Drawing.Point(8, 8)
        Me.cbGetFile.Name = "cbGetFile"
        Me.cbGetFile.Size = New System.Drawing.Size(112, 23)
        Me.cbGetFile.TabIndex = 2
        Me.cbGetFile.Text = "Get Image File"
        '
        'cbProcess
        '
        Me.cbProcess.BackColor = System.Drawing.SystemColors.Control
        Me.cbProcess.Location = New System.Drawing.Point(148, 8)
        Me.cbProcess.Name = "cbProcess"
        Me.cbProcess.Size = New System.Drawing.Size(112, 23)
        Me.cbProcess.TabIndex = 3
        Me.cbProcess.Text = "Process Selection"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 624)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.spVersion, Me.StatusBarPanel2})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(804, 22)
        Me.StatusBar1.TabIndex = 10
        Me.StatusBar1.Text = "StatusBar1"
        '
        'spVersion
        '
        Me.spVersion.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.spVersion.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.spVersion.Text = "Demo Version"
        Me.spVersion.Width = 86
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.Text = "Use Mouse to select/lasso area of the image to analyze, Click Process Selection." & _
        "  Text results will display on the right"
        Me.StatusBarPanel2.Width = 702
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.pnlDocument)
        Me.pnlLeft.Controls.Add(Me.Label1)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 68)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(372, 556)
        Me.pnlLeft.TabIndex = 11
        '
        'pnlDocument
        '
        Me.pnlDocument.AutoScroll = True
        Me.pnlDocument.Controls.Add(Me.PictureBox1)
        Me.pnlDocument.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDocument.Location = New System.Drawing.Point(0, 23)
        Me.pnlDocument.Name = "pnlDocument"
        Me.pnlDocument.Size = New System.Drawing.Size(372, 533)
        Me.pnlDocument.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(372, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Image"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Gray
        Me.Splitter1.Location = New System.Drawing.Point(372, 68)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 556)
        Me.Splitter1.TabIndex = 12
        Me.Splitter1.TabStop = False
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.pnlResults)
        Me.pnlRight.Controls.Add(Me.Label2)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(380, 68)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(424, 556)
        Me.pnlRight.TabIndex = 13
        '
        'pnlResults
        '
        Me.pnlResults.AutoScroll = True
        Me.pnlResults.Controls.Add(Me.txtResults)
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 23)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(424, 533)
        Me.pnlResults.TabIndex = 1
        '
        'txtResults
        '
        Me.txtResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtResults.Location = New System.Drawing.Point(0, 0)
        Me.txtResults.Name = "txtResults"
        Me.txtResults.Size = New System.Drawing.Size(424, 533)
        Me.txtResults.TabIndex = 0
        Me.txtResults.Text = ""
        Me.txtResults.WordWrap = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(424, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Processed Text Results"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem3, Me.MenuItem6, Me.MenuItem12})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem10, Me.mnuOpen, Me.mnuSaveAs, Me.MenuItem4, Me.mnuExit})
        Me.MenuItem1.Text = "File"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 0
        Me.MenuItem10.Text = "-"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 1
        Me.mnuOpen.Text = "Open"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Index = 2
        Me.mnuSaveAs.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSaveAs.Text = "Save As"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 4
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUpper, Me.mnuLower, Me.mnuNumeric, Me.mnuSpecial, Me.mnuS2, Me.mnuOption})
        Me.MenuItem3.Text = "Edit"
        '
        'mnuUpper
        '
        Me.mnuUpper.Checked = True
        Me.mnuUpper.Index = 0
        Me.mnuUpper.Text = "Analyze Upper Case Characters"
        '
        'mnuLower
        '
        Me.mnuLower.Checked = True
        Me.mnuLower.Index = 1
        Me.mnuLower.Text = "Analyze Lower Case Characters"
        '
        'mnuNumeric
        '
        Me.mnuNumeric.Checked = True
        Me.mnuNumeric.Index = 2
        Me.mnuNumeric.Text = "Analyze Numeric Characters"
        '
        'mnuSpecial
        '
        Me.mnuSpecial.Checked = True
        Me.mnuSpecial.Index = 3
        Me.mnuSpecial.Text = "Analyze Special Characters"
        '
        'mnuS2
        '
        Me.mnuS2.Index = 4
        Me.mnuS2.Text = "-"
        '
        'mnuOption
        '
        Me.mnuOption.Index = 5
        Me.mnuOption.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOption.Text = "Options"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOriginalSize, Me.mnuAutoScaleSize, Me.MenuItem11, Me.mnuZoomIn, Me.mnuZoomOut})
        Me.MenuItem6.Text = "View"
        '
        'mnuOriginalSize
        '
        Me.mnuOriginalSize.Index = 0
        Me.mnuOriginalSize.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.mnuOriginalSize.Text = "Original Size"
        '
        'mnuAutoScaleSize
        '
        Me.mnuAutoScaleSize.Index = 1
        Me.mnuAutoScaleSize.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.mnuAutoScaleSize.Text = "AutuScale Size"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 2
        Me.MenuItem11.Text = "-"
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Index = 3
        Me.mnuZoomIn.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuZoomIn.Text = "Zoom In"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Index = 4
        Me.mnuZoomOut.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.mnuZoomOut.Text = "Zoom Out"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 3
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRegister, Me.mnuBuyNow, Me.MenuItem7, Me.mnuAbout})
        Me.MenuItem12.Text = "Help"
        '
        'mnuRegister
        '
        Me.mnuRegister.Index = 0
        Me.mnuRegister.Text = "Register"
        '
        'mnuBuyNow
        '
        Me.mnuBuyNow.Index = 1
        Me.mnuBuyNow.Text = "Buy Now"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 3
        Me.mnuAbout.Text = "About"
        '
        'Elnevio1
        '
        Me.Elnevio1.Abort = False
        Me.Elnevio1.AnalyzeLowerCaseCharacters = True
        Me.Elnevio1.AnalyzeNumericCharacters = True
        Me.Elnevio1.AnalyzeSpecialCharacters = True
        Me.Elnevio1.BitmapImage = CType(resources.GetObject("Elnevio1.BitmapImage"), System.Drawing.Bitmap)
        Me.Elnevio1.BitmapImageFile = ""
        Me.Elnevio1.Brightness = 7
        Me.Elnevio1.Deskew = True
        Me.Elnevio1.Despeckle = 1
        Me.Elnevio1.ExtendedPictureBox = Nothing
        Me.Elnevio1.LowerCaseCharacterFile = "LowerCaseCharacters.nn"
        Me.Elnevio1.MaximumCharacters = 5000
        Me.Elnevio1.MaximumHeight = 150
        Me.Elnevio1.MaximumSize = 10000
        Me.Elnevio1.MaximumWidth = 150
        Me.Elnevio1.NumericCharacterFile = "NumericCharacters.nn"
        Me.Elnevio1.OrderID = "YOUR-ORDER-ID"
        Me.Elnevio1.ProductName = "StandardOCR"
        Me.Elnevio1.RegistrationCodes = "YOUR-REGISTRATION-CODES"
        Me.Elnevio1.RemoveHorizontal = 0
        Me.Elnevio1.RemoveVertical = 0
        Me.Elnevio1.SpecialCharacterFile = "SpecialCharacters.nn"
        Me.Elnevio1.Statistics = False
        Me.Elnevio1.UpperCaseCharacterFile = "UpperCaseCharacters.nn"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "tif files (*.tif)|*.tif|bmp files (*.bmp)|*.bmp|jpeg files (*.jpeg)|*.jpeg|jpg fil" & _
        "es (*.jpg)|*.jpg|gif files (*.gif)|*.gif|All files (*.*)|*.*"
        Me.OpenFileDialog1.InitialDirectory = "."
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "txt"
        Me.SaveFileDialog1.InitialDirectory = "."
        Me.SaveFileDialog1.RestoreDirectory = True
        '
        'BribeDor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(804, 646)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "BribeDor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "This is an BribeDor Application. It is proprietary software of www.OCRTo" & _
        "ols.example, a division of EvdeLor, and protected by copyright. Distributi" & _
        "on of this software in any form is a violation of copyright."
        Me.Text = "www.BribeDor.example  [Convert Image to Text]"
        Me.Panel1.ResumeLayout(False)
        CType(Me.spVersion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlDocument.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.pnlResults.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
