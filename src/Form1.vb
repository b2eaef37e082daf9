' Pings one host on a timer, stores each result as a row in a local SQLite database and in a log
' text box, and colors the form green or pink by the latest result. On load the form creates the
' database file if it is absent, reads config.ini for host, interval and start mode, reads the
' per-user Run registry value for the autostart box, and then starts the timer. On closing it
' writes config.ini back. UpdateStatusSummary rebuilds a colored summary from all stored rows,
' merging rows with the same status and host into spans and inserting "Unbekannt" spans where rows
' lie further apart than the interval plus five seconds. The field pingUrl is shared by pinging,
' logging and saving, and the text box replaces it when it loses focus.
Imports System.Data.SQLite
Imports System.Net.NetworkInformation
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Public Class Form1
    ''' <summary>
    ''' Result of the last tick. It stays Nothing until the first tick, so that tick always
    ''' refreshes the summary.
    ''' </summary>
    Private previousStatus As Boolean? = Nothing
    ''' <summary>
    ''' Host used by every ping and stored with every log row. It comes from the config file, from
    ''' the fallback "google.de", or from the text box when it loses focus.
    ''' </summary>
    Private pingUrl As String = String.Empty
    ''' <summary>
    ''' Starts as Normal, because Normal is the zero value of FormWindowState. It changes only when
    ''' a StartMode line is read.
    ''' </summary>
    Private startMode As FormWindowState
    ''' <summary>
    ''' Matches each line by a case-sensitive prefix at its start, so "#" comment lines and unknown
    ''' keys are skipped. If a key appears twice, the later line wins.
    ''' </summary>
    Private Sub LoadConfiguration()
        Dim configFilePath As String = Path.Combine(Application.StartupPath, "config.ini")
        ' Applied only when the file is missing. If the file exists but has no PingInterval line,
        ' the control keeps its designer value.
        Dim intervall As Integer = 10 ' Standardwert, falls nicht gefunden

        If File.Exists(configFilePath) Then
            Dim lines As String() = File.ReadAllLines(configFilePath)
            For Each line As String In lines
                If line.StartsWith("URL=") Then
                    ' Takes everything after "URL=" as it stands, including any trailing spaces.
                    pingUrl = line.Substring(4)
                    ' ValidateAndPing below pings this host and may rewrite TextBox_pingUrl with the
                    ' normalized host, which pingUrl then takes over.
                    TextBox_pingUrl.Text = pingUrl

                    ' Validierung und Aktualisierung der URL
                    ValidateAndPing(pingUrl)
                    pingUrl = TextBox_pingUrl.Text

                ElseIf line.StartsWith("StartMode=") Then
                    ' Any value other than "Minimized" gives Normal, compared without regard to
                    ' case. An empty value also gives Normal.
                    Dim modeValue As String = line.Substring(10)
                    If modeValue.Equals("Minimized", StringComparison.OrdinalIgnoreCase) Then
                        startMode = FormWindowState.Minimized
                    Else
                        startMode = FormWindowState.Normal
                    End If
                ElseIf line.StartsWith("PingInterval=") Then
                    ' A value outside the control's Minimum to Maximum range makes the Value
                    ' setter throw. A changed value raises NumericUpDown_ping_ValueChanged, which
                    ' sets the interval and starts the timer before Form1_Load does.
                    If Integer.TryParse(line.Substring(13), intervall) Then
                        NumericUpDown_ping.Value = intervall
                    Else
                        MessageBox.Show("Ungültiger Wert für PingInterval in der Konfigurationsdatei.", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Next

            ' CheckBox-Status basierend auf startMode setzen
            If startMode = FormWindowState.Minimized Then
                ' The checkbox mirrors startMode only when the file was read. In the missing-file
                ' branch it keeps its designer state.
                CheckBox_startMinimized.Checked = True
            Else
                CheckBox_startMinimized.Checked = False
            End If
        Else
            ' The file is not created here. SaveConfiguration writes it only when the form closes.
            MessageBox.Show("Konfigurationsdatei 'config.ini' nicht gefunden.", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Hier Standardwert setzen, falls gewünscht
            NumericUpDown_ping.Value = intervall
            ' The text box is not updated here, so it keeps its designer text. Leaving the box
            ' later replaces this fallback with that text.
            pingUrl = "google.de"
            ' startMode bleibt auf Standardwert Normal
            startMode = FormWindowState.Normal
        End If

        ' Autostart-Status lesen
        Dim isAutostartEnabled As Boolean = False
        Try
            ' Opens the key read-only. Autostart counts as enabled when a value named
            ' "Online_Offline" exists, whatever it contains. If the key is missing, OpenSubKey
            ' returns Nothing and the call on it throws, which the Catch reports.
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", False)
                isAutostartEnabled = key.GetValue("Online_Offline") IsNot Nothing
            End Using
        Catch ex As Exception
            MessageBox.Show("Fehler beim Lesen des Autostart-Status: " & ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Setting Checked to a new value raises CheckBox_autostart_CheckedChanged. When it becomes
        ' True, the Run value is rewritten with the current executable path.
        CheckBox_autostart.Checked = isAutostartEnabled
    End Sub


    ''' <summary>
    ''' Rewrites the whole file in the format LoadConfiguration parses, so lines added by hand are
    ''' lost. It saves pingUrl, not the text box content.
    ''' </summary>
    Private Sub SaveConfiguration()
        Dim configFilePath As String = Path.Combine(Application.StartupPath, "config.ini")
        Try
            Dim lines As New List(Of String)
            lines.Add("# Die Url, die angepingt werden soll")
            lines.Add("URL=" & pingUrl)
            lines.Add("# Der Startmodus des Programmes Minimized=minimiert oder Normal=normales Fenster")
            If CheckBox_startMinimized.Checked Then
                lines.Add("StartMode=Minimized")
            Else
                lines.Add("StartMode=Normal")
            End If
            lines.Add("# Das Intervall zwischen den Pings in Sekunden")
            lines.Add("PingInterval=" & NumericUpDown_ping.Value.ToString())

            File.WriteAllLines(configFilePath, lines)
        Catch ex As Exception
            MessageBox.Show("Fehler beim Speichern der Konfiguration: " & ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The database must exist before the first tick logs a row, and the
    ''' configuration must be loaded before the timer interval is read from the control.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Initialisiere die Datenbank
        InitializeDatabase()
        previousStatus = Nothing

        ' Lade die Konfiguration und setze die URL
        LoadConfiguration()

        ' Setze den Startmodus sofort
        Me.WindowState = startMode

        ' Starte den Timer
        Timer1.Interval = NumericUpDown_ping.Value * 1000
        ' Interval is in milliseconds, so a value of 10 gives 10000. A value of 0 would make the
        ' Interval setter throw, since it needs at least 1.
        Timer1.Start()
        Timer1.Enabled = True ' Funktioniert auch immer -> -> auch wenn nicht über Properties  aktiv
    End Sub

    ''' <summary>
    ''' Pings pingUrl with the default Ping.Send timeout. Any exception counts as offline, for
    ''' example an empty or unresolvable host. This runs inside the Tick handler on the UI thread,
    ''' so the window does not respond while the ping waits.
    ''' </summary>
    Public Function CheckInternetConnection() As Boolean
        Try
            Using ping As New Ping()
                Dim reply As PingReply = ping.Send(pingUrl)
                Return reply.Status = IPStatus.Success
            End Using
        Catch

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens a new connection for every call and needs the table created by InitializeDatabase.
    ''' Errors are not caught here, so they propagate to Timer1_Tick. DateTime.Now stores local
    ''' time, which matches the DateTime.Now comparison in UpdateStatusSummary.
    ''' </summary>
    Public Sub LogStatus(isOnline As Boolean)
        Dim dbPath = Path.Combine(Application.StartupPath, "internet_log.db")
        Using conn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
            conn.Open()
            Dim cmd As New SQLiteCommand("INSERT INTO internet_status (timestamp, status, url) VALUES (@timestamp, @status, @url)", conn)
            cmd.Parameters.AddWithValue("@timestamp", DateTime.Now)
            cmd.Parameters.AddWithValue("@status", If(isOnline, "Online", "Offline"))
            cmd.Parameters.AddWithValue("@url", pingUrl)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: ping, store the row, append to the log box, refresh the summary,
    ''' recolor the form, then remember the result. The summary is refreshed only on the first tick
    ''' or on a status change. On unchanged ticks the end time of the last shown span is therefore
    ''' not advanced.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim isOnline = CheckInternetConnection()
        LogStatus(isOnline)

        TextBox_log.AppendText(Now.ToString + ": " + If(isOnline, "Online", "Offline") + ": " + pingUrl & vbCrLf)

        ' Example: ticks giving Online, Online, Offline refresh the summary on the first and third
        ' tick only.
        If previousStatus.HasValue Then
            ' Überprüfen, ob sich der Status geändert hat
            If isOnline <> previousStatus.Value Then
                UpdateStatusSummary()
            End If
        Else
            ' Erste Überprüfung, Status anzeigen
            UpdateStatusSummary()
        End If

        ' Hintergrundfarbe setzen, basierend auf dem Status
        If isOnline Then
            Me.BackColor = Color.LightGreen
        Else
            Me.BackColor = Color.MistyRose
        End If

        ' Aktualisieren des vorherigen Status
        previousStatus = isOnline
    End Sub

    ''' <summary>
    ''' Creates the schema only when the file is absent, so an existing file is expected to hold the
    ''' internet_status table. The url column allows NULL, but UpdateStatusSummary reads it with
    ''' GetString.
    ''' </summary>
    Public Sub InitializeDatabase()
        Dim dbPath = Path.Combine(Application.StartupPath, "internet_log.db")

        If Not File.Exists(dbPath) Then
            SQLiteConnection.CreateFile(dbPath)

            Using conn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                conn.Open()
                Dim cmd As New SQLiteCommand("
                CREATE TABLE internet_status (
                    id INTEGER PRIMARY KEY AUTOINCREMENT, 
                    timestamp DATETIME NOT NULL, 
                    status TEXT NOT NULL, 
                    url TEXT
                )", conn)
                cmd.ExecuteNonQuery()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' DoEvents lets the form paint before the summary query runs, because that query runs
    ''' synchronously on the UI thread.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Application.DoEvents()
        Call UpdateStatusSummary()
    End Sub
    ''' <summary>
    ''' Clears the database only after a Yes answer, then redraws the now empty summary.
    ''' </summary>
    Private Sub btnClearDatabase_Click(sender As Object, e As EventArgs) Handles btnClearDatabase.Click
        Dim result As DialogResult = MessageBox.Show("Möchten Sie wirklich alle Einträge in der Datenbank löschen?", "Bestätigung", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        If result = DialogResult.Yes Then
            ClearDatabase()
            UpdateStatusSummary()
            MessageBox.Show("Die Datenbank wurde geleert.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Deletes all rows but keeps the table. With AUTOINCREMENT, SQLite does not reuse ids, so new
    ''' rows continue numbering after the deleted ones.
    ''' </summary>
    Public Sub ClearDatabase()
        Try
            Dim dbPath = Path.Combine(Application.StartupPath, "internet_log.db")
            Using conn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                conn.Open()

                ' SQL-Befehl zum Löschen aller Einträge
                Dim cmd As New SQLiteCommand("DELETE FROM internet_status", conn)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MessageBox.Show("Fehler beim Leeren der Datenbank: " & ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every row in timestamp order and writes one colored line per span. A span ends when
    ''' the status changes, when the host changes, or when a gap larger than the threshold occurs.
    ''' </summary>
    Public Sub UpdateStatusSummary()
        Dim dbPath = Path.Combine(Application.StartupPath, "internet_log.db")

        ' When called from another thread, it re-runs itself on the UI thread via Invoke and
        ' returns. The handlers in this form run on the UI thread, so they pass straight through.
        If RichTextBox_summary.InvokeRequired Then
            RichTextBox_summary.Invoke(New MethodInvoker(AddressOf UpdateStatusSummary))
            Return
        End If

        RichTextBox_summary.Clear()
        Dim allStatuses As New List(Of String)

        Using conn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
            conn.Open()

            ' Abrufen aller Einträge, aufsteigend nach Zeitstempel sortiert
            Dim cmd As New SQLiteCommand("SELECT timestamp, status, url FROM internet_status ORDER BY timestamp", conn)


            Using reader As SQLiteDataReader = cmd.ExecuteReader()
                ' This local String holds "Online" or "Offline". It hides the form's Boolean field
                ' of the same name and is unrelated to it.
                Dim previousStatus As String = Nothing
                Dim previousUrl As String = Nothing
                ' MinValue marks that no span has started, or no row has been read yet.
                Dim statusStart As DateTime = DateTime.MinValue
                Dim statusEnd As DateTime = DateTime.MinValue

                While reader.Read()
                    Dim timestamp As DateTime = reader.GetDateTime(0)
                    Dim status As String = reader.GetString(1)
                    Dim url As String = reader.GetString(2)

                    If statusEnd <> DateTime.MinValue Then
                        Dim timeDiff As TimeSpan = timestamp - statusEnd
                        ' The threshold is the current interval in seconds plus 5. With 10000 ms
                        ' it is 15 s, so rows at 12:00:00 and 12:00:20 count as a gap. Because the
                        ' current interval is used, changing it can reclassify old gaps.
                        If timeDiff.TotalSeconds > (Timer1.Interval / 1000 + 5) Then
                            ' On a gap, the open span ends at the last row before the gap, not at
                            ' the new row.
                            If previousStatus IsNot Nothing AndAlso statusStart <> DateTime.MinValue Then
                                Dim duration As TimeSpan = statusEnd - statusStart
                                Dim line As String = $"{statusStart.ToString("dd.MM.yyyy HH:mm:ss")} - {statusEnd.ToString("dd.MM.yyyy HH:mm:ss")} {previousStatus} ({previousUrl}) ({FormatDuration(duration)})"

                                AppendTextWithColor(RichTextBox_summary, line & Environment.NewLine, GetStatusColor(previousStatus))
                            End If


                            ' The unknown span runs from the last row before the gap to this row
                            ' and is drawn in black. When unchecked, the gap still splits spans
                            ' but nothing is shown for it.
                            If chkShowUnknown.Checked = True Then


                                Dim unknownStart As DateTime = statusEnd
                                Dim unknownEnd As DateTime = timestamp
                                Dim unknownDuration As TimeSpan = unknownEnd - unknownStart
                                Dim unknownLine As String = $"{unknownStart.ToString("dd.MM.yyyy HH:mm:ss")} - {unknownEnd.ToString("dd.MM.yyyy HH:mm:ss")} Unbekannt ({FormatDuration(unknownDuration)})"
                                AppendTextWithColor(RichTextBox_summary, unknownLine & Environment.NewLine, Color.Black)


                            End If
                            ' After a gap a new span starts at this row, even if the status and
                            ' host are unchanged.
                            previousStatus = status
                            previousUrl = url
                            statusStart = timestamp
                        ElseIf status <> previousStatus Then
                            If previousStatus IsNot Nothing AndAlso statusStart <> DateTime.MinValue Then
                                Dim duration As TimeSpan = timestamp - statusStart
                                Dim line As String = $"{statusStart.ToString("dd.MM.yyyy HH:mm:ss")} - {timestamp.ToString("dd.MM.yyyy HH:mm:ss")} {previousStatus} ({previousUrl}) ({FormatDuration(duration)})"
                                AppendTextWithColor(RichTextBox_summary, line & Environment.NewLine, GetStatusColor(previousStatus))
                            End If

                            previousStatus = status
                            previousUrl = url
                            statusStart = timestamp
                        ElseIf url <> previousUrl Then
                            If previousStatus IsNot Nothing AndAlso statusStart <> DateTime.MinValue Then
                                Dim duration As TimeSpan = timestamp - statusStart
                                Dim line As String = $"{statusStart.ToString("dd.MM.yyyy HH:mm:ss")} - {timestamp.ToString("dd.MM.yyyy HH:mm:ss")} {previousStatus} ({previousUrl}) ({FormatDuration(duration)})"
                                AppendTextWithColor(RichTextBox_summary, line & Environment.NewLine, GetStatusColor(previousStatus))
                            End If

                            previousStatus = status
                            previousUrl = url
                            statusStart = timestamp
                        End If
                    Else
                        ' The first row read opens the first span.
                        previousStatus = status
                        previousUrl = url
                        statusStart = timestamp

                    End If

                    ' Tracks the last row read. It is used for gap detection and for closing the
                    ' final span.
                    statusEnd = timestamp
                End While

                ' Letzten Eintrag hinzufügen
                If previousStatus IsNot Nothing AndAlso statusStart <> DateTime.MinValue Then
                    Dim duration As TimeSpan = statusEnd - statusStart
                    Dim line As String = $"{statusStart.ToString("dd.MM.yyyy HH:mm:ss")} - {statusEnd.ToString("dd.MM.yyyy HH:mm:ss")} {previousStatus} ({previousUrl}) ({FormatDuration(duration)})"
                    AppendTextWithColor(RichTextBox_summary, line & Environment.NewLine, GetStatusColor(previousStatus))
                End If

                ' Überprüfen, ob die letzte Aktualisierung lange her war und einen "Unbekannt"-Eintrag hinzufügen
                If statusEnd <> DateTime.MinValue Then
                    ' Adds a trailing unknown span when the newest row is older than the
                    ' threshold, for example while the program was not running.
                    Dim timeDiff As TimeSpan = DateTime.Now - statusEnd
                    If timeDiff.TotalSeconds > (Timer1.Interval / 1000 + 5) AndAlso chkShowUnknown.Checked Then
                        Dim unknownStart As DateTime = statusEnd
                        Dim unknownEnd As DateTime = DateTime.Now
                        Dim unknownDuration As TimeSpan = unknownEnd - unknownStart
                        Dim unknownLine As String = $"{unknownStart.ToString("dd.MM.yyyy HH:mm:ss")} - {unknownEnd.ToString("dd.MM.yyyy HH:mm:ss")} Unbekannt ({FormatDuration(unknownDuration)})"
                        AppendTextWithColor(RichTextBox_summary, unknownLine & Environment.NewLine, Color.Black)
                    End If
                End If

            End Using
        End Using
    End Sub

    ' Hilfsfunktion zum Anhängen von Text mit Farbe -> genutzt, weil die Status... Meldungenn unterschiedliche Farben haben
    Public Sub AppendTextWithColor(rtb As RichTextBox, text As String, color As Color)
        Try
            ' Colors only the appended range by selecting from the old length to the new end.
            ' Collapsing the selection and moving the caret to the end keeps the next append from
            ' inheriting it, and scrolls to the newest line.
            Dim start As Integer = rtb.TextLength
            rtb.AppendText(text)
            rtb.Select(start, rtb.TextLength - start)
            rtb.SelectionColor = color
            rtb.SelectionLength = 0
            rtb.SelectionStart = rtb.TextLength
            rtb.ScrollToCaret()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Compares exactly and case-sensitively against the strings LogStatus writes. Any other value
    ''' is drawn black.
    ''' </summary>
    Public Function GetStatusColor(status As String) As Color
        Select Case status
            Case "Online"
                Return Color.Green
            Case "Offline"
                Return Color.Red
            Case Else
                Return Color.Black
        End Select
    End Function

    ''' <summary>
    ''' Omits parts that are zero and truncates milliseconds. Seconds are shown when nonzero or when
    ''' no other part was added. Examples: 1 h 0 min 5 s gives "1 Stunden, 5 Sekunden"; 90 min gives
    ''' "1 Stunden, 30 Minuten"; 0.4 s gives "0 Sekunden".
    ''' </summary>
    Public Function FormatDuration(duration As TimeSpan) As String
        Dim components As New List(Of String)

        If duration.Days > 0 Then
            components.Add($"{duration.Days} Tage")
        End If
        If duration.Hours > 0 Then
            components.Add($"{duration.Hours} Stunden")
        End If
        If duration.Minutes > 0 Then
            components.Add($"{duration.Minutes} Minuten")
        End If
        If duration.Seconds > 0 OrElse components.Count = 0 Then
            components.Add($"{duration.Seconds} Sekunden")
        End If

        Return String.Join(", ", components)
    End Function

    ''' <summary>
    ''' Unknown spans are only rendered, never stored, so toggling just redraws the summary.
    ''' </summary>
    Private Sub chkShowUnknown_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowUnknown.CheckedChanged
        UpdateStatusSummary()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim url As String = "https://www.info-homepage.example"

        ' Any failure to start the browser is shown in a message box.
        Try
            ' Öffnen der Webseite im Standardbrowser
            Process.Start(url)
        Catch ex As Exception
            MessageBox.Show("Fehler beim Öffnen der Webseite: " & ex.Message)
        End Try
    End Sub

    Private Sub TextBox_pingUrl_LostFocus(sender As Object, e As EventArgs) Handles TextBox_pingUrl.LostFocus
        ' Takes the typed text as it stands, without ValidateAndPing. The next tick pings it and
        ' logs rows with it.
        pingUrl = TextBox_pingUrl.Text
        UpdateStatusSummary()
    End Sub

    ''' <summary>
    ''' Returns True only when the input is an http(s) address, an IPv4 address or a resolvable host
    ''' name, and that host answers a ping. On success, TextBox_pingUrl shows the normalized host.
    ''' </summary>
    Private Function ValidateAndPing(input As String) As Boolean
        Dim newHost As String = String.Empty
        ' The box shows the raw input before any check, so on every rejected path it keeps that
        ' input.
        TextBox_pingUrl.Text = input

        ' Prüfen, ob es sich um eine vollständige Webadresse handelt
        If input.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse input.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            Try
                ' Uri-Objekt erstellen, um die Host-Komponente zu extrahieren
                Dim uri As New Uri(input)
                newHost = uri.Host

                ' Entfernen von "www." falls vorhanden
                If newHost.StartsWith("www.", StringComparison.OrdinalIgnoreCase) Then
                    newHost = newHost.Substring(4)
                End If
                TextBox_pingUrl.Text = newHost
            Catch ex As UriFormatException
                Return False ' Ungültige URL
            End Try
        Else
            ' Prüfen, ob es sich um eine IP-Adresse handelt
            If Regex.IsMatch(input, "^\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}$") Then
                ' Validierung der IP-Adresse
                Dim parts As String() = input.Split("."c)
                ' The pattern allows only 1 to 3 digits per part, so Integer.Parse cannot fail.
                ' The range check rejects values such as 300.
                If parts.All(Function(part) Integer.Parse(part) >= 0 AndAlso Integer.Parse(part) <= 255) Then
                    newHost = input
                    TextBox_pingUrl.Text = newHost
                Else
                    Return False ' Ungültige IP-Adresse
                End If
            ElseIf Regex.IsMatch(input, "^[a-zA-Z0-9]+([\-\.]{1}[a-zA-Z0-9]+)*\.[a-zA-Z]{2,6}$") Then
                ' Prüfen, ob es sich um einen gültigen Hostnamen handelt
                Try
                    ' Prüfung, ob der Hostname auflösbar ist
                    Dns.GetHostEntry(input)
                    ' Reached only for names with a dot and a final part of 2 to 6 letters, so
                    ' "localhost" and bare names are rejected. The name must also resolve in DNS.
                    ' The resolved addresses are discarded, and the ping uses the name.
                    newHost = input
                    TextBox_pingUrl.Text = newHost
                Catch ex As Exception
                    Return False ' Hostname nicht auflösbar
                End Try
            Else
                Return False ' Ungültige Eingabe
            End If
        End If

        ' Ping Test, um die Verfügbarkeit zu überprüfen
        If Not String.IsNullOrEmpty(newHost) Then
            ' The ping decides the result. A host that resolves but does not answer ICMP is
            ' rejected, even though the box already shows its normalized form.
            Try
                Using ping As New Ping()
                    Dim reply = ping.Send(newHost)
                    If reply.Status = IPStatus.Success Then
                        TextBox_pingUrl.Text = newHost
                        Return True ' Ping erfolgreich
                    Else
                        Return False ' Ping fehlgeschlagen
                    End If
                End Using
            Catch ex As Exception
                Return False
            End Try
        End If

        Return False ' Standardantwort bei Fehlern
    End Function


    ''' <summary>
    ''' Saves on every close, whatever the close reason.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Konfiguration speichern
        SaveConfiguration()
    End Sub


    ''' <summary>
    ''' Stopping and restarting makes the new interval count from now. It also starts the timer if
    ''' it was stopped.
    ''' </summary>
    Private Sub NumericUpDown_ping_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_ping.ValueChanged
        Timer1.Stop()
        Timer1.Interval = NumericUpDown_ping.Value * 1000
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Writes the current executable path under the per-user Run key. Writing again overwrites the
    ''' value, and a missing key is reported through the Catch.
    ''' </summary>
    Private Sub RegisterAutostart()
        Try
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                key.SetValue("Online_Offline", Application.ExecutablePath)
            End Using
        Catch ex As Exception
            MessageBox.Show("Fehler beim Aktivieren des Autostarts: " & ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub UnregisterAutostart()
        Try
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                ' The False argument makes a missing value no error, so unchecking twice does not
                ' raise an error message.
                key.DeleteValue("Online_Offline", False)
            End Using
        Catch ex As Exception
            MessageBox.Show("Fehler beim Deaktivieren des Autostarts: " & ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs both on user clicks and when LoadConfiguration sets Checked from the registry.
    ''' </summary>
    Private Sub CheckBox_autostart_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_autostart.CheckedChanged
        If CheckBox_autostart.Checked Then
            RegisterAutostart()
        Else
            UnregisterAutostart()
        End If
    End Sub
    Private Sub TextBox_pingUrl_TextChanged(sender As Object, e As EventArgs) Handles TextBox_pingUrl.TextChanged

    End Sub

End Class
