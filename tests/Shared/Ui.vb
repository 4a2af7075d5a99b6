Imports System.Reflection
Imports Mono.Data.Sqlite

' The forms share one UI thread's state under Mono: the tests of an assembly run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers the VB tests share: a database made from the shipped schema, modal boxes answered from
''' a WinForms timer, controls found by their text, and a program run as its own process.
''' </summary>
Public Module Ui
    Public ReadOnly Root As String = FindRoot()

    Private Function FindRoot() As String
        Dim Dir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not IO.File.Exists(IO.Path.Combine(Dir, "Andmed", "andmed.sql"))
            Dir = IO.Path.GetDirectoryName(Dir)
        End While
        Return Dir
    End Function

    ''' <summary>
    ''' Makes a fresh folder with Andmed/andmed.mdb from the shipped schema plus the given rows,
    ''' and Bin/ and Pildid/ beside it; returns the folder with a trailing "/".
    ''' </summary>
    Public Function MakeDb(ByVal rows As String) As String
        Dim Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "lt" & Guid.NewGuid.ToString("N")) & "/"
        For Each Part As String In {"Andmed", "Bin", "Pildid"}
            IO.Directory.CreateDirectory(Dir & Part)
        Next
        Using Connection As New SqliteConnection("Data Source=" & Dir & "Andmed/andmed.mdb")
            Connection.Open()
            Using Command As New SqliteCommand(IO.File.ReadAllText(IO.Path.Combine(Root, "Andmed", "andmed.sql")) & rows, Connection)
                Command.ExecuteNonQuery()
            End Using
        End Using
        Return Dir
    End Function

    Public Function Query(ByVal dir As String, ByVal sql As String) As DataTable
        Using Connection As New SqliteConnection("Data Source=" & dir & "Andmed/andmed.mdb"), Adapter As New SqliteDataAdapter(sql, Connection)
            Dim Table As New DataTable
            Adapter.Fill(Table)
            Return Table
        End Using
    End Function

    ''' <summary>
    ''' While it lives, every message box that opens is recorded and answered with its first button
    ''' (OK), or with Button; a save dialog is answered with SaveAs. Steps run one by one from the
    ''' timer, also inside modal dialogs; a step that returns False is tried again on the next tick.
    ''' </summary>
    Public Class Answers
        Implements IDisposable
        Public ReadOnly Texts As New List(Of String)
        Public Button As Integer = 0
        Public SaveAs As String
        Public ReadOnly Steps As New List(Of Func(Of Boolean))
        Private ReadOnly Clock As New Timer With {.Interval = 50}

        Public Sub New()
            AddHandler Clock.Tick, AddressOf Answer
            Clock.Start()
        End Sub

        Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
            For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList
                If Open.GetType.Name = "MessageBoxForm" AndAlso Open.Visible Then
                    Dim Kind As Type = Open.GetType
                    Texts.Add(CStr(Kind.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Open)))
                    Console.WriteLine(Texts.Last)
                    CType(Kind.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Open), Button())(Button).PerformClick()
                ElseIf Open.GetType.Name = "DialogForm" AndAlso Open.Visible AndAlso SaveAs IsNot Nothing Then
                    All(Open).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType Is GetType(ComboBox)).Text = SaveAs
                    All(Open).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                End If
            Next
            If Steps.Count > 0 Then
                Dim NextStep As Func(Of Boolean) = Steps(0)
                Steps.RemoveAt(0)
                If Not NextStep() Then Steps.Insert(0, NextStep)
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Clock.Dispose()
        End Sub
    End Class

    Public Function All(ByVal parent As Control) As IEnumerable(Of Control)
        Dim Found As New List(Of Control)
        For Each Child As Control In parent.Controls
            Found.Add(Child)
            Found.AddRange(All(Child))
        Next
        Return Found
    End Function

    Public Function Find(ByVal parent As Control, ByVal text As String) As Control
        Dim Hit As Control = All(parent).FirstOrDefault(Function(c) c.Text = text)
        Assert.True(Hit IsNot Nothing, "no control reads """ & text & """")
        Return Hit
    End Function

    ''' A user's click on a check box: under Mono only a click raises CheckStateChanged.
    Public Sub Tick(ByVal box As CheckBox)
        GetType(CheckBox).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    Public Sub Click(ByVal parent As Control, ByVal text As String)
        CType(Find(parent, text), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Starts a copy of the program in dir the way the README does, waits for its message box
    ''' titled title, presses Enter on it and returns the exit code (-1 when it did not end).
    ''' </summary>
    Public Function RunToMessage(ByVal exe As String, ByVal dir As String, ByVal title As String) As Integer
        For Each File As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(exe), "*.dll").Concat({exe})
            IO.File.Copy(File, dir & IO.Path.GetFileName(File), True)
        Next
        Dim Start As New ProcessStartInfo("mono", """" & dir & IO.Path.GetFileName(exe) & """") With {.UseShellExecute = False}
        Start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using Program As Process = Process.Start(Start)
            Try
                Dim Window As String = Xdotool("search --sync --name """ & title & """")
                Xdotool("windowfocus --sync " & Window.Split(ControlChars.Lf)(0) & " key Return")
                Return If(Program.WaitForExit(30000), Program.ExitCode, -1)
            Finally
                If Not Program.HasExited Then Program.Kill()
            End Try
        End Using
    End Function

    Private Function Xdotool(ByVal args As String) As String
        Using Tool As Process = Process.Start(New ProcessStartInfo("timeout", "60 xdotool " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Output As String = Tool.StandardOutput.ReadToEnd
            Tool.WaitForExit()
            Assert.True(Tool.ExitCode = 0, "xdotool " & args)
            Return Output.Trim
        End Using
    End Function
End Module
