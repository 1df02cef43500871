' A Windows Forms harness that drives a PPApplication to turn a chosen .ppt file into SWF output:
' one SWF per slide plus player files, a single SWF, a chosen slide range, or thumbnail images.
' Whole-presentation conversions run on a worker thread that creates its own PPApplication, copies
' the form's options into it, logs the license state and subscribes to its slide and shape render
' events. The Set* methods use InvokeRequired/Invoke to apply progress, text and button states on
' the UI thread. Click handlers fill the shared path fields before starting the thread, and
' _convertType records the last mode so Preview knows what to launch.
Imports Selvorix.PPLibrary

Public Class Form1
    Dim toSingleFile As Boolean
    ''' <summary>
    ''' Holds the most recently started worker thread; Stop and form closing abort it.
    ''' </summary>
    Dim newThread As System.Threading.Thread
    ''' <summary>
    ''' Input .ppt path, written by the click handlers before the worker starts and read by the
    ''' worker.
    ''' </summary>
    Dim filename As String
    Dim foldername As String
    ''' <summary>
    ''' Output folder for per-slide conversion; it ends with a backslash, so Preview can append
    ''' "index.exe" directly.
    ''' </summary>
    Dim dataname As String
    ''' <summary>
    ''' Full path of the single-SWF output, built from the output folder and the input file name.
    ''' </summary>
    Dim SWFfilename As String
    Dim ThumbsPath As String
    ''' <summary>
    ''' Replaced by a new instance at the start of every conversion except thumbnails, which reuse
    ''' whatever instance is current.
    ''' </summary>
    Dim ppTestApp As PPApplication
    ''' <summary>
    ''' Set right after a conversion starts and read by Previw_Click_1; only ctSlides and
    ''' ctSingleFile make Preview launch anything.
    ''' </summary>
    Dim _convertType As ConvertType
    Private Enum ConvertType
        ctSlides = 0 '' convert slides to swf files
        ctSingleFile = 1 '' convert slides to single swf
        ctWithoutMaster = 2 '' render without master swf
        ctThubnails = 3 '' render thumbs
    End Enum
    ''' <summary>
    ''' Delegate types for the Invoke calls that re-run a setter on the UI thread with the same
    ''' arguments.
    ''' </summary>
    Private Delegate Sub SetCompileCallback(ByVal state As Boolean, ByVal isLicenseValid As Boolean)
    Private Delegate Sub SetProgressCallback(ByVal currentSlide As Integer, ByVal totalSlides As Integer)
    Private Delegate Sub SetShapeProgressCallback(ByVal currentShape As Integer, ByVal totalShapes As Integer)
    Private Delegate Sub SetStartCallback()
    Private Delegate Sub SetTextCallback(ByVal text As String)
    Private thumbsFormat As ThumbsFormats

    ''' <summary>
    ''' Console output is sent to a myStream built around the form, so the worker's
    ''' Console.WriteLine log lines reach the form. Stop stays disabled until a conversion starts.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim write As myStream = New myStream(Me)

        Console.SetOut(write)

        button3.Enabled = False
        _convertType = ConvertType.ctSlides
    End Sub


    Private Sub button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not newThread Is Nothing Then
            newThread.Abort()
        End If
    End Sub
    ''' <summary>
    ''' Aborts a running conversion thread when the form closes.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not newThread Is Nothing Then
            newThread.Abort()
        End If
    End Sub

    Private Sub Previw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("index.exe")
    End Sub

    Public Sub SetComplileState(ByVal state As Boolean)
        If Me.btnConvertToSWF.InvokeRequired Then
            Dim d As New SetCompileCallback(AddressOf Me.SetComplileState)
            Me.Invoke(d, New Object() {state})
        Else
            Me.btnConvertToSWF.Enabled = state
            Me.button3.Enabled = Not state
            Me.Previw.Enabled = state
        End If
    End Sub
    ''' <summary>
    ''' When called off the UI thread, the method re-enters itself through Invoke with the same
    ''' text; each call appends one line.
    ''' </summary>
    Public Sub SetText(ByVal text As String)
        If Me.richTextBox1.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf Me.SetText)
            Me.Invoke(d, New Object() {text})
        Else
            Me.richTextBox1.AppendText(text + Environment.NewLine)
        End If
    End Sub

    ''' <summary>
    ''' Aborts the worker, then stops rendering and ends the session on the current instance.
    ''' Buttons are reset directly because this handler already runs on the UI thread.
    ''' </summary>
    Private Sub button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button3.Click
        If Not newThread Is Nothing Then
            Me.newThread.Abort()
        End If
        If Not ppTestApp Is Nothing Then
            ppTestApp.StopRender()
            ppTestApp.EndSession()
        End If
        Me.btnConvertToSWF.Enabled = True
        Me.button3.Enabled = False
    End Sub

    ''' <summary>
    ''' Per-slide output is previewed through the index.exe in the output folder, and single-file
    ''' output by opening the SWF itself. The other modes fall through without action.
    ''' </summary>
    Private Sub Previw_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Previw.Click
        Select Case _convertType
            Case ConvertType.ctSlides
                System.Diagnostics.Process.Start(dataname + "index.exe")
            Case ConvertType.ctSingleFile
                System.Diagnostics.Process.Start(SWFfilename)
        End Select
    End Sub


    ''' <summary>
    ''' Browse picks a .ppt file, fills in the default output and thumbnail folders under the
    ''' executable's directory, and creates those folders if they are missing.
    ''' </summary>
    Private Sub button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        Dim open As New OpenFileDialog
        Dim execPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        open.Title = "Pick a PowerPoint file"
        open.Filter = "PowerPoint Files (ppt)|*.ppt"

        If open.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.inputPath.Text = open.FileName
            btnConvertToSWF.Enabled = True
            buttonConvertSpecifiedSlides.Enabled = True
            btnThumbs.Enabled = True
            ' The trailing backslash matters because later code builds file paths by plain
            ' concatenation with this text.
            Me.outputPath.Text = execPath + "\data\"
            foldername = System.IO.Path.GetDirectoryName(open.FileName) + "\"
            ' Index 0 maps to JPG in btnThumbs_Click.
            cbThumbsFormat.SelectedIndex = 0
            ThumbsPath = execPath + "\data\Thumbs\"
            lblThumbs.Text = execPath + "\data\Thumbs\"
            If Not System.IO.Directory.Exists(lblThumbs.Text) Then
                System.IO.Directory.CreateDirectory(lblThumbs.Text)
            End If
            If Not System.IO.Directory.Exists(Me.outputPath.Text) Then
                System.IO.Directory.CreateDirectory(Me.outputPath.Text)
            End If
            If Not System.IO.Directory.Exists(execPath + "\data\") Then
                System.IO.Directory.CreateDirectory(execPath + "\data\")
            End If
        End If
    End Sub

    Private Sub button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Start a thread that calls a parameterized function.
        filename = Me.inputPath.Text
        dataname = Me.outputPath.Text
        Dim newTask As New System.Threading.ThreadStart(AddressOf ConvertPPT2SWF)

        newThread = New System.Threading.Thread(newTask)
        newThread.Start()
        _convertType = ConvertType.ctSlides
    End Sub


    ''' <summary>
    ''' Worker body for single-SWF output. It runs on the thread started in btnConvertToSWF_Click
    ''' and reads filename and SWFfilename set there. The scale comes from a percentage, for example
    ''' 75 in numericUpDown2 gives a ScaleFactor of 0.75.
    ''' </summary>
    Public Sub ConvertPPT2SWFFile()

        ppTestApp = New PPApplication()
        Me.SaveOptions()
        LicenseTest()
        ' False disables Convert and enables Stop for the length of the run.
        SetComplileState(False, ppTestApp.isLicenseValide)
        Console.WriteLine("----------------[BEGIN]--------------------")
        AddHandler ppTestApp.SlideRender, AddressOf Me.PpTestApp_OnSlideProcessedEvent
        AddHandler ppTestApp.ShapeRender, AddressOf Me.PpTestApp_OnShapeRender

        Try

            ppTestApp.ScaleFactor = Convert.ToSingle(Me.numericUpDown2.Value / 100)
            ppTestApp.ConvertPPT2SWFFile(filename, SWFfilename, Me.numericUpDown1.Value)

        Catch ex As ArgumentException

            MessageBox.Show(ex.ParamName + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception When Not TypeOf ex Is System.Threading.ThreadAbortException

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try


        ' Reached after success or after a reported error, so the session is ended in both cases.
        ppTestApp.EndSession()

        Console.WriteLine("----------------[END]--------------------")

        SetComplileState(True, ppTestApp.isLicenseValide)
    End Sub

    Private Sub btnConvertToSWFFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Points the instance at license.xml next to the executable when that file exists, logs a line
    ''' for the mode, and returns the mode. Callers store the result in an Integer and match it
    ''' against License.LicenseMode values.
    ''' </summary>
    Private Function LicenseTest()
        Console.WriteLine("----------------[License test]--------------------")
        Dim path As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\"
        If System.IO.File.Exists(path + "license.xml") Then
            ppTestApp.SetLicensePath = path + "license.xml"
            Console.WriteLine("License file path: " + path + "license.xml")
        End If
        Select Case ppTestApp.LicenseMode
            Case License.LicenseMode.UnlimitedLicense
                Console.WriteLine("License Information: Full version.")
            Case License.LicenseMode.ValideLicense
                Console.WriteLine("License Information: Trial version - license present.")
            Case License.LicenseMode.TrialMode
                Console.WriteLine("License Information: Trial version - no license")
            Case License.LicenseMode.BadLicense_SupportExpired
                Console.WriteLine("License Information: License is not valid - support expired (try new license).")
            Case License.LicenseMode.BadLicense_TrialExpired
                Console.WriteLine("License Information: License is not valid - trial period have expired.")
            Case License.LicenseMode.BadLicense_WrongFormat
                Console.WriteLine("License Information: License not valid - wrong license format.")
        End Select
        Return ppTestApp.LicenseMode
    End Function
    ''' <summary>
    ''' Worker body for per-slide output into dataname.
    ''' </summary>
    Sub ConvertPPT2SWF()

        ppTestApp = New PPApplication()
        Console.WriteLine("----------------[License test]--------------------")
        ' The license path is set here, before isLicenseValide is read in the SetComplileState
        ' call below. LicenseTest then sets it again and logs the mode.
        Dim path As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\"
        If System.IO.File.Exists(path + "license.xml") Then
            ppTestApp.SetLicensePath = path + "license.xml"
            Console.WriteLine("License file path: " + path + "license.xml")
        End If
        SaveOptions()
        SetComplileState(False, ppTestApp.isLicenseValide)
        LicenseTest()
        Console.WriteLine("----------------[BEGIN]--------------------")
        AddHandler ppTestApp.SlideRender, AddressOf Me.PpTestApp_OnSlideProcessedEvent
        AddHandler ppTestApp.ShapeRender, AddressOf Me.PpTestApp_OnShapeRender
        Try
            ' The master checkbox selects between conversion with a standalone master SWF and
            ' conversion without one. btnConvertToSWF_Click records the matching _convertType.
            If checkCreateMaster.Checked Then
                ppTestApp.ConvertPPT2SWF(filename, dataname)
            Else : ppTestApp.ConvertPPT2SWFWithoutStandaloneMasterSwf(filename, dataname)
            End If
            ' Copies the player files into the output folder, which is where Preview later
            ' launches index.exe from.
            ppTestApp.CopyPlayerDataToFolder(dataname)
        Catch ex As Exception When Not TypeOf ex Is System.Threading.ThreadAbortException
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        ppTestApp.EndSession()
        Console.WriteLine("----------------[END]--------------------")

        SetComplileState(True, ppTestApp.isLicenseValide)
    End Sub

    ''' <summary>
    ''' Render events are forwarded to the setters, which marshal to the UI thread themselves when
    ''' they need to.
    ''' </summary>
    Private Sub PpTestApp_OnSlideProcessedEvent(ByVal currentSlide As Integer, ByVal totalSlides As Integer)
        SetProgress(currentSlide, totalSlides)
    End Sub
    Private Sub PpTestApp_OnShapeRender(ByVal currentShape As Integer, ByVal totalShapes As Integer)
        SetShapeProgress(currentShape, totalShapes)
    End Sub

    ''' <summary>
    ''' state True means idle: Convert is enabled and Stop disabled. Preview follows state when the
    ''' license is valid and takes the opposite value otherwise.
    ''' </summary>
    Public Sub SetComplileState(ByVal state As Boolean, ByVal isLicenseValid As Boolean)
        If Me.btnConvertToSWF.InvokeRequired Then
            Dim d As New SetCompileCallback(AddressOf Me.SetComplileState)
            Me.Invoke(d, New Object() {state, isLicenseValid})
        Else
            If isLicenseValid Then

                Me.btnConvertToSWF.Enabled = state
                Me.button3.Enabled = Not state
                Me.Previw.Enabled = state
            Else
                Me.btnConvertToSWF.Enabled = state
                Me.button3.Enabled = Not state
                Me.Previw.Enabled = Not state
            End If
        End If
    End Sub

    Public Sub SetShapeProgress(ByVal currentShape As Integer, ByVal totalShapes As Integer)
        If Me.progressBar2.InvokeRequired Then
            Dim d As New SetShapeProgressCallback(AddressOf Me.SetShapeProgress)
            Me.Invoke(d, New Object() {currentShape, totalShapes})
        Else
            ' The / operator yields a Double, so CInt rounds the percentage; for example, 1 of 3
            ' gives 33.33, shown as 33. A total of zero makes CInt throw.
            Me.progressBar2.Value = CInt(currentShape * 100 / totalShapes)
            Me.lShape.Text = currentShape.ToString() & "/" & totalShapes.ToString()
        End If
    End Sub
    Private Sub cbHight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHight.CheckedChanged

    End Sub
    ''' <summary>
    ''' Same scheme as shape progress, for example slide 2 of 5 sets the bar to 40.
    ''' </summary>
    Public Sub SetProgress(ByVal currentSlide As Integer, ByVal totalSlides As Integer)
        If Me.progressBar1.InvokeRequired Then
            Dim d As New SetProgressCallback(AddressOf Me.SetProgress)
            Me.Invoke(d, New Object() {currentSlide, totalSlides})
        Else
            Me.progressBar1.Value = CInt(currentSlide * 100 / totalSlides)
            Me.lSlide.Text = currentSlide.ToString() & "/" & totalSlides.ToString()
        End If
    End Sub
    ''' <summary>
    ''' With the many-SWFs box unchecked, the handler builds a single output name and runs
    ''' ConvertPPT2SWFFile. With it checked, it runs ConvertPPT2SWF into the output folder.
    ''' </summary>
    Private Sub btnConvertToSWF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvertToSWF.Click

        If Not Me.checkConvertPpt2Swfs.Checked Then
            SWFfilename = Me.outputPath.Text + System.IO.Path.GetFileName(Me.inputPath.Text)
            filename = Me.inputPath.Text
            Me.richTextBox1.Focus()
            ' The branch is chosen by the first ".ppt" in the full input path. If that occurrence
            ' ends the path, ".ppt" is replaced by ".swf", for example talk.ppt becomes talk.swf.
            If (filename.IndexOf(".ppt") = filename.Length - 4) Then

                SWFfilename = Me.outputPath.Text + System.IO.Path.GetFileName(Me.inputPath.Text)
                SWFfilename = SWFfilename.Replace(".ppt", ".swf")
            ElseIf Not (filename.IndexOf(".ppt") = -1) Then
                SWFfilename = Me.outputPath.Text + System.IO.Path.GetFileName(Me.inputPath.Text)
                SWFfilename = SWFfilename.Remove(SWFfilename.Length - 4) + ".swf"
            Else
                SWFfilename = Me.outputPath.Text + System.IO.Path.GetFileName(Me.inputPath.Text)
                SWFfilename = SWFfilename + ".swf"
            End If
            Dim newTask As New System.Threading.ThreadStart(AddressOf ConvertPPT2SWFFile)
            newThread = New System.Threading.Thread(newTask)
            newThread.Start()
            _convertType = ConvertType.ctSingleFile
        Else

            filename = Me.inputPath.Text
            dataname = Me.outputPath.Text
            Dim newTask As New System.Threading.ThreadStart(AddressOf ConvertPPT2SWF)

            newThread = New System.Threading.Thread(newTask)
            newThread.Start()
            ' Records the mode that matches the branch ConvertPPT2SWF takes on the same checkbox.
            If checkCreateMaster.Checked Then
                _convertType = ConvertType.ctSlides
            Else : _convertType = ConvertType.ctWithoutMaster
            End If

        End If
    End Sub

    ''' <summary>
    ''' Slide-range conversions run synchronously on the UI thread, with no worker and no progress
    ''' events.
    ''' </summary>
    Private Sub buttonConvertSpecifiedSlides_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonConvertSpecifiedSlides.Click
        If Not checkConvertPpt2Swfs.Checked Then
            ConvertToOneSwf_SpecifiedSlides()
        Else : ConvertToManySwfs_SpecifiedSlides()
        End If
    End Sub
    ''' <summary>
    ''' The start and end slide text is passed as entered. The Select Case only adds the wait
    ''' message for usable license modes; the conversion runs whatever the mode is.
    ''' </summary>
    Private Sub ConvertToManySwfs_SpecifiedSlides()
        ppTestApp = New PPApplication()
        SaveOptions()
        Dim value As Integer = LicenseTest()
        Me.richTextBox1.Text = Me.richTextBox1.Text + "----------------[BEGIN]--------------------" + vbCrLf
        Select Case value
            Case License.LicenseMode.ValideLicense, _
              License.LicenseMode.TrialMode, _
              License.LicenseMode.UnlimitedLicense
                Dim isLicenseValide As Boolean = True
                Me.richTextBox1.Text = Me.richTextBox1.Text + "Please, wait while converting..." + vbCrLf
        End Select
        ppTestApp.ConvertPPT2SWF(inputPath.Text, Me.outputPath.Text, textStartSlide.Text, textEndSlide.Text)
        ppTestApp.CopyPlayerDataToFolder(Me.outputPath.Text)
        Me.richTextBox1.Text = Me.richTextBox1.Text + "----------------[END]--------------------" + vbCrLf
    End Sub
    ''' <summary>
    ''' Builds the output name by replacing ".ppt" with ".swf" in the output path plus input file
    ''' name. It then sets ctSingleFile so Preview opens that file.
    ''' </summary>
    Private Sub ConvertToOneSwf_SpecifiedSlides()
        ppTestApp = New PPApplication()
        SaveOptions()
        SWFfilename = Me.outputPath.Text + System.IO.Path.GetFileName(Me.inputPath.Text)
        SWFfilename = SWFfilename.Replace(".ppt", ".swf")
        Dim value As Integer = LicenseTest()
        Me.richTextBox1.Text = Me.richTextBox1.Text + "----------------[BEGIN]--------------------" + vbCrLf
        Select Case value
            Case License.LicenseMode.ValideLicense, _
              License.LicenseMode.TrialMode, _
              License.LicenseMode.UnlimitedLicense
                Dim isLicenseValide As Boolean = True
                Me.richTextBox1.Text = Me.richTextBox1.Text + "Please, wait while converting..." + vbCrLf
        End Select
        ppTestApp.ConvertPPT2SWFFile(inputPath.Text, SWFfilename, textStartSlide.Text, textEndSlide.Text)
        ppTestApp.CopyPlayerDataToFolder(Me.outputPath.Text)
        Me.richTextBox1.Text = Me.richTextBox1.Text + "----------------[END]--------------------" + vbCrLf
        _convertType = ConvertType.ctSingleFile
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Render Thumbnails converts with the instance that exists when it is clicked, so an
        ' instance has to exist from the moment the form loads.
        ppTestApp = New PPApplication()
        comboExportMode.SelectedIndex = 0
        comboExportFormat.SelectedIndex = 2
    End Sub

    ''' <summary>
    ''' Renders thumbnails synchronously with the current instance, after first copying the form's
    ''' options into it.
    ''' </summary>
    Private Sub btnThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThumbs.Click
        filename = inputPath.Text
        SaveOptions()
        Dim value As Integer = LicenseTest()
        Dim isLicenseValide As Boolean
        Me.richTextBox1.Text = Me.richTextBox1.Text + "----------------[BEGIN]--------------------" + vbCrLf
        Select Case value
            Case License.LicenseMode.ValideLicense, _
              License.LicenseMode.TrialMode, _
              License.LicenseMode.UnlimitedLicense
                isLicenseValide = True
                Me.richTextBox1.Text = Me.richTextBox1.Text + "Please, wait while converting..." + vbCrLf
        End Select
        Dim width, height As Integer
        ' The width and height text is converted implicitly to Integer, so non-numeric text throws
        ' here.
        width = tbThumbsWidth.Text
        height = tbThumbsHeight.Text

        ' JPG is the default when the selected index is not 0, 1 or 2; those indexes map to JPG,
        ' BMP and GIF in order.
        Me.thumbsFormat = ThumbsFormats.JPG

        Select Case cbThumbsFormat.SelectedIndex
            Case 0
                Me.thumbsFormat = ThumbsFormats.JPG
            Case 1
                Me.thumbsFormat = ThumbsFormats.BMP
            Case 2
                Me.thumbsFormat = ThumbsFormats.GIF

        End Select
        ThumbsPath = lblThumbs.Text
        ppTestApp.RenderThumbsToFolder(filename, ThumbsPath, thumbsFormat, width, height)
        Me.richTextBox1.Text = Me.richTextBox1.Text + "----------------[END]--------------------" + vbCrLf

        _convertType = ConvertType.ctThubnails
    End Sub
    ''' <summary>
    ''' Copies the option controls onto the current ppTestApp. Each path that creates a new
    ''' PPApplication calls this right after, because the settings are held on that instance.
    ''' </summary>
    Private Sub SaveOptions()

        ppTestApp.RenderEffects = cbEffects.Checked
        ppTestApp.HightQuality = cbHight.Checked
        ppTestApp.IsStartOnClick = cbClick.Checked
        ppTestApp.AutoSlideChange = chbAutoSlideChange.Checked
        ppTestApp.GenerateHthmlWithAdvancedFlashAPI = checkGenerateHtmlWithAdvancedFlashAPI.Checked
        ppTestApp.WaitBeforeAutoSlideChange = textBeforeSlideChange.Text
        ppTestApp.ConvertAudio = checkBoxConvertAudio.Checked
        ppTestApp.ConvertVideo = chbConvVideo.Checked
        ppTestApp.SaveText = chbSaveText.Checked
        ppTestApp.SmoothImage = chbSmoothImage.Checked
        ppTestApp.NavigationPanel = checkNavigationPanel.Checked
        ppTestApp.Loop = cbLoop.Checked
        ppTestApp.LoopAutoSlideChange = chbLoopAutoSlideChange.Checked
    End Sub
End Class
