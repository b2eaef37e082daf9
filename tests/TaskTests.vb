Imports System.IO
Imports Microsoft.Win32

''' <summary>One test for each task of the program, through Form1 as the program starts it.</summary>
Public Class TaskTests

    <Fact>
    Sub StartCreatesDatabaseReadsConfigAndStartsTimer()
        ' PingInterval is in seconds, so 3 should become a 3000 ms timer interval.
        Reset("URL=localhost|StartMode=Minimized|PingInterval=3")
        Using form = Open()
            ' Rows only succeeds if the table exists, so this also checks that start-up created
            ' the database; it is empty because no tick has come yet.
            Assert.Empty(Rows())
            Assert.True(form.CheckBox_startMinimized.Checked)
            Assert.Equal(FormWindowState.Minimized, form.WindowState)
            Assert.True(form.Timer1.Enabled)
            Assert.Equal(3000, form.Timer1.Interval)
            ' A complete, valid config is expected to show no message box.
            Assert.Empty(Boxes)
        End Using
    End Sub

    <Fact>
    Sub StartWithoutConfigShowsErrorAndUsesDefaults()
        Reset(Nothing)
        ' The form is not in a Using block because Close is called explicitly and the file it
        ' leaves behind is read afterwards.
        Dim form = Open()
        Assert.Contains("Konfigurationsdatei 'config.ini' nicht gefunden.", Assert.Single(Boxes))
        Assert.Equal(10000, form.Timer1.Interval)
        ' Closed long before the first tick, so the default host is never pinged.
        form.Close()
        ' The missing file is expected to exist after closing, holding the default host.
        Assert.Contains("URL=google.de", File.ReadAllLines(ConfigPath))
    End Sub

    <Fact>
    Sub UrlAtLoadIsCutToItsHost()
        Reset("URL=https://www.localhost/status|PingInterval=1")
        Using form = Open()
            Assert.Equal("localhost", form.TextBox_pingUrl.Text)
            Assert.True(WaitFor(Function() Rows().Count > 0))
            Assert.Equal("Online localhost", Rows()(0))
        End Using
    End Sub

    <Fact>
    Sub TickLogsRowTextAndColour()
        Reset("URL=localhost|PingInterval=1")
        Using form = Open()
            ' White is set first, so a later LightGreen can only come from a tick and not from
            ' start-up.
            form.BackColor = Color.White
            Assert.True(WaitFor(Function() form.RichTextBox_summary.TextLength > 0))
            Assert.Equal("Online localhost", Rows()(0))
            ' Log lines take the form time, colon, status, colon, host, ended by CRLF.
            Assert.Matches("^.+: Online: localhost\r\n", form.TextBox_log.Text)
            Assert.Equal(Color.LightGreen, form.BackColor)
            ' With a single row the period begins and ends at that row, so it lasts 0 seconds.
            Assert.EndsWith("Online (localhost) (0 Sekunden)", SummaryLines(form)(0))
        End Using
    End Sub

    <Fact>
    Sub SummaryShowsColouredPeriodsWhenShown()
        Reset()
        ' The rows at 0 and 10 s merge. The Online period ends at the first Offline row at 20 s,
        ' and that row also starts the next period.
        Seed((0, "Online", "localhost"), (10, "Online", "localhost"), (20, "Offline", "localhost"), (30, "Offline", "localhost"))
        Using form = Open()
            WaitFor(Function() form.RichTextBox_summary.TextLength > 0)
            Assert.Equal({$"{At(0)} - {At(20)} Online (localhost) (20 Sekunden)",
                          $"{At(20)} - {At(30)} Offline (localhost) (10 Sekunden)"}, SummaryLines(form))
            ' Line colour is read from each line's first character: Online periods are expected in
            ' green and Offline in red.
            Assert.Equal(Color.Green, LineColor(form.RichTextBox_summary, 0))
            Assert.Equal(Color.Red, LineColor(form.RichTextBox_summary, 1))
        End Using
    End Sub

    <Fact>
    Sub UnknownTimesShowGapsAndTimeSinceNewestRow()
        Reset()
        ' The rows are 700 s apart, more than 600 + 5, so they become separate periods with an
        ' unknown gap between them.
        Seed((0, "Online", "localhost"), (700, "Online", "localhost"))
        Using form = Open()
            form.chkShowUnknown.Checked = True
            Dim lines = SummaryLines(form)
            ' Four lines are expected: period, gap, period, and a final unknown span from the
            ' newest row up to now.
            Assert.Equal(4, lines.Length)
            Assert.Equal($"{At(0)} - {At(700)} Unbekannt (11 Minuten, 40 Sekunden)", lines(1))
            Assert.Equal(Color.Black, LineColor(form.RichTextBox_summary, 1))
            ' The final span ends at the current time, so only its start and its label are fixed.
            Assert.StartsWith($"{At(700)} - ", lines(3))
            Assert.Contains(" Unbekannt (", lines(3))
            form.chkShowUnknown.Checked = False
            ' Unchecking is expected to redraw the summary without the unknown lines.
            Assert.Equal(2, SummaryLines(form).Length)
        End Using
    End Sub

    <Fact>
    Sub ClearAsksAndDeletesOnlyOnYes()
        Reset()
        Seed((0, "Online", "localhost"))
        Using form = Open()
            ' The TestHost timer dequeues this answer for the next box, here the confirmation
            ' question.
            Answers.Enqueue(DialogResult.No)
            form.btnClearDatabase.PerformClick()
            Assert.Contains("Möchten Sie wirklich alle Einträge in der Datenbank löschen?", Assert.Single(Boxes))
            ' No leaves the row in place, and the question is the only box shown.
            Assert.Single(Rows())
            Answers.Enqueue(DialogResult.Yes)
            form.btnClearDatabase.PerformClick()
            Assert.Empty(Rows())
            ' Yes empties both the table and the summary, and a second box reports it.
            Assert.Equal("", form.RichTextBox_summary.Text)
            Assert.Contains("Die Datenbank wurde geleert.", Boxes.Last())
        End Using
    End Sub

    <Fact>
    Sub TypedHostIsPingedAfterFocusLeaves()
        Reset("URL=localhost|PingInterval=1")
        Using form = Open()
            Assert.True(WaitFor(Function() Rows().Count > 0))
            ' Setting Text alone is not expected to ping. Focus has to enter the box and then
            ' leave it, so the form is activated and the enter is pumped first.
            form.TextBox_pingUrl.Text = "nohost.test"
            form.Activate()
            form.TextBox_pingUrl.Focus()
            Application.DoEvents()
            form.TextBox_log.Focus()
            ' An unresolvable host is logged as Offline under the name as typed.
            Assert.True(WaitFor(Function() Rows().Last() = "Offline nohost.test"))
            ' MistyRose is the back colour expected after an Offline ping, as LightGreen is after
            ' an Online one.
            Assert.True(WaitFor(Function() form.BackColor = Color.MistyRose))
            Assert.EndsWith("Offline (nohost.test) (0 Sekunden)", SummaryLines(form).Last())
        End Using
    End Sub

    <Fact>
    Sub NewIntervalRestartsTimer()
        Reset()
        Using form = Open()
            ' Changing the value alone should reset the timer to 1000 ms, and a row within 3
            ' seconds shows that it is running.
            form.NumericUpDown_ping.Value = 1
            Assert.Equal(1000, form.Timer1.Interval)
            Assert.True(WaitFor(Function() Rows().Count > 0, 3))
        End Using
    End Sub

    <Fact>
    Sub CloseSavesConfigAndNextStartReadsIt()
        Reset()
        Dim form = Open()
        form.CheckBox_startMinimized.Checked = True
        form.NumericUpDown_ping.Value = 700
        form.Close()
        ' Close writes all three keys, each under a German comment line, with the interval in
        ' seconds.
        Assert.Equal({"# Die Url, die angepingt werden soll", "URL=localhost",
                      "# Der Startmodus des Programmes Minimized=minimiert oder Normal=normales Fenster", "StartMode=Minimized",
                      "# Das Intervall zwischen den Pings in Sekunden", "PingInterval=700"}, File.ReadAllLines(ConfigPath))
        ' A second form started over the saved file is expected to apply it at load.
        Using again = Open()
            Assert.True(again.CheckBox_startMinimized.Checked)
            Assert.Equal(FormWindowState.Minimized, again.WindowState)
            Assert.Equal(700D, again.NumericUpDown_ping.Value)
        End Using
    End Sub

    <Fact>
    Sub AutostartWritesAndDeletesRunValue()
        Reset()
        ' The per-user Run key whose values Windows starts at logon.
        Dim run = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        Using form = Open()
            form.CheckBox_autostart.Checked = True
            ' Checking the box stores the running executable's path under the value name
            ' Online_Offline.
            Assert.Equal(Application.ExecutablePath, Registry.CurrentUser.OpenSubKey(run).GetValue("Online_Offline"))
        End Using
        Using form = Open()
            ' A new form is expected to derive the checkbox state from the registry value at load.
            Assert.True(form.CheckBox_autostart.Checked)
            form.CheckBox_autostart.Checked = False
            ' Unchecking removes the value entirely, so reading it gives Nothing.
            Assert.Null(Registry.CurrentUser.OpenSubKey(run).GetValue("Online_Offline"))
        End Using
        ' Neither registry change is expected to raise a message box.
        Assert.Empty(Boxes)
    End Sub
End Class
