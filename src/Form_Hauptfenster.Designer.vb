<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Hauptfenster
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Hauptfenster))
        Me.btn_map = New System.Windows.Forms.Button
        Me.btn_static = New System.Windows.Forms.Button
        Me.btn_staidx = New System.Windows.Forms.Button
        Me.txt_pfad_map = New System.Windows.Forms.TextBox
        Me.txt_pfad_static = New System.Windows.Forms.TextBox
        Me.txt_pfad_staidx = New System.Windows.Forms.TextBox
        Me.txt_x_von = New System.Windows.Forms.TextBox
        Me.txt_x_bis = New System.Windows.Forms.TextBox
        Me.txt_y_von = New System.Windows.Forms.TextBox
        Me.txt_y_bis = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btn_output = New System.Windows.Forms.Button
        Me.txt_pfad_output = New System.Windows.Forms.TextBox
        Me.txt_pfad_input = New System.Windows.Forms.TextBox
        Me.btn_input = New System.Windows.Forms.Button
        Me.btn_export = New System.Windows.Forms.Button
        Me.txt_log = New System.Windows.Forms.TextBox
        Me.file_choose_map = New System.Windows.Forms.OpenFileDialog
        Me.file_choose_static = New System.Windows.Forms.OpenFileDialog
        Me.file_choose_staidx = New System.Windows.Forms.OpenFileDialog
        Me.file_choose_input = New System.Windows.Forms.OpenFileDialog
        Me.file_choose_output = New System.Windows.Forms.SaveFileDialog
        Me.btn_clear_log = New System.Windows.Forms.Button
        Me.btn_import = New System.Windows.Forms.Button
        Me.bt_optionen = New System.Windows.Forms.Button
        Me.pb_status = New System.Windows.Forms.ProgressBar
        Me.lab_prozent = New System.Windows.Forms.Label
        Me.Importer = New System.ComponentModel.BackgroundWorker
        Me.BildBoxLinks = New System.Windows.Forms.PictureBox
        Me.pb_sub = New System.Windows.Forms.ProgressBar
        Me.Tabs = New System.Windows.Forms.TabControl
        Me.tab_import_export = New System.Windows.Forms.TabPage
        Me.txt_pfad_ersatz = New System.Windows.Forms.TextBox
        Me.bt_ersatz = New System.Windows.Forms.Button
        Me.tab_map = New System.Windows.Forms.TabPage
        Me.bt_map_static = New System.Windows.Forms.Button
        Me.bt_map_staidx = New System.Windows.Forms.Button
        Me.txt_map_static = New System.Windows.Forms.TextBox
        Me.txt_map_staidx = New System.Windows.Forms.TextBox
        Me.bt_map_config = New System.Windows.Forms.Button
        Me.pfad_map_config = New System.Windows.Forms.TextBox
        Me.btn_map_create = New System.Windows.Forms.Button
        Me.pfad_map_output = New System.Windows.Forms.TextBox
        Me.btn_map_output = New System.Windows.Forms.Button
        Me.btn_map_zmap = New System.Windows.Forms.Button
        Me.btn_map_bitmap = New System.Windows.Forms.Button
        Me.pfad_map_zmap = New System.Windows.Forms.TextBox
        Me.pfad_map_bitmap = New System.Windows.Forms.TextBox
        Me.tab_info = New System.Windows.Forms.TabPage
        Me.lab_ver = New System.Windows.Forms.Label
        Me.lab_version = New System.Windows.Forms.Label
        Me.Link_versionscheck = New System.Windows.Forms.LinkLabel
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.info_mass = New System.Windows.Forms.Label
        Me.Ordner_öffnen = New System.Windows.Forms.FolderBrowserDialog
        Me.Exporter = New System.ComponentModel.BackgroundWorker
        Me.MapMaker = New System.ComponentModel.BackgroundWorker
        CType(Me.BildBoxLinks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tabs.SuspendLayout()
        Me.tab_import_export.SuspendLayout()
        Me.tab_map.SuspendLayout()
        Me.tab_info.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_map
        '
        Me.btn_map.Location = New System.Drawing.Point(16, 3)
        Me.btn_map.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_map.Name = "btn_map"
        Me.btn_map.Size = New System.Drawing.Size(100, 28)
        Me.btn_map.TabIndex = 0
        Me.btn_map.Text = "Map"
        Me.btn_map.UseVisualStyleBackColor = True
        '
        'btn_static
        '
        Me.btn_static.Location = New System.Drawing.Point(16, 38)
        Me.btn_static.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_static.Name = "btn_static"
        Me.btn_static.Size = New System.Drawing.Size(100, 28)
        Me.btn_static.TabIndex = 1
        Me.btn_static.Text = "Static"
        Me.btn_static.UseVisualStyleBackColor = True
        '
        'btn_staidx
        '
        Me.btn_staidx.Location = New System.Drawing.Point(16, 74)
        Me.btn_staidx.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_staidx.Name = "btn_staidx"
        Me.btn_staidx.Size = New System.Drawing.Size(100, 28)
        Me.btn_staidx.TabIndex = 2
        Me.btn_staidx.Text = "Staidx"
        Me.btn_staidx.UseVisualStyleBackColor = True
        '
        'txt_pfad_map
        '
        Me.txt_pfad_map.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_pfad_map.Location = New System.Drawing.Point(124, 6)
        Me.txt_pfad_map.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pfad_map.Name = "txt_pfad_map"
        Me.txt_pfad_map.Size = New System.Drawing.Size(501, 22)
        Me.txt_pfad_map.TabIndex = 3
        '
        'txt_pfad_static
        '
        Me.txt_pfad_static.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_pfad_static.Location = New System.Drawing.Point(124, 42)
        Me.txt_pfad_static.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pfad_static.Name = "txt_pfad_static"
        Me.txt_pfad_static.Size = New System.Drawing.Size(501, 22)
        Me.txt_pfad_static.TabIndex = 4
        '
        'txt_pfad_staidx
        '
        Me.txt_pfad_staidx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_pfad_staidx.Location = New System.Drawing.Point(124, 78)
        Me.txt_pfad_staidx.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pfad_staidx.Name = "txt_pfad_staidx"
        Me.txt_pfad_staidx.Size = New System.Drawing.Size(501, 22)
        Me.txt_pfad_staidx.TabIndex = 5
        '
        'txt_x_von
        '
        Me.txt_x_von.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_x_von.Location = New System.Drawing.Point(223, 123)
        Me.txt_x_von.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_x_von.Name = "txt_x_von"
        Me.txt_x_von.Size = New System.Drawing.Size(101, 22)
        Me.txt_x_von.TabIndex = 6
        '
        'txt_x_bis
        '
        Me.txt_x_bis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_x_bis.Location = New System.Drawing.Point(223, 155)
        Me.txt_x_bis.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_x_bis.Name = "txt_x_bis"
        Me.txt_x_bis.Size = New System.Drawing.Size(101, 22)
        Me.txt_x_bis.TabIndex = 7
        '
        'txt_y_von
        '
        Me.txt_y_von.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_y_von.Location = New System.Drawing.Point(396, 123)
        Me.txt_y_von.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_y_von.Name = "txt_y_von"
        Me.txt_y_von.Size = New System.Drawing.Size(101, 22)
        Me.txt_y_von.TabIndex = 8
        '
        'txt_y_bis
        '
        Me.txt_y_bis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_y_bis.Location = New System.Drawing.Point(396, 155)
        Me.txt_y_bis.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_y_bis.Name = "txt_y_bis"
        Me.txt_y_bis.Size = New System.Drawing.Size(101, 22)
        Me.txt_y_bis.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(268, 103)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 17)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "x"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(442, 103)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 17)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "y"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(347, 142)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 17)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "bis"
        '
        'btn_output
        '
        Me.btn_output.Location = New System.Drawing.Point(16, 185)
        Me.btn_output.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_output.Name = "btn_output"
        Me.btn_output.Size = New System.Drawing.Size(100, 28)
        Me.btn_output.TabIndex = 13
        Me.btn_output.Text = "Output"
        Me.btn_output.UseVisualStyleBackColor = True
        '
        'txt_pfad_output
        '
        Me.txt_pfad_output.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_pfad_output.Location = New System.Drawing.Point(124, 189)
        Me.txt_pfad_output.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pfad_output.Name = "txt_pfad_output"
        Me.txt_pfad_output.Size = New System.Drawing.Size(501, 22)
        Me.txt_pfad_output.TabIndex = 14
        '
        'txt_pfad_input
        '
        Me.txt_pfad_input.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_pfad_input.Location = New System.Drawing.Point(124, 221)
        Me.txt_pfad_input.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pfad_input.Name = "txt_pfad_input"
        Me.txt_pfad_input.Size = New System.Drawing.Size(501, 22)
        Me.txt_pfad_input.TabIndex = 16
        '
        'btn_input
        '
        Me.btn_input.Location = New System.Drawing.Point(16, 217)
        Me.btn_input.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_input.Name = "btn_input"
        Me.btn_input.Size = New System.Drawing.Size(100, 28)
        Me.btn_input.TabIndex = 15
        Me.btn_input.Text = "Input"
        Me.btn_input.UseVisualStyleBackColor = True
        '
        'btn_export
        '
        Me.btn_export.Location = New System.Drawing.Point(16, 285)
        Me.btn_export.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_export.Name = "btn_export"
        Me.btn_export.Size = New System.Drawing.Size(100, 28)
        Me.btn_export.TabIndex = 17
        Me.btn_export.Text = "Export"
        Me.btn_export.UseVisualStyleBackColor = True
        '
        'txt_log
        '
        Me.txt_log.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_log.Location = New System.Drawing.Point(120, 354)
        Me.txt_log.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_log.Multiline = True
        Me.txt_log.Name = "txt_log"
        Me.txt_log.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_log.Size = New System.Drawing.Size(545, 70)
        Me.txt_log.TabIndex = 18
        '
        'file_choose_map
        '
        Me.file_choose_map.FileName = "OpenFileDialog1"
        '
        'file_choose_static
        '
        Me.file_choose_static.FileName = "OpenFileDialog1"
        '
        'file_choose_staidx
        '
        Me.file_choose_staidx.FileName = "OpenFileDialog1"
        '
        'file_choose_input
        '
        Me.file_choose_input.FileName = "OpenFileDialog1"
        '
        'btn_clear_log
        '
        Me.btn_clear_log.Location = New System.Drawing.Point(12, 354)
        Me.btn_clear_log.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_clear_log.Name = "btn_clear_log"
        Me.btn_clear_log.Size = New System.Drawing.Size(100, 28)
        Me.btn_clear_log.TabIndex = 19
        Me.btn_clear_log.Text = "ClearLog"
        Me.btn_clear_log.UseVisualStyleBackColor = True
        '
        'btn_import
        '
        Me.btn_import.Location = New System.Drawing.Point(525, 285)
        Me.btn_import.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_import.Name = "btn_import"
        Me.btn_import.Size = New System.Drawing.Size(100, 28)
        Me.btn_import.TabIndex = 20
        Me.btn_import.Text = "Import"
        Me.btn_import.UseVisualStyleBackColor = True
        '
        'bt_optionen
        '
        Me.bt_optionen.Location = New System.Drawing.Point(11, 396)
        Me.bt_optionen.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_optionen.Name = "bt_optionen"
        Me.bt_optionen.Size = New System.Drawing.Size(100, 28)
        Me.bt_optionen.TabIndex = 21
        Me.bt_optionen.Text = "Optionen"
        Me.bt_optionen.UseVisualStyleBackColor = True
        '
        'pb_status
        '
        Me.pb_status.ForeColor = System.Drawing.Color.LightGreen
        Me.pb_status.Location = New System.Drawing.Point(11, 432)
        Me.pb_status.Margin = New System.Windows.Forms.Padding(4)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(653, 28)
        Me.pb_status.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pb_status.TabIndex = 22
        '
        'lab_prozent
        '
        Me.lab_prozent.BackColor = System.Drawing.Color.Transparent
        Me.lab_prozent.Location = New System.Drawing.Point(308, 464)
        Me.lab_prozent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lab_prozent.Name = "lab_prozent"
        Me.lab_prozent.Size = New System.Drawing.Size(70, 17)
        Me.lab_prozent.TabIndex = 23
        Me.lab_prozent.Text = "0%"
        Me.lab_prozent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Importer
        '
        Me.Importer.WorkerReportsProgress = True
        Me.Importer.WorkerSupportsCancellation = True
        '
        'BildBoxLinks
        '
        Me.BildBoxLinks.Image = CType(resources.GetObject("BildBoxLinks.Image"), System.Drawing.Image)
        Me.BildBoxLinks.InitialImage = CType(resources.GetObject("BildBoxLinks.InitialImage"), System.Drawing.Image)
        Me.BildBoxLinks.Location = New System.Drawing.Point(16, 102)
        Me.BildBoxLinks.Margin = New System.Windows.Forms.Padding(4)
        Me.BildBoxLinks.Name = "BildBoxLinks"
        Me.BildBoxLinks.Size = New System.Drawing.Size(100, 81)
        Me.BildBoxLinks.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BildBoxLinks.TabIndex = 24
        Me.BildBoxLinks.TabStop = False
        '
        'pb_sub
        '
        Me.pb_sub.ForeColor = System.Drawing.Color.GreenYellow
        Me.pb_sub.Location = New System.Drawing.Point(11, 485)
        Me.pb_sub.Margin = New System.Windows.Forms.Padding(4)
        Me.pb_sub.Name = "pb_sub"
        Me.pb_sub.Size = New System.Drawing.Size(655, 10)
        Me.pb_sub.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pb_sub.TabIndex = 25
        '
        'Tabs
        '
        Me.Tabs.Controls.Add(Me.tab_import_export)
        Me.Tabs.Controls.Add(Me.tab_map)
        Me.Tabs.Controls.Add(Me.tab_info)
        Me.Tabs.Location = New System.Drawing.Point(12, 4)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(653, 347)
        Me.Tabs.TabIndex = 1
        '
        'tab_import_export
        '
        Me.tab_import_export.BackColor = System.Drawing.Color.BurlyWood
        Me.tab_import_export.Controls.Add(Me.txt_pfad_ersatz)
        Me.tab_import_export.Controls.Add(Me.bt_ersatz)
        Me.tab_import_export.Controls.Add(Me.BildBoxLinks)
        Me.tab_import_export.Controls.Add(Me.btn_map)
        Me.tab_import_export.Controls.Add(Me.btn_static)
        Me.tab_import_export.Controls.Add(Me.btn_staidx)
        Me.tab_import_export.Controls.Add(Me.txt_pfad_map)
        Me.tab_import_export.Controls.Add(Me.btn_import)
        Me.tab_import_export.Controls.Add(Me.txt_pfad_static)
        Me.tab_import_export.Controls.Add(Me.txt_pfad_staidx)
        Me.tab_import_export.Controls.Add(Me.btn_export)
        Me.tab_import_export.Controls.Add(Me.txt_x_von)
        Me.tab_import_export.Controls.Add(Me.txt_x_bis)
        Me.tab_import_export.Controls.Add(Me.txt_pfad_input)
        Me.tab_import_export.Controls.Add(Me.txt_y_von)
        Me.tab_import_export.Controls.Add(Me.btn_input)
        Me.tab_import_export.Controls.Add(Me.txt_y_bis)
        Me.tab_import_export.Controls.Add(Me.txt_pfad_output)
        Me.tab_import_export.Controls.Add(Me.Label1)
        Me.tab_import_export.Controls.Add(Me.btn_output)
        Me.tab_import_export.Controls.Add(Me.Label2)
        Me.tab_import_export.Controls.Add(Me.Label3)
        Me.tab_import_export.Location = New System.Drawing.Point(4, 25)
        Me.tab_import_export.Name = "tab_import_export"
        Me.tab_import_export.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_import_export.Size = New System.Drawing.Size(645, 318)
        Me.tab_import_export.TabIndex = 0
        Me.tab_import_export.Text = "Export / Import"
        '
        'txt_pfad_ersatz
        '
        Me.txt_pfad_ersatz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_pfad_ersatz.Location = New System.Drawing.Point(124, 253)
        Me.txt_pfad_ersatz.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pfad_ersatz.Name = "txt_pfad_ersatz"
        Me.txt_pfad_ersatz.Size = New System.Drawing.Size(501, 22)
        Me.txt_pfad_ersatz.TabIndex = 26
        '
        'bt_ersatz
        '
        Me.bt_ersatz.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_ersatz.Location = New System.Drawing.Point(16, 249)
        Me.bt_ersatz.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_ersatz.Name = "bt_ersatz"
        Me.bt_ersatz.Size = New System.Drawing.Size(100, 28)
        Me.bt_ersatz.TabIndex = 25
        Me.bt_ersatz.Text = "Ersatzscripte"
        Me.bt_ersatz.UseVisualStyleBackColor = True
        '
        'tab_map
        '
        Me.tab_map.BackColor = System.Drawing.Color.BurlyWood
        Me.tab_map.Controls.Add(Me.bt_map_static)
        Me.tab_map.Controls.Add(Me.bt_map_staidx)
        Me.tab_map.Controls.Add(Me.txt_map_static)
        Me.tab_map.Controls.Add(Me.txt_map_staidx)
        Me.tab_map.Controls.Add(Me.bt_map_config)
        Me.tab_map.Controls.Add(Me.pfad_map_config)
        Me.tab_map.Controls.Add(Me.btn_map_create)
        Me.tab_map.Controls.Add(Me.pfad_map_output)
        Me.tab_map.Controls.Add(Me.btn_map_output)
        Me.tab_map.Controls.Add(Me.btn_map_zmap)
        Me.tab_map.Controls.Add(Me.btn_map_bitmap)
        Me.tab_map.Controls.Add(Me.pfad_map_zmap)
        Me.tab_map.Controls.Add(Me.pfad_map_bitmap)
        Me.tab_map.Location = New System.Drawing.Point(4, 25)
        Me.tab_map.Name = "tab_map"
        Me.tab_map.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_map.Size = New System.Drawing.Size(645, 318)
        Me.tab_map.TabIndex = 2
        Me.tab_map.Text = "Map"
        '
        'bt_map_static
        '
        Me.bt_map_static.Location = New System.Drawing.Point(16, 151)
        Me.bt_map_static.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_map_static.Name = "bt_map_static"
        Me.bt_map_static.Size = New System.Drawing.Size(129, 28)
        Me.bt_map_static.TabIndex = 20
        Me.bt_map_static.Text = "Static"
        Me.bt_map_static.UseVisualStyleBackColor = True
        '
        'bt_map_staidx
        '
        Me.bt_map_staidx.Location = New System.Drawing.Point(16, 187)
        Me.bt_map_staidx.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_map_staidx.Name = "bt_map_staidx"
        Me.bt_map_staidx.Size = New System.Drawing.Size(129, 28)
        Me.bt_map_staidx.TabIndex = 21
        Me.bt_map_staidx.Text = "Staidx"
        Me.bt_map_staidx.UseVisualStyleBackColor = True
        '
        'txt_map_static
        '
        Me.txt_map_static.Location = New System.Drawing.Point(153, 155)
        Me.txt_map_static.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_map_static.Name = "txt_map_static"
        Me.txt_map_static.Size = New System.Drawing.Size(485, 22)
        Me.txt_map_static.TabIndex = 22
        '
        'txt_map_staidx
        '
        Me.txt_map_staidx.Location = New System.Drawing.Point(153, 191)
        Me.txt_map_staidx.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_map_staidx.Name = "txt_map_staidx"
        Me.txt_map_staidx.Size = New System.Drawing.Size(485, 22)
        Me.txt_map_staidx.TabIndex = 23
        '
        'bt_map_config
        '
        Me.bt_map_config.Location = New System.Drawing.Point(16, 90)
        Me.bt_map_config.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_map_config.Name = "bt_map_config"
        Me.bt_map_config.Size = New System.Drawing.Size(129, 28)
        Me.bt_map_config.TabIndex = 19
        Me.bt_map_config.Text = "Config"
        Me.bt_map_config.UseVisualStyleBackColor = True
        '
        'pfad_map_config
        '
        Me.pfad_map_config.Location = New System.Drawing.Point(153, 93)
        Me.pfad_map_config.Name = "pfad_map_config"
        Me.pfad_map_config.Size = New System.Drawing.Size(486, 22)
        Me.pfad_map_config.TabIndex = 18
        '
        'btn_map_create
        '
        Me.btn_map_create.Location = New System.Drawing.Point(259, 273)
        Me.btn_map_create.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_map_create.Name = "btn_map_create"
        Me.btn_map_create.Size = New System.Drawing.Size(164, 28)
        Me.btn_map_create.TabIndex = 17
        Me.btn_map_create.Text = "Karte generieren"
        Me.btn_map_create.UseVisualStyleBackColor = True
        '
        'pfad_map_output
        '
        Me.pfad_map_output.Location = New System.Drawing.Point(153, 227)
        Me.pfad_map_output.Margin = New System.Windows.Forms.Padding(4)
        Me.pfad_map_output.Name = "pfad_map_output"
        Me.pfad_map_output.Size = New System.Drawing.Size(486, 22)
        Me.pfad_map_output.TabIndex = 16
        '
        'btn_map_output
        '
        Me.btn_map_output.Location = New System.Drawing.Point(16, 223)
        Me.btn_map_output.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_map_output.Name = "btn_map_output"
        Me.btn_map_output.Size = New System.Drawing.Size(129, 28)
        Me.btn_map_output.TabIndex = 15
        Me.btn_map_output.Text = "Karte"
        Me.btn_map_output.UseVisualStyleBackColor = True
        '
        'btn_map_zmap
        '
        Me.btn_map_zmap.Location = New System.Drawing.Point(16, 54)
        Me.btn_map_zmap.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_map_zmap.Name = "btn_map_zmap"
        Me.btn_map_zmap.Size = New System.Drawing.Size(129, 28)
        Me.btn_map_zmap.TabIndex = 5
        Me.btn_map_zmap.Text = "BMP - ZKarte"
        Me.btn_map_zmap.UseVisualStyleBackColor = True
        '
        'btn_map_bitmap
        '
        Me.btn_map_bitmap.Location = New System.Drawing.Point(16, 15)
        Me.btn_map_bitmap.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_map_bitmap.Name = "btn_map_bitmap"
        Me.btn_map_bitmap.Size = New System.Drawing.Size(129, 28)
        Me.btn_map_bitmap.TabIndex = 4
        Me.btn_map_bitmap.Text = "BMP - Karte"
        Me.btn_map_bitmap.UseVisualStyleBackColor = True
        '
        'pfad_map_zmap
        '
        Me.pfad_map_zmap.Location = New System.Drawing.Point(153, 57)
        Me.pfad_map_zmap.Name = "pfad_map_zmap"
        Me.pfad_map_zmap.Size = New System.Drawing.Size(486, 22)
        Me.pfad_map_zmap.TabIndex = 3
        '
        'pfad_map_bitmap
        '
        Me.pfad_map_bitmap.Location = New System.Drawing.Point(153, 18)
        Me.pfad_map_bitmap.Name = "pfad_map_bitmap"
        Me.pfad_map_bitmap.Size = New System.Drawing.Size(486, 22)
        Me.pfad_map_bitmap.TabIndex = 2
        '
        'tab_info
        '
        Me.tab_info.Controls.Add(Me.lab_ver)
        Me.tab_info.Controls.Add(Me.lab_version)
        Me.tab_info.Controls.Add(Me.Link_versionscheck)
        Me.tab_info.Controls.Add(Me.RichTextBox1)
        Me.tab_info.Controls.Add(Me.info_mass)
        Me.tab_info.Location = New System.Drawing.Point(4, 25)
        Me.tab_info.Name = "tab_info"
        Me.tab_info.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_info.Size = New System.Drawing.Size(645, 318)
        Me.tab_info.TabIndex = 3
        Me.tab_info.Text = "Information"
        Me.tab_info.UseVisualStyleBackColor = True
        '
        'lab_ver
        '
        Me.lab_ver.AutoSize = True
        Me.lab_ver.Location = New System.Drawing.Point(80, 298)
        Me.lab_ver.Name = "lab_ver"
        Me.lab_ver.Size = New System.Drawing.Size(64, 17)
        Me.lab_ver.TabIndex = 4
        Me.lab_ver.Text = "13.02.19"
        '
        'lab_version
        '
        Me.lab_version.AutoSize = True
        Me.lab_version.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_version.Location = New System.Drawing.Point(3, 295)
        Me.lab_version.Name = "lab_version"
        Me.lab_version.Size = New System.Drawing.Size(71, 20)
        Me.lab_version.TabIndex = 3
        Me.lab_version.Text = "Version:"
        '
        'Link_versionscheck
        '
        Me.Link_versionscheck.AutoSize = True
        Me.Link_versionscheck.Location = New System.Drawing.Point(542, 298)
        Me.Link_versionscheck.Name = "Link_versionscheck"
        Me.Link_versionscheck.Size = New System.Drawing.Size(100, 17)
        Me.Link_versionscheck.TabIndex = 2
        Me.Link_versionscheck.TabStop = True
        Me.Link_versionscheck.Tag = "http://mapsite.example/mass"
        Me.Link_versionscheck.Text = "Versionscheck"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Enabled = False
        Me.RichTextBox1.Font = New System.Drawing.Font("Modern No. 20", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(9, 23)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(630, 220)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'info_mass
        '
        Me.info_mass.AutoSize = True
        Me.info_mass.Location = New System.Drawing.Point(6, 3)
        Me.info_mass.Name = "info_mass"
        Me.info_mass.Size = New System.Drawing.Size(76, 17)
        Me.info_mass.TabIndex = 0
        Me.info_mass.Text = "MaSS - ZE"
        '
        'Exporter
        '
        Me.Exporter.WorkerReportsProgress = True
        Me.Exporter.WorkerSupportsCancellation = True
        '
        'MapMaker
        '
        Me.MapMaker.WorkerReportsProgress = True
        Me.MapMaker.WorkerSupportsCancellation = True
        '
        'Form_Hauptfenster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Tan
        Me.ClientSize = New System.Drawing.Size(677, 498)
        Me.Controls.Add(Me.txt_log)
        Me.Controls.Add(Me.pb_sub)
        Me.Controls.Add(Me.lab_prozent)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.Tabs)
        Me.Controls.Add(Me.bt_optionen)
        Me.Controls.Add(Me.btn_clear_log)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Form_Hauptfenster"
        Me.Text = "[M]ap [a]nd [S]tatic [S]eeker - Zeta Edition (ME)"
        CType(Me.BildBoxLinks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tabs.ResumeLayout(False)
        Me.tab_import_export.ResumeLayout(False)
        Me.tab_import_export.PerformLayout()
        Me.tab_map.ResumeLayout(False)
        Me.tab_map.PerformLayout()
        Me.tab_info.ResumeLayout(False)
        Me.tab_info.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_map As System.Windows.Forms.Button
    Friend WithEvents btn_static As System.Windows.Forms.Button
    Friend WithEvents btn_staidx As System.Windows.Forms.Button
    Friend WithEvents txt_pfad_map As System.Windows.Forms.TextBox
    Friend WithEvents txt_pfad_static As System.Windows.Forms.TextBox
    Friend WithEvents txt_pfad_staidx As System.Windows.Forms.TextBox
    Friend WithEvents txt_x_von As System.Windows.Forms.TextBox
    Friend WithEvents txt_x_bis As System.Windows.Forms.TextBox
    Friend WithEvents txt_y_von As System.Windows.Forms.TextBox
    Friend WithEvents txt_y_bis As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_output As System.Windows.Forms.Button
    Friend WithEvents txt_pfad_output As System.Windows.Forms.TextBox
    Friend WithEvents txt_pfad_input As System.Windows.Forms.TextBox
    Friend WithEvents btn_input As System.Windows.Forms.Button
    Friend WithEvents btn_export As System.Windows.Forms.Button
    Friend WithEvents txt_log As System.Windows.Forms.TextBox
    Friend WithEvents file_choose_map As System.Windows.Forms.OpenFileDialog
    Friend WithEvents file_choose_static As System.Windows.Forms.OpenFileDialog
    Friend WithEvents file_choose_staidx As System.Windows.Forms.OpenFileDialog
    Friend WithEvents file_choose_input As System.Windows.Forms.OpenFileDialog
    Friend WithEvents file_choose_output As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btn_clear_log As System.Windows.Forms.Button
    Friend WithEvents btn_import As System.Windows.Forms.Button
    Friend WithEvents bt_optionen As System.Windows.Forms.Button
    Friend WithEvents pb_status As System.Windows.Forms.ProgressBar
    Friend WithEvents lab_prozent As System.Windows.Forms.Label
    Friend WithEvents Importer As System.ComponentModel.BackgroundWorker
    Friend WithEvents BildBoxLinks As System.Windows.Forms.PictureBox
    Friend WithEvents pb_sub As System.Windows.Forms.ProgressBar
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents tab_import_export As System.Windows.Forms.TabPage
    Friend WithEvents tab_map As System.Windows.Forms.TabPage
    Friend WithEvents pfad_map_output As System.Windows.Forms.TextBox
    Friend WithEvents btn_map_output As System.Windows.Forms.Button
    Friend WithEvents btn_map_zmap As System.Windows.Forms.Button
    Friend WithEvents btn_map_bitmap As System.Windows.Forms.Button
    Friend WithEvents pfad_map_zmap As System.Windows.Forms.TextBox
    Friend WithEvents pfad_map_bitmap As System.Windows.Forms.TextBox
    Friend WithEvents btn_map_create As System.Windows.Forms.Button
    Friend WithEvents bt_map_config As System.Windows.Forms.Button
    Friend WithEvents pfad_map_config As System.Windows.Forms.TextBox
    Friend WithEvents tab_info As System.Windows.Forms.TabPage
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents info_mass As System.Windows.Forms.Label
    Friend WithEvents Link_versionscheck As System.Windows.Forms.LinkLabel
    Friend WithEvents lab_ver As System.Windows.Forms.Label
    Friend WithEvents lab_version As System.Windows.Forms.Label
    Friend WithEvents bt_map_static As System.Windows.Forms.Button
    Friend WithEvents bt_map_staidx As System.Windows.Forms.Button
    Friend WithEvents txt_map_static As System.Windows.Forms.TextBox
    Friend WithEvents txt_map_staidx As System.Windows.Forms.TextBox
    Friend WithEvents Ordner_öffnen As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Exporter As System.ComponentModel.BackgroundWorker
    Friend WithEvents MapMaker As System.ComponentModel.BackgroundWorker
    Friend WithEvents txt_pfad_ersatz As System.Windows.Forms.TextBox
    Friend WithEvents bt_ersatz As System.Windows.Forms.Button


End Class
