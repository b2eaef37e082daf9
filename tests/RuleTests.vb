Imports System.Reflection

''' <summary>The rules those tasks rest on: durations and colours, periods, addresses and config.ini.</summary>
Public Class RuleTests

    <Fact>
    Sub FormatDurationLeavesOutZeroPartsAndColoursOtherStatusBlack()
        Using form As New Form1()
            ' Only nonzero parts appear: 1 day, 2 hours, 0 minutes and 5 seconds gives three parts
            ' with the minutes left out. A zero span still shows a seconds part, and a negative
            ' span keeps its sign on the seconds.
            Assert.Equal("1 Tage, 2 Stunden, 5 Sekunden", form.FormatDuration(New TimeSpan(1, 2, 0, 5)))
            Assert.Equal("0 Sekunden", form.FormatDuration(TimeSpan.Zero))
            Assert.Equal("-5 Sekunden", form.FormatDuration(TimeSpan.FromSeconds(-5)))
            ' Any status other than the known ones is expected to get black.
            Assert.Equal(Color.Black, form.GetStatusColor("Unbekannt"))
        End Using
    End Sub

    <Fact>
    Sub SummarySplitsOnStatusUrlAndGapsLongerThanIntervalPlusFive()
        Reset()
        ' Interval 600 s: a gap of 605 s keeps the period, one of 1211 - 605 = 606 s splits it.
        Seed((0, "Online", "localhost"), (605, "Online", "localhost"), (1211, "Online", "localhost"),
             (1221, "Online", "127.0.0.1"), (1231, "Offline", "127.0.0.1"))
        Using form = Open()
            ' The summary may still be empty when Open returns, so messages are pumped until it
            ' has text.
            WaitFor(Function() form.RichTextBox_summary.TextLength > 0)
            ' Four periods are expected. The 605 s gap keeps the first period and the 606 s gap
            ' starts a new one. The URL change at 1221 starts another, and so does the status
            ' change at 1231. That last period starts and ends at its only row, so it lasts 0
            ' seconds.
            Assert.Equal({$"{At(0)} - {At(605)} Online (localhost) (10 Minuten, 5 Sekunden)",
                          $"{At(1211)} - {At(1221)} Online (localhost) (10 Sekunden)",
                          $"{At(1221)} - {At(1231)} Online (127.0.0.1) (10 Sekunden)",
                          $"{At(1231)} - {At(1231)} Offline (127.0.0.1) (0 Sekunden)"}, SummaryLines(form))
        End Using
    End Sub

    <Fact>
    Sub ValidateAndPingRefusesBadAddressesAndUnresolvableNames()
        Reset()
        Using form = Open()
            ' ValidateAndPing is non-public, so it is reached by reflection on this instance and
            ' its boxed result is converted with CBool.
            Dim validate = Function(input As String) CBool(GetType(Form1).GetMethod("ValidateAndPing", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {input}))
            Assert.True(validate("127.0.0.1"))
            ' 256 is outside the range of an IPv4 octet, so the text is expected to be refused.
            Assert.False(validate("127.0.0.256"))
            ' Names under the reserved .test domain do not resolve, so this is expected to be
            ' refused.
            Assert.False(validate("nohost.test"))
        End Using
    End Sub

    <Fact>
    Sub LoadConfigurationTakesStartModeInAnyCaseAndSurvivesBadInterval()
        Reset("PingInterval=zehn|StartMode=mINIMIZED|URL=127.0.0.1")
        Using form = Open()
            ' Exactly one box, naming the bad key, is expected, and the other keys must still be
            ' applied.
            Assert.Contains("Ungültiger Wert für PingInterval", Assert.Single(Boxes))
            Assert.True(form.CheckBox_startMinimized.Checked)
            Assert.Equal("127.0.0.1", form.TextBox_pingUrl.Text)
            ' The bad interval falls back to 10000 ms, the same default used when config.ini is
            ' missing.
            Assert.Equal(10000, form.Timer1.Interval)
        End Using
    End Sub
End Class
