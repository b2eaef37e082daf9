<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TextBox_log = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_pingUrl = New System.Windows.Forms.TextBox()
        Me.btnClearDatabase = New System.Windows.Forms.Button()
        Me.chkShowUnknown = New System.Windows.Forms.CheckBox()
        Me.RichTextBox_summary = New System.Windows.Forms.RichTextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox_startMinimized = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown_ping = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox_autostart = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.NumericUpDown_ping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        '
        'TextBox_log
        '
        Me.TextBox_log.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_log.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_log.Location = New System.Drawing.Point(0, 97)
        Me.TextBox_log.Multiline = True
        Me.TextBox_log.Name = "TextBox_log"
        Me.TextBox_log.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_log.Size = New System.Drawing.Size(309, 273)
        Me.TextBox_log.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ping an:"
        '
        'TextBox_pingUrl
        '
        Me.TextBox_pingUrl.Location = New System.Drawing.Point(64, 22)
        Me.TextBox_pingUrl.Name = "TextBox_pingUrl"
        Me.TextBox_pingUrl.Size = New System.Drawing.Size(261, 20)
        Me.TextBox_pingUrl.TabIndex = 2
        Me.TextBox_pingUrl.Text = "8.8.8.8"
        '
        'btnClearDatabase
        '
        Me.btnClearDatabase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearDatabase.Location = New System.Drawing.Point(557, 4)
        Me.btnClearDatabase.Name = "btnClearDatabase"
        Me.btnClearDatabase.Size = New System.Drawing.Size(217, 23)
        Me.btnClearDatabase.TabIndex = 4
        Me.btnClearDatabase.Text = "Alle gesammelten Daten löschen"
        Me.btnClearDatabase.UseVisualStyleBackColor = True
        '
        'chkShowUnknown
        '
        Me.chkShowUnknown.AutoSize = True
        Me.chkShowUnknown.Location = New System.Drawing.Point(64, 46)
        Me.chkShowUnknown.Name = "chkShowUnknown"
        Me.chkShowUnknown.Size = New System.Drawing.Size(278, 17)
        Me.chkShowUnknown.TabIndex = 5
        Me.chkShowUnknown.Text = "Unbekannte Zeiten (Programm lief nicht) mit anzeigen"
        Me.chkShowUnknown.UseVisualStyleBackColor = True
        '
        'RichTextBox_summary
        '
        Me.RichTextBox_summary.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox_summary.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.RichTextBox_summary.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox_summary.Location = New System.Drawing.Point(315, 97)
        Me.RichTextBox_summary.Name = "RichTextBox_summary"
        Me.RichTextBox_summary.Size = New System.Drawing.Size(602, 273)
        Me.RichTextBox_summary.TabIndex = 6
        Me.RichTextBox_summary.Text = ""
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(12, 5)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(25, 13)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Info"
        '
        'CheckBox_startMinimized
        '
        Me.CheckBox_startMinimized.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_startMinimized.AutoSize = True
        Me.CheckBox_startMinimized.Location = New System.Drawing.Point(800, 22)
        Me.CheckBox_startMinimized.Name = "CheckBox_startMinimized"
        Me.CheckBox_startMinimized.Size = New System.Drawing.Size(101, 17)
        Me.CheckBox_startMinimized.TabIndex = 8
        Me.CheckBox_startMinimized.Text = "minimiert starten"
        Me.CheckBox_startMinimized.UseVisualStyleBackColor = True
        '
        'NumericUpDown_ping
        '
        Me.NumericUpDown_ping.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown_ping.Location = New System.Drawing.Point(803, 45)
        Me.NumericUpDown_ping.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.NumericUpDown_ping.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_ping.Name = "NumericUpDown_ping"
        Me.NumericUpDown_ping.Size = New System.Drawing.Size(59, 20)
        Me.NumericUpDown_ping.TabIndex = 9
        Me.NumericUpDown_ping.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(750, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Ping alle"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(861, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Sekunden"
        '
        'CheckBox_autostart
        '
        Me.CheckBox_autostart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_autostart.AutoSize = True
        Me.CheckBox_autostart.Location = New System.Drawing.Point(800, 4)
        Me.CheckBox_autostart.Name = "CheckBox_autostart"
        Me.CheckBox_autostart.Size = New System.Drawing.Size(117, 17)
        Me.CheckBox_autostart.TabIndex = 12
        Me.CheckBox_autostart.Text = "Starte mit Windows"
        Me.CheckBox_autostart.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(-2, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Aktuelle Daten:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(312, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Alle gesammelten Daten:"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGreen
        Me.ClientSize = New System.Drawing.Size(916, 370)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CheckBox_autostart)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NumericUpDown_ping)
        Me.Controls.Add(Me.CheckBox_startMinimized)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.RichTextBox_summary)
        Me.Controls.Add(Me.chkShowUnknown)
        Me.Controls.Add(Me.btnClearDatabase)
        Me.Controls.Add(Me.TextBox_pingUrl)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox_log)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Online/Offline"
        CType(Me.NumericUpDown_ping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Timer1 As Timer
    Friend WithEvents TextBox_log As TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_pingUrl As System.Windows.Forms.TextBox
    Friend WithEvents btnClearDatabase As Button
    Friend WithEvents chkShowUnknown As CheckBox
    Friend WithEvents RichTextBox_summary As RichTextBox
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents CheckBox_startMinimized As CheckBox
    Friend WithEvents NumericUpDown_ping As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents CheckBox_autostart As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
End Class
