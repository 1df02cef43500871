Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private WithEvents numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents numericUpDown2 As System.Windows.Forms.NumericUpDown
    Private WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents checkConvertPpt2Swfs As System.Windows.Forms.CheckBox
    Friend WithEvents btnConvertToSWF As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents textEndSlide As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents textStartSlide As System.Windows.Forms.TextBox
    Friend WithEvents buttonConvertSpecifiedSlides As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbThumbsFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbThumbsHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tbThumbsWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnThumbs As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblThumbs As System.Windows.Forms.Label
    Friend WithEvents chbSmoothImage As System.Windows.Forms.CheckBox
    Friend WithEvents cbLoop As System.Windows.Forms.CheckBox
    Friend WithEvents checkNavigationPanel As System.Windows.Forms.CheckBox
    Friend WithEvents checkBoxConvertAudio As System.Windows.Forms.CheckBox
    Friend WithEvents chbConvVideo As System.Windows.Forms.CheckBox
    Friend WithEvents checkCreateMaster As System.Windows.Forms.CheckBox
    Friend WithEvents checkGenerateHtmlWithAdvancedFlashAPI As System.Windows.Forms.CheckBox
    Friend WithEvents chbSaveText As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chbLoopAutoSlideChange As System.Windows.Forms.CheckBox
    Friend WithEvents chbAutoSlideChange As System.Windows.Forms.CheckBox
    Friend WithEvents textBeforeSlideChange As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents comboExportMode As System.Windows.Forms.ComboBox
    Friend WithEvents comboExportFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer = Nothing

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents cbClick As System.Windows.Forms.CheckBox
    Private WithEvents cbEffects As System.Windows.Forms.CheckBox
    Private WithEvents lShape As System.Windows.Forms.Label
    Private WithEvents progressBar2 As System.Windows.Forms.ProgressBar
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents lSlide As System.Windows.Forms.Label
    Private WithEvents cbHight As System.Windows.Forms.CheckBox
    Private WithEvents Previw As System.Windows.Forms.Button
    Private WithEvents progressBar1 As System.Windows.Forms.ProgressBar
    Private WithEvents button3 As System.Windows.Forms.Button
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents outputPath As System.Windows.Forms.Label
    Private WithEvents richTextBox1 As System.Windows.Forms.RichTextBox
    Private WithEvents inputPath As System.Windows.Forms.Label
    Private WithEvents button1 As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.cbClick = New System.Windows.Forms.CheckBox
        Me.cbEffects = New System.Windows.Forms.CheckBox
        Me.lShape = New System.Windows.Forms.Label
        Me.progressBar2 = New System.Windows.Forms.ProgressBar
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.lSlide = New System.Windows.Forms.Label
        Me.cbHight = New System.Windows.Forms.CheckBox
        Me.Previw = New System.Windows.Forms.Button
        Me.progressBar1 = New System.Windows.Forms.ProgressBar
        Me.button3 = New System.Windows.Forms.Button
        Me.label2 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.outputPath = New System.Windows.Forms.Label
        Me.richTextBox1 = New System.Windows.Forms.RichTextBox
        Me.inputPath = New System.Windows.Forms.Label
        Me.button1 = New System.Windows.Forms.Button
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.label6 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label8 = New System.Windows.Forms.Label
        Me.numericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.label7 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnThumbs = New System.Windows.Forms.Button
        Me.cbThumbsFormat = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbThumbsHeight = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.tbThumbsWidth = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.buttonConvertSpecifiedSlides = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.textEndSlide = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.textStartSlide = New System.Windows.Forms.TextBox
        Me.btnConvertToSWF = New System.Windows.Forms.Button
        Me.checkConvertPpt2Swfs = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblThumbs = New System.Windows.Forms.Label
        Me.chbSmoothImage = New System.Windows.Forms.CheckBox
        Me.cbLoop = New System.Windows.Forms.CheckBox
        Me.checkNavigationPanel = New System.Windows.Forms.CheckBox
        Me.checkBoxConvertAudio = New System.Windows.Forms.CheckBox
        Me.chbConvVideo = New System.Windows.Forms.CheckBox
        Me.checkCreateMaster = New System.Windows.Forms.CheckBox
        Me.checkGenerateHtmlWithAdvancedFlashAPI = New System.Windows.Forms.CheckBox
        Me.chbSaveText = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chbAutoSlideChange = New System.Windows.Forms.CheckBox
        Me.chbLoopAutoSlideChange = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.textBeforeSlideChange = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.comboExportFormat = New System.Windows.Forms.ComboBox
        Me.comboExportMode = New System.Windows.Forms.ComboBox
        CType(Me.numericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbClick
        '
        Me.cbClick.AutoSize = True
        Me.cbClick.Checked = True
        Me.cbClick.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbClick.Location = New System.Drawing.Point(332, 244)
        Me.cbClick.Margin = New System.Windows.Forms.Padding(2)
        Me.cbClick.Name = "cbClick"
        Me.cbClick.Size = New System.Drawing.Size(138, 17)
        Me.cbClick.TabIndex = 35
        Me.cbClick.Text = "Stop before Click Effect"
        Me.cbClick.UseVisualStyleBackColor = True
        '
        'cbEffects
        '
        Me.cbEffects.AutoSize = True
        Me.cbEffects.Checked = True
        Me.cbEffects.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbEffects.Location = New System.Drawing.Point(332, 223)
        Me.cbEffects.Margin = New System.Windows.Forms.Padding(2)
        Me.cbEffects.Name = "cbEffects"
        Me.cbEffects.Size = New System.Drawing.Size(97, 17)
        Me.cbEffects.TabIndex = 34
        Me.cbEffects.Text = "Render Effects"
        Me.cbEffects.UseVisualStyleBackColor = True
        '
        'lShape
        '
        Me.lShape.AutoSize = True
        Me.lShape.Location = New System.Drawing.Point(503, 33)
        Me.lShape.Name = "lShape"
        Me.lShape.Size = New System.Drawing.Size(26, 13)
        Me.lShape.TabIndex = 33
        Me.lShape.Text = "#/#"
        '
        'progressBar2
        '
        Me.progressBar2.Location = New System.Drawing.Point(375, 33)
        Me.progressBar2.Name = "progressBar2"
        Me.progressBar2.Size = New System.Drawing.Size(123, 13)
        Me.progressBar2.TabIndex = 32
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(323, 33)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(46, 13)
        Me.label4.TabIndex = 31
        Me.label4.Text = "Shapes:"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(331, 7)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(38, 13)
        Me.label3.TabIndex = 30
        Me.label3.Text = "Slides:"
        '
        'lSlide
        '
        Me.lSlide.AutoSize = True
        Me.lSlide.Location = New System.Drawing.Point(503, 7)
        Me.lSlide.Name = "lSlide"
        Me.lSlide.Size = New System.Drawing.Size(26, 13)
        Me.lSlide.TabIndex = 29
        Me.lSlide.Text = "#/#"
        '
        'cbHight
        '
        Me.cbHight.AutoSize = True
        Me.cbHight.Checked = True
        Me.cbHight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbHight.Location = New System.Drawing.Point(332, 204)
        Me.cbHight.Margin = New System.Windows.Forms.Padding(2)
        Me.cbHight.Name = "cbHight"
        Me.cbHight.Size = New System.Drawing.Size(83, 17)
        Me.cbHight.TabIndex = 28
        Me.cbHight.Text = "High Quality"
        Me.cbHight.UseVisualStyleBackColor = True
        '
        'Previw
        '
        Me.Previw.Enabled = False
        Me.Previw.Location = New System.Drawing.Point(210, 13)
        Me.Previw.Margin = New System.Windows.Forms.Padding(2)
        Me.Previw.Name = "Previw"
        Me.Previw.Size = New System.Drawing.Size(82, 33)
        Me.Previw.TabIndex = 27
        Me.Previw.Text = "Preview"
        Me.Previw.UseVisualStyleBackColor = True
        '
        'progressBar1
        '
        Me.progressBar1.Location = New System.Drawing.Point(374, 7)
        Me.progressBar1.Margin = New System.Windows.Forms.Padding(2)
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(124, 13)
        Me.progressBar1.Step = 1
        Me.progressBar1.TabIndex = 26
        '
        'button3
        '
        Me.button3.Location = New System.Drawing.Point(118, 13)
        Me.button3.Margin = New System.Windows.Forms.Padding(2)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(75, 32)
        Me.button3.TabIndex = 20
        Me.button3.Text = "Stop"
        Me.button3.UseVisualStyleBackColor = True
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.label2.Location = New System.Drawing.Point(318, 59)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(89, 13)
        Me.label2.TabIndex = 22
        Me.label2.Text = "PPT File Path:"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.label1.Location = New System.Drawing.Point(318, 89)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(79, 13)
        Me.label1.TabIndex = 24
        Me.label1.Text = "Output Path:"
        '
        'outputPath
        '
        Me.outputPath.AutoSize = True
        Me.outputPath.Location = New System.Drawing.Point(348, 102)
        Me.outputPath.Name = "outputPath"
        Me.outputPath.Size = New System.Drawing.Size(75, 13)
        Me.outputPath.TabIndex = 25
        Me.outputPath.Text = "<Output path>"
        '
        'richTextBox1
        '
        Me.richTextBox1.AutoWordSelection = True
        Me.richTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.richTextBox1.Location = New System.Drawing.Point(1, 440)
        Me.richTextBox1.Name = "richTextBox1"
        Me.richTextBox1.Size = New System.Drawing.Size(944, 97)
        Me.richTextBox1.TabIndex = 21
        Me.richTextBox1.Text = ""
        '
        'inputPath
        '
        Me.inputPath.AutoSize = True
        Me.inputPath.Location = New System.Drawing.Point(338, 72)
        Me.inputPath.Name = "inputPath"
        Me.inputPath.Size = New System.Drawing.Size(86, 13)
        Me.inputPath.TabIndex = 23
        Me.inputPath.Text = "<Open File First>"
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(13, 12)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(86, 33)
        Me.button1.TabIndex = 18
        Me.button1.Text = "Open PPT File"
        Me.button1.UseVisualStyleBackColor = True
        '
        'numericUpDown1
        '
        Me.numericUpDown1.DecimalPlaces = 3
        Me.numericUpDown1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numericUpDown1.Location = New System.Drawing.Point(742, 182)
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.Size = New System.Drawing.Size(64, 20)
        Me.numericUpDown1.TabIndex = 37
        Me.numericUpDown1.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(810, 184)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(47, 13)
        Me.label6.TabIndex = 39
        Me.label6.Text = "seconds"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(660, 186)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(76, 13)
        Me.label5.TabIndex = 38
        Me.label5.Text = "Advance Time"
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(799, 212)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(15, 13)
        Me.label8.TabIndex = 45
        Me.label8.Text = "%"
        '
        'numericUpDown2
        '
        Me.numericUpDown2.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numericUpDown2.Location = New System.Drawing.Point(742, 210)
        Me.numericUpDown2.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.numericUpDown2.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numericUpDown2.Name = "numericUpDown2"
        Me.numericUpDown2.Size = New System.Drawing.Size(51, 20)
        Me.numericUpDown2.TabIndex = 44
        Me.numericUpDown2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(714, 214)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(27, 13)
        Me.label7.TabIndex = 43
        Me.label7.Text = "Size"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.btnConvertToSWF)
        Me.GroupBox1.Controls.Add(Me.checkConvertPpt2Swfs)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 59)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(293, 375)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Convert Options"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnThumbs)
        Me.GroupBox3.Controls.Add(Me.cbThumbsFormat)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.tbThumbsHeight)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.tbThumbsWidth)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 226)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(281, 143)
        Me.GroupBox3.TabIndex = 47
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Thumbnails"
        '
        'btnThumbs
        '
        Me.btnThumbs.Enabled = False
        Me.btnThumbs.Location = New System.Drawing.Point(51, 110)
        Me.btnThumbs.Name = "btnThumbs"
        Me.btnThumbs.Size = New System.Drawing.Size(183, 23)
        Me.btnThumbs.TabIndex = 47
        Me.btnThumbs.Text = "Render Thumbnails"
        Me.btnThumbs.UseVisualStyleBackColor = True
        '
        'cbThumbsFormat
        '
        Me.cbThumbsFormat.FormattingEnabled = True
        Me.cbThumbsFormat.Items.AddRange(New Object() {"JPG", "BMP", "GIF"})
        Me.cbThumbsFormat.Location = New System.Drawing.Point(86, 77)
        Me.cbThumbsFormat.Name = "cbThumbsFormat"
        Me.cbThumbsFormat.Size = New System.Drawing.Size(171, 21)
        Me.cbThumbsFormat.TabIndex = 52
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(18, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 13)
        Me.Label11.TabIndex = 49
        Me.Label11.Text = "Width"
        '
        'tbThumbsHeight
        '
        Me.tbThumbsHeight.Location = New System.Drawing.Point(86, 51)
        Me.tbThumbsHeight.Name = "tbThumbsHeight"
        Me.tbThumbsHeight.Size = New System.Drawing.Size(171, 20)
        Me.tbThumbsHeight.TabIndex = 48
        Me.tbThumbsHeight.Text = "104"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(18, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(39, 13)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "Format"
        '
        'tbThumbsWidth
        '
        Me.tbThumbsWidth.Location = New System.Drawing.Point(86, 25)
        Me.tbThumbsWidth.Name = "tbThumbsWidth"
        Me.tbThumbsWidth.Size = New System.Drawing.Size(171, 20)
        Me.tbThumbsWidth.TabIndex = 47
        Me.tbThumbsWidth.Text = "139"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(18, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 13)
        Me.Label12.TabIndex = 50
        Me.Label12.Text = "Height"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.buttonConvertSpecifiedSlides)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.textEndSlide)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.textStartSlide)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 93)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(281, 127)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Specified Slides"
        '
        'buttonConvertSpecifiedSlides
        '
        Me.buttonConvertSpecifiedSlides.Enabled = False
        Me.buttonConvertSpecifiedSlides.Location = New System.Drawing.Point(51, 82)
        Me.buttonConvertSpecifiedSlides.Name = "buttonConvertSpecifiedSlides"
        Me.buttonConvertSpecifiedSlides.Size = New System.Drawing.Size(183, 34)
        Me.buttonConvertSpecifiedSlides.TabIndex = 50
        Me.buttonConvertSpecifiedSlides.Text = "Convert specified slides"
        Me.buttonConvertSpecifiedSlides.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "Start slide"
        '
        'textEndSlide
        '
        Me.textEndSlide.Location = New System.Drawing.Point(86, 56)
        Me.textEndSlide.Name = "textEndSlide"
        Me.textEndSlide.Size = New System.Drawing.Size(100, 20)
        Me.textEndSlide.TabIndex = 49
        Me.textEndSlide.Text = "2"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(21, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 13)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "End side"
        '
        'textStartSlide
        '
        Me.textStartSlide.Location = New System.Drawing.Point(86, 29)
        Me.textStartSlide.Name = "textStartSlide"
        Me.textStartSlide.Size = New System.Drawing.Size(100, 20)
        Me.textStartSlide.TabIndex = 48
        Me.textStartSlide.Text = "1"
        '
        'btnConvertToSWF
        '
        Me.btnConvertToSWF.Enabled = False
        Me.btnConvertToSWF.Location = New System.Drawing.Point(78, 32)
        Me.btnConvertToSWF.Name = "btnConvertToSWF"
        Me.btnConvertToSWF.Size = New System.Drawing.Size(114, 32)
        Me.btnConvertToSWF.TabIndex = 47
        Me.btnConvertToSWF.Text = "Convert"
        Me.btnConvertToSWF.UseVisualStyleBackColor = True
        '
        'checkConvertPpt2Swfs
        '
        Me.checkConvertPpt2Swfs.AutoSize = True
        Me.checkConvertPpt2Swfs.Location = New System.Drawing.Point(27, 70)
        Me.checkConvertPpt2Swfs.Name = "checkConvertPpt2Swfs"
        Me.checkConvertPpt2Swfs.Size = New System.Drawing.Size(213, 17)
        Me.checkConvertPpt2Swfs.TabIndex = 0
        Me.checkConvertPpt2Swfs.Text = "Convert each slide into separate swf file"
        Me.checkConvertPpt2Swfs.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label14.Location = New System.Drawing.Point(318, 120)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(105, 13)
        Me.Label14.TabIndex = 47
        Me.Label14.Text = "Thumbnails Path:"
        '
        'lblThumbs
        '
        Me.lblThumbs.AutoSize = True
        Me.lblThumbs.Location = New System.Drawing.Point(348, 133)
        Me.lblThumbs.Name = "lblThumbs"
        Me.lblThumbs.Size = New System.Drawing.Size(75, 13)
        Me.lblThumbs.TabIndex = 48
        Me.lblThumbs.Text = "<Output path>"
        '
        'chbSmoothImage
        '
        Me.chbSmoothImage.AutoSize = True
        Me.chbSmoothImage.Location = New System.Drawing.Point(332, 183)
        Me.chbSmoothImage.Name = "chbSmoothImage"
        Me.chbSmoothImage.Size = New System.Drawing.Size(99, 17)
        Me.chbSmoothImage.TabIndex = 49
        Me.chbSmoothImage.Text = "Smooth Images"
        Me.chbSmoothImage.UseVisualStyleBackColor = True
        '
        'cbLoop
        '
        Me.cbLoop.AutoSize = True
        Me.cbLoop.Location = New System.Drawing.Point(332, 266)
        Me.cbLoop.Name = "cbLoop"
        Me.cbLoop.Size = New System.Drawing.Size(50, 17)
        Me.cbLoop.TabIndex = 50
        Me.cbLoop.Text = "Loop"
        Me.cbLoop.UseVisualStyleBackColor = True
        '
        'checkNavigationPanel
        '
        Me.checkNavigationPanel.AutoSize = True
        Me.checkNavigationPanel.Checked = True
        Me.checkNavigationPanel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkNavigationPanel.Location = New System.Drawing.Point(332, 285)
        Me.checkNavigationPanel.Name = "checkNavigationPanel"
        Me.checkNavigationPanel.Size = New System.Drawing.Size(107, 17)
        Me.checkNavigationPanel.TabIndex = 51
        Me.checkNavigationPanel.Text = "Navigation Panel"
        Me.checkNavigationPanel.UseVisualStyleBackColor = True
        '
        'checkBoxConvertAudio
        '
        Me.checkBoxConvertAudio.AutoSize = True
        Me.checkBoxConvertAudio.Checked = True
        Me.checkBoxConvertAudio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBoxConvertAudio.Location = New System.Drawing.Point(332, 308)
        Me.checkBoxConvertAudio.Name = "checkBoxConvertAudio"
        Me.checkBoxConvertAudio.Size = New System.Drawing.Size(93, 17)
        Me.checkBoxConvertAudio.TabIndex = 52
        Me.checkBoxConvertAudio.Text = "Convert Audio"
        Me.checkBoxConvertAudio.UseVisualStyleBackColor = True
        '
        'chbConvVideo
        '
        Me.chbConvVideo.AutoSize = True
        Me.chbConvVideo.Checked = True
        Me.chbConvVideo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbConvVideo.Location = New System.Drawing.Point(332, 331)
        Me.chbConvVideo.Name = "chbConvVideo"
        Me.chbConvVideo.Size = New System.Drawing.Size(93, 17)
        Me.chbConvVideo.TabIndex = 53
        Me.chbConvVideo.Text = "Convert Video"
        Me.chbConvVideo.UseVisualStyleBackColor = True
        '
        'checkCreateMaster
        '
        Me.checkCreateMaster.AutoSize = True
        Me.checkCreateMaster.Checked = True
        Me.checkCreateMaster.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkCreateMaster.Location = New System.Drawing.Point(332, 354)
        Me.checkCreateMaster.Name = "checkCreateMaster"
        Me.checkCreateMaster.Size = New System.Drawing.Size(189, 17)
        Me.checkCreateMaster.TabIndex = 54
        Me.checkCreateMaster.Text = "Create Standalone Master Swf File"
        Me.checkCreateMaster.UseVisualStyleBackColor = True
        '
        'checkGenerateHtmlWithAdvancedFlashAPI
        '
        Me.checkGenerateHtmlWithAdvancedFlashAPI.AutoSize = True
        Me.checkGenerateHtmlWithAdvancedFlashAPI.Checked = True
        Me.checkGenerateHtmlWithAdvancedFlashAPI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkGenerateHtmlWithAdvancedFlashAPI.Location = New System.Drawing.Point(332, 377)
        Me.checkGenerateHtmlWithAdvancedFlashAPI.Name = "checkGenerateHtmlWithAdvancedFlashAPI"
        Me.checkGenerateHtmlWithAdvancedFlashAPI.Size = New System.Drawing.Size(219, 17)
        Me.checkGenerateHtmlWithAdvancedFlashAPI.TabIndex = 55
        Me.checkGenerateHtmlWithAdvancedFlashAPI.Text = "Generate Html With Advanced Flash API"
        Me.checkGenerateHtmlWithAdvancedFlashAPI.UseVisualStyleBackColor = True
        '
        'chbSaveText
        '
        Me.chbSaveText.AutoSize = True
        Me.chbSaveText.Checked = True
        Me.chbSaveText.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbSaveText.Location = New System.Drawing.Point(332, 399)
        Me.chbSaveText.Name = "chbSaveText"
        Me.chbSaveText.Size = New System.Drawing.Size(232, 17)
        Me.chbSaveText.TabIndex = 56
        Me.chbSaveText.Text = "Save Text Box Data To XML( TextInfo.xml )"
        Me.chbSaveText.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.comboExportMode)
        Me.GroupBox4.Controls.Add(Me.comboExportFormat)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.textBeforeSlideChange)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.chbLoopAutoSlideChange)
        Me.GroupBox4.Controls.Add(Me.chbAutoSlideChange)
        Me.GroupBox4.Location = New System.Drawing.Point(321, 152)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(614, 282)
        Me.GroupBox4.TabIndex = 57
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Options"
        '
        'chbAutoSlideChange
        '
        Me.chbAutoSlideChange.AutoSize = True
        Me.chbAutoSlideChange.Location = New System.Drawing.Point(281, 85)
        Me.chbAutoSlideChange.Name = "chbAutoSlideChange"
        Me.chbAutoSlideChange.Size = New System.Drawing.Size(114, 17)
        Me.chbAutoSlideChange.TabIndex = 0
        Me.chbAutoSlideChange.Text = "Auto Slide Change"
        Me.chbAutoSlideChange.UseVisualStyleBackColor = True
        '
        'chbLoopAutoSlideChange
        '
        Me.chbLoopAutoSlideChange.AutoSize = True
        Me.chbLoopAutoSlideChange.Location = New System.Drawing.Point(399, 85)
        Me.chbLoopAutoSlideChange.Name = "chbLoopAutoSlideChange"
        Me.chbLoopAutoSlideChange.Size = New System.Drawing.Size(141, 17)
        Me.chbLoopAutoSlideChange.TabIndex = 1
        Me.chbLoopAutoSlideChange.Text = "Loop Auto Slide Change"
        Me.chbLoopAutoSlideChange.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(284, 126)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(158, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Wait Before Slide Change: (sec)"
        '
        'textBeforeSlideChange
        '
        Me.textBeforeSlideChange.Location = New System.Drawing.Point(287, 151)
        Me.textBeforeSlideChange.Name = "textBeforeSlideChange"
        Me.textBeforeSlideChange.Size = New System.Drawing.Size(221, 20)
        Me.textBeforeSlideChange.TabIndex = 3
        Me.textBeforeSlideChange.Text = "1"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(278, 195)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(103, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Image export format:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(278, 225)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 13)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Image export mode:"
        '
        'comboExportFormat
        '
        Me.comboExportFormat.FormattingEnabled = True
        Me.comboExportFormat.Items.AddRange(New Object() {"GIF", "JPG", "PNG", "BMP"})
        Me.comboExportFormat.Location = New System.Drawing.Point(396, 192)
        Me.comboExportFormat.Name = "comboExportFormat"
        Me.comboExportFormat.Size = New System.Drawing.Size(192, 21)
        Me.comboExportFormat.TabIndex = 6
        '
        'comboExportMode
        '
        Me.comboExportMode.FormattingEnabled = True
        Me.comboExportMode.Items.AddRange(New Object() {"RelativeToSlide", "ClipRelativeToSlide", "ScaleToFit", "ScaleXY"})
        Me.comboExportMode.Location = New System.Drawing.Point(396, 221)
        Me.comboExportMode.Name = "comboExportMode"
        Me.comboExportMode.Size = New System.Drawing.Size(192, 21)
        Me.comboExportMode.TabIndex = 7
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(947, 539)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.numericUpDown2)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Controls.Add(Me.chbSaveText)
        Me.Controls.Add(Me.checkGenerateHtmlWithAdvancedFlashAPI)
        Me.Controls.Add(Me.checkCreateMaster)
        Me.Controls.Add(Me.chbConvVideo)
        Me.Controls.Add(Me.checkBoxConvertAudio)
        Me.Controls.Add(Me.checkNavigationPanel)
        Me.Controls.Add(Me.cbLoop)
        Me.Controls.Add(Me.chbSmoothImage)
        Me.Controls.Add(Me.cbClick)
        Me.Controls.Add(Me.cbEffects)
        Me.Controls.Add(Me.cbHight)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.lblThumbs)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lShape)
        Me.Controls.Add(Me.progressBar2)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.lSlide)
        Me.Controls.Add(Me.Previw)
        Me.Controls.Add(Me.progressBar1)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.outputPath)
        Me.Controls.Add(Me.richTextBox1)
        Me.Controls.Add(Me.inputPath)
        Me.Controls.Add(Me.button1)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PPT2SWF - ver 1.1 VBA Sample"
        CType(Me.numericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
