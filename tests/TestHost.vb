Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection

' WinForms wants one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs Form1 in the test exe's folder, which is Application.StartupPath, and answers its message
''' boxes: Mono's MessageBox is a Form in Application.OpenForms, so a timer started before the box
''' can read it and close it.
''' </summary>
Module TestHost
    ''' <summary>
    ''' Every test shares these two paths, which is why Reset deletes both before each test.
    ''' </summary>
    Public ReadOnly ConfigPath As String = Path.Combine(Application.StartupPath, "config.ini")
    Public ReadOnly DbPath As String = Path.Combine(Application.StartupPath, "internet_log.db")
    ''' <summary>
    ''' Text of each answered box, in the order answered; tests inspect it to see which messages
    ''' appeared.
    ''' </summary>
    Public ReadOnly Boxes As New List(Of String)
    ''' <summary>
    ''' Answers for upcoming boxes, consumed first in, first out; when the queue is empty a box gets
    ''' OK.
    ''' </summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>
    ''' A WinForms timer ticks on the UI thread, so it runs whenever WaitFor or a modal box pumps
    ''' messages.
    ''' </summary>
    Private WithEvents Answerer As New Timer With {.Interval = 50}

    ''' <summary>Deletes the database and writes config.ini from lines split at "|"; Nothing deletes it.</summary>
    Sub Reset(Optional config As String = "URL=localhost|StartMode=Normal|PingInterval=600")
        ' File.Delete does nothing for a missing file, so Reset also works on a clean folder.
        File.Delete(DbPath)
        File.Delete(ConfigPath)
        If config IsNot Nothing Then File.WriteAllLines(ConfigPath, config.Split("|"c))
        Boxes.Clear()
        Answers.Clear()
    End Sub

    Function Open() As Form1
        ' Started on every Open, so boxes shown while Form1 is built or loaded are answered by its
        ' ticks.
        Answerer.Start()
        Dim form As New Form1()
        form.Show()
        ' After waiting for Visible, one more DoEvents lets messages queued during load run before
        ' the test continues.
        WaitFor(Function() form.Visible)
        Application.DoEvents()
        Return form
    End Function

    Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        ' Messages are pumped between checks so the form's timers and events keep running on this
        ' same thread.
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' The condition is evaluated once more, so one met just at the deadline still returns
        ' True.
        Return condition()
    End Function

    Private Sub Answer(sender As Object, e As EventArgs) Handles Answerer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Form1 is skipped, as is any box already given a result and still closing, so each
            ' box is answered once.
            If TypeOf box Is Form1 OrElse box.DialogResult <> DialogResult.None Then Continue For
            ' The text is gathered from all private string fields joined by spaces, so tests match
            ' with Contains rather than equality.
            Dim texts = box.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).
                Where(Function(field) field.FieldType Is GetType(String)).Select(Function(field) field.GetValue(box))
            Boxes.Add(String.Join(" ", texts))
            ' Setting DialogResult on a modal form closes it, returning control to the code that
            ' showed it.
            box.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
        Next
    End Sub

    ''' <summary>Each row as "status url", oldest first.</summary>
    Function Rows() As List(Of String)
        Dim result As New List(Of String)
        Using conn As New SQLiteConnection("Data Source=" & DbPath & ";Version=3;")
            conn.Open()
            ' Ordering by id returns rows in insertion order.
            Using reader = New SQLiteCommand("SELECT status, url FROM internet_status ORDER BY id", conn).ExecuteReader()
                While reader.Read()
                    result.Add(reader.GetString(0) & " " & reader.GetString(1))
                End While
            End Using
        End Using
        Return result
    End Function

    ''' <summary>Sets up a fresh database with the given rows before Form1 starts.</summary>
    Sub Seed(ParamArray rows As (Seconds As Integer, Status As String, Url As String)())
        ' A throwaway Form1 creates the schema exactly as the program does, before any rows are
        ' inserted.
        Using form As New Form1()
            form.InitializeDatabase()
        End Using
        Using conn As New SQLiteConnection("Data Source=" & DbPath & ";Version=3;")
            conn.Open()
            For Each row In rows
                Dim cmd As New SQLiteCommand("INSERT INTO internet_status (timestamp, status, url) VALUES (@timestamp, @status, @url)", conn)
                ' Timestamps are offsets in seconds from Start, and At formats them the way the
                ' summary is expected to.
                cmd.Parameters.AddWithValue("@timestamp", Start.AddSeconds(row.Seconds))
                cmd.Parameters.AddWithValue("@status", row.Status)
                cmd.Parameters.AddWithValue("@url", row.Url)
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Public ReadOnly Start As New DateTime(2026, 1, 1, 8, 0, 0)

    Function At(seconds As Integer) As String
        Return Start.AddSeconds(seconds).ToString("dd.MM.yyyy HH:mm:ss")
    End Function

    Function SummaryLines(form As Form1) As String()
        ' Empty lines are dropped before comparison.
        Return form.RichTextBox_summary.Lines.Where(Function(line) line <> "").ToArray()
    End Function

    Function LineColor(rtb As RichTextBox, line As Integer) As Color
        ' The colour of the line's first character stands for the whole line; this moves the box's
        ' selection as a side effect.
        rtb.Select(rtb.GetFirstCharIndexFromLine(line), 1)
        Return rtb.SelectionColor
    End Function
End Module
