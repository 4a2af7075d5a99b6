Imports System.Drawing
Imports LanlaTro

' The exam program's jobs, shared by the tests of 003 and 004 (V004 marks where 004 differs).
' Every test begins behind the licence check: Exam skips Form1's Load (GOGOGO), and the test
' drives the identification dialog and the exam screen as the program joins them.
Public Class ExamTests
    Class Exam
        Inherits Form1
        ''' <summary>
        ''' Set only by Open(True); in the in-process tests it stays Nothing, so loading the form
        ''' does nothing and each test opens the dialog itself.
        ''' </summary>
        Public FirstRound As IDTuvastus
        ' Run as its own process, the form shows the dialog modally here, as GOGOGO does after
        ' the licence check.
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' ShowDialog runs its own message loop inside OnLoad, before the form is first shown,
            ' so the exam screen appears only after this dialog returns.
            If FirstRound IsNot Nothing Then FirstRound.ShowDialog()
        End Sub
    End Class

    ' Ticket B (est) draws all three questions of group 1 and allows one mistake. Ticket E (eng)
    ' draws both questions of group 2: one has two variants of the same text, the other none.
    Const Rows As String = "
INSERT INTO Kysimused VALUES (1,'K1','Mis on punane?','','est','p1.png'), (2,'K2','Kumb on õige?','','est',''), (3,'K3','Kolmas?','','est',''), (4,'Q1','First?','','eng',''), (5,'Q2','Second?','','eng','');
INSERT INTO Vastusevariandid VALUES (1,1,'Stopp',1), (2,1,'Mine',0), (3,2,'Jah',1), (4,2,'Ka jah',1), (5,3,'A',0), (6,3,'B',1), (7,4,'Yes',1), (8,4,'Yes',1);
INSERT INTO Grupid VALUES (1,'G1','','est'), (2,'G2','','eng');
INSERT INTO Grupi_kysimused VALUES (1,1,1), (2,1,2), (3,1,3), (4,2,4), (5,2,5);
INSERT INTO Piletid VALUES (1,'B','Kirjeldus',3,1,20,'est'), (2,'E','Desc',2,0,10,'eng');
INSERT INTO Pileti_seaded VALUES (1,1,1,3), (2,2,2,2);"

    ''' <summary>
    ''' xUnit builds a new ExamTests for each test, so each test gets a database of its own from
    ''' Rows, with the Admin row left as MakeDb makes it.
    ''' </summary>
    Private Dir As String = MakeDb(Rows)
    Private Form As Exam
    Private Dialog As IDTuvastus

    Private Sub Open(Optional ByVal asProgram As Boolean = False)
        ' A 4x4 PNG becomes K1's picture, so PictureBox1 has an image to show.
        Using Picture As New Bitmap(4, 4)
            Picture.Save(Dir & "Pildid/p1.png", Imaging.ImageFormat.Png)
        End Using
        Form = New Exam
        Form.ROOT_BIN = Dir & "Bin/"
        Form.ROOT_DB = Dir & "Andmed/"
        Form.ROOT_PIX = Dir & "Pildid/"
        ' The program's OleDbConnection reads only the data source part and opens it as SQLite;
        ' the provider is ignored, and Open throws FileNotFoundException if andmed.mdb is missing
        ' from Andmed/.
        Form.JETACCESS = "provider=Microsoft.Jet.OLEDB.4.0;data source=" & Dir & "Andmed/andmed.mdb;"
        Dialog = New IDTuvastus(Form)
        ' As its own process, Application.Run blocks until the form closes; in this process both
        ' windows are shown without a modal loop, and DoEvents handles their pending messages
        ' before the test clicks.
        If asProgram Then
            Form.FirstRound = Dialog
            Application.Run(Form)
            Return
        End If
        Form.Show()
        Dialog.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Run by Ends as its own process: Form1 starts as the program starts it, and the public Sub
    ''' named by args(0) drives the first round from a timer, its message boxes answered with OK.
    ''' Returns 3 when the program did not end itself.
    ''' </summary>
    Public Shared Function Main(ByVal args() As String) As Integer
        ' UTF-8 matches the StandardOutputEncoding Ends reads with, so Estonian and Russian texts
        ' survive the pipe.
        Console.OutputEncoding = System.Text.Encoding.UTF8
        Dim Test As New ExamTests
        Using Answer As New Answers
            ' The one outer step calls the method named by args(0) with an Answers of its own and
            ' then returns True, marking itself done; a name with no such public Sub makes
            ' CallByName throw.
            Answer.Steps.Add(Function()
                                 Using Inner As New Answers
                                     CallByName(Test, args(0), CallType.Method, Inner)
                                 End Using
                                 Return True
                             End Function)
            Test.Open(True)
        End Using
        ' Reached only when Application.Run returns; Ends asserts exit code 0, so such a run
        ' fails.
        Return 3
    End Function

    ''' Runs the steps named steps as their own process; asserts that the program ends by itself,
    ''' with no exception, and returns the texts of its message boxes.
    Private Function Ends(ByVal steps As String) As String
        ' The runner loads a shadow copy; the exe is started where it was built, beside its references.
        Dim Start As New ProcessStartInfo("mono", """" & New Uri(GetType(ExamTests).Assembly.CodeBase).LocalPath & """ " & steps) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .StandardOutputEncoding = System.Text.Encoding.UTF8}
        Using Program As Process = Process.Start(Start)
            ' Both streams are read asynchronously before waiting, so a child that fills either
            ' pipe cannot stall while WaitForExit waits.
            Dim Output As Threading.Tasks.Task(Of String) = Program.StandardOutput.ReadToEndAsync
            Dim Errors As Threading.Tasks.Task(Of String) = Program.StandardError.ReadToEndAsync
            ' A child still running after 60 seconds is killed so it does not outlive the test,
            ' and the assert names the steps that hung.
            Dim Ended As Boolean = Program.WaitForExit(60000)
            If Not Ended Then Program.Kill()
            Assert.True(Ended, steps & ": the program is still running")
            Assert.DoesNotContain("Exception", Errors.Result)
            Assert.Equal(0, Program.ExitCode)
            Return Output.Result
        End Using
    End Function

    Public Sub QuitOnOk(ByVal answer As Answers)
        ' Run in the child, whose Answers answer OK, so the quit question ends the program.
        Click(Dialog, T("Loobu"))
    End Sub

    Public Sub NoTickets(ByVal answer As Answers)
        ' Rows has tickets only for est and eng, so rus reaches a ticket step with none.
        ToTicketStep(False, "rus")
    End Sub

    ''' A second start whose ticket builds nothing, while the first round's questions are held.
    Public Sub Strt03(ByVal answer As Answers)
        StartExam(False)
        ' Ticket ids in Rows are 1 and 2, so 0 names no ticket and the second ALUSTA_TESTI builds
        ' nothing.
        Form.Tulem.Tulemus_Pileti_Id = 0
        Form.ALUSTA_TESTI()
    End Sub

    Private Function T(ByVal key As String, ByVal ParamArray args() As String) As String
        ' The text comes from Form.Dict and follows the language chosen so far: after
        ' Language("rus") it is the Russian one.
        Return Form.Dict.str(key, args)
    End Function

    Private Function Box(ByVal name As String) As TextBox
        ' Searches every nested control; Single throws unless exactly one carries the name.
        Return CType(Dialog.Controls.Find(name, True).Single, TextBox)
    End Function

    Private Sub Keypad(ByVal keys As String)
        For Each Key As Char In keys
            Click(Dialog, Key.ToString)
        Next
    End Sub

    Private Sub Language(ByVal lang As String)
        ' String.Equals(Object) is False for a Tag that is Nothing or not a string, so only a
        ' RadioButton tagged with the language string matches; DoEvents lets the dialog rebuild
        ' its texts before the next lookup.
        All(Dialog).OfType(Of RadioButton).Single(Function(r) lang.Equals(r.Tag)).PerformClick()
        Application.DoEvents()
    End Sub

    ''' Opens the dialog and goes through identification (named or practice) and the language step
    ''' to the ticket step.
    Private Sub ToTicketStep(ByVal named As Boolean, Optional ByVal lang As String = "est")
        ' A run as its own process has opened them already.
        If Form Is Nothing Then Open()
        If named Then
            ' Eleven digits are needed before Test is enabled; the name goes straight into its
            ' box.
            Keypad("38001010001")
            Box("Isikunimi").Text = "Mari Maasikas"
            Click(Dialog, T("Test"))
        Else
            Click(Dialog, T("Proovitest"))
        End If
        ' est needs no click: the language step opens with the Estonian texts.
        If lang <> "est" Then Language(lang)
        Click(Dialog, T("Edasi ==>"))
    End Sub

    Private Sub StartExam(ByVal named As Boolean, Optional ByVal lang As String = "est")
        ToTicketStep(named, lang)
        Click(Dialog, T("Alusta"))
    End Sub

    Private Function Ticket() As ComboBox
        Return All(Dialog).OfType(Of ComboBox).Single
    End Function

    Private Function QuestionButtons() As List(Of Button)
        ' Only buttons named BUT_ count, in Panel3's control order, which Answer indexes from 0
        ' for question 1.
        Return Form.Panel3.Controls.OfType(Of Button).Where(Function(b) b.Name.StartsWith("BUT_")).ToList
    End Function

    ''' Shows question n and ticks the options whose texts are given.
    Private Sub Answer(ByVal n As Integer, ByVal ParamArray options() As String)
        QuestionButtons()(n - 1).PerformClick()
        ' Panel5 holds the shown question's options as pairs, the option text at an even index and
        ' its CheckBox right after, so two variants make 4 controls; every option with a given
        ' text is ticked, which ticks both of question 4's Yes variants.
        Dim Parts As List(Of Control) = Form.Panel5.Controls.Cast(Of Control).ToList
        For i As Integer = 0 To Parts.Count - 2 Step 2
            If options.Contains(Parts(i).Text) Then Tick(CType(Parts(i + 1), CheckBox))
        Next
    End Sub

    ''' Answers the questions the way the scoring tests want them: K1 right, K2 wrong, K3 untouched.
    Private Sub AnswerRightWrongUntouched()
        ' The draw order differs per run, so questions are matched by their text in Label4. K1
        ' gets its one right option; K2 has two right options but only Jah is ticked, which makes
        ' it wrong; K3 stays unticked.
        For n As Integer = 1 To 3
            QuestionButtons()(n - 1).PerformClick()
            Select Case Form.Label4.Text.Trim
                Case "Mis on punane?" : Answer(n, "Stopp")
                Case "Kumb on õige?" : Answer(n, "Jah")
            End Select
        Next
    End Sub

    <Fact>
    Public Sub KeypadBuildsTheCodeAndTestNeedsElevenDigits()
        Open()
        Dim Test As Control = Find(Dialog, T("Test"))
        Keypad("3800101000")
        Assert.Equal("3800101000", Box("Isikukood").Text)
        Assert.False(Test.Enabled)
        ' The keypad stops at eleven digits: "3800101000" plus "12" gives "38001010001" with the 2
        ' dropped; after "<==" removes one digit, "1X" leaves the box empty.
        Keypad("12")
        Assert.Equal("38001010001", Box("Isikukood").Text)
        Assert.True(Test.Enabled)
        Click(Dialog, "<==")
        Assert.False(Test.Enabled)
        Keypad("1X")
        Assert.Equal("", Box("Isikukood").Text)
        Assert.False(Test.Enabled)
        Keypad("38001010001")
        Box("Isikunimi").Text = "Mari Maasikas"
        Click(Dialog, T("Test"))
        ' A named start moves to the language step, storing the code in Tulem and the name in
        ' Testiinfo.
        Assert.Equal(T("Testi keelevalik"), Dialog.Text)
        Assert.Equal("38001010001", Form.Tulem.Tulemus_Isikukood.ToString)
        Assert.Equal("Mari Maasikas", Form.Testiinfo.TI_Isiku_nimi)
    End Sub

    <Fact>
    Public Sub ReadsTheExamineeFromTheIdCard()
        Dim Card As String = Dir & "card.txt"
        ' The card's first line has twelve digits and only the first eleven reach the box; the
        ' three name lines are joined with single spaces.
        IO.File.WriteAllText(Card, "380010100019" & vbLf & "Mari" & vbLf & "Liis" & vbLf & "Maasikas" & vbLf)
        ' IDCARD is process-wide and stays set for later tests in the same process, so each test
        ' that reads the card sets it itself.
        Environment.SetEnvironmentVariable("IDCARD", Card)
        Open()
        Click(Dialog, T("Loe Id-kaardilt"))
        Assert.Equal("38001010001", Box("Isikukood").Text)
        Assert.Equal("Mari Liis Maasikas", Box("Isikunimi").Text)
        Assert.True(Find(Dialog, T("Test")).Enabled)
    End Sub

    <Fact>
    Public Sub WithoutACardTheMessageAsksForTheKeypad()
        Environment.SetEnvironmentVariable("IDCARD", Dir & "none.txt")
        Open()
        Keypad("12")
        Using Answer As New Answers
            Click(Dialog, T("Loe Id-kaardilt"))
            Assert.Equal({"ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!"}, Answer.Texts)
        End Using
        Assert.Equal("12", Box("Isikukood").Text)
        Assert.Equal("", Box("Isikunimi").Text)
    End Sub

    <Fact>
    Public Sub QuitAsksAndEndsOnOk()
        Open()
        ' With Button = 1 the quit question does not end the program and the dialog stays visible;
        ' the child answers OK and must end by itself.
        Using Answer As New Answers With {.Button = 1}
            Click(Dialog, T("Loobu"))
            Assert.Equal({T("Kas soovid programmi töö lõpetada?")}, Answer.Texts)
        End Using
        Assert.True(Dialog.Visible)
        Assert.Contains(T("Kas soovid programmi töö lõpetada?"), Ends("QuitOnOk"))
    End Sub

    <Fact>
    Public Sub LanguageStepRebuildsItsTextsAndGoesBackAndOn()
        Open()
        Click(Dialog, T("Proovitest"))
        ' The Estonian heading is compared as a literal before switching, so the NotEqual after
        ' Language("rus") shows it was rebuilt in Russian.
        Assert.Equal("Proovitesti keelevalik", Dialog.Text)
        Language("rus")
        Assert.Equal("rus", Form.LANG)
        Assert.Equal(T("Proovitesti keelevalik"), Dialog.Text)
        Assert.NotEqual("Proovitesti keelevalik", Dialog.Text)
        Find(Dialog, T("Edasi ==>"))
        Click(Dialog, T("<== Tagasi"))
        Assert.Equal(T("Vastaja määramine"), Dialog.Text)
        Click(Dialog, T("Proovitest"))
        Language("est")
        Click(Dialog, T("Edasi ==>"))
        Assert.Equal("Testi alustamine", Dialog.Text)
    End Sub

    <Fact>
    Public Sub TicketStepFillsLimitsAndChecksThem()
        ToTicketStep(True)
        ' Only ticket B is in est, listed with its limit of 3 questions; the boxes start at its 3
        ' questions and 20 minutes.
        Assert.Equal({"B (" & T("kuni {0} küsimust", "3") & ")"}, Ticket().Items.Cast(Of String))
        ' Each ticket is read in once: there is no second entry.
        Assert.Null(Form.Testiinfo(1).Nimi)
        Dim Count As TextBox = Box("Kysse")
        Dim Minutes As TextBox = Box("Kell")
        Assert.Equal("3", Count.Text)
        Assert.Equal("20", Minutes.Text)
        Using Answer As New Answers
            ' Each pair is minutes, then question count; one message per click: minutes not a
            ' number, 301 and 0 outside 1 to 300, count not a number, 4 and 0 outside 1 to 3.
            For Each Limits As String() In {({"x", "3"}), ({"301", "3"}), ({"0", "3"}), ({"20", "x"}), ({"20", "4"}), ({"20", "0"})}
                Minutes.Text = Limits(0)
                Count.Text = Limits(1)
                Click(Dialog, T("Alusta"))
            Next
            Dim Range As String = T("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", "3")
            Dim Time As String = T("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!")
            Assert.Equal({T("Pakutud ajalimiit ei ole arv!"), Time, Time, "Küsimuste limiit ei ole arv", Range, Range}, Answer.Texts)
        End Using
        Assert.False(Dialog.IsDisposed)
        ' On the ticket step Loobu goes back to identification without asking.
        Click(Dialog, T("Loobu"))
        Assert.Equal(T("Vastaja määramine"), Dialog.Text)
        ' The same message in Russian.
        Assert.Equal("Билет не выбран или введенное время выполнения теста менее одной минуты.", New Dictionary With {.Dict_lang = "rus"}.str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti"))
    End Sub

    <Fact>
    Public Sub ALanguageWithoutTicketsEndsTheProgram()
        Dim Texts As String = Ends("NoTickets")
        Assert.Contains("Работа программы будет завершена!", Texts)
        Assert.DoesNotContain("{Puuduv väljend}", Texts)
    End Sub

    <Fact>
    Public Sub AStartWithoutATicketEndsTheProgram()
        Assert.Contains(New Dictionary().str("STRT_03"), Ends("Strt03"))
    End Sub

    <Fact>
    Public Sub ExamStartDrawsTheTicketAndSavesTheExaminee()
        StartExam(True)
        Assert.True(Dialog.IsDisposed)
        ' Ticket B draws all 3 questions of group 1, each shown with two options, so 4 controls in
        ' Panel5.
        Assert.Equal(3, QuestionButtons().Count)
        Dim Shown As New List(Of String)
        For Each Question As Button In QuestionButtons()
            Question.PerformClick()
            Shown.Add(Form.Label4.Text.Trim)
            Assert.Equal(4, Form.Panel5.Controls.Count)
        Next
        Assert.Equal({"Kolmas?", "Kumb on õige?", "Mis on punane?"}, Shown.OrderBy(Function(q) q))
        ' The button for K1 is found by the number its text ends with, K1's 1-based place in the
        ' order shown.
        QuestionButtons().First(Function(b) b.Text.EndsWith(" " & (Shown.IndexOf("Mis on punane?") + 1))).PerformClick()
        Assert.True(Form.PictureBox1.Visible)
        Assert.NotNull(Form.PictureBox1.Image)
        Assert.True(Form.Timer1.Enabled)
        Dim Row As DataRow = Query(Dir, "SELECT * FROM Tulemused").Rows.Cast(Of DataRow).Single
        ' The examinee's row is written at the start, with Tulemus N/A until the exam ends.
        Assert.Equal({"Mari Maasikas", "38001010001", "B", "N/A"}, {Row("Nimi"), Row("Isikukood"), Row("Pileti_nimi"), Row("Tulemus")}.Select(Function(v) v.ToString))
    End Sub

    <Fact>
    Public Sub AnswersAreKeptAndColourTheButtons()
        StartExam(True)
        QuestionButtons()(1).PerformClick()
        Answer(2, Form.Panel5.Controls(0).Text)
        Answer(3)
        ' Question 1, not clicked here, stays black; question 2, with its first option ticked, is
        ' blue; question 3, shown with nothing ticked, is red.
        Assert.Equal({Color.Black, Color.Blue, Color.Red}, QuestionButtons().Select(Function(b) b.ForeColor))
        Assert.Equal(T("Küsimusi ") & "3;" & T(" läbitud ") & "1;" & T(" vastamata ") & "2", Form.TextBox1.Text)
        Answer(2)
        Assert.True(CType(Form.Panel5.Controls(1), CheckBox).Checked)
        Form.Button1.PerformClick()
        Assert.Equal(Color.Red, QuestionButtons()(2).ForeColor)
        ' With a 1-minute limit, invoking the non-public Timer1_Timer 60 times makes the clock
        ' read 1m 0s and Osuti wider than 1.
        Form.Testiinfo.TI_Testi_aeg = 1
        Dim Tick As Reflection.MethodInfo = GetType(Form1).GetMethod("Timer1_Timer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For i As Integer = 1 To 60
            Tick.Invoke(Form, {Form.Timer1, EventArgs.Empty})
        Next
        Assert.Equal(T("Aeg: ") & "1m 0s", Form.Label1.Text)
        Assert.True(Form.Osuti.Width > 1)
        ' The tick past the limit ends the test without asking and shows the results.
        Using Answer As New Answers
            ' The step waits until the results form is visible and then closes it; the Steps list
            ' is empty afterwards once it has run.
            Answer.Steps.Add(Function()
                                 If Not Form.F_Testitulemused.Visible Then Return False
                                 Form.F_Testitulemused.Close()
                                 Return True
                             End Function)
            Tick.Invoke(Form, {Form.Timer1, EventArgs.Empty})
            Assert.Empty(Answer.Texts)
            Assert.Empty(Answer.Steps)
        End Using
        Assert.False(Form.Timer1.Enabled)
        ' Ending by the timer also scores the row, so Tulemus is no longer N/A.
        Assert.NotEqual("N/A", Query(Dir, "SELECT Tulemus FROM Tulemused").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub FinishScoresUpdatesTheRowAndShowsTheResults()
        StartExam(True)
        AnswerRightWrongUntouched()
        Dim Results As New List(Of String)
        Using Answer As New Answers
            Answer.Steps.Add(Function()
                                 If Not Form.F_Testitulemused.Visible Then Return False
                                 With Form.F_Testitulemused
                                     Results.AddRange({ .TextBox1.Text, .TextBox2.Text, .TextBox3.Text, .TextBox4.Text, .TextBox6.Text})
                                     .Close()
                                 End With
                                 Return True
                             End Function)
            Form.Button2.PerformClick()
            Assert.Equal({T("Kas soovid testi lõpetada?")}, Answer.Texts)
        End Using
        ' K1 right, K2 wrong and K3 untouched give 3 questions, 1 right and 33, that is 1 of 3 as
        ' a whole percent; 2 wrong against ticket B's one allowed mistake gives Mittesooritatud.
        Assert.Equal({"3", "1", "33", T("Mittesooritatud"), "1"}, Results)
        Dim Row As DataRow = Query(Dir, "SELECT * FROM Tulemused").Rows.Cast(Of DataRow).Single
        ' 2 answered, 1 right and 2 wrong: the untouched K3 counts among the wrong ones.
        Assert.Equal({"2", "1", "2", "-"}, {Row("Vastatud"), Row("Oigeid"), Row("Valesid"), Row("Tulemus")}.Select(Function(v) v.ToString))
        Assert.NotEqual("", Row("Test_l6petatud").ToString)
        Assert.False(Form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub APracticeRunIsNeverSaved()
        ToTicketStep(False, "eng")
        ' Ticket E is the only eng ticket; its start shows one message, which contains RNDQ_07.
        Find(Dialog, T("Anonüümne testitäitmine"))
        Using Answer As New Answers
            Click(Dialog, T("Alusta"))
            Assert.Contains("RNDQ_07", Answer.Texts.Single)
        End Using
        ' Both variants named Yes are shown and ticked; the question without variants shows none.
        Dim Shown As New List(Of Integer)
        For n As Integer = 1 To 2
            Answer(n, "Yes")
            Shown.Add(Form.Panel5.Controls.Count)
        Next
        Assert.Equal({0, 4}, Shown.OrderBy(Function(c) c))
        Using Answer As New Answers
            Answer.Steps.Add(Function()
                                 If Not Form.F_Testitulemused.Visible Then Return False
                                 ' Both right Yes variants ticked, and the question without
                                 ' variants left empty, give 2 in TextBox2, where
                                 ' FinishScoresUpdatesTheRowAndShowsTheResults saw 1.
                                 Assert.Equal("2", Form.F_Testitulemused.TextBox2.Text)
                                 Form.F_Testitulemused.Close()
                                 Return True
                             End Function)
            Form.Button2.PerformClick()
        End Using
        Assert.Empty(Query(Dir, "SELECT * FROM Tulemused").Rows)
    End Sub

    <Fact>
    Public Sub WrongAnswerListAndReview()
        StartExam(True)
        For Each Mark As String In {"oige", "vale", "tyhi"}
            ' Bin/ gets oige.gif, vale.gif and tyhi.gif, each a copy of the 4x4 PNG, before the
            ' results form opens.
            IO.File.Copy(Dir & "Pildid/p1.png", Dir & "Bin/" & Mark & ".gif")
        Next
        AnswerRightWrongUntouched()
        Using Answer As New Answers
            Answer.Steps.Add(AddressOf ListAndReview)
            Form.Button2.PerformClick()
        End Using
        Dim Marks As List(Of String) = List.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToList
        ' One answer is Õige and two are Vale: the untouched K3 is listed as wrong too.
        Assert.Equal(1, Marks.Where(Function(m) m = "Õige").Count)
        Assert.Equal(2, Marks.Where(Function(m) m = "Vale").Count)
        Assert.False(Form.F_Testitulemused.Visible)
        Assert.True(Form.Enabled)
        Dim First As String = Form.Label4.Text.Trim
        ' The review opened on a wrong question, so not K1; Next and Previous move between the two
        ' wrong ones.
        Assert.NotEqual("Mis on punane?", First)
        Click(Form, T("Järgmine ==>"))
        Dim Second As String = Form.Label4.Text.Trim
        Assert.Equal({"Kolmas?", "Kumb on õige?"}, {First, Second}.OrderBy(Function(q) q))
        Click(Form, T("<== Eelmine"))
        Assert.Equal(First, Form.Label4.Text.Trim)
        ' The list opens again after every review: list, review, list, review, list.
        Dim Reopened As Integer = 0
        ' Round 1 reviews again from the reopened list and round 2 only closes it; each Loetelusse
        ' click reopens the list once.
        For Round As Integer = 1 To 2
            Using Answer As New Answers
                Answer.Steps.Add(Function()
                                     If Not Form.F_Testitulemused.Visible Then Return False
                                     Reopened += 1
                                     If Round = 1 Then Return ReviewAWrongAnswer()
                                     Form.F_Testitulemused.Close()
                                     Return True
                                 End Function)
                Click(Form, T("Loetelusse"))
            End Using
        Next
        Assert.Equal(2, Reopened)
        ' Round 1 reviewed the first Vale item again, so the exam screen is back on First.
        Assert.Equal(First, Form.Label4.Text.Trim)
    End Sub

    Private Function List() As ListView
        Return All(Form.F_Testitulemused).OfType(Of ListView).Single
    End Function

    ''' A step on the results form: opens its list of answers and reviews a wrong one.
    Private Function ListAndReview() As Boolean
        ' Returns False while the results form is not yet shown, so the step is not done yet; True
        ' once a review is opened.
        If Not Form.F_Testitulemused.Visible Then Return False
        Click(Form.F_Testitulemused, T("Ebaõiged vastused"))
        Return ReviewAWrongAnswer()
    End Function

    ''' A step on the results form's list: reviews the first wrongly answered question.
    Private Function ReviewAWrongAnswer() As Boolean
        ' First throws if no item is marked Vale.
        List.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = "Vale").Selected = True
        Click(Form.F_Testitulemused, T("Vastus"))
        Return True
    End Function

    ' "Testi lõpp" and the list's "Lõpp" ask first. On a list reopened after a review, OK on "Lõpp"
    ' ends 004; 003 starts the next round, whose GOGOGO checks the licence again and ends the
    ' program on the test database's empty licence.
    <Fact>
    Public Sub EndButtonsAskFirst()
        StartExam(False)
        Dim Asked As New List(Of String)
        Using Answer As New Answers
            ' A timer does not tick again inside its own Tick: the step answers with a timer of its own.
            Answer.Steps.Add(Function()
                                 If Not Form.F_Testitulemused.Visible Then Return False
                                 ' Button = 1 declines both questions, so neither the test nor the
                                 ' program ends and the form is closed by hand; Asked keeps both
                                 ' question texts.
                                 Using Inner As New Answers With {.Button = 1}
                                     Click(Form.F_Testitulemused, T("Testi lõpp"))
                                     Click(Form.F_Testitulemused, T("Ebaõiged vastused"))
                                     Click(Form.F_Testitulemused, T("Lõpp"))
                                     Form.F_Testitulemused.Close()
                                     Asked.AddRange(Inner.Texts)
                                 End Using
                                 Return True
                             End Function)
            Form.Button2.PerformClick()
        End Using
        Assert.Equal({"Kas soovid testi lõpetada?", "Kas soovid programmi töö lõpetada?"}, Asked)
        Assert.False(Form.IsDisposed)
        ' The child answers OK, so Lõpp on a list reopened after a review must end the program;
        ' under V003 the output must also hold GETA_07 and the counts EndFromAReopenedList prints.
        Dim Texts As String = Ends("EndFromAReopenedList")
        Assert.Contains(T("Kas soovid programmi töö lõpetada?"), Texts)
#If V003 Then
        Assert.Contains(T("GETA_07"), Texts)
        Assert.Contains("Heading: True", Texts)
        Assert.Contains("Review buttons in a review: 3", Texts)
        Assert.Contains("Review buttons after it: 0", Texts)
#End If
    End Sub

    Public Sub EndFromAReopenedList(ByVal answer As Answers)
        StartExam(False)
        ' Counts every control of the form whose Tag is one of the three review tags; TryCast
        ' gives Nothing for a Tag that is not a string, which matches none.
        Dim ReviewButtons = Function() All(Form).Where(Function(c) {"BUT_Loetelusse", "BUT_Edasi", "BUT_Tagasi"}.Contains(TryCast(c.Tag, String))).Count
        ' The steps run in order: review from the first list, review again once it reopens, then
        ' on the third list print the counts and click Lõpp.
        answer.Steps.Add(AddressOf ListAndReview)
        answer.Steps.Add(Function() Form.F_Testitulemused.Visible AndAlso ReviewAWrongAnswer())
        answer.Steps.Add(Function()
                             If Not Form.F_Testitulemused.Visible Then Return False
                             Console.WriteLine("Review buttons in a review: " & ReviewButtons())
                             Using Inner As New Answers
                                 ' Once the second message shows: has the exam screen its heading, and no review buttons?
                                 Inner.Steps.Add(Function()
                                                     If Inner.Texts.Count < 2 Then Return False
                                                     Console.WriteLine("Heading: " & Form.Panel3.Controls.Contains(Form.Label3))
                                                     Console.WriteLine("Review buttons after it: " & ReviewButtons())
                                                     Return True
                                                 End Function)
                                 Click(Form.F_Testitulemused, T("Lõpp"))
                             End Using
                             Return True
                         End Function)
        ' The outer Answers answers the finish question, and the first step then reviews from the
        ' results form.
        Form.Button2.PerformClick()
        ' The list opens again after each of the two reviews.
        Click(Form, T("Loetelusse"))
        Click(Form, T("Loetelusse"))
    End Sub

    <Fact>
    Public Sub TheShippedDatabaseEndsTheStartWithGeta07()
        ' MakeDb with no rows leaves the database as shipped; the run must reach the
        ' LITSENSEERIMATA PROGRAMM text and RunToMessage must return 0.
        Dim Shipped As String = MakeDb("")
        Assert.Equal(0, RunToMessage(GetType(Form1).Assembly.Location, Shipped, New Dictionary().str("LITSENSEERIMATA PROGRAMM")))
        ' Autoriseeri gives an empty text for an empty licence and for one of only two blocks.
        Assert.Equal("", New Litsentsid().Autoriseeri("").ToString)
        Assert.Equal("", New Litsentsid().Autoriseeri("ABCDE-12345").ToString)
    End Sub
End Class
