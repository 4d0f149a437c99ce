<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Optionen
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
        Me.chk_delete_statics = New System.Windows.Forms.CheckBox()
        Me.bt_zurück = New System.Windows.Forms.Button()
        Me.txt_map_breite = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_map_höhe = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.bt_speichern = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.file_choose_ersatz = New System.Windows.Forms.OpenFileDialog()
        Me.GB_Import = New System.Windows.Forms.GroupBox()
        Me.cb_auto_übergänge = New System.Windows.Forms.CheckBox()
        Me.cb_bergisch = New System.Windows.Forms.CheckBox()
        Me.gb_mapmake = New System.Windows.Forms.GroupBox()
        Me.cb_staticStay = New System.Windows.Forms.CheckBox()
        Me.cb_Merge = New System.Windows.Forms.CheckBox()
        Me.cb_ersatz = New System.Windows.Forms.CheckBox()
        Me.cb_gebug_log = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GB_Import.SuspendLayout()
        Me.gb_mapmake.SuspendLayout()
        Me.SuspendLayout()
        '
        'chk_delete_statics
        '
        Me.chk_delete_statics.AutoSize = True
        Me.chk_delete_statics.Checked = True
        Me.chk_delete_statics.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_delete_statics.Location = New System.Drawing.Point(7, 22)
        Me.chk_delete_statics.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_statics.Name = "chk_delete_statics"
        Me.chk_delete_statics.Size = New System.Drawing.Size(211, 21)
        Me.chk_delete_statics.TabIndex = 0
        Me.chk_delete_statics.Text = "Lösche Statics in Importzone"
        Me.chk_delete_statics.UseVisualStyleBackColor = True
        '
        'bt_zurück
        '
        Me.bt_zurück.Location = New System.Drawing.Point(4, 219)
        Me.bt_zurück.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_zurück.Name = "bt_zurück"
        Me.bt_zurück.Size = New System.Drawing.Size(100, 28)
        Me.bt_zurück.TabIndex = 1
        Me.bt_zurück.Text = "Zurück"
        Me.bt_zurück.UseVisualStyleBackColor = True
        '
        'txt_map_breite
        '
        Me.txt_map_breite.Location = New System.Drawing.Point(12, 42)
        Me.txt_map_breite.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_map_breite.Name = "txt_map_breite"
        Me.txt_map_breite.Size = New System.Drawing.Size(88, 22)
        Me.txt_map_breite.TabIndex = 2
        Me.txt_map_breite.Text = "6144"
        Me.txt_map_breite.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(109, 50)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "*"
        '
        'txt_map_höhe
        '
        Me.txt_map_höhe.Location = New System.Drawing.Point(139, 42)
        Me.txt_map_höhe.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_map_höhe.Name = "txt_map_höhe"
        Me.txt_map_höhe.Size = New System.Drawing.Size(88, 22)
        Me.txt_map_höhe.TabIndex = 5
        Me.txt_map_höhe.Text = "4096"
        Me.txt_map_höhe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 22)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 17)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Breite"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(135, 22)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Höhe"
        '
        'bt_speichern
        '
        Me.bt_speichern.Location = New System.Drawing.Point(269, 38)
        Me.bt_speichern.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_speichern.Name = "bt_speichern"
        Me.bt_speichern.Size = New System.Drawing.Size(100, 28)
        Me.bt_speichern.TabIndex = 8
        Me.bt_speichern.Text = "Speichern"
        Me.bt_speichern.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 70)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Map 0: 6144x4096"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 86)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(125, 17)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Map 1: 7168x4096"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 102)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(125, 17)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Map 2: 2304x1600"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 118)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(125, 17)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Map 3: 2560x2048"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 134)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(125, 17)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Map 4: 1448x1448"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.bt_speichern)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_map_höhe)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_map_breite)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 14)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(381, 203)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kartengröße"
        '
        'file_choose_ersatz
        '
        Me.file_choose_ersatz.FileName = "OpenFileDialog1"
        '
        'GB_Import
        '
        Me.GB_Import.Controls.Add(Me.cb_auto_übergänge)
        Me.GB_Import.Controls.Add(Me.chk_delete_statics)
        Me.GB_Import.Location = New System.Drawing.Point(392, 14)
        Me.GB_Import.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GB_Import.Name = "GB_Import"
        Me.GB_Import.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GB_Import.Size = New System.Drawing.Size(319, 87)
        Me.GB_Import.TabIndex = 18
        Me.GB_Import.TabStop = False
        Me.GB_Import.Text = "Import"
        '
        'cb_auto_übergänge
        '
        Me.cb_auto_übergänge.AutoSize = True
        Me.cb_auto_übergänge.Location = New System.Drawing.Point(5, 46)
        Me.cb_auto_übergänge.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cb_auto_übergänge.Name = "cb_auto_übergänge"
        Me.cb_auto_übergänge.Size = New System.Drawing.Size(140, 21)
        Me.cb_auto_übergänge.TabIndex = 1
        Me.cb_auto_übergänge.Text = "Übergänge legen"
        Me.cb_auto_übergänge.UseVisualStyleBackColor = True
        '
        'cb_bergisch
        '
        Me.cb_bergisch.AutoSize = True
        Me.cb_bergisch.Location = New System.Drawing.Point(7, 25)
        Me.cb_bergisch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cb_bergisch.Name = "cb_bergisch"
        Me.cb_bergisch.Size = New System.Drawing.Size(100, 21)
        Me.cb_bergisch.TabIndex = 19
        Me.cb_bergisch.Text = "Berghöhen"
        Me.cb_bergisch.UseVisualStyleBackColor = True
        '
        'gb_mapmake
        '
        Me.gb_mapmake.Controls.Add(Me.cb_staticStay)
        Me.gb_mapmake.Controls.Add(Me.cb_Merge)
        Me.gb_mapmake.Controls.Add(Me.cb_ersatz)
        Me.gb_mapmake.Controls.Add(Me.cb_bergisch)
        Me.gb_mapmake.Location = New System.Drawing.Point(392, 106)
        Me.gb_mapmake.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.gb_mapmake.Name = "gb_mapmake"
        Me.gb_mapmake.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.gb_mapmake.Size = New System.Drawing.Size(317, 110)
        Me.gb_mapmake.TabIndex = 20
        Me.gb_mapmake.TabStop = False
        Me.gb_mapmake.Text = "MapMaker"
        '
        'cb_staticStay
        '
        Me.cb_staticStay.AutoSize = True
        Me.cb_staticStay.Enabled = False
        Me.cb_staticStay.Location = New System.Drawing.Point(144, 80)
        Me.cb_staticStay.Name = "cb_staticStay"
        Me.cb_staticStay.Size = New System.Drawing.Size(133, 21)
        Me.cb_staticStay.TabIndex = 22
        Me.cb_staticStay.Text = "Statics belassen"
        Me.cb_staticStay.UseVisualStyleBackColor = True
        '
        'cb_Merge
        '
        Me.cb_Merge.AutoSize = True
        Me.cb_Merge.Location = New System.Drawing.Point(7, 80)
        Me.cb_Merge.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cb_Merge.Name = "cb_Merge"
        Me.cb_Merge.Size = New System.Drawing.Size(131, 21)
        Me.cb_Merge.TabIndex = 21
        Me.cb_Merge.Text = "Karten vereinen"
        Me.cb_Merge.UseVisualStyleBackColor = True
        '
        'cb_ersatz
        '
        Me.cb_ersatz.AutoSize = True
        Me.cb_ersatz.Location = New System.Drawing.Point(7, 52)
        Me.cb_ersatz.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cb_ersatz.Name = "cb_ersatz"
        Me.cb_ersatz.Size = New System.Drawing.Size(110, 21)
        Me.cb_ersatz.TabIndex = 20
        Me.cb_ersatz.Text = "Ersatzregeln"
        Me.cb_ersatz.UseVisualStyleBackColor = True
        '
        'cb_gebug_log
        '
        Me.cb_gebug_log.AutoSize = True
        Me.cb_gebug_log.Location = New System.Drawing.Point(399, 224)
        Me.cb_gebug_log.Name = "cb_gebug_log"
        Me.cb_gebug_log.Size = New System.Drawing.Size(100, 21)
        Me.cb_gebug_log.TabIndex = 21
        Me.cb_gebug_log.Text = "Log Debug"
        Me.cb_gebug_log.UseVisualStyleBackColor = True
        '
        'Form_Optionen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(723, 252)
        Me.Controls.Add(Me.cb_gebug_log)
        Me.Controls.Add(Me.gb_mapmake)
        Me.Controls.Add(Me.GB_Import)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.bt_zurück)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Form_Optionen"
        Me.Text = "Optionen"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GB_Import.ResumeLayout(False)
        Me.GB_Import.PerformLayout()
        Me.gb_mapmake.ResumeLayout(False)
        Me.gb_mapmake.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chk_delete_statics As System.Windows.Forms.CheckBox
    Friend WithEvents bt_zurück As System.Windows.Forms.Button
    Friend WithEvents txt_map_breite As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_map_höhe As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents bt_speichern As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents file_choose_ersatz As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GB_Import As System.Windows.Forms.GroupBox
    Friend WithEvents cb_bergisch As System.Windows.Forms.CheckBox
    Friend WithEvents gb_mapmake As System.Windows.Forms.GroupBox
    Friend WithEvents cb_ersatz As System.Windows.Forms.CheckBox
    Friend WithEvents cb_auto_übergänge As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Merge As System.Windows.Forms.CheckBox
    Friend WithEvents cb_staticStay As System.Windows.Forms.CheckBox
    Friend WithEvents cb_gebug_log As System.Windows.Forms.CheckBox
End Class
