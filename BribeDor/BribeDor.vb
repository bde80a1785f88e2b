' An image-to-text window that loads a picture into a picture box driven by the Elnevio1
' component, sets recognition options and character classes through menus, and runs recognition
' either on the picture box's image or on the last opened file. Both processing paths start a
' worker thread from Elnevio1 and poll it with DoEvents while updating the progress bar. They then
' fetch the text with Chez and append a demo notice when mValid is False. Registration keeps codes
' in config.ini in the working directory, hands them to Elnevio1, and Verify asks Chez whether
' they are accepted, switching the buy controls and status text. mResults is shared between
' processing and SaveAs, and mAbort between the Abort button and the running wait loop.
Option Strict On
Option Explicit On 
Imports System.Drawing.Printing
Imports ELNEVIO.ELNEVIO

Public Class BribeDor

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Dimension Sub Forms
    Dim Options1 As New Options
    Dim About1 As New About
    Dim Register1 As New Register
    'Thread
    Private myThread As Threading.Thread

    ''' <summary>
    ''' Loaded at startup and handed to Elnevio1 by Process_File; OpenFile replaces it only after a
    ''' load succeeds.
    ''' </summary>
    Private myFileName As String = "Sample1.TIF"
    ''' <summary>
    ''' Set True by Process_Abort while a run sits in its wait loop; the run reads it afterwards to
    ''' pick the cancel message and resets it in Finally.
    ''' </summary>
    Private mAbort As Boolean = False
    ''' <summary>
    ''' Empty when registered; otherwise filled by Verify and appended to the results.
    ''' </summary>
    Private mDemoMessage As String = ""
    ''' <summary>
    ''' Read after each Chez call as the registration outcome of that run.
    ''' </summary>
    Private mValid As Boolean = False
    ''' <summary>
    ''' The last text shown in txtResults; SaveAs writes this value, so saving before any run writes
    ''' an empty line.
    ''' </summary>
    Private mResults As String = ""


    'Application start and exit
    Public Shared Sub Main()
        ' Hooked before Application.Run so exceptions from event handlers on the form's thread
        ' reach the handler for the form's whole lifetime.
        AddHandler Application.ThreadException, AddressOf ShowThreadException
        Application.Run(New BribeDor)
    End Sub
    ''' <summary>
    ''' Shows an error that an event handler leaves and goes on, as .NET's own dialog does; Mono
    ''' would end the program.
    ''' </summary>
    Private Shared Sub ShowThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        MsgBox(e.Exception.Message)
    End Sub

    ''' <summary>
    ''' Registration runs first so Elnevio1 has codes, and ExtendedPictureBox is assigned before
    ''' Elnevio1.PictureBox is used to load the sample.
    ''' </summary>
    Private Sub BribeDor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Check registration at startup
        Registration("")


        'Assign picture box
        Elnevio1.ExtendedPictureBox = PictureBox1
        'Load sample Image
        Elnevio1.PictureBox.LoadPictureBox(myFileName)

        'Check registration
        Verify()

        'Resize picturebox control
        Call ResizePictureBox()

    End Sub


    'File open and save menu commands
    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        OpenFile()
    End Sub
    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        SaveAs()
    End Sub
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        End
    End Sub


    'Extended Characters -edit Menu Commands
    Private Sub mnuUpper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpper.Click
        ' The checkmark is flipped first and the Elnevio1 flag then mirrors it, so menu and
        ' component stay in step as long as nothing else sets the flag.
        mnuUpper.Checked = Not (mnuUpper.Checked)
        If mnuUpper.Checked Then
            Elnevio1.AnalyzeUpperCaseCharacters = True
        Else
            Elnevio1.AnalyzeUpperCaseCharacters = False
        End If
    End Sub
    Private Sub mnuLower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLower.Click
        mnuLower.Checked = Not (mnuLower.Checked)
        If mnuLower.Checked Then
            Elnevio1.AnalyzeLowerCaseCharacters = True
        Else
            Elnevio1.AnalyzeLowerCaseCharacters = False
        End If
    End Sub
    Private Sub mnuNumeric_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNumeric.Click
        mnuNumeric.Checked = Not (mnuNumeric.Checked)
        If mnuNumeric.Checked Then
            Elnevio1.AnalyzeNumericCharacters = True
        Else
            Elnevio1.AnalyzeNumericCharacters = False
        End If
    End Sub
    Private Sub mnuSpecial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSpecial.Click
        mnuSpecial.Checked = Not (mnuSpecial.Checked)
        If mnuSpecial.Checked Then
            Elnevio1.AnalyzeSpecialCharacters = True
        Else
            Elnevio1.AnalyzeSpecialCharacters = False
        End If
    End Sub

    'Options defined on options form
    Private Sub mnuOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOption.Click
        ' Fields are loaded from the component's current values each time, so Cancel leaves the
        ' component unchanged and the next opening shows its real settings again.
        Options1.txtDespeckle.Value = Elnevio1.Despeckle
        Options1.txtBrightness.Value = Elnevio1.Brightness
        Options1.txtCharacterHeight.Value = Elnevio1.MaximumHeight
        Options1.txtCharacterWidth.Value = Elnevio1.MaximumWidth
        Options1.txtFilterSize.Value = Elnevio1.MaximumSize
        Options1.ShowDialog()
        If Options1.DialogResult = DialogResult.OK Then
            ' Only an OK result copies values back; CInt rounds any fraction to the nearest
            ' integer, halves to even.
            Elnevio1.Despeckle = CInt(Options1.txtDespeckle.Value)
            Elnevio1.Brightness = CInt(Options1.txtBrightness.Value)
            Elnevio1.MaximumHeight = CInt(Options1.txtCharacterHeight.Value)
            Elnevio1.MaximumWidth = CInt(Options1.txtCharacterWidth.Value)
            Elnevio1.MaximumSize = CInt(Options1.txtFilterSize.Value)
        End If

    End Sub


    'Zoom commands
    Private Sub mnuOriginalSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOriginalSize.Click
        Elnevio1.PictureBox.ScaleImageOriginalSize()
    End Sub
    Private Sub mnuAutoScaleSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoScaleSize.Click
        ' Fits the image to the document panel, the same call the resize handlers use.
        Elnevio1.PictureBox.ScaleImage(pnlDocument.Width, pnlDocument.Height)
    End Sub
    Private Sub mnuZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomIn.Click
        ' A positive argument zooms in and the negative one zooms out by the same step.
        Elnevio1.PictureBox.Zoom(200)
    End Sub
    Private Sub mnuZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click
        Elnevio1.PictureBox.Zoom(-200)
    End Sub


    'Registration and buy online commands
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        ' OK passes the trimmed codes, which makes Registration rewrite config.ini; any other
        ' result passes an empty string, which keeps the file and only re-reads and re-verifies
        ' it.
        Register1.ShowDialog()
        If Register1.DialogResult = DialogResult.OK Then
            Call Registration(Register1.txtRegistrationCodes.Text.Trim)
        Else
            Call Registration("")
        End If

    End Sub
    Private Sub mnuBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuyNow.Click
        BuyNow()
    End Sub


    'About dialog
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        About1.ShowDialog()
    End Sub


    'Button commands
    Private Sub cbGetFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGetFile.Click
        OpenFile()
    End Sub
    Private Sub cbProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProcess.Click
        Call Process_Selection()
    End Sub
    Private Sub cbProcessFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProcessFile.Click
        Call Process_File()
    End Sub
    Private Sub cbAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAbort.Click
        Call Process_Abort()
    End Sub
    Private Sub cbBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBuyNow.Click
        BuyNow()
    End Sub

    'Resize image if screen is resized
    Private Sub BribeDor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Each side panel gets half the form width less the splitter width; an 800-pixel form with
        ' a 4-pixel splitter gives 396 to each.
        pnlLeft.Width = CInt(0.5 * Me.Width - Splitter1.Width)
        pnlRight.Width = CInt(0.5 * Me.Width - Splitter1.Width)

        ' Guarded because Resize can fire before Load assigns the picture box.
        If Not (Elnevio1.PictureBox Is Nothing) Then
            Elnevio1.PictureBox.ScaleImage(pnlDocument.Width, pnlDocument.Height)
        End If

    End Sub

    'Resize image if splitter is moved
    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        ResizePictureBox()
    End Sub


    Private Sub Process_Selection()

        'Process the characters
        Try
            ' The start buttons are disabled because DoEvents below lets clicks through; only
            ' Abort stays usable during a run.
            mAbort = False
            ProgressBar1.Value = 0
            cbProcess.Enabled = False
            cbProcessFile.Enabled = False
            cbAbort.Enabled = True

            'Assign image to Elnevio
            Elnevio1.BitmapImage = Elnevio1.PictureBox.Copy

            'Start thread and process image
            myThread = Elnevio1.Process_Start

            ' DoEvents keeps the window painting and lets Abort be clicked while progress is
            ' copied across; the wait cursor is set on each pass since processing messages can
            ' revert Cursor.Current.
            While myThread.IsAlive
                System.Windows.Forms.Application.DoEvents()
                ' A Progress value outside the bar's Minimum to Maximum range throws, which ends
                ' the run through Catch.
                ProgressBar1.Value = Elnevio1.Progress
                Cursor.Current = Cursors.WaitCursor
            End While

            'Display results
            If Elnevio1.ThreadError Then
                MsgBox("Nothing selected. Select text with your mouse, and click Process")
                Exit Sub
            End If

            ' Chez receives the form, a number computed as day times month times year of the
            ' current date, and mValid, which is read afterwards as the registration outcome.
            mResults = Elnevio1.Chez(Me, System.DateTime.Now.Day * System.DateTime.Now.Month * System.DateTime.Now.Year, mValid)
            'Check registration
            If Not (mValid) Then
                ' Two line breaks leave a blank line between the text and the demo notice.
                mResults = mResults & vbCrLf & vbCrLf & mDemoMessage
            End If
            txtResults.Text = mResults
            ' Messages are chosen in order: abort, then nothing recognised, then demo notice, then
            ' the done message.
            If mAbort Then
                MsgBox("Abort: Process Cancelled.")
            Else
                If Elnevio1.Count = 0 Then
                    MsgBox("Nothing selected. Select text with your mouse, and click Process")
                ElseIf Not (mValid) Then
                    MsgBox(mDemoMessage)
                ElseIf (mValid) Then
                    MsgBox(mResultsMessage)
                End If
            End If

            'End processing thru button
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Finally re-enables both start buttons, undoing Process_Abort's disabling, and clears
            ' mAbort for the next run.
            cbProcess.Enabled = True
            cbProcessFile.Enabled = True
            cbAbort.Enabled = False
            mAbort = False
            Cursor.Current = Cursors.Arrow
        End Try

    End Sub
    Private Sub Process_File()

        'Process the characters
        Try
            mAbort = False
            ProgressBar1.Value = 0
            cbProcess.Enabled = False
            cbProcessFile.Enabled = False
            cbAbort.Enabled = True

            'Assign image to Elnevio
            Elnevio1.BitmapImageFile = myFileName

            'Start thread and process image
            myThread = Elnevio1.Process_Start
            While myThread.IsAlive
                System.Windows.Forms.Application.DoEvents()
                ProgressBar1.Value = Elnevio1.Progress
                Cursor.Current = Cursors.WaitCursor
            End While

            ' Unlike Process_Selection, ThreadError is not checked before fetching results here.
            mResults = Elnevio1.Chez(Me, System.DateTime.Now.Day * System.DateTime.Now.Month * System.DateTime.Now.Year, mValid)
            If Not (mValid) Then
                ' vbCr and vbLf form one line break, so the notice follows the text with no blank
                ' line.
                mResults = mResults & vbCr & vbLf & mDemoMessage
            End If
            txtResults.Text = mResults
            If mAbort Then
                MsgBox("Abort: Process Cancelled.")
            Else
                If Elnevio1.Count = 0 Then
                    MsgBox("Nothing selected. Select text with your mouse, and click Process")
                ElseIf Not (mValid) Then
                    MsgBox(mDemoMessage)
                ElseIf (mValid) Then
                    MsgBox(mResultsMessage)
                End If
            End If

            'End processing thru button
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            cbProcess.Enabled = True
            cbProcessFile.Enabled = True
            cbAbort.Enabled = False
            mAbort = False
            Cursor.Current = Cursors.Arrow
        End Try

    End Sub
    ''' <summary>
    ''' Errors from stopping the thread are ignored, so the button and flag state are always
    ''' set. Process stays disabled until the running process leaves its wait loop and restores
    ''' it. mAbort is left True for the running process to report.
    ''' </summary>
    Private Sub Process_Abort()
        Try
            Elnevio1.Process_Abort(myThread)
        Catch ex As Exception
        Finally
            cbProcess.Enabled = False
            cbAbort.Enabled = False
            mAbort = True
            Cursor.Current = Cursors.Arrow
        End Try
    End Sub

    'Check Registration
    Private Sub Registration(ByVal pR As String)

        Dim sRegistration As String = ""

        'Dimension read registration file
        Dim sReader As System.IO.StreamReader = Nothing
        Dim sWriter As System.IO.StreamWriter

        Try
            ' The demo text stays unless codes are read and then verified below.
            Register1.lblStatusMessage.Text = Me.DemoMessage

            ' Non-empty codes delete the old file so the next block rewrites it with them; empty
            ' input keeps any existing file.
            If pR.Trim.Length > 0 Then
                If (System.IO.File.Exists("config.ini")) Then
                    System.IO.File.Delete("config.ini")
                End If
            End If

            ' The file layout is a header line followed by one line of codes; written with an
            ' empty codes line when pR is empty.
            If Not (System.IO.File.Exists("config.ini")) Then
                sWriter = New System.IO.StreamWriter("config.ini")
                sWriter.WriteLine("[Registration]")
                sWriter.WriteLine(pR)
                sWriter.Close()
            End If

            ' Reading expects that layout exactly; if the first line is not the header, no codes
            ' are assigned and no message is shown.
            sReader = New System.IO.StreamReader("config.ini")
            sRegistration = sReader.ReadLine

            If Not (sRegistration Is Nothing) Then

                If CStr(sRegistration.ToString.Trim) = "[Registration]" Then
                    sRegistration = sReader.ReadLine
                    If Not (sRegistration Is Nothing) Then
                        ' Codes are trimmed and handed to Elnevio1 before Verify so Chez checks
                        ' them.
                        Elnevio1.RegistrationCodes = sRegistration.ToString.Trim
                        Register1.lblStatusMessage.Text = Me.RegistrationMessage
                        Register1.txtRegistrationCodes.Text = Elnevio1.RegistrationCodes
                    Else
                        MsgBox("Unable to read registration codes")
                    End If
                End If
            Else
                MsgBox("Unable to read registration codes")
            End If

            ' Verify's outcome overrides the earlier status text, so the registered message stays
            ' only when Chez accepts the codes.
            If Verify() Then
                Register1.lblStatusMessage.Text = Me.RegistrationMessage
            Else
                Register1.lblStatusMessage.Text = Me.DemoMessage
            End If

        Catch ex As Exception
            ' Any file error gives the same message and skips Verify.
            MsgBox("Unable to read registration codes")
        Finally
            ' The reader is closed on every path; the writer is closed right after writing.
            If Not (sReader Is Nothing) Then
                sReader.Close()
            End If
        End Try

    End Sub

    'Check for valid registration
    Public Function Verify() As Boolean

        ' Starting False means the demo branch is taken unless Chez sets valid.
        Dim valid As Boolean = False
        Elnevio1.Chez(Me, System.DateTime.Now.Day * System.DateTime.Now.Month * System.DateTime.Now.Year, valid)

        If valid = True Then
            cbBuyNow.Visible = False
            mnuBuyNow.Visible = False
            spVersion.Text = "Registered"
            mDemoMessage = ""
        Else
            cbBuyNow.Visible = True
            mnuBuyNow.Visible = True
            spVersion.Text = "Demo Version"
            ' The timestamp is taken when Verify runs, so the notice only changes when
            ' registration is checked again.
            Me.mDemoMessage = Now.ToString("MM/dd/yyy hh:mm:ss ") & vbCrLf & _
            "The is a Demo Version of the BribeDor Image to Text Conversion Application. " & vbCrLf & _
            "The Purchased Version removes this Message and the Popup Confirmation Message. "
        End If

        ' Assigning to the function name sets the return value.
        Verify = valid

    End Function

    Private Sub BuyNow()
        Dim myURL As String
        Dim myKey As String = "SOFTWARE\\Digital River\\SoftwarePassport\\EvdeLor\\BribeDor\\OCR Image to Ascii Utility\\0"
        Dim BuyURL As Microsoft.Win32.RegistryKey

        ' The local machine hive is tried first, then the current user's.
        BuyURL = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(myKey)
        If BuyURL Is Nothing Then
            BuyURL = (Microsoft.Win32.Registry.CurrentUser.OpenSubKey(myKey))
        End If

        If Not (BuyURL Is Nothing) Then
            ' GetValue returns Nothing for a missing value, and CStr keeps it Nothing.
            myURL = CStr(BuyURL.GetValue("BuyURL"))
        End If
        If Not (BuyURL Is Nothing) Then
            BuyURL.Close()
        End If
        ' Comparing a String with Nothing also matches an empty string, so a blank registry value
        ' falls back to the fixed address too.
        If myURL = Nothing Then
            myURL = "http://www.regnow.com/softsell/nph-softsell.cgi?item=YOUR-ITEM-ID"
        End If
        ' The address is opened by starting Internet Explorer directly with it as the argument.
        System.Diagnostics.Process.Start("IExplore.exe", myURL)

    End Sub

    'Resize image control
    Private Sub ResizePictureBox()
        If Not (Elnevio1.PictureBox Is Nothing) Then
            Elnevio1.PictureBox.ScaleImage(pnlDocument.Width, pnlDocument.Height)
        End If
    End Sub

    'Open file
    Private Sub OpenFile()
        Try
            ' The name is stored only after LoadPictureBox succeeds, so a failed load leaves
            ' Process_File on the previous file.
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                Elnevio1.PictureBox.LoadPictureBox(OpenFileDialog1.FileName)
                Me.myFileName = OpenFileDialog1.FileName
                Call ResizePictureBox()
            End If
        Catch ex As Exception
            MsgBox("Error opening file. " & ex.Message)
        End Try

    End Sub
    'Save file
    Private Sub SaveAs()

        'Set procedure for saving file
        SaveFileDialog1.Filter = _
          "Text File(*.txt)|*.txt|" & _
          "Rich Text Format(*.rtf)|*.rtf|" & _
          "Word Document(*.doc)|*.doc|" & _
          "Text Document -MS-DOS Format(*.txt)|*.txt|" & _
          "Unicode Text Document(*utf)|*.utf|" & _
          "All Files|*.*"

        'Set prompt to verify if file exists to overwrite if file already exists
        SaveFileDialog1.OverwritePrompt = True

        'Show Save dialog box and check to make sure file selected does exist
        If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            'Save File to Disc
            Dim fs As System.IO.Stream
            ' Whatever format the chosen filter names, the same plain text is written with
            ' StreamWriter's default UTF-8 encoding.
            fs = SaveFileDialog1.OpenFile
            If (fs IsNot Nothing) Then
                Dim fwrite As New System.IO.StreamWriter(fs)
                fwrite.WriteLine(mResults)
                ' Closing the writer also closes fs, so the second Close has nothing left to
                ' release.
                fwrite.Close()
                fs.Close()
            End If
        End If
    End Sub
    'DEMO MESSAGE CAPTION
    Public DemoMessage As String = "This is  a Demo Version of the BribeDor Application."
    ''' <summary>
    ''' DemoMessage and RegistrationMessage feed the Register dialog's status label; mResultsMessage
    ''' is shown after a registered run finishes.
    ''' </summary>
    Public RegistrationMessage As String = "This is a registered version of the BribeDor Application."
    Public mResultsMessage As String = "Done."
End Class
