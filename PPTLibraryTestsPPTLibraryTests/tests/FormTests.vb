Imports System.Threading
Imports PPTLibraryTests.PPTLibraryTests

''' <summary>
''' Form1 shown under Xvfb and driven through its own controls, on a thread that pumps its
''' messages.
''' </summary>
Public Class FormTests
    ''' <summary>
    ''' Data is the folder beside the test binaries where the assertions look for the form's output;
    ''' Open deletes it before each test.
    ''' </summary>
    Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Shared ReadOnly Data As String = Path.Combine(Bin, "data")

    ''' <summary>
    ''' Runs the steps against a shown Form1 on its own thread and closes the form in Finally, even
    ''' when a step fails. Closing raises FormClosing, which aborts any conversion thread still
    ''' running.
    ''' </summary>
    Private Shared Sub WithForm(ByVal steps As Action(Of Form1))
        Dim failure As Exception = Nothing
        ' The form is created on this worker, so the worker owns its window. Calls the conversion
        ' thread sends through Invoke therefore wait on this thread's message loop.
        Dim worker As New Thread(Sub()
                                     Dim form As New Form1()
                                     Try
                                         form.Show()
                                         steps(form)
                                     Catch e As Exception
                                         ' Assertions fail inside the lambda on another thread.
                                         ' The exception is kept here and read only after Join,
                                         ' when the worker has ended.
                                         failure = e
                                     Finally
                                         form.Close()
                                     End Try
                                 End Sub)
        ' Windows Forms and the file dialog need a single-threaded apartment, and the apartment
        ' has to be set before Start.
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        worker.Join()
        ' The original is wrapped through ToString, so its type and stack trace are carried in the
        ' message that xUnit reports.
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    ''' <summary>
    ''' Searches nested controls by Name. No match makes index 0 throw, and a control of another
    ''' type makes CType throw.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Polls for up to 60 seconds. DoEvents pumps this thread's messages, so Invoke calls from the
    ''' worker (SetText, SetComplileState) can run while the test waits; without it both threads
    ''' would block. The final Assert turns a timeout into a failure.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

    ''' <summary>Clicks Open PPT File and answers its dialog with a sample deck.</summary>
    Private Shared Sub Open(ByVal form As Form1, ByVal deck As String)
        If Directory.Exists(Data) Then Directory.Delete(Data, True)
        ' ShowDialog blocks until the dialog closes. A Windows Forms timer ticks on the same
        ' thread inside the dialog's modal loop, so it can fill the dialog in.
        Dim timer As New System.Windows.Forms.Timer()
        timer.Interval = 200
        AddHandler timer.Tick, Sub()
                                   ' Any open form other than Form1 is taken to be the dialog. The
                                   ' timer stops at the first find, so the dialog is answered only
                                   ' once.
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                                   If dialog Is Nothing Then Return
                                   timer.Stop()
                                   ' The file-name box is found as the combo box whose text is
                                   ' still empty.
                                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = Path.Combine(Bin, "samples", deck)
                                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                               End Sub
        timer.Start()
        ' PerformClick returns only after the dialog has closed and button1 has set the labels and
        ' created the data folders.
        Find(Of Button)(form, "button1").PerformClick()
        Assert.Equal(Path.Combine(Bin, "samples", deck), Find(Of Label)(form, "inputPath").Text)
    End Sub

    Private Shared Function Log(ByVal form As Form1) As String
        Return Find(Of RichTextBox)(form, "richTextBox1").Text
    End Function

    <Fact>
    Public Sub RenderThumbnailsWritesEachSlideInTheFormatAndSizePicked()
        WithForm(Sub(form)
                     Open(form, "deck.ppt")
                     ' Index 2 selects GIF in btnThumbs_Click.
                     Find(Of ComboBox)(form, "cbThumbsFormat").SelectedIndex = 2
                     Find(Of TextBox)(form, "tbThumbsWidth").Text = "200"
                     Find(Of TextBox)(form, "tbThumbsHeight").Text = "150"
                     Find(Of Button)(form, "btnThumbs").PerformClick()
                     ' btnThumbs_Click runs on the UI thread, so the license lines have reached
                     ' the log through myStream by the time PerformClick returns.
                     Assert.Contains("License Information: Trial version - no license", Log(form))
                     ' Expects three slides in the sample deck, one file per slide in the chosen
                     ' format and size.
                     For n As Integer = 1 To 3
                         Using thumb As New System.Drawing.Bitmap(Path.Combine(Data, "Thumbs", "slide" & n & ".gif"))
                             Assert.Equal(New System.Drawing.Size(200, 150), thumb.Size)
                         End Using
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub ConvertWritesOneSwfWithTheOptionsTicked()
        WithForm(Sub(form)
                     Open(form, "deck.ppt")
                     Find(Of CheckBox)(form, "chbSaveText").Checked = False
                     Find(Of Button)(form, "btnConvertToSWF").PerformClick()
                     ' The single-file conversion runs on a worker, and [END] is logged only after
                     ' EndSession.
                     WaitFor(Function() Log(form).Contains("[END]"))
                     Assert.True(File.Exists(Path.Combine(Data, "deck.swf")))
                     Assert.True(File.Exists(Path.Combine(Data, "deck.html")))
                     Assert.False(File.Exists(Path.Combine(Data, "TextInfo.xml")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ConvertEachSlideWithoutRenderEffectsThenPreviewStartsThePlayer()
        WithForm(Sub(form)
                     Open(form, "deck.ppt")
                     Find(Of CheckBox)(form, "checkConvertPpt2Swfs").Checked = True
                     Find(Of CheckBox)(form, "cbEffects").Checked = False
                     Find(Of Button)(form, "btnConvertToSWF").PerformClick()
                     Dim preview As Button = Find(Of Button)(form, "Previw")
                     ' Preview turns on in SetComplileState only when the run has finished and the
                     ' license is valid, so this waits for both.
                     WaitFor(Function() preview.Enabled)
                     For Each name As String In {"master.swf", "slide3.swf", "slides.xml", "index.exe"}
                         Assert.True(File.Exists(Path.Combine(Data, name)), name)
                     Next
                     ' Render Effects unticked: slide 1 is a single frame (the count after the header).
                     Assert.Equal(1, File.ReadAllBytes(Path.Combine(Data, "slide1.swf"))(8 + 17 + 2))
                     ' The folder the deck was opened from, where a file dialog may leave the current directory.
                     Environment.CurrentDirectory = Path.Combine(Bin, "samples")
                     ' Process ids are recorded first, so only players started by Preview are
                     ' counted and killed.
                     Dim before As Integer() = Players()
                     ' The mode set at the click is ctSlides, so Preview starts dataname plus
                     ' index.exe.
                     preview.PerformClick()
                     WaitFor(Function() Players().Except(before).Any())
                     ' The player stays open only when it finds slides.xml beside it.
                     Thread.Sleep(3000)
                     Assert.NotEmpty(Players().Except(before))
                     For Each id As Integer In Players().Except(before)
                         Diagnostics.Process.GetProcessById(id).Kill()
                     Next
                 End Sub)
    End Sub

    ''' <summary>The processes running an index.exe.</summary>
    Private Shared Function Players() As Integer()
        ' Reads /proc, so this works only on Linux. A process counts when its command line
        ' contains index.exe.
        Return Directory.GetDirectories("/proc").Select(Function(d) Path.GetFileName(d)) _
            .Where(Function(d) d.All(AddressOf Char.IsDigit) AndAlso File.Exists("/proc/" & d & "/cmdline")) _
            .Where(Function(d) File.ReadAllText("/proc/" & d & "/cmdline").Contains("index.exe")) _
            .Select(Function(d) Integer.Parse(d)).ToArray()
    End Function

    <Fact>
    Public Sub ConvertSpecifiedSlidesToOneSwfAndToSeparateSwfs()
        WithForm(Sub(form)
                     Open(form, "deck.ppt")
                     Find(Of TextBox)(form, "textStartSlide").Text = "2"
                     Find(Of TextBox)(form, "textEndSlide").Text = "3"
                     ' The specified-slides conversion runs on the UI thread, so its files exist
                     ' as soon as PerformClick returns, with no WaitFor.
                     Find(Of Button)(form, "buttonConvertSpecifiedSlides").PerformClick()
                     Assert.True(File.Exists(Path.Combine(Data, "deck.swf")))
                     ' Save Text is ticked on the form, and the library's own default is off.
                     Assert.True(File.Exists(Path.Combine(Data, "TextInfo.xml")))
                     ' Deleted so that the next assertion shows the per-slide run wrote the file
                     ' again.
                     File.Delete(Path.Combine(Data, "TextInfo.xml"))
                     Find(Of CheckBox)(form, "checkConvertPpt2Swfs").Checked = True
                     Find(Of Button)(form, "buttonConvertSpecifiedSlides").PerformClick()
                     Assert.True(File.Exists(Path.Combine(Data, "TextInfo.xml")))
                     ' The range is slides 2 to 3, so slide 1 gets no SWF and slide 3 does.
                     Assert.False(File.Exists(Path.Combine(Data, "slide1.swf")))
                     Assert.True(File.Exists(Path.Combine(Data, "slide3.swf")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsTheConversionAndEnablesConvert()
        WithForm(Sub(form)
                     Open(form, "media.ppt")
                     Dim convert As Button = Find(Of Button)(form, "btnConvertToSWF")
                     Dim [stop] As Button = Find(Of Button)(form, "button3")
                     ' One SWF, then one SWF a slide.
                     For Each separate As Boolean In {False, True}
                         Find(Of CheckBox)(form, "checkConvertPpt2Swfs").Checked = separate
                         convert.PerformClick()
                         ' Stop turns on once the worker has called SetComplileState with False,
                         ' so the conversion has started.
                         WaitFor(Function() [stop].Enabled)
                         Assert.False(convert.Enabled)
                         [stop].PerformClick()
                         ' The Stop handler aborts the worker, ends the session and re-enables
                         ' Convert before it returns.
                         Assert.True(convert.Enabled)
                         Assert.False([stop].Enabled)
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub AnUnsignedLicenceBesideTheProgramIsShownAndStopsTheThumbnails()
        ' LicenseTest uses a license.xml beside the executable whenever one exists.
        Dim license As String = Path.Combine(Bin, "license.xml")
        File.WriteAllText(license, "<License><Type>Trial</Type><Expires>2099-01-01</Expires>" &
            "<SupportExpires>2099-01-01</SupportExpires><Signature>c2lnbmVk</Signature></License>")
        Try
            WithForm(Sub(form)
                         Open(form, "deck.ppt")
                         Find(Of Button)(form, "btnThumbs").PerformClick()
                         Assert.Contains("License file path: ", Log(form))
                         Assert.Contains("License Information: License not valid - wrong license format.", Log(form))
                         ' Open deleted the data folder and button1 created Thumbs again, so an
                         ' empty folder means no thumbnails were written.
                         Assert.Empty(Directory.GetFiles(Path.Combine(Data, "Thumbs")))
                     End Sub)
        Finally
            ' The file is removed even on failure, so the other tests run with no license and log
            ' the trial mode.
            File.Delete(license)
        End Try
    End Sub
End Class
