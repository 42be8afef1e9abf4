<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveMIDIDialog = New System.Windows.Forms.SaveFileDialog()
        Me.playMidi = New System.Windows.Forms.Button()
        Me.minNoteCombo = New System.Windows.Forms.ComboBox()
        Me.maxNoteCombo = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.leadCombo = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.startXtext = New System.Windows.Forms.TextBox()
        Me.startYText = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.smoothingUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.leadVolume = New System.Windows.Forms.NumericUpDown()
        Me.accompanyVolume = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.scaleHigh = New System.Windows.Forms.NumericUpDown()
        Me.scaleLow = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.resolutionUpDown = New System.Windows.Forms.NumericUpDown()
        Me.autoButton = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Voices = New System.Windows.Forms.GroupBox()
        Me.midC = New System.Windows.Forms.TextBox()
        Me.midCMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AverageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DominantToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tempoBox = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.aboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.loadConfigurationMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.loadImageMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.saveConfigurationMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.saveMidiMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MiddleCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AverageToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DominantToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificationsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DarkPixelsLongNotesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableChordsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableVersesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableSustainMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableAutoSettingMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.midiPlayer = New AxWMPLib.AxWindowsMediaPlayer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.imageFilePath = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        CType(Me.smoothingUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leadVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.accompanyVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.scaleHigh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scaleLow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.resolutionUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Voices.SuspendLayout()
        Me.midCMenuStrip.SuspendLayout()
        CType(Me.tempoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.midiPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = " JPEG Files (*.jpg)|*.jpg"
        '
        'playMidi
        '
        Me.playMidi.Enabled = False
        Me.playMidi.Location = New System.Drawing.Point(12, 449)
        Me.playMidi.Name = "playMidi"
        Me.playMidi.Size = New System.Drawing.Size(75, 23)
        Me.playMidi.TabIndex = 12
        Me.playMidi.Text = "Play Midi"
        Me.playMidi.UseVisualStyleBackColor = True
        '
        'minNoteCombo
        '
        Me.minNoteCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.minNoteCombo.FormattingEnabled = True
        Me.minNoteCombo.Items.AddRange(New Object() {"1/16", "1/8", "1/4", "1/2", "1"})
        Me.minNoteCombo.Location = New System.Drawing.Point(66, 35)
        Me.minNoteCombo.Name = "minNoteCombo"
        Me.minNoteCombo.Size = New System.Drawing.Size(53, 21)
        Me.minNoteCombo.TabIndex = 2
        '
        'maxNoteCombo
        '
        Me.maxNoteCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.maxNoteCombo.FormattingEnabled = True
        Me.maxNoteCombo.Items.AddRange(New Object() {"1/16", "1/8", "1/4", "1/2", "1"})
        Me.maxNoteCombo.Location = New System.Drawing.Point(127, 36)
        Me.maxNoteCombo.Name = "maxNoteCombo"
        Me.maxNoteCombo.Size = New System.Drawing.Size(54, 21)
        Me.maxNoteCombo.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Resolution"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(69, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Min Note"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(128, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Max Note"
        '
        'leadCombo
        '
        Me.leadCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.leadCombo.FormattingEnabled = True
        Me.leadCombo.Items.AddRange(New Object() {"Accordion", "Accoustic Bass", "Acoustic Grand Piano", "Agogo", "Alto Sax", "Applause", "Bagpipe", "Banjo", "Baritone Sax", "Bass & Lead", "Bassoon", "Bird Tweet", "Blown Bottle", "Bowed", "Brass Section", "Breath Noise", "Bright Piano", "Caliope", "Celesta", "Cello", "Charang", "Chiff", "Choir", "Choir ""ahh""", "Choir ""oohh""", "Church Organ", "Clarinet", "Clavinet", "Clean Electric Guitar", "Contrabass", "Distortion Guitar", "Drawbar Organ", "Dulcimer", "Electric Grand Piano", "Electric piano 1", "Electric Piano 2", "English Horn", "Fiddle", "Fifths", "Fingered Bass", "Flute", "French Horn", "Fretless Bass", "FX: Atmosphere", "FX: Brightness", "FX: Crystal", "FX: Echo Drops", "FX: Goblins", "FX: Rain", "FX: Soundtrack", "FX: Star Theme", "Glockenspiel", "Guitar Fret Noise", "Guitar Harmonics", "Gunshot", "Halo", "Harmonica", "Harpsichord", "Helicopter ", "Honky-Tonk Piano", "Jazz Guitar", "Kalimba", "Koto", "Marimba", "Melodic Tom", "Metallic", "Music Box", "Muted Electric Guitar", "Muted Trumpet", "New Age", "Nylon String Guitar", "Oboe", "Ocarina", "Orchestral Harp", "Orchestral Hit", "Overdrive Guitar", "Pan flute", "Percussive Organ", "Piccolo", "Picked Bass", "Pizzicato Strings", "PolySynth", "Recorder", "Reed Organ", "Reverse Cymbal", "Rock Organ", "Sawtooth Wave", "Seashore", "Shakuhachi", "Shamisen", "Shanai", "Sitar", "Slap Bass 1", "Slap Bass 2", "Soprano Sax", "Square Wave", "Steel Drums", "Steel String Guitar", "String Ensemble 1", "String Ensemble 2", "Sweep", "Synth Bass 1", "Synth Bass 2", "Synth Brass 1", "Synth Brass 2", "Synth Drum", "Synth Strings 1", "Synth Strings 2", "Synth Voice", "Taiko Drum", "Tango Accordion", "Telephone Ring", "Tenor Sax", "Timpani", "Tinkle bell", "Tremolo Strings", "Trombone", "Trumpet", "Tuba", "Tubular bells", "Vibraphone", "Viola", "Violin", "Voice", "Warm", "Whistle", "Woodblock", "Xylophone"})
        Me.leadCombo.Location = New System.Drawing.Point(6, 32)
        Me.leadCombo.Name = "leadCombo"
        Me.leadCombo.Size = New System.Drawing.Size(188, 21)
        Me.leadCombo.Sorted = True
        Me.leadCombo.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Instrument"
        '
        'startXtext
        '
        Me.startXtext.Location = New System.Drawing.Point(66, 79)
        Me.startXtext.Name = "startXtext"
        Me.startXtext.Size = New System.Drawing.Size(54, 20)
        Me.startXtext.TabIndex = 5
        Me.startXtext.Text = "0"
        '
        'startYText
        '
        Me.startYText.Location = New System.Drawing.Point(127, 78)
        Me.startYText.Name = "startYText"
        Me.startYText.Size = New System.Drawing.Size(54, 20)
        Me.startYText.TabIndex = 6
        Me.startYText.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(69, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Start X"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(128, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Start Y"
        '
        'smoothingUpDown
        '
        Me.smoothingUpDown.Location = New System.Drawing.Point(6, 36)
        Me.smoothingUpDown.Maximum = New Decimal(New Integer() {128, 0, 0, 0})
        Me.smoothingUpDown.Name = "smoothingUpDown"
        Me.smoothingUpDown.Size = New System.Drawing.Size(54, 20)
        Me.smoothingUpDown.TabIndex = 1
        Me.smoothingUpDown.Value = New Decimal(New Integer() {64, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 13)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Smoothing"
        '
        'leadVolume
        '
        Me.leadVolume.Location = New System.Drawing.Point(6, 81)
        Me.leadVolume.Maximum = New Decimal(New Integer() {117, 0, 0, 0})
        Me.leadVolume.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.leadVolume.Name = "leadVolume"
        Me.leadVolume.Size = New System.Drawing.Size(54, 20)
        Me.leadVolume.TabIndex = 8
        Me.leadVolume.Value = New Decimal(New Integer() {117, 0, 0, 0})
        '
        'accompanyVolume
        '
        Me.accompanyVolume.Location = New System.Drawing.Point(66, 81)
        Me.accompanyVolume.Maximum = New Decimal(New Integer() {117, 0, 0, 0})
        Me.accompanyVolume.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.accompanyVolume.Name = "accompanyVolume"
        Me.accompanyVolume.Size = New System.Drawing.Size(54, 20)
        Me.accompanyVolume.TabIndex = 9
        Me.accompanyVolume.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.scaleHigh)
        Me.GroupBox1.Controls.Add(Me.scaleLow)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.resolutionUpDown)
        Me.GroupBox1.Controls.Add(Me.maxNoteCombo)
        Me.GroupBox1.Controls.Add(Me.autoButton)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.minNoteCombo)
        Me.GroupBox1.Controls.Add(Me.startYText)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.startXtext)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.smoothingUpDown)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 34)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 152)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Analysis Settings"
        '
        'scaleHigh
        '
        Me.scaleHigh.Location = New System.Drawing.Point(127, 121)
        Me.scaleHigh.Maximum = New Decimal(New Integer() {128, 0, 0, 0})
        Me.scaleHigh.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.scaleHigh.Name = "scaleHigh"
        Me.scaleHigh.Size = New System.Drawing.Size(54, 20)
        Me.scaleHigh.TabIndex = 40
        Me.scaleHigh.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'scaleLow
        '
        Me.scaleLow.Location = New System.Drawing.Point(66, 121)
        Me.scaleLow.Maximum = New Decimal(New Integer() {128, 0, 0, 0})
        Me.scaleLow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.scaleLow.Name = "scaleLow"
        Me.scaleLow.Size = New System.Drawing.Size(54, 20)
        Me.scaleLow.TabIndex = 39
        Me.scaleLow.Tag = ""
        Me.scaleLow.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(124, 104)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(59, 13)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Scale High"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(65, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Scale Low"
        '
        'resolutionUpDown
        '
        Me.resolutionUpDown.Location = New System.Drawing.Point(6, 79)
        Me.resolutionUpDown.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.resolutionUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.resolutionUpDown.Name = "resolutionUpDown"
        Me.resolutionUpDown.Size = New System.Drawing.Size(54, 20)
        Me.resolutionUpDown.TabIndex = 4
        Me.resolutionUpDown.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'autoButton
        '
        Me.autoButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.autoButton.Location = New System.Drawing.Point(6, 120)
        Me.autoButton.Name = "autoButton"
        Me.autoButton.Size = New System.Drawing.Size(54, 23)
        Me.autoButton.TabIndex = 42
        Me.autoButton.Text = "Auto"
        Me.autoButton.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(174, 134)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(36, 20)
        Me.Button2.TabIndex = 38
        Me.Button2.Text = "test"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Voices
        '
        Me.Voices.Controls.Add(Me.Button2)
        Me.Voices.Controls.Add(Me.midC)
        Me.Voices.Controls.Add(Me.tempoBox)
        Me.Voices.Controls.Add(Me.Label12)
        Me.Voices.Controls.Add(Me.Label10)
        Me.Voices.Controls.Add(Me.Label11)
        Me.Voices.Controls.Add(Me.Label4)
        Me.Voices.Controls.Add(Me.Label5)
        Me.Voices.Controls.Add(Me.leadCombo)
        Me.Voices.Controls.Add(Me.accompanyVolume)
        Me.Voices.Controls.Add(Me.leadVolume)
        Me.Voices.Location = New System.Drawing.Point(12, 192)
        Me.Voices.Name = "Voices"
        Me.Voices.Size = New System.Drawing.Size(216, 160)
        Me.Voices.TabIndex = 31
        Me.Voices.TabStop = False
        Me.Voices.Text = "Voice"
        '
        'midC
        '
        Me.midC.ContextMenuStrip = Me.midCMenuStrip
        'Mono gives a text box its own menu, which a right-click shows before the ContextMenuStrip
        Me.midC.ContextMenu = Nothing
        Me.midC.Location = New System.Drawing.Point(6, 127)
        Me.midC.Name = "midC"
        Me.midC.Size = New System.Drawing.Size(42, 20)
        Me.midC.TabIndex = 38
        Me.midC.TabStop = False
        '
        'midCMenuStrip
        '
        Me.midCMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AverageToolStripMenuItem, Me.DominantToolStripMenuItem})
        Me.midCMenuStrip.Name = "midCMenuStrip"
        Me.midCMenuStrip.Size = New System.Drawing.Size(131, 48)
        '
        'AverageToolStripMenuItem
        '
        Me.AverageToolStripMenuItem.Name = "AverageToolStripMenuItem"
        Me.AverageToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.AverageToolStripMenuItem.Text = "Average"
        '
        'DominantToolStripMenuItem
        '
        Me.DominantToolStripMenuItem.Name = "DominantToolStripMenuItem"
        Me.DominantToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.DominantToolStripMenuItem.Text = "Dominant"
        '
        'tempoBox
        '
        Me.tempoBox.Location = New System.Drawing.Point(127, 81)
        Me.tempoBox.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.tempoBox.Minimum = New Decimal(New Integer() {118, 0, 0, -2147483648})
        Me.tempoBox.Name = "tempoBox"
        Me.tempoBox.Size = New System.Drawing.Size(54, 20)
        Me.tempoBox.TabIndex = 10
        Me.tempoBox.ThousandsSeparator = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(128, 65)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 13)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "Tempo"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(66, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 13)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Chord Vol"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 108)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 13)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "Mid C"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Main Vol"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "ism"
        Me.SaveFileDialog1.Filter = "i2sm Configuration File|*.ism"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.MiddleCToolStripMenuItem, Me.ModificationsMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(662, 24)
        Me.MenuStrip1.TabIndex = 36
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.aboutToolStripMenuItem, Me.LoadMenuItem, Me.SaveMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'aboutToolStripMenuItem
        '
        Me.aboutToolStripMenuItem.Name = "aboutToolStripMenuItem"
        Me.aboutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.aboutToolStripMenuItem.Text = "About"
        '
        'LoadMenuItem
        '
        Me.LoadMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.loadConfigurationMenuItem, Me.loadImageMenuItem})
        Me.LoadMenuItem.Name = "LoadMenuItem"
        Me.LoadMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LoadMenuItem.Text = "Load"
        '
        'loadConfigurationMenuItem
        '
        Me.loadConfigurationMenuItem.Name = "loadConfigurationMenuItem"
        Me.loadConfigurationMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.loadConfigurationMenuItem.Text = "Configuration"
        '
        'loadImageMenuItem
        '
        Me.loadImageMenuItem.Name = "loadImageMenuItem"
        Me.loadImageMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.loadImageMenuItem.Text = "Image"
        '
        'SaveMenuItem
        '
        Me.SaveMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.saveConfigurationMenuItem, Me.saveMidiMenuItem})
        Me.SaveMenuItem.Name = "SaveMenuItem"
        Me.SaveMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SaveMenuItem.Text = "Save"
        '
        'saveConfigurationMenuItem
        '
        Me.saveConfigurationMenuItem.Name = "saveConfigurationMenuItem"
        Me.saveConfigurationMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.saveConfigurationMenuItem.Text = "Configuration"
        '
        'saveMidiMenuItem
        '
        Me.saveMidiMenuItem.Name = "saveMidiMenuItem"
        Me.saveMidiMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.saveMidiMenuItem.Text = "Midi File"
        '
        'MiddleCToolStripMenuItem
        '
        Me.MiddleCToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AverageToolStripMenuItem1, Me.DominantToolStripMenuItem1})
        Me.MiddleCToolStripMenuItem.Name = "MiddleCToolStripMenuItem"
        Me.MiddleCToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.MiddleCToolStripMenuItem.Text = "Middle C"
        '
        'AverageToolStripMenuItem1
        '
        Me.AverageToolStripMenuItem1.Name = "AverageToolStripMenuItem1"
        Me.AverageToolStripMenuItem1.Size = New System.Drawing.Size(130, 22)
        Me.AverageToolStripMenuItem1.Text = "Average"
        '
        'DominantToolStripMenuItem1
        '
        Me.DominantToolStripMenuItem1.Name = "DominantToolStripMenuItem1"
        Me.DominantToolStripMenuItem1.Size = New System.Drawing.Size(130, 22)
        Me.DominantToolStripMenuItem1.Text = "Dominant"
        '
        'ModificationsMenuItem
        '
        Me.ModificationsMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DarkPixelsLongNotesMenuItem, Me.EnableChordsMenuItem, Me.EnableVersesMenuItem, Me.EnableSustainMenuItem, Me.EnableAutoSettingMenuItem})
        Me.ModificationsMenuItem.Name = "ModificationsMenuItem"
        Me.ModificationsMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.ModificationsMenuItem.Text = "Settings"
        '
        'DarkPixelsLongNotesMenuItem
        '
        Me.DarkPixelsLongNotesMenuItem.CheckOnClick = True
        Me.DarkPixelsLongNotesMenuItem.Name = "DarkPixelsLongNotesMenuItem"
        Me.DarkPixelsLongNotesMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.DarkPixelsLongNotesMenuItem.Text = "Dark Pixels -> Long Notes"
        '
        'EnableChordsMenuItem
        '
        Me.EnableChordsMenuItem.Checked = True
        Me.EnableChordsMenuItem.CheckOnClick = True
        Me.EnableChordsMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EnableChordsMenuItem.Name = "EnableChordsMenuItem"
        Me.EnableChordsMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.EnableChordsMenuItem.Text = "Enable Chords"
        '
        'EnableVersesMenuItem
        '
        Me.EnableVersesMenuItem.Checked = True
        Me.EnableVersesMenuItem.CheckOnClick = True
        Me.EnableVersesMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EnableVersesMenuItem.Name = "EnableVersesMenuItem"
        Me.EnableVersesMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.EnableVersesMenuItem.Text = "Enable Verses"
        '
        'EnableSustainMenuItem
        '
        Me.EnableSustainMenuItem.Checked = True
        Me.EnableSustainMenuItem.CheckOnClick = True
        Me.EnableSustainMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EnableSustainMenuItem.Name = "EnableSustainMenuItem"
        Me.EnableSustainMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.EnableSustainMenuItem.Text = "Enable Sustain"
        '
        'EnableAutoSettingMenuItem
        '
        Me.EnableAutoSettingMenuItem.CheckOnClick = True
        Me.EnableAutoSettingMenuItem.Name = "EnableAutoSettingMenuItem"
        Me.EnableAutoSettingMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.EnableAutoSettingMenuItem.Text = "Enable AutoAnalysis"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.IndexToolStripMenuItem, Me.SearchToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.ContentsToolStripMenuItem.Text = "Contents"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.IndexToolStripMenuItem.Text = "Index"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.SearchToolStripMenuItem.Text = "Search"
        '
        'midiPlayer
        '
        Me.midiPlayer.Enabled = True
        Me.midiPlayer.Location = New System.Drawing.Point(13, 478)
        Me.midiPlayer.Name = "midiPlayer"
        Me.midiPlayer.OcxState = CType(resources.GetObject("midiPlayer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.midiPlayer.Size = New System.Drawing.Size(214, 46)
        Me.midiPlayer.TabIndex = 7
        Me.midiPlayer.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = My.Resources.Resources.clef1
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Location = New System.Drawing.Point(235, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(415, 463)
        Me.Panel1.TabIndex = 35
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(0, 1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(410, 336)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 2
        Me.PictureBox2.TabStop = False
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "i2sm.chm"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel1, Me.ProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 530)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(662, 22)
        Me.StatusStrip1.TabIndex = 39
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusLabel1
        '
        Me.StatusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.Size = New System.Drawing.Size(38, 17)
        Me.StatusLabel1.Text = "Ready"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ProgressBar1.Visible = False
        '
        'Label14
        '
        Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.Location = New System.Drawing.Point(237, 498)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(410, 18)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "Drag and Drop Image "
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'imageFilePath
        '
        Me.imageFilePath.BackColor = System.Drawing.Color.WhiteSmoke
        Me.imageFilePath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.imageFilePath.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.imageFilePath.Location = New System.Drawing.Point(6, 15)
        Me.imageFilePath.Multiline = True
        Me.imageFilePath.Name = "imageFilePath"
        Me.imageFilePath.ReadOnly = True
        Me.imageFilePath.Size = New System.Drawing.Size(202, 58)
        Me.imageFilePath.TabIndex = 37
        Me.imageFilePath.Text = "No file loaded."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.imageFilePath)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 364)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(216, 79)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Image File"
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(662, 552)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Voices)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.playMidi)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.midiPlayer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(670, 586)
        Me.Name = "Form1"
        Me.Text = "i2sm"
        CType(Me.smoothingUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leadVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.accompanyVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.scaleHigh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.scaleLow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.resolutionUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Voices.ResumeLayout(False)
        Me.Voices.PerformLayout()
        Me.midCMenuStrip.ResumeLayout(False)
        CType(Me.tempoBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.midiPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SaveMIDIDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents playMidi As System.Windows.Forms.Button
    Friend WithEvents midiPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents minNoteCombo As System.Windows.Forms.ComboBox
    Friend WithEvents maxNoteCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents leadCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents startXtext As System.Windows.Forms.TextBox
    Friend WithEvents startYText As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents smoothingUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents leadVolume As System.Windows.Forms.NumericUpDown
    Friend WithEvents accompanyVolume As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Voices As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents resolutionUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents aboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tempoBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents midC As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents midCMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AverageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DominantToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents scaleHigh As System.Windows.Forms.NumericUpDown
    Friend WithEvents scaleLow As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents autoButton As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ModificationsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DarkPixelsLongNotesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableChordsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableVersesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableSustainMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableAutoSettingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MiddleCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AverageToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DominantToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents loadConfigurationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents loadImageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents saveConfigurationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents saveMidiMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imageFilePath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

End Class
