<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ComboBox_link = New System.Windows.Forms.ComboBox
        Me.TextBox_pfad = New System.Windows.Forms.TextBox
        Me.Button_add = New System.Windows.Forms.Button
        Me.Button_einzeln_downloaden = New System.Windows.Forms.Button
        Me.Button_save_under = New System.Windows.Forms.Button
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.ListView = New System.Windows.Forms.ListView
        Me.ColumnHeader_namen = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_nummer = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_autor = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_status = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_größe = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_dl_pfad = New System.Windows.Forms.ColumnHeader
        Me.Button_einzeln_löschen = New System.Windows.Forms.Button
        Me.BGW_playlist_1 = New System.ComponentModel.BackgroundWorker
        Me.Button_alle_downloaden = New System.Windows.Forms.Button
        Me.Button_alle_löschen = New System.Windows.Forms.Button
        Me.Timer_alle = New System.Windows.Forms.Timer(Me.components)
        Me.Button_stop = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.RadioButton_low = New System.Windows.Forms.RadioButton
        Me.RadioButton_middle = New System.Windows.Forms.RadioButton
        Me.RadioButton_high = New System.Windows.Forms.RadioButton
        Me.RadioButton_highest = New System.Windows.Forms.RadioButton
        Me.Button_save_config = New System.Windows.Forms.Button
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Button_minimize = New System.Windows.Forms.Button
        Me.Button_sempervideo = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.BGW_playlist_2 = New System.ComponentModel.BackgroundWorker
        Me.SuspendLayout()
        '
        'ComboBox_link
        '
        Me.ComboBox_link.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_link.FormattingEnabled = True
        Me.ComboBox_link.Location = New System.Drawing.Point(42, 8)
        Me.ComboBox_link.Name = "ComboBox_link"
        Me.ComboBox_link.Size = New System.Drawing.Size(501, 21)
        Me.ComboBox_link.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ComboBox_link, "Hier kommt deine Video URL hinein.")
        '
        'TextBox_pfad
        '
        Me.TextBox_pfad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_pfad.Location = New System.Drawing.Point(42, 30)
        Me.TextBox_pfad.Name = "TextBox_pfad"
        Me.TextBox_pfad.ReadOnly = True
        Me.TextBox_pfad.Size = New System.Drawing.Size(501, 20)
        Me.TextBox_pfad.TabIndex = 3
        '
        'Button_add
        '
        Me.Button_add.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_add.Image = CType(resources.GetObject("Button_add.Image"), System.Drawing.Image)
        Me.Button_add.Location = New System.Drawing.Point(593, 8)
        Me.Button_add.Name = "Button_add"
        Me.Button_add.Size = New System.Drawing.Size(51, 52)
        Me.Button_add.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.Button_add, "Hier ganz normale YouTube Links hinein")
        Me.Button_add.UseVisualStyleBackColor = True
        '
        'Button_einzeln_downloaden
        '
        Me.Button_einzeln_downloaden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_einzeln_downloaden.ForeColor = System.Drawing.Color.Green
        Me.Button_einzeln_downloaden.Image = CType(resources.GetObject("Button_einzeln_downloaden.Image"), System.Drawing.Image)
        Me.Button_einzeln_downloaden.Location = New System.Drawing.Point(465, 327)
        Me.Button_einzeln_downloaden.Name = "Button_einzeln_downloaden"
        Me.Button_einzeln_downloaden.Size = New System.Drawing.Size(86, 89)
        Me.Button_einzeln_downloaden.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.Button_einzeln_downloaden, "Hierauf klicken wenn ihr selbst bestimmen wollt was heruntengeladen werden soll")
        Me.Button_einzeln_downloaden.UseVisualStyleBackColor = True
        '
        'Button_save_under
        '
        Me.Button_save_under.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button_save_under.Image = CType(resources.GetObject("Button_save_under.Image"), System.Drawing.Image)
        Me.Button_save_under.Location = New System.Drawing.Point(6, 8)
        Me.Button_save_under.Name = "Button_save_under"
        Me.Button_save_under.Size = New System.Drawing.Size(30, 42)
        Me.Button_save_under.TabIndex = 2
        Me.Button_save_under.UseVisualStyleBackColor = False
        '
        'FolderBrowserDialog
        '
        Me.FolderBrowserDialog.Description = "Wählen Sie hier Ihren persönlichen Speicherort aus."
        '
        'ListView
        '
        Me.ListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_namen, Me.ColumnHeader_nummer, Me.ColumnHeader_autor, Me.ColumnHeader_status, Me.ColumnHeader_größe, Me.ColumnHeader_dl_pfad})
        Me.ListView.Location = New System.Drawing.Point(6, 59)
        Me.ListView.Name = "ListView"
        Me.ListView.Size = New System.Drawing.Size(638, 262)
        Me.ListView.TabIndex = 6
        Me.ListView.UseCompatibleStateImageBehavior = False
        Me.ListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_namen
        '
        Me.ColumnHeader_namen.Text = "Name des Videos"
        Me.ColumnHeader_namen.Width = 369
        '
        'ColumnHeader_nummer
        '
        Me.ColumnHeader_nummer.Text = "#"
        Me.ColumnHeader_nummer.Width = 41
        '
        'ColumnHeader_autor
        '
        Me.ColumnHeader_autor.Text = "Autor"
        Me.ColumnHeader_autor.Width = 99
        '
        'ColumnHeader_status
        '
        Me.ColumnHeader_status.Text = "Status"
        Me.ColumnHeader_status.Width = 55
        '
        'ColumnHeader_größe
        '
        Me.ColumnHeader_größe.Text = "Größe"
        Me.ColumnHeader_größe.Width = 123
        '
        'ColumnHeader_dl_pfad
        '
        Me.ColumnHeader_dl_pfad.Text = "Download Pfad"
        Me.ColumnHeader_dl_pfad.Width = 150
        '
        'Button_einzeln_löschen
        '
        Me.Button_einzeln_löschen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_einzeln_löschen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_einzeln_löschen.ForeColor = System.Drawing.Color.Red
        Me.Button_einzeln_löschen.Image = CType(resources.GetObject("Button_einzeln_löschen.Image"), System.Drawing.Image)
        Me.Button_einzeln_löschen.Location = New System.Drawing.Point(101, 328)
        Me.Button_einzeln_löschen.Name = "Button_einzeln_löschen"
        Me.Button_einzeln_löschen.Size = New System.Drawing.Size(90, 89)
        Me.Button_einzeln_löschen.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.Button_einzeln_löschen, "Hier klicken wenn ihr einzelne Elemente löschen wollt")
        Me.Button_einzeln_löschen.UseVisualStyleBackColor = True
        '
        'Button_alle_downloaden
        '
        Me.Button_alle_downloaden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_alle_downloaden.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_alle_downloaden.ForeColor = System.Drawing.Color.Green
        Me.Button_alle_downloaden.Image = CType(resources.GetObject("Button_alle_downloaden.Image"), System.Drawing.Image)
        Me.Button_alle_downloaden.Location = New System.Drawing.Point(557, 328)
        Me.Button_alle_downloaden.Name = "Button_alle_downloaden"
        Me.Button_alle_downloaden.Size = New System.Drawing.Size(87, 89)
        Me.Button_alle_downloaden.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.Button_alle_downloaden, "Hier klicken wenn ihr alle Elemente auf einmal herunterladen wollt")
        Me.Button_alle_downloaden.UseVisualStyleBackColor = True
        '
        'Button_alle_löschen
        '
        Me.Button_alle_löschen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_alle_löschen.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_alle_löschen.ForeColor = System.Drawing.Color.Red
        Me.Button_alle_löschen.Image = CType(resources.GetObject("Button_alle_löschen.Image"), System.Drawing.Image)
        Me.Button_alle_löschen.Location = New System.Drawing.Point(6, 328)
        Me.Button_alle_löschen.Name = "Button_alle_löschen"
        Me.Button_alle_löschen.Size = New System.Drawing.Size(89, 89)
        Me.Button_alle_löschen.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.Button_alle_löschen, "Hier klicken wenn ihr alle Elemente löschen wollt")
        Me.Button_alle_löschen.UseVisualStyleBackColor = True
        '
        'Timer_alle
        '
        Me.Timer_alle.Interval = 1000
        '
        'Button_stop
        '
        Me.Button_stop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_stop.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_stop.Image = CType(resources.GetObject("Button_stop.Image"), System.Drawing.Image)
        Me.Button_stop.Location = New System.Drawing.Point(407, 363)
        Me.Button_stop.Name = "Button_stop"
        Me.Button_stop.Size = New System.Drawing.Size(52, 54)
        Me.Button_stop.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.Button_stop, "Hier klicken um alle derzeitigen Downloads zu stoppen")
        Me.Button_stop.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(197, 404)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(54, 13)
        Me.LinkLabel1.TabIndex = 21
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "->Forum<-"
        Me.ToolTip1.SetToolTip(Me.LinkLabel1, "Hier klicken um mehr Infos zum Programm zu bekommen")
        '
        'RadioButton_low
        '
        Me.RadioButton_low.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioButton_low.AutoSize = True
        Me.RadioButton_low.Location = New System.Drawing.Point(200, 327)
        Me.RadioButton_low.Name = "RadioButton_low"
        Me.RadioButton_low.Size = New System.Drawing.Size(75, 17)
        Me.RadioButton_low.TabIndex = 9
        Me.RadioButton_low.Text = "Low Qualy"
        Me.ToolTip1.SetToolTip(Me.RadioButton_low, "Niedrigster Qualität")
        Me.RadioButton_low.UseVisualStyleBackColor = True
        '
        'RadioButton_middle
        '
        Me.RadioButton_middle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioButton_middle.AutoSize = True
        Me.RadioButton_middle.Checked = True
        Me.RadioButton_middle.Location = New System.Drawing.Point(200, 342)
        Me.RadioButton_middle.Name = "RadioButton_middle"
        Me.RadioButton_middle.Size = New System.Drawing.Size(144, 17)
        Me.RadioButton_middle.TabIndex = 10
        Me.RadioButton_middle.TabStop = True
        Me.RadioButton_middle.Text = "Middle Qualy (empfohlen)"
        Me.ToolTip1.SetToolTip(Me.RadioButton_middle, "Mittlere und empfohlene Qualität")
        Me.RadioButton_middle.UseVisualStyleBackColor = True
        '
        'RadioButton_high
        '
        Me.RadioButton_high.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioButton_high.AutoSize = True
        Me.RadioButton_high.Location = New System.Drawing.Point(200, 364)
        Me.RadioButton_high.Name = "RadioButton_high"
        Me.RadioButton_high.Size = New System.Drawing.Size(77, 17)
        Me.RadioButton_high.TabIndex = 11
        Me.RadioButton_high.Text = "High Qualy"
        Me.ToolTip1.SetToolTip(Me.RadioButton_high, "Hohe Qualität")
        Me.RadioButton_high.UseVisualStyleBackColor = True
        '
        'RadioButton_highest
        '
        Me.RadioButton_highest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioButton_highest.AutoSize = True
        Me.RadioButton_highest.Location = New System.Drawing.Point(200, 381)
        Me.RadioButton_highest.Name = "RadioButton_highest"
        Me.RadioButton_highest.Size = New System.Drawing.Size(91, 17)
        Me.RadioButton_highest.TabIndex = 12
        Me.RadioButton_highest.Text = "Highest Qualy"
        Me.ToolTip1.SetToolTip(Me.RadioButton_highest, "Höchste Qualität")
        Me.RadioButton_highest.UseVisualStyleBackColor = True
        '
        'Button_save_config
        '
        Me.Button_save_config.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_save_config.Image = CType(resources.GetObject("Button_save_config.Image"), System.Drawing.Image)
        Me.Button_save_config.Location = New System.Drawing.Point(345, 362)
        Me.Button_save_config.Name = "Button_save_config"
        Me.Button_save_config.Size = New System.Drawing.Size(56, 54)
        Me.Button_save_config.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.Button_save_config, "Hier klicken um den Pfad zu speichern")
        Me.Button_save_config.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Warning
        Me.NotifyIcon1.BalloonTipText = "YouTube Downloader"
        Me.NotifyIcon1.BalloonTipTitle = "0 Downloads"
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "YouTube Downloader"
        '
        'Button_minimize
        '
        Me.Button_minimize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_minimize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_minimize.Location = New System.Drawing.Point(345, 328)
        Me.Button_minimize.Name = "Button_minimize"
        Me.Button_minimize.Size = New System.Drawing.Size(114, 31)
        Me.Button_minimize.TabIndex = 13
        Me.Button_minimize.Text = "Programm minimieren"
        Me.ToolTip1.SetToolTip(Me.Button_minimize, "Hier klicken um das Programm zu minimieren")
        Me.Button_minimize.UseVisualStyleBackColor = True
        '
        'Button_sempervideo
        '
        Me.Button_sempervideo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_sempervideo.Image = CType(resources.GetObject("Button_sempervideo.Image"), System.Drawing.Image)
        Me.Button_sempervideo.Location = New System.Drawing.Point(549, 8)
        Me.Button_sempervideo.Name = "Button_sempervideo"
        Me.Button_sempervideo.Size = New System.Drawing.Size(44, 42)
        Me.Button_sempervideo.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Button_sempervideo, "Hier nur SemperVideo Links hinein")
        Me.Button_sempervideo.UseVisualStyleBackColor = True
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(289, 404)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(50, 13)
        Me.LinkLabel2.TabIndex = 23
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "->Autor<-"
        Me.ToolTip1.SetToolTip(Me.LinkLabel2, "Hier klicken um mehr Infos zum Programm zu bekommen")
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 50)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(587, 10)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 22
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 420)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button_sempervideo)
        Me.Controls.Add(Me.Button_minimize)
        Me.Controls.Add(Me.Button_save_config)
        Me.Controls.Add(Me.RadioButton_highest)
        Me.Controls.Add(Me.RadioButton_high)
        Me.Controls.Add(Me.RadioButton_middle)
        Me.Controls.Add(Me.RadioButton_low)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button_stop)
        Me.Controls.Add(Me.Button_alle_löschen)
        Me.Controls.Add(Me.Button_alle_downloaden)
        Me.Controls.Add(Me.Button_einzeln_löschen)
        Me.Controls.Add(Me.ListView)
        Me.Controls.Add(Me.Button_save_under)
        Me.Controls.Add(Me.Button_einzeln_downloaden)
        Me.Controls.Add(Me.Button_add)
        Me.Controls.Add(Me.TextBox_pfad)
        Me.Controls.Add(Me.ComboBox_link)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(666, 456)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "YouTube Downloader Platin Edition v.0.9.8"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox_link As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox_pfad As System.Windows.Forms.TextBox
    Friend WithEvents Button_add As System.Windows.Forms.Button
    Friend WithEvents Button_einzeln_downloaden As System.Windows.Forms.Button
    Friend WithEvents Button_save_under As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader_nummer As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_autor As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_status As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_größe As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_dl_pfad As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_einzeln_löschen As System.Windows.Forms.Button
    Friend WithEvents BGW_playlist_1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ColumnHeader_namen As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_alle_downloaden As System.Windows.Forms.Button
    Friend WithEvents Button_alle_löschen As System.Windows.Forms.Button
    Friend WithEvents Timer_alle As System.Windows.Forms.Timer
    Friend WithEvents Button_stop As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents RadioButton_low As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_middle As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_high As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_highest As System.Windows.Forms.RadioButton
    Friend WithEvents Button_save_config As System.Windows.Forms.Button
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Button_minimize As System.Windows.Forms.Button
    Friend WithEvents Button_sempervideo As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents BGW_playlist_2 As System.ComponentModel.BackgroundWorker

End Class
