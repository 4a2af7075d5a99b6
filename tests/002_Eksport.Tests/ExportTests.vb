Imports System.Xml
Imports Liiklustestide_Eksport

''' <summary>
''' Each test builds its own database directory through MakeDb and drives Form1 in this process
''' through its controls, except the last, which runs the program's assembly as its own process
''' through RunToMessage.
''' </summary>
Public Class ExportTests
    ' The one key that stands in the program's code (Form1.CYROLIX_LIC).
    Const Key As String = "DEW3A-6DUE6-FMXZF-4LZHR"
    ''' <summary>
    ''' A String.Format template where {0} becomes Admin.Lang and {1} Admin.Litsents, so a literal
    ''' brace in the SQL would have to be doubled. Each language has two questions, hence "(2)" on
    ''' both checkboxes; question 4 has no variants and a NULL added text, group 3 has no questions,
    ''' and ticket B draws 2 questions from group 1.
    ''' </summary>
    Const Rows As String = "
UPDATE Admin SET Lang='{0}', Litsents='{1}';
INSERT INTO Kysimused VALUES (1,'K1','Mis on punane?','lisa','est','p1.png'), (2,'K2','Kaks','','est',''), (3,'Q3','Red?','more','eng',''), (4,'Q4','No answers',NULL,'eng','');
INSERT INTO Vastusevariandid VALUES (1,1,'Stopp',1), (2,1,'Mine',0), (3,2,'A',1), (4,3,'Yes',1);
INSERT INTO Grupid VALUES (1,'G1','Seletus','est'), (2,'G2','Expl','eng'), (3,'G3','Empty','eng');
INSERT INTO Grupi_kysimused VALUES (1,1,1), (2,1,2), (3,2,3);
INSERT INTO Piletid VALUES (1,'B','Kirjeldus',2,1,20,'est');
INSERT INTO Pileti_seaded VALUES (1,1,1,2);"

    ''' <summary>
    ''' dir must end with a separator, since the roots are joined to it without one; they are set
    ''' before Show because Show raises Load, and the Admin row is already on the form when Start
    ''' returns.
    ''' </summary>
    Private Shared Function Start(ByVal dir As String) As Form1
        Dim Form As New Form1
        Form.ROOT_BIN = dir & "Bin/"
        Form.ROOT_DB = dir & "Andmed/"
        Form.ROOT_PIX = dir & "Pildid/"
        Form.Show()
        Application.DoEvents()
        Return Form
    End Function

    Private Shared Function Unlocked(Optional ByVal dir As String = Nothing) As Form1
        ' A caller's dir is used as it is, so a test can add a picture first; otherwise a fresh
        ' est database with the program's key is built.
        Dim Form As Form1 = Start(If(dir, MakeDb(String.Format(Rows, "est", Key))))
        Form.TextBox2.Text = "admin"
        Form.Button2.PerformClick()
        Return Form
    End Function

    Private Shared Function Export(ByVal form As Form1, ByVal ParamArray langs() As String) As XmlDocument
        For Each Lang As String In langs
            ' A language with no checkbox named chk_ plus the language gives Nothing here, and
            ' setting Checked then throws a NullReferenceException.
            CType(form.GroupBox1.Controls("chk_" & Lang), CheckBox).Checked = True
        Next
        Dim Target As String = IO.Path.GetTempFileName()
        ' GetTempFileName creates the file, so it is deleted: the path names no file until the
        ' export writes one, and Pack.Load fails if nothing was written.
        IO.File.Delete(Target)
        Using Answer As New Answers With {.SaveAs = Target}
            form.Button1.PerformClick()
            ' A successful export shows no message box, so any recorded text fails the test.
            Assert.Empty(Answer.Texts)
        End Using
        Dim Pack As New XmlDocument
        Pack.Load(Target)
        Return Pack
    End Function

    <Fact>
    Public Sub StartReadsAdminRowAndListsLanguages()
        Dim Form As Form1 = Start(MakeDb(String.Format(Rows, "eng", Key)))
        Assert.Equal("Data export", Form.Text)
        Assert.Equal("Start", Form.Button2.Text)
        Assert.Equal(Key, Form.TextBox1.Text)
        Assert.True(Form.TextBox1.Enabled)
        ' The Admin language eng gives English captions; the checkbox texts are sorted so the test
        ' does not depend on the order the form lists them in.
        Assert.Equal({"Questions eng (2)", "Questions est (2)"}, Form.GroupBox1.Controls.OfType(Of CheckBox).Select(Function(c) c.Text).OrderBy(Function(t) t))
        Form.Close()
    End Sub

    <Fact>
    Public Sub EmptyLicenceShowsGeta07AndClosesTheForm()
        Dim Form As Form1
        Using Answer As New Answers
            Form = Start(MakeDb(String.Format(Rows, "est", "")))
            Assert.Equal({New Dictionary().get_str("GETA_07")}, Answer.Texts)
        End Using
        Assert.False(Form.Button2.Enabled)
        Assert.False(Form.Visible)
    End Sub

    <Fact>
    Public Sub OnlyTheRightPasswordUnlocks()
        Dim Form As Form1 = Start(MakeDb(String.Format(Rows, "est", Key)))
        Form.TextBox2.Text = "wrong"
        Form.Button2.PerformClick()
        Assert.False(Form.Panel1.IsDisposed)
        Form.TextBox2.Text = "admin"
        Form.Button2.PerformClick()
        Assert.True(Form.Panel1.IsDisposed)
        Assert.True(Form.Button1.Visible)
        Form.Close()
    End Sub

    <Fact>
    Public Sub ExportsTheQuestionsOfOneLanguage()
        Dim Dir As String = MakeDb(String.Format(Rows, "est", Key))
        ' Question 1 names p1.png, so these three bytes come back Base64-encoded in its pilt,
        ' while question 2, with an empty picture name, gets an empty pilt.
        IO.File.WriteAllBytes(Dir & "Pildid/p1.png", {1, 2, 3})
        Dim Form As Form1 = Unlocked(Dir)
        Dim Pack As XmlDocument = Export(Form, "est")
        Assert.Equal("Melronex Data Pack [Liiklustestid 1.0]", Pack.SelectSingleNode("comment()").Value)
        Assert.Equal(24, Pack.SelectSingleNode("/Melronex_Data_Pack/litsents").InnerText.Length)
        Dim Questions As XmlNodeList = Pack.SelectNodes("/Melronex_Data_Pack/kysimused/kysimus")
        Assert.Equal(2, Questions.Count)
        Dim First As XmlElement = CType(Questions(0), XmlElement)
        Assert.Equal({"1", "K1", "Mis on punane?", "lisa", "est"}, {"ID", "nimi", "kys1", "kys2", "lang"}.Select(Function(a) First.GetAttribute(a)))
        Assert.Equal(Convert.ToBase64String({1, 2, 3}), First.SelectSingleNode("pilt").InnerText)
        Assert.Equal({"Stopp:1", "Mine:0"}, First.SelectNodes("vv").Cast(Of XmlElement).Select(Function(v) v.GetAttribute("tekst") & ":" & v.GetAttribute("ov")))
        Assert.Equal("", Questions(1).SelectSingleNode("pilt").InnerText)
        Assert.Null(Pack.SelectSingleNode("//grupid"))
        ' Label3 holds one count per line, questions, groups and tickets; with neither groups nor
        ' tickets ticked the last two are 0.
        Assert.Equal("2" & vbCrLf & "0" & vbCrLf & "0", Form.Label3.Text)
        Form.Close()
    End Sub

    <Fact>
    Public Sub ExportsTwoLanguagesWithGroupsAndTickets()
        Dim Form As Form1 = Unlocked()
        ' Ticking CheckBox2 also ticks CheckBox1; UntickingGroupsUnticksTickets checks the other
        ' direction.
        Form.CheckBox2.Checked = True
        Assert.True(Form.CheckBox1.Checked)
        Dim Pack As XmlDocument = Export(Form, "est", "eng")
        ' A question with no answer variants and no added text, and a group with no questions, are exported too.
        Assert.Equal(4, Pack.SelectNodes("//kysimus").Count)
        Assert.Equal("", CType(Pack.SelectSingleNode("//kysimus[@ID='4']/vv"), XmlElement).GetAttribute("tekst"))
        ' Groups are expected in the order 2, 3, 1 as ID:name:kids; group 3 has no Grupi_kysimused
        ' row and so no kid.
        Assert.Equal({"2:G2:3", "3:G3:", "1:G1:1,2"}, Pack.SelectNodes("//grupid/grupp").Cast(Of XmlElement).Select(Function(g) g.GetAttribute("ID") & ":" & g.GetAttribute("nimi") & ":" & String.Join(",", g.SelectNodes("kid").Cast(Of XmlNode).Select(Function(k) k.InnerText))))
        Dim Ticket As XmlElement = CType(Pack.SelectSingleNode("//piletid/pilet"), XmlElement)
        Assert.Equal({"1", "B", "Kirjeldus", "2", "1", "20", "est"}, {"ID", "nimi", "kirjeldus", "kysimusi", "vigu", "aega", "lang"}.Select(Function(a) Ticket.GetAttribute(a)))
        ' Ticket B's gid comes from its Pileti_seaded row (1,1,1,2): group 1 with 2 questions.
        Assert.Equal("1:2", CType(Ticket.SelectSingleNode("gid"), XmlElement).GetAttribute("ID") & ":" & CType(Ticket.SelectSingleNode("gid"), XmlElement).GetAttribute("kysimusi"))
        Assert.Equal("4" & vbCrLf & "3" & vbCrLf & "1", Form.Label3.Text)
        Form.Close()
    End Sub

    <Fact>
    Public Sub UntickingGroupsUnticksTickets()
        Dim Form As Form1 = Unlocked()
        Form.CheckBox2.Checked = True
        Form.CheckBox1.Checked = False
        Assert.False(Form.CheckBox1.Checked)
        Assert.False(Form.CheckBox2.Checked)
        Form.Close()
    End Sub

    <Fact>
    Public Sub ExportRefusesAWrongLicenceOrAnEmptySelection()
        Dim Form As Form1 = Unlocked()
        Using Answer As New Answers
            ' The first click has nothing ticked, the second has est ticked but a licence whose
            ' first block differs from the key; each gives its own message, nothing is exported
            ' and Label3 keeps a dash per line.
            Form.Button1.PerformClick()
            CType(Form.GroupBox1.Controls("chk_est"), CheckBox).Checked = True
            Form.TextBox1.Text = "ABCDE-6DUE6-FMXZF-4LZHR"
            Form.Button1.PerformClick()
            Assert.Equal({"Te ei ole valinud midagi eksportimiseks!", "Te ei ole litsentsi sisestanud või see on vigane!"}, Answer.Texts)
        End Using
        Assert.Equal("-" & vbCrLf & "-" & vbCrLf & "-", Form.Label3.Text)
        Form.Close()
    End Sub

    <Fact>
    Public Sub IncompleteTestconfEndsTheProgramAfterItsMessage()
        Dim Dir As String = MakeDb(String.Format(Rows, "est", Key))
        ' testconf.inf gets a heading line, a comment line and only the database directory key,
        ' with LF endings; the run must reach the message Viga and RunToMessage must return 0.
        IO.File.WriteAllText(Dir & "Bin/testconf.inf", "seaded" & vbLf & "# kommentaar" & vbLf & "TESTS_Database_Directory=" & Dir & "Andmed" & vbLf)
        Assert.Equal(0, RunToMessage(GetType(Form1).Assembly.Location, Dir, "Viga"))
    End Sub
End Class
