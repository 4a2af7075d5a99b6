' Runs one examinee's test session in a single window. It resolves the database and picture
' folders and checks the licence, then hands off to an identification dialog. ALUSTA_TESTI then
' draws a random set of questions to the ticket's per-group quotas, builds one numbered button per
' question and optionally inserts a result row. It shows one question at a time and saves the
' ticks into Kysimused on every change. L6PETA_TEST grades against the stored flags, updates the
' row and opens the results form, where ALUSTA_Valesti reviews the wrong answers and Uueleringile
' resets everything for the next person. State shared across routines: Kysimused (questions,
' flags, ticks), VALITUD_KYSIMUS (index on screen) and Tulem (result row id).
Imports System.Data.OleDb
Imports System.IO

Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' LANG is only appended to the ticket name shown in StatusBarPanel1.
    ''' </summary>
    Public LANG As String = "est"
    Public Dict As New Dictionary
    ''' <summary>
    ''' Holds the zero-based index of the question on screen, kept as a String; every use converts
    ''' it implicitly (CInt, CDbl or a numeric comparison), so it must always hold digits.
    ''' </summary>
    Public VALITUD_KYSIMUS As String = "0"
    Public OIGED_VASTUSED As String = ""
    ''' <summary>
    ''' Set False at the start of Random_kysvalik and True only when a draw completes; ALUSTA_TESTI
    ''' ends the application when it is still False.
    ''' </summary>
    Public PILET_LOODUD As Boolean = False
    ''' <summary>
    ''' All paths use "/" separators and keep a trailing slash; Get_ACCESS overwrites ROOT_DB and
    ''' ROOT_PIX from the settings file, so reads before Get_ACCESS see these defaults.
    ''' </summary>
    Public ROOT As String = Application.StartupPath & "/"
    Public ROOT_DB As String = ROOT & "Andmed/"
    Public ROOT_PIX As String = ROOT & "Pildid/"
    Public ROOT_BIN As String = ROOT & "Bin/"
    ''' <summary>
    ''' Connection string used by every database call in the form; Get_ACCESS rebuilds it from the
    ''' resolved database directory before any query runs.
    ''' </summary>
    Public JETACCESS As String = "provider=Microsoft.Jet.OLEDB.4.0;data source=" & ROOT_DB & "andmed.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>;"
    Public Testiinfo As New Testiinfo
    Public Kysimused As New Kysimused
    Public Licence As New Litsentsid
    Public Tulem As New Tulemused
    ''' <summary>
    ''' One results form is reused by L6PETA_TEST and by the review's list button; Uueleringile
    ''' replaces it with a fresh instance for the next examinee.
    ''' </summary>
    Public F_Testitulemused As New Testitulemused(Me)
    ''' <summary>
    ''' Index into Kysimused of the question shown during the wrong-answer review; ALUSTA_Valesti
    ''' sets it and Valesti_Edasi and Valesti_Tagasi step it.
    ''' </summary>
    Public INT_Valesti_kysimuse_id As Integer = 0
    Dim correctRecord As Boolean
    ''' <summary>
    ''' The three review buttons are replaced by new instances on each review, and their handlers
    ''' are attached with AddHandler to those new instances.
    ''' </summary>
    Private WithEvents Loetelusse As New Button
    Private WithEvents Edasi As New Button
    Private WithEvents Tagasi As New Button
    ''' <summary>
    ''' The bitmap currently shown in PictureBox1; it is disposed before the next question picture
    ''' is loaded, so at most one is held.
    ''' </summary>
    Private MyImage As Bitmap

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Loading the form only starts GOGOGO, which also serves as the restart point used by
    ''' Uueleringile.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GOGOGO()
    End Sub
    ''' <summary>
    ''' Captions are passed through Dict.str; ALUSTA_TESTI calls this after the draw, once the test
    ''' screen is about to appear.
    ''' </summary>
    Private Sub StartLang()
        MenuItem1.Text = Dict.str("Põhimenüü")
        MenuItem2.Text = Dict.str("Katkesta test")
        MenuItem3.Text = Dict.str("Info")
        Label3.Text = Dict.str("Küsimused")
        Button2.Text = Dict.str("Lõpeta test")
        Button1.Text = Dict.str("Järgmine küsimus")
    End Sub
    ''' <summary>
    ''' Prepares the form for a new examinee: clears the shared session objects, sizes the panels,
    ''' resolves the database and licence, then blocks on the identification dialog.
    ''' </summary>
    Sub GOGOGO()
        ' With Resume Next any failing statement here is skipped and the next one runs, so a
        ' layout error does not prevent Get_ACCESS or the dialog from running.
        On Error Resume Next
        ' Testiekraani aktiveerimise tarvilikud lähtestused
        VALITUD_KYSIMUS = 1
        ' Clearing Testiinfo, Kysimused and Tulem first means a restart from Uueleringile begins
        ' without the previous examinee's questions, ticks or result id.
        Me.Testiinfo.Clear_all()
        Me.Kysimused.Clear_all()
        Tulem.Clear_tulemus() ' Varasemad testi tulemused testi alustades tuleb nullida
        ' Sizes come from the form before it is maximized, e.g. a form 600 high gives Panel3 500,
        ' Button1 at 500 and Button2 at 400.
        Panel3.Height = Me.Height - 100 ' Küsimuste ekraani pikkuse määramine
        Button1.Top = Panel3.Height
        Button2.Top = Me.Height - 200
        Panel6.Width = Me.Width - 170
        Panel6.Height = Me.Height - 170
        Me.WindowState = FormWindowState.Maximized
        ' Get_ACCESS must run before the dialog: it rebuilds JETACCESS and ends the program when
        ' the database or licence is missing.
        Get_ACCESS()
        ' ShowDialog is modal, so GOGOGO does not return until the identification form closes; the
        ' form receives this window as its argument.
        Dim IdVorm As New IDTuvastus(Me)
        IdVorm.ShowDialog()
    End Sub
#Region "Testi lõpetamine"
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        L6PETA_TEST()
    End Sub
#End Region
#Region "Testi alustamine"
    ''' <summary>
    ''' Starts the chosen ticket: draws the questions, builds the numbered buttons, optionally
    ''' inserts the result row, starts the clock and shows the first question, in that order.
    ''' </summary>
    Public Sub ALUSTA_TESTI()
        Dim Accessing As New OleDbConnection(JETACCESS)
        Dim MyCommand As New OleDbCommand
        Dim da As New OleDbDataAdapter()
        Dim dsRecords As New DataSet
        Dim colRecord As Testiinfo.Pilet
        Dim ClmID As Integer = 1
        Dim sKask As String = ""
        ' The selected ticket record comes from Testiinfo at TI_Valitud_grupi_arrID; its Nimi and
        ' LANG form the status-bar test title.
        colRecord = Me.Testiinfo(Me.Testiinfo.TI_Valitud_grupi_arrID)
        StatusBarPanel2.Text = Dict.str("Vastaja: ") & Me.Testiinfo.TI_Isiku_nimi & " " & Me.Testiinfo.TI_Isikukood
        StatusBarPanel1.Text = Dict.str("Test: ") & colRecord.Nimi.ToString & "_" & LANG
        ' Random_kysvalik fills Kysimused and sets PILET_LOODUD; both checks below read what it
        ' left behind.
        Random_kysvalik()
        StartLang()
        ' DoEvents lets the status bar and captions repaint before the database work that follows.
        Application.DoEvents()
        If Me.Kysimused.KY_GKysimusi = 0 Then ' Testis puudub küsimus!!!
            MsgBox(Dict.str("STRT_01"), MsgBoxStyle.Critical, Dict.str("Viga"))
            Exit Sub
        End If
        ' Without a completed draw the Else branch shows a message and terminates the whole
        ' application with End.
        If PILET_LOODUD = True Then
            Nupud_paika()
            ' Menüü kontroll
            MenuItem1.Enabled = False ' Peamenüüsse ei tohi lubada naasmist
            MenuItem2.Enabled = True ' Testi lõpetamine võimalik
            ' Testi tulemused
            If Me.Testiinfo.TI_Testi_tyyp = "1" Then
                Try
                    Accessing.Open()
                    ' The new id is MAX(Id)+1, e.g. highest 41 gives 42. On an empty table MAX
                    ' yields NULL, converting the DBNull throws inside the inner Try, and ClmID
                    ' keeps its start value 1.
                    da = New OleDbDataAdapter("SELECT MAX(Id)+1 AS MID FROM Tulemused", Accessing)
                    da.Fill(dsRecords)
                    If dsRecords.Tables.Count = 1 Then
                        For Each dataRow As DataRow In dsRecords.Tables(0).Rows
                            Try
                                ClmID = dataRow.Item("MID")
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                    ' Stored so L6PETA_TEST can UPDATE this same row when the test ends.
                    Tulem.Tulemus_Save_ID = ClmID
                    ' Three values go in as "?" placeholders, while Kysimusi, the 'N/A' result and
                    ' the start time as short date plus short time are written into the text;
                    ' L6PETA_TEST later replaces Tulemus with "+" or "-".
                    sKask = "INSERT INTO Tulemused (Nimi,Isikukood,Pileti_nimi,Kysimusi,Tulemus,Test_alustatud,Id) " & _
                                "VALUES (?,?,?," & Tulem.Tulemus_Kysimusi _
                                & ",'N/A','" & Date.Now.ToShortDateString & " " & Date.Now.ToShortTimeString & "'," _
                                & ClmID.ToString & ")"
                    MyCommand = New OleDbCommand(sKask, Accessing)
                    ' OleDb binds "?" placeholders by position, not by name, so these three
                    ' AddWithValue calls must stay in Nimi, Isikukood, Pileti_nimi order;
                    ' If(...,"") sends an empty string instead of Nothing.
                    MyCommand.Parameters.AddWithValue("@Nimi", If(Tulem.Tulemus_Nimi, ""))
                    MyCommand.Parameters.AddWithValue("@Isikukood", Tulem.Tulemus_Isikukood)
                    MyCommand.Parameters.AddWithValue("@Pileti_nimi", If(Tulem.Tulemus_Pileti_nimi, ""))
                    MyCommand.ExecuteNonQuery()
                    Accessing.Close()
                Catch ex As Exception
                    MsgBox(Dict.str("Viga andmebaasiga suhtlemisel!") & vbCrLf _
                           & Dict.str("Viga") & ": " & ex.Message & vbCrLf _
                           & "Errnum: STRT_01")
                Finally
                    ' Parsed as (State = Closed) = False, so the connection is closed here only
                    ' when an error left it open.
                    If Accessing.State = ConnectionState.Closed = False Then Accessing.Close()
                    If Not Accessing Is Nothing Then Accessing = Nothing
                    If Not da Is Nothing Then da = Nothing
                    If Not dsRecords Is Nothing Then dsRecords = Nothing
                    If Not MyCommand Is Nothing Then MyCommand = Nothing
                End Try
            End If
            ' Testi taimeri ajastamine
            TimerMain()
            ' Testi loomise järgselt ekraani kuvamine
            VALITUD_KYSIMUS = 0
            Vaheta_Testi_Kysimust()
        Else
            MsgBox(Dict.str("STRT_03"), MsgBoxStyle.Critical, Dict.str("Viga"))
            End
        End If
    End Sub
#End Region
#Region "KYSIMUSTE JA VASTUSTE GENEREERIMINE"
    ''' <summary>
    ''' Builds the examinee's question set for ticket Tulem.Tulemus_Pileti_Id. It reads the ticket's
    ''' group quotas, collects each group's questions, checks every quota can be met, draws distinct
    ''' questions at random, then loads them with shuffled options into Kysimused. Any failed check
    ''' shows a message and returns with PILET_LOODUD still False.
    ''' </summary>
    Private Sub Random_kysvalik()
        Dim Accessing As New OleDbConnection(JETACCESS)
        Dim da As New OleDbDataAdapter()
        Dim daQID As New OleDbDataAdapter()
        Dim daVQ As New OleDbDataAdapter()
        Dim daVS As New OleDbDataAdapter()
        Dim daAVQ As New OleDbDataAdapter()
        Dim dsRecords As New DataSet
        Dim dsQID As New DataSet
        Dim dsVQ As New DataSet
        Dim dsVS As New DataSet
        Dim dsAVQ As New DataSet
        Dim Qid As New ArrayList
        Dim Qvar As New ArrayList
        Dim Ansgrp As New ArrayList
        Dim GrpID As New ArrayList
        Dim Qcnt As New ArrayList
        Dim Qvarcnt As New ArrayList
        Dim Qans_var As New ArrayList
        Dim colRecord As Testiinfo.Pilet
        ' Completed later with the group list and one extra ")" that closes the sub-select.
        Dim WhereCase As String = "SELECT * FROM Kysimused WHERE ID IN (SELECT Kysimuse_ID FROM Grupi_kysimused WHERE Grupi_ID IN "
        Dim WhereInList As String = "("
        Dim Wstr As String = ""
        colRecord = Me.Testiinfo(Me.Testiinfo.TI_Valitud_grupi_arrID)
        Dim star As Integer = Me.Testiinfo.TI_Testi_kysimusi
        Dim actgroup As Integer = colRecord.Id
        Dim cnt1 As Integer = 0
        Dim chk1 As Integer = 0 ' Juhuslikult valitud vastusevariandi järk
        Dim qvarid As Integer() ' Massiiv vastusevariantide õigsuse salvestamiseks
        Dim strvar As String() ' Massiiv vastusevariantide tekstide salvestamiseks
        Dim Q_rcrd As New Kysimused.Kysimus ' Kysimuse salvestamine
        Dim cnt2 As Integer = 0
        Dim n1 As Integer = 0
        Dim Rnd1 As New Random
        Dim Rndflag As Boolean = False
        Dim isinlist As Boolean = False
        Dim nxt As Integer = 0
        Dim anext As Integer = 0
        Q_rcrd = Nothing
        ReDim strvar(-1)
        PILET_LOODUD = False
        ' Kõigepealt tuvastatakse piletis antud kysimustegrupi ID number
        ' Küsimuste arv grupis peab olema vähemalt selle testi poolt nõutav kysimuste arv
        If Tulem.Tulemus_Pileti_Id > 0 Then
            Try
                Accessing.Open()
                ' Each Pileti_seaded row pairs a group (Grupi_ID) with how many questions
                ' (Kysimusi) to take from it.
                da = New OleDbDataAdapter("SELECT * FROM Pileti_seaded WHERE Pileti_ID=" & Tulem.Tulemus_Pileti_Id.ToString, Accessing)
                da.Fill(dsRecords)
                Accessing.Close()
            Catch ex As Exception
                MsgBox(Dict.str("Viga andmebaasiga suhtlemisel!") & vbCrLf _
                   & Dict.str("Viga") & ": " & ex.Message & vbCrLf _
                   & "Errnum: RNDQ_01")
            Finally
                If Accessing.State = ConnectionState.Closed = False Then Accessing.Close()
                If Not da Is Nothing Then da = Nothing
            End Try
            If dsRecords.Tables.Count = 1 Then
                For Each dataRow As DataRow In dsRecords.Tables(0).Rows
                    ' Rows with a non-positive group or count are left out of the draw; GrpID(i)
                    ' and Qcnt(i) stay paired by position for the draw loop.
                    If CInt(dataRow("Grupi_ID")) > 0 AndAlso CInt(dataRow("Kysimusi")) > 0 Then
                        GrpID.Add(CInt(dataRow("Grupi_ID")))
                        Qcnt.Add(CInt(dataRow("Kysimusi")))
                    End If
                Next
            End If
            If GrpID.Count > 0 Then
                Wstr = ""
                ' Builds the SQL list, e.g. groups 3 and 7 give "(3,7)"; Wstr is empty before the
                ' first item, so no leading comma appears.
                For Each itm In GrpID
                    WhereInList = WhereInList & Wstr & itm.ToString
                    Wstr = ","
                Next
                WhereInList = WhereInList & ")"
            End If
            Try
                Accessing.Open()
                daVQ = New OleDbDataAdapter(WhereCase & WhereInList & ")", Accessing)
                daQID = New OleDbDataAdapter("SELECT * FROM Grupi_kysimused" & _
                        " WHERE Grupi_Id IN " & WhereInList, Accessing)
                daQID.Fill(dsQID)
                daVQ.Fill(dsVQ)
                Accessing.Close()
            Catch ex As Exception
                MsgBox(Dict.str("Viga andmebaasiga suhtlemisel!") & vbCrLf _
                   & Dict.str("Viga") & ": " & ex.Message & vbCrLf _
                   & "Errnum: RNDQ_02")
            Finally
                If Accessing.State = ConnectionState.Closed = False Then Accessing.Close()
                If Not daVQ Is Nothing Then da = Nothing
                If Not daQID Is Nothing Then daQID = Nothing
            End Try
            If dsQID.Tables.Count = 1 Then
                ' A question id already in Qid is skipped, so a question belonging to two of the
                ' groups is credited only to the group whose row came first; Qid(i) and Qvar(i)
                ' stay paired.
                For Each dataRow As DataRow In dsQID.Tables(0).Rows
                    Rndflag = False
                    For Each itm In Qid
                        If itm.ToString = dataRow.Item("Kysimuse_ID").ToString Then
                            Rndflag = True
                            Exit For
                        End If
                    Next
                    If Rndflag = False Then
                        Qid.Add(dataRow.Item("Kysimuse_ID"))
                        Qvar.Add(dataRow.Item("Grupi_ID"))
                    End If
                Next
            Else
                MsgBox(Dict.str("Küsimuse loomine ebaõnnestus!") & vbCrLf & "Errnum: RNDQ_03", MsgBoxStyle.Information, Dict.str("Viga"))
                Exit Sub
            End If
            If dsRecords.Tables.Count = 1 Then
                ' Each quota is compared with the distinct questions credited to its group, e.g.
                ' group 5 asking 10 with only 8 credited shows a message naming 5 and returns
                ' before drawing. This check is what lets the draw loop below always finish.
                For Each dataRow As DataRow In dsRecords.Tables(0).Rows
                    cnt1 = 0
                    For Each nr In Qvar
                        If nr.ToString = dataRow.Item("Grupi_ID").ToString Then cnt1 += 1
                    Next
                    If cnt1 < CInt(dataRow.Item("Kysimusi")) Then
                        MsgBox(Dict.str("Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!", dataRow.Item("Grupi_ID").ToString))
                        Exit Sub
                    End If
                Next
            Else
                MsgBox(Dict.str("Küsimuse loomine ebaõnnestus!") & vbCrLf & "Errnum: RNDQ_04", MsgBoxStyle.Information, Dict.str("Viga"))
                Exit Sub
            End If
            ' The draw indexes Qid and Qvar with the same random position, so they must be the
            ' same length.
            If Qid.Count <> Qvar.Count Then
                MsgBox(Dict.str("Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!") & vbCrLf & "Errnum: RNDQ_05", MsgBoxStyle.Information, Dict.str("Viga"))
                Exit Sub
            End If
            ' For the group at position n1, random positions across all of Qid are drawn until nr
            ' distinct questions of that group are collected; draws that land on another group or
            ' an already chosen id are discarded. E.g. 10 of 30 ids in group 2 means about one
            ' draw in three hits it.
            For Each nr As Integer In Qcnt
                cnt2 = CInt(GrpID(n1))
                If nr > 0 Then
                    cnt1 = 0
                    Do While cnt1 < nr
                        isinlist = False
                        Do
                            nxt = Rnd1.Next(0, Qid.Count)
                            anext = CInt(Qid(nxt))
                            If cnt2.ToString = Qvar(nxt).ToString Then
                                Rndflag = False
                                For Each chk In Ansgrp
                                    If chk.ToString = anext.ToString Then
                                        Rndflag = True
                                    End If
                                Next
                                If Rndflag = False Then
                                    Ansgrp.Add(anext)
                                    cnt1 += 1 ' Saame kysimuste lisades tõsta ja võrrelda
                                    isinlist = True
                                End If
                            End If
                        Loop Until isinlist = True
                    Loop
                End If
                ' Advances the position in GrpID so it stays in step with the current Qcnt
                ' element.
                n1 += 1 ' jargmise arrayelemendi counter
            Next
            If Ansgrp.Count = 0 Then
                MsgBox(Dict.str("Küsimuste nimekirjas pole ühtegi küsimust!") & vbCrLf & "Errnum: RNDQ_06", MsgBoxStyle.Information, Dict.str("Viga"))
                Exit Sub
            End If
            ' Valitud küsimuste jaoks luuakse SQL WHERE IN tingimus
            Wstr = ""
            ' WhereInList is reused, now holding the drawn question ids rather than group ids.
            WhereInList = "("
            For Each itm In Ansgrp
                WhereInList = WhereInList & Wstr & itm.ToString
                Wstr = ","
            Next
            WhereInList = WhereInList & ")"
            ' Järgmiseks loetakse valitud küsimused ja nende vastusevariandid
            Try
                Accessing.Open()
                daVS = New OleDbDataAdapter("SELECT * FROM Kysimused WHERE Id IN " & WhereInList, Accessing)
                daVS.Fill(dsVS)
                ' Options come back for all drawn questions at once; the loop below picks out each
                ' question's own rows by id.
                daAVQ = New OleDbDataAdapter("SELECT * FROM Vastusevariandid WHERE Kysimuse_ID IN " & WhereInList & " ORDER BY Kysimuse_Id", Accessing)
                daAVQ.Fill(dsAVQ)
                Accessing.Close()
            Catch ex As Exception
                MsgBox(Dict.str("Viga andmebaasiga suhtlemisel!") & vbCrLf _
                   & Dict.str("Viga") & ": " & ex.Message & vbCrLf _
                   & "Errnum: RNDQ_06")
            Finally
                If Accessing.State = ConnectionState.Closed = False Then Accessing.Close()
                If Not daVS Is Nothing Then daVS = Nothing
                If Not daAVQ Is Nothing Then daAVQ = Nothing
            End Try
            If dsVS.Tables.Count = 1 Then
                ' Questions enter Kysimused in the order these rows are returned (the query has no
                ' ORDER BY), not in the order they were drawn.
                For Each dataRow As DataRow In dsVS.Tables(0).Rows
                    Qvarcnt.Clear()
                    Qans_var.Clear()
                    cnt1 = 0
                    Q_rcrd = New Kysimused.Kysimus
                    Q_rcrd.Kysimuste_ID = dataRow.Item("ID")
                    ' HTML &quot; entities are turned back into double quotes. The optional
                    ' Kysimus_add text follows after a space.
                    Q_rcrd.Kysimuste_tekst = dataRow.Item("Kysimus").ToString.Replace("&quot;", Chr(34)) & " " & IIf(dataRow.Item("Kysimus_add").ToString.Trim = "", "", dataRow.Item("Kysimus_add").ToString.Replace("&quot;", Chr(34)))
                    ' A blank Pilt becomes ""; otherwise it is a file name that New_Kysimus looks
                    ' for under ROOT_PIX.
                    Q_rcrd.Kysimuse_pilt = IIf(dataRow.Item("Pilt").ToString.Trim = "", "", dataRow.Item("Pilt"))
                    Q_rcrd.Kysimusele_vastatud = False
                    If dsAVQ.Tables.Count = 1 Then
                        For Each q1 As DataRow In dsAVQ.Tables(0).Rows
                            ' Matching is by id text; Qvarcnt keeps the option text and Qans_var
                            ' its Oigevale flag, paired by position.
                            If q1.Item("Kysimuse_ID").ToString = dataRow.Item("ID").ToString Then
                                Qvarcnt.Add(q1.Item("Vastusevariant").ToString.Replace("&quot;", Chr(34)))
                                Qans_var.Add(q1.Item("Oigevale"))
                            End If
                        Next
                    End If
                    If Qvarcnt.Count = Qans_var.Count AndAlso Qvarcnt.Count > 0 Then
                        ' ReDim creates new arrays for each question, so every stored Kysimus
                        ' keeps its own options; reusing one array would leave all questions
                        ' pointing at the last question's values.
                        ReDim qvarid(Qvarcnt.Count - 1)
                        ReDim strvar(Qvarcnt.Count - 1)
                        Dim loositud(Qvarcnt.Count - 1) As Object ' the drawn index of each placed text
                        ' This shuffles by drawing random indexes until an unused index turns up,
                        ' so two answers with the same text are both placed.
                        Do While cnt1 < Qvarcnt.Count
                            ' E.g. three options drawn 2,2,0,1: index 2 fills slot 0, the repeat 2
                            ' is rejected, 0 fills slot 1, 1 fills slot 2. Text and flag move
                            ' together, so correctness stays with its text.
                            chk1 = Rnd1.Next(0, Qvarcnt.Count)
                            isinlist = False
                            For n1 = 0 To strvar.Length - 1
                                ' Unfilled slots are Nothing and never equal an index, so only
                                ' indexes already placed are rejected.
                                If Object.Equals(loositud(n1), chk1) Then
                                    isinlist = True
                                End If
                            Next
                            If isinlist = False Then ' Kui polnud, lisame vaste ja kasvatame sisenumbrit
                                strvar(cnt1) = Qvarcnt(chk1)
                                qvarid(cnt1) = Qans_var(chk1)
                                loositud(cnt1) = chk1
                                cnt1 += 1
                            End If
                        Loop
                        ' The flags array is what L6PETA_TEST later compares the ticks against.
                        Q_rcrd.Kysimuse_oigedvaled = qvarid
                        Q_rcrd.Kysimuse_vastusevariandid = strvar
                    Else
                        MsgBox(Dict.str("Küsimus on ilma vastusevariantideta (ID: {0})!", Q_rcrd.Kysimuste_ID.ToString) & vbCrLf & "Errnum: RNDQ_07", MsgBoxStyle.Information, Dict.str("Viga"))
                        ' The question is shown and scored with no answers.
                        ReDim qvarid(-1)
                        ReDim strvar(-1)
                        Q_rcrd.Kysimuse_oigedvaled = qvarid
                        Q_rcrd.Kysimuse_vastusevariandid = strvar
                    End If
                    Wstr = ""
                    For n1 = 0 To strvar.Length - 1
                        Wstr = Wstr & vbCrLf & strvar(n1)
                    Next
                    ' A new Q_rcrd is made for each row before it is handed to Kysimused through
                    ' KY_Lisa_kys.
                    Kysimused.KY_Lisa_kys = Q_rcrd
                Next
            End If
            ' Reached only after every quota check and the draw have passed.
            PILET_LOODUD = True
        End If
    End Sub
    ''' <summary>
    ''' Adds one button per question to Panel3 in two columns: the first SubNum on the left at x 1,
    ''' the rest on the right at x 72, rows 25 pixels apart in each column.
    ''' </summary>
    Private Sub Nupud_paika()
        Dim Mybut As Button
        Dim cnt As Integer = 0
        Dim tot1 As Integer = Kysimused.KY_Testis_kysimusi_vastamiseks
        Dim SubNum As Integer
        Dim TopL As Integer = 0
        ' Assigning tot1 / 2 to an Integer rounds half to even: 10 gives 5, 7 gives 4, 5 gives 2,
        ' so the left column can be the shorter one.
        SubNum = tot1 / 2
        Mybut = New Button
        VALITUD_KYSIMUS = 1
        For cnt = 1 To tot1
            TopL += 1
            Mybut = New Button ' Uus button
            With Mybut ' Sisu
                ' Button 1 starts red to mark the first question as the current one.
                .ForeColor = IIf(cnt = 1, Color.Red, Color.Black)
                .Left = IIf(cnt > SubNum, 72, 1)
                ' E.g. 10 questions: buttons 1-5 sit at tops 25 to 125 on the left and buttons
                ' 6-10 at the same tops on the right.
                .Top = IIf(cnt > SubNum, (cnt - SubNum) * 25, TopL * 25)
                .Width = 70
                ' The "Kysimus" tag plus number is what N2ita_uut_kysimust parses and
                ' Tee_Nupuv2rvid filters; the "BUT_" name prefix is how Tee_Nupuv2rvid and
                ' Uueleringile find these buttons.
                .Tag = "Kysimus" & cnt.ToString
                .Text = Dict.str("Nr.") & " " & cnt.ToString
                .Name = "BUT_" & cnt.ToString
            End With
            AddHandler Mybut.Click, AddressOf N2ita_uut_kysimust
            Panel3.Controls.Add(Mybut)
            ' Runs on each pass, so Button2 ends 60 pixels below the top of the last button
            ' created.
            Button2.Top = Mybut.Top + 60
        Next
    End Sub
    ''' <summary>
    ''' Handles a question-button click: Substring(7) drops the seven-letter "Kysimus", e.g. tag
    ''' "Kysimus12" gives 12 and index 11.
    ''' </summary>
    Private Sub N2ita_uut_kysimust(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ButNum As String
        Dim ButCnt As Integer = 0
        ButNum = sender.tag.ToString
        If ButNum <> "" And ButNum.Length > 7 Then
            ButCnt = CInt(ButNum.Substring(7))
            If ButCnt > 0 Then
                VALITUD_KYSIMUS = ButCnt - 1
                Vaheta_Testi_Kysimust()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Recolouring first makes the newly chosen index red before its question is drawn.
    ''' </summary>
    Private Sub Vaheta_Testi_Kysimust()
        Tee_Nupuv2rvid()
        New_Kysimus()
    End Sub
    ''' <summary>
    ''' Rebuilds Panel5 for the question at VALITUD_KYSIMUS: one label and one checkbox per option,
    ''' the saved ticks restored, and the question picture shown when its file exists.
    ''' </summary>
    Private Sub New_Kysimus()
        Dim CLM As Integer = CInt(VALITUD_KYSIMUS)
        Dim Mycase As Kysimused.Kysimus = Me.Kysimused(CLM)
        Dim Myvastused() As String = DirectCast(Mycase.Kysimuse_vastusevariandid, String())
        Dim Myansws() As Integer = DirectCast(Kysimused.KY_GKysimuse_vastatud_vastused(CLM), Integer())
        ' Saved ticks are used only while the question is marked answered; otherwise every box
        ' starts unchecked.
        Dim Myansbln As Boolean = Kysimused.KY_GKysimusele_vastatud(CLM)
        Dim tot As Integer = 0
        Dim TopL As Integer = 0
        Dim cnt As Integer = 0
        Dim pixT As Integer = 0
        Dim Idx As Integer = 0
        Dim Piltfile As String = ""
        ' The screen is left unchanged unless the index is non-negative and the question has a
        ' positive id.
        If CLM > -1 And Mycase.Kysimuste_ID > 0 Then
            ' Kaotatakse eelmine kysimus
            ' üles pannakse uus
            Label4.Text = Mycase.Kysimuste_tekst
            Panel5.Controls.Clear()
            For Each itm In Myvastused
                Dim lbl1 As New Label
                Dim cbx1 As New CheckBox
                Dim antud As Boolean = False
                If Myansbln = True And Myansws Is Nothing = False Then
                    antud = IIf(Myansws.Length > Idx, Myansws(Idx), False)
                End If
                tot += 1
                ' Rows are 31 pixels apart, plus 24 for each earlier long option, e.g. first
                ' option TopL -4, second 27; after one long first option the second is at 51.
                TopL = (cnt * 24) + tot * 24 + tot * 7 - 35
                ' Options over 60 characters get a double-height label and push every later row 24
                ' pixels lower.
                pixT = IIf(itm.ToString.Length > 60, 48, 24)
                If itm.ToString.Length > 60 Then cnt += 1
                With lbl1
                    .Height = pixT
                    .Width = 592
                    .BackColor = Drawing.Color.White
                    .Top = TopL + 2
                    .Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
                    .BorderStyle = BorderStyle.Fixed3D
                    .Text = itm
                End With
                ' Check box
                With cbx1
                    .Top = TopL + 2
                    .Left = 608
                    ' This tag prefix is what S2ti_vastuseid looks for when collecting the ticks.
                    .Tag = "Vastusevariant_" & tot.ToString
                    .Checked = IIf(Kysimused.KY_GKysimusele_vastatud(CLM) = True, antud, False)
                End With
                ' The handler is attached after Checked has been restored, so restoring a saved
                ' tick does not fire S2ti_vastuseid.
                AddHandler cbx1.CheckStateChanged, AddressOf S2ti_vastuseid
                ' Label then checkbox for each option keeps the checkboxes in option order within
                ' Panel5, which S2ti_vastuseid uses as the option index.
                Panel5.Controls.Add(lbl1)
                Panel5.Controls.Add(cbx1)
                Panel5.Height = (TopL) + pixT + 6
                Idx += 1
            Next
            ' The previous bitmap is released and the picture hidden; it only reappears when the
            ' current question names a file that exists.
            If MyImage Is Nothing = False Then MyImage.Dispose()
            PictureBox1.Visible = False
            If Mycase.Kysimuse_pilt.Length > 0 Then
                If System.IO.File.Exists(ROOT_PIX & Mycase.Kysimuse_pilt) = True Then
                    Piltfile = ROOT_PIX & Mycase.Kysimuse_pilt
                    MyImage = New Bitmap(Piltfile)
                    With PictureBox1
                        .Image = MyImage
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .BorderStyle = BorderStyle.FixedSingle
                        .Visible = True
                        ' The picture is placed 100 pixels below the top of the last option row.
                        .Top = (TopL) + pixT + 100
                    End With
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Recolours the question buttons and writes the summary: answered blue, unanswered black, the
    ''' current one red. cnt counts matching buttons in Panel3 order, which is creation order and
    ''' therefore the question index.
    ''' </summary>
    Private Sub Tee_Nupuv2rvid()
        Dim Valitud_v2rv As Color = Color.Red
        Dim Vastatud_v2rv As Color = Color.Blue
        Dim Vastamata_v2rv As Color = Color.Black
        Dim cnt As Integer = 0
        Dim vld As Integer = Kysimused.KY_GKysimusi
        Dim tot As Integer = 0
        Dim Tltxt As String = Dict.str("Küsimusi ") & Kysimused.KY_GKysimusi.ToString & ";"
        For Each Elm As Control In Panel3.Controls
            If TypeOf Elm Is System.Windows.Forms.Button And Elm.Name.ToString.Substring(0, 4) = "BUT_" Then
                If Elm.Tag.ToString.Substring(0, 7) = "Kysimus" Then
                    Elm.ForeColor = IIf(Kysimused.KY_GKysimusele_vastatud(cnt) = True, Vastatud_v2rv, Vastamata_v2rv)
                    If Kysimused.KY_GKysimusele_vastatud(cnt) = True Then tot += 1
                    If cnt = VALITUD_KYSIMUS Then Elm.ForeColor = Valitud_v2rv
                    cnt += 1
                End If
            End If
        Next
        ' E.g. 20 questions with 7 answered gives the texts with 20, 7 and 13.
        TextBox1.Text = Tltxt & Dict.str(" läbitud ") & tot.ToString & ";" _
                        & Dict.str(" vastamata ") & (vld - tot).ToString
    End Sub
    ''' <summary>
    ''' Runs on every tick change: rereads all option checkboxes of the shown question and stores
    ''' them as 1 or 0 per option, plus an answered flag.
    ''' </summary>
    Private Sub S2ti_vastuseid(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Myn As Integer = VALITUD_KYSIMUS
        Dim Mycase As Kysimused.Kysimus = Me.Kysimused(Myn)
        Dim GS_Ansbln As Boolean
        ' Sized to the option count; CNT_1 follows Panel5's checkbox order, so slot i is option i.
        Dim Myansws(Mycase.Kysimuse_vastusevariandid.Length - 1) As Integer
        Dim CNT_1 As Integer = 0
        GS_Ansbln = False
        If Myn > -1 Then
            For Each Elm As Control In Panel5.Controls
                If TypeOf Elm Is System.Windows.Forms.CheckBox Then
                    If Elm.Tag.ToString.Substring(0, 15) = "Vastusevariant_" Then
                        ' Vaste hetkeseis sisse
                        Myansws(CNT_1) = IIf(DirectCast(Elm, CheckBox).Checked = True, 1, 0)
                        If DirectCast(Elm, CheckBox).Checked = True Then GS_Ansbln = True
                        CNT_1 += 1
                    End If
                End If
            Next
            ' The question counts as answered while at least one box is ticked; unticking all of
            ' them marks it unanswered again, so its button turns back to black.
            Kysimused.KY_SKysimusele_vastatud(Myn) = GS_Ansbln
            Kysimused.KY_SKysimuse_vastatud_vastused(Myn) = Myansws
            Tee_Nupuv2rvid()
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Ticks once per second; Label2 shows the test's total minutes and Label1 the elapsed time
    ''' from zero.
    ''' </summary>
    Private Sub TimerMain()
        'Startime taimerit!
        Timer1.Interval = 1000
        Label2.Text = Me.Testiinfo.TI_Testi_aeg.ToString & "m 00s"
        Label1.Text = Dict.str("Aeg: ") & "0m 00s"
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' The limit is checked before counting, so the test ends on the first tick after the minute
    ''' counter reaches TI_Testi_aeg.
    ''' </summary>
    Private Sub Timer1_Timer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim pix As Integer = Panel2.Width - 2
        ' Reaching the limit stops the clock and ends the test without asking.
        If Me.Testiinfo.TI_Kasutatud_minuteid = Me.Testiinfo.TI_Testi_aeg Then
            Timer1.Enabled = False
            L6PETA_TEST(True)
            Exit Sub
        End If
        ' Seconds run 0 to 59 and roll over on the next tick, so each minute takes 60 ticks.
        If Me.Testiinfo.TI_Kasutatud_sekundeid > 58 Then
            Me.Testiinfo.TI_Kasutatud_minuteid += 1
            Me.Testiinfo.TI_Kasutatud_sekundeid = 0
        Else
            Me.Testiinfo.TI_Kasutatud_sekundeid += 1
        End If
        ' The bar covers the elapsed share of the test, e.g. Panel2 302 wide (pix 300), 20
        ' minutes, at 5m 30s: 300 * 5.5 / 20 = 82.5, stored as Integer 82.
        Osuti.Width = pix * ((Me.Testiinfo.TI_Kasutatud_minuteid) + (Me.Testiinfo.TI_Kasutatud_sekundeid / 60)) / Me.Testiinfo.TI_Testi_aeg
        Label1.Text = Dict.str("Aeg: ") & Me.Testiinfo.TI_Kasutatud_minuteid.ToString & "m " & Me.Testiinfo.TI_Kasutatud_sekundeid.ToString & "s"
    End Sub
    ''' <summary>
    ''' The menu item ends the test the same way as Button2, with the confirmation question.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        L6PETA_TEST()
    End Sub
#Region "TESTI LÕPETAMINE"
    ''' <summary>
    ''' Grades and closes the test. Aeg_l2bi True skips the confirmation; Cancel changes nothing and
    ''' the clock keeps running. After grading it updates the result row, stores the wrong-answer
    ''' list and opens the results form.
    ''' </summary>
    Private Sub L6PETA_TEST(Optional ByVal Aeg_l2bi As Boolean = False)
        Dim Accessing As New OleDbConnection(JETACCESS)
        Dim MyCommand As New OleDbCommand
        Dim sKask As String = ""
        Dim Test_ID As Integer = Tulem.Tulemus_Save_ID ' Juhul kui on valitud anonüümne vastaja ei väljastata mingeid tulemusi
        Dim Msgtxt As MsgBoxResult
        ' The three-part If evaluates only the chosen branch, so no question box appears when time
        ' has run out.
        Msgtxt = If(Aeg_l2bi, MsgBoxResult.Ok, MsgBox(Dict.str("Kas soovid testi lõpetada?"), MsgBoxStyle.OkCancel, Dict.str("Otsusta")))
        Dim Valede_arv As Integer = 0
        Dim OtsuteArv As Integer = 0
        Dim Q_total As Integer = Me.Kysimused.KY_Testis_kysimusi_vastamiseks
        Dim cnt1 As Integer = 0
        Dim int1 As Integer = 0
        Dim On_vastatud As Boolean = False
        Dim Otsutav_koosseis As Integer = 0
        Dim Vastatav_koosseis As String = ""
        Dim GS_Otsused As Array
        Dim GS_Vastused As Array
        Dim Vastatav_otsus As String = ""
        Dim Vale_Ite_str As String = ""
        Dim elm1, elm2 ' objects
        Dim INT_Vastatud As Integer = 0

        If Msgtxt = MsgBoxResult.Ok Then
            ' The timer stops before grading, so a tick cannot start a second grading.
            Timer1.Enabled = False
            If Q_total > 0 Then
                For cnt1 = 0 To Q_total - 1
                    ' Lahenduste kontrollimine
                    Vastatav_koosseis = ""
                    Vastatav_otsus = ""
                    ' For each question, the stored flags and the saved ticks, both kept in option
                    ' order.
                    GS_Otsused = Kysimused.KY_GKysimuse_oigedvaled(cnt1)
                    GS_Vastused = Kysimused.KY_GKysimuse_vastatud_vastused(cnt1)
                    ' sama küsimuse ja sama vastuse puhul peab olema valik vale või õige
                    For Each elm1 In GS_Otsused
                        Vastatav_koosseis &= elm1.ToString & ","
                    Next
                    On_vastatud = False ' KY vastatud kontrolliks ette
                    ' An untouched question has no saved ticks and leaves Vastatav_otsus empty.
                    If Not GS_Vastused Is Nothing Then
                        For Each elm2 In GS_Vastused
                            Vastatav_otsus &= elm2.ToString & ","
                            If elm2.ToString = "1" Then
                                On_vastatud = True ' Küsimusele on vastatud
                            End If
                        Next
                    End If
                    ' Counts questions with at least one tick, whether or not they were right.
                    If On_vastatud = True Then INT_Vastatud += 1 ' loetelu jaoks

                    ' A question counts as correct only when every option's 0/1 tick matches its
                    ' flag, e.g. "1,0,0," against "1,0,0,". An untouched question yields "" and so
                    ' counts as wrong, unless it has no answers. Oigevale must hold 0 or 1 for the
                    ' texts to be able to match.
                    If Vastatav_koosseis = Vastatav_otsus Then
                        OtsuteArv += 1
                    Else
                        ' Vale vastus
                        Vale_Ite_str &= CStr(cnt1) & ","
                        int1 += 1 ' valede arv
                    End If
                Next
            End If
            ' Everything that did not match counts as wrong, untouched questions included.
            Valede_arv = Q_total - OtsuteArv

            If Test_ID > 0 Then
                ' Tulemus is "-" when the wrong count exceeds TI_GVigu_v6ib_olla, else "+", e.g.
                ' 20 questions, 3 allowed: 3 wrong gives "+", 4 wrong "-". TextBox4 uses the same
                ' rule.
                sKask = "UPDATE Tulemused SET Vastatud=" & INT_Vastatud.ToString & ", Oigeid=" _
                           & OtsuteArv.ToString & ", Valesid=" _
                           & Valede_arv.ToString & ", Tulemus='" _
                           & (IIf(Valede_arv > Me.Testiinfo.TI_GVigu_v6ib_olla, "-", "+")) & "', Test_l6petatud='" _
                           & Date.Now.ToShortDateString & " " & Date.Now.ToShortTimeString & "' WHERE Id=" & Test_ID.ToString
                Try
                    Accessing.Open()
                    MyCommand = New OleDbCommand(sKask, Accessing)
                    MyCommand.ExecuteNonQuery()
                    Accessing.Close()
                Catch ex As Exception
                    MsgBox(Dict.str("Viga andmebaasiga suhtlemisel!") & vbCrLf _
                       & Dict.str("Viga") & ": " & ex.Message & vbCrLf _
                       & "Errnum: ENDT_01")
                Finally
                    If Accessing.State = ConnectionState.Closed = False Then Accessing.Close()
                    If Not Accessing Is Nothing Then Accessing = Nothing
                    If Not MyCommand Is Nothing Then MyCommand = Nothing
                End Try
            End If
            ' Valesti vastatud küsimuste nimekiri
            Kysimused.KY_Valesti_vastatud_kysimused_ArrID = Vale_Ite_str.Split(","c)
            ' Tulemuse kuvamiseks tuleb kõigepealt oma ekraan kokku komponeerida
            F_Testitulemused.TextBox1.Text = Q_total.ToString
            F_Testitulemused.TextBox2.Text = OtsuteArv.ToString
            ' Rounded percentage, e.g. 17 right of 20 gives 85.
            F_Testitulemused.TextBox3.Text = Math.Round((OtsuteArv * 100) / Q_total).ToString
            With F_Testitulemused.TextBox4
                .Text = IIf(Valede_arv > Me.Testiinfo.TI_GVigu_v6ib_olla, Dict.str("Mittesooritatud"), Dict.str("Sooritatud"))
                .ForeColor = IIf(Valede_arv > Me.Testiinfo.TI_GVigu_v6ib_olla, Color.Red, Color.Black)
            End With
            F_Testitulemused.TextBox5.Text = Me.Testiinfo.TI_Kasutatud_minuteid.ToString & "m. " & Me.Testiinfo.TI_Kasutatud_sekundeid.ToString & "s."
            F_Testitulemused.TextBox6.Text = OtsuteArv.ToString
            ' ShowDialog is modal, so this routine waits here until the results form closes.
            F_Testitulemused.ShowDialog()
            F_Testitulemused.Focus()
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Steps to the next question and wraps, e.g. with 20 questions index 19 goes to 0.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Kui näitasime viimast küsimust siis järgmisena näitame esimest
        If CDbl(VALITUD_KYSIMUS) + 1 = Kysimused.KY_Testis_kysimusi_vastamiseks Then
            VALITUD_KYSIMUS = 0
        Else
            VALITUD_KYSIMUS = CDbl(VALITUD_KYSIMUS) + 1
        End If
        Vaheta_Testi_Kysimust()
    End Sub
#Region "Valesti vastatud kysimuste info andmine"
    ''' <summary>
    ''' Switches to review of the wrong answers. ID indexes Kysimused; clearing Panel3 removes the
    ''' question buttons along with Label3 and Button2, which Uueleringile puts back.
    ''' </summary>
    Public Sub ALUSTA_Valesti(ByVal ID As Integer)
        ' Lahti tagasi ja edasi nupud mis seotud piletis vastamata kysimuste
        Panel3.Controls.Clear()
        Panel5.Width = 700 ' Lisame ruumi
        INT_Valesti_kysimuse_id = ID
        Valesti_edasitagasi()
        Valesti_n2itakysimust()
        ' Kysimuse kuvamine
    End Sub
    Private Sub Valesti_edasitagasi()
        ' The set of review buttons that this review replaces goes first.
        Loetelusse.Dispose()
        Edasi.Dispose()
        Tagasi.Dispose()
        Loetelusse = New Button
        Edasi = New Button
        Tagasi = New Button
        Button1.Visible = False
        ' Left to right, all at Button1's row: Loetelusse at x 300, Tagasi 10 pixels after it,
        ' Edasi a further 20 after Tagasi's 100-pixel width.
        With Loetelusse
            .Text = Dict.str("Loetelusse")
            .Tag = "BUT_Loetelusse"
            .Top = Button1.Top
            .Left = 300
        End With
        With Tagasi
            .Text = Dict.str("<== Eelmine")
            .Tag = "BUT_Tagasi"
            .Top = Button1.Top
            .Left = 300 + Loetelusse.Width + 10
            .Width = 100
        End With
        With Edasi
            .Text = Dict.str("Järgmine ==>")
            .Tag = "BUT_Edasi"
            .Top = Button1.Top
            .Left = 300 + Loetelusse.Width + Tagasi.Width + 20
            .Width = 100
        End With
        AddHandler Loetelusse.Click, AddressOf Valesti_Tagasiloetelusse
        AddHandler Edasi.Click, AddressOf Valesti_Edasi
        AddHandler Tagasi.Click, AddressOf Valesti_Tagasi
        Me.Controls.Add(Loetelusse)
        Me.Controls.Add(Edasi)
        Me.Controls.Add(Tagasi)
    End Sub
    ''' <summary>
    ''' Reopens the results form modally.
    ''' </summary>
    Private Sub Valesti_Tagasiloetelusse(ByVal sender As System.Object, ByVal e As System.EventArgs)
        F_Testitulemused.ShowDialog()
    End Sub
    ''' <summary>
    ''' Moves to the next wrong answer. The list ends with an empty element, so real entries are 0
    ''' to Length-2, e.g. {"2","5",""}: at "2" it goes to "5", at "5" it wraps to "2". An id not
    ''' found is treated as position 0.
    ''' </summary>
    Private Sub Valesti_Edasi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim counter As Integer
        Dim realto As Integer
        Dim tot As Array = Kysimused.KY_Valesti_vastatud_kysimused_ArrID
        realto = tot.Length
        counter = Array.IndexOf(tot, INT_Valesti_kysimuse_id.ToString)
        If counter = -1 Then ' Ajutiselt hardcoded
            counter = 0
        End If
        If tot.Length > 0 Then
            If counter + 1 < realto - 1 Then
                ' The list holds strings; assigning one converts it to the Integer index.
                INT_Valesti_kysimuse_id = tot(counter + 1)
            Else
                INT_Valesti_kysimuse_id = tot(0)
            End If
        End If
        Valesti_n2itakysimust()
    End Sub
    ''' <summary>
    ''' Moves to the previous wrong answer, wrapping from position 0 to Length-2, the last real
    ''' entry: with {"2","5",""}, "2" goes to "5" and "5" goes to "2".
    ''' </summary>
    Private Sub Valesti_Tagasi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim counter As Integer
        Dim realto As Integer
        Dim tot As Array = Kysimused.KY_Valesti_vastatud_kysimused_ArrID
        realto = tot.Length
        counter = Array.IndexOf(tot, INT_Valesti_kysimuse_id.ToString)
        If counter = -1 Then
            counter = 0
        End If
        Application.DoEvents()
        If tot.Length > 0 Then
            If counter - 1 >= 0 Then
                INT_Valesti_kysimuse_id = tot(counter - 1)
            Else
                INT_Valesti_kysimuse_id = tot(tot.Length - 2)
            End If
        End If
        Valesti_n2itakysimust()
    End Sub
    ''' <summary>
    ''' Shows question INT_Valesti_kysimuse_id read-only: each option label gets two markers, the
    ''' examinee's tick at x 608 and the correct flag at x 658.
    ''' </summary>
    Private Sub Valesti_n2itakysimust()
        Dim Myn As Integer = INT_Valesti_kysimuse_id
        Dim Mycase As Kysimused.Kysimus = Me.Kysimused(Myn)
        Dim Myvastused() As String = DirectCast(Mycase.Kysimuse_vastusevariandid, String())
        Dim Myansws() As Integer = DirectCast(Kysimused.KY_GKysimuse_vastatud_vastused(Myn), Integer())
        Dim Myansbln As Boolean = Me.Kysimused.KY_GKysimusele_vastatud(Myn)
        Dim Myansweri As Array = Me.Kysimused.KY_GKysimuse_oigedvaled(Myn)

        Dim tot As Integer = 0
        Dim pix As Integer = 0
        Dim cnt As Integer = 0
        Dim TopL As Integer = 0
        Dim Idx As Integer = 0 ' vastusevariandi järk
        Dim Piltfile As String = ""
        Dim lbl1 As New Label
        Dim Box1 As New CheckBox
        Dim Box2 As New CheckBox
        Dim Pix1 As New PictureBox
        Dim Pix2 As New PictureBox
        Dim Antud As Boolean = False
        Dim Oigvale As Boolean = False
        Dim mypath As String = ROOT_BIN

        If Myn > -1 Then
            Label4.Text = Mycase.Kysimuste_tekst
            Panel5.Controls.Clear()
            For Each itm In Myvastused
                lbl1 = New Label
                Antud = False
                Oigvale = False
                ' The saved tick counts only while the question is marked answered.
                If Myansbln = True And Myansws Is Nothing = False Then
                    Antud = IIf(Myansws.Length > Idx, Myansws(Idx), False)
                End If
                If Not Myansweri Is Nothing Then
                    ' True only when the flag at this position equals 1; a missing position counts
                    ' as 0.
                    Oigvale = IIf(IIf(Myansweri.Length > Idx, Myansweri(Idx), 0) = 1, True, False)
                End If
                tot += 1
                TopL = (cnt * 24) + tot * 24 + tot * 7 - 35
                pix = IIf(itm.ToString.Length > 60, 48, 24)
                If itm.ToString.Length > 60 Then cnt += 1
                With lbl1
                    .Height = pix
                    .Width = 592
                    .BackColor = Drawing.Color.White
                    .Top = TopL + 2
                    .Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
                    .BorderStyle = BorderStyle.Fixed3D
                    .Text = itm
                End With

                ' Check box
                If File.Exists(ROOT_BIN & "vale.gif") AndAlso File.Exists(ROOT_BIN & "oige.gif") _
                AndAlso File.Exists(ROOT_BIN & "tyhi.gif") = True Then
                    Pix1 = New PictureBox
                    Pix2 = New PictureBox
                    Dim myImge As New Bitmap(mypath & "oige.gif")
                    Dim myImge2 As New Bitmap(mypath & "vale.gif")
                    Dim myImgeB As New Bitmap(mypath & "tyhi.gif")
                    With Pix2
                        .Top = TopL + 2
                        .Left = 608
                        .Width = 20
                        .Height = 20
                        ' A ticked option shows vale.gif and an unticked one tyhi.gif; Pix1 shows
                        ' oige.gif for a correct option and tyhi.gif otherwise.
                        .Image = IIf(Antud = True, myImge2, myImgeB)
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .BorderStyle = BorderStyle.None
                        .Visible = True
                    End With
                    With Pix1
                        .Top = TopL + 2
                        .Left = 608 + 20 + 30
                        .Width = 20
                        .Height = 20
                        .Image = IIf(Oigvale = True, myImge, myImgeB)
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .BorderStyle = BorderStyle.None
                        .Visible = True
                    End With
                    Panel5.Controls.Add(Pix2)
                    Panel5.Controls.Add(Pix1)
                Else
                    Box1 = New CheckBox
                    Box2 = New CheckBox
                    With Box1
                        .Top = TopL + 2
                        .Left = 608
                        .Tag = "Vastusevariant_" & tot.ToString
                        .Checked = IIf(Kysimused.KY_GKysimusele_vastatud(Myn) = True, Antud, False)
                        ' Disabled and without a handler, so the review can never write into
                        ' Kysimused.
                        .Enabled = False
                    End With
                    ' Lisame 2tes checkboxi
                    With Box2
                        .Top = TopL + 2
                        .Left = 608 + 20 + 30
                        .Tag = "Vastusevariant_" & tot.ToString
                        .Checked = Oigvale
                        .Enabled = False
                    End With
                    Panel5.Controls.Add(Box2)
                    Panel5.Controls.Add(Box1)
                End If
                Panel5.Controls.Add(lbl1)
                Panel5.Height = (TopL) + pix + 6
                Idx += 1
                ' These picture steps run inside the option loop, so the question picture is
                ' reloaded once per option and the last load stays shown.
                If MyImage Is Nothing = False Then MyImage.Dispose()
                PictureBox1.Visible = False
                If Mycase.Kysimuse_pilt.Length > 0 Then
                    Piltfile = ROOT_PIX & Mycase.Kysimuse_pilt
                    If System.IO.File.Exists(Piltfile) = True Then
                        MyImage = New Bitmap(Piltfile)
                        With PictureBox1
                            .Image = MyImage
                            .SizeMode = PictureBoxSizeMode.StretchImage
                            .BorderStyle = BorderStyle.FixedSingle
                            .Visible = True
                        End With
                    End If
                End If
            Next
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Resolves the database and picture folders, rebuilds JETACCESS, and checks the licence from
    ''' the Admin table. Each failure shows a message and ends the application with End.
    ''' </summary>
    Private Sub Get_ACCESS()
        Dim Accessing As New OleDbConnection
        Dim da As New OleDbDataAdapter
        Dim dsRecords As New DataSet
        Dim AppPath As String = ROOT
        Dim Db_Location As String = ROOT_DB
        Dim Bin_Location As String = ROOT_BIN
        Dim Pix_Location As String = ROOT_PIX
        Dim WorkFile As String = "andmed.mdb"
        Dim Conffile As String = "testconf.inf"
        Dim ConfLine As String = ""
        Dim ConfLine2 As String = ""
        Dim bConf As Boolean = False
        Dim DB_PATH_FOUND As Boolean = False
        Dim PIX_PATH_FOUND As Boolean = False
        Dim LITRFY As String = ""
        Dim ConfParam() As String
        Dim DBPath As String = "TESTS_Database_Directory"
        Dim PixPath As String = "TESTS_Pictures_Directory"
        ' The window icon is optional; without the file the default stays.
        If File.Exists(Bin_Location & "ikoon.ico") = True Then
            Me.Icon = New Icon(Bin_Location & "ikoon.ico")
        End If
        ' Seadete faili lugemine, kui see on olemas
        If Directory.Exists(Bin_Location) = True Then
            If File.Exists(Bin_Location & Conffile) = True Then
                ' Settings are key=value lines, and lines starting with "#" are skipped. The first
                ' line is read before the loop and never parsed, so parsing starts at the second
                ' line.
                Dim ST1 As StreamReader = File.OpenText(Bin_Location & Conffile)
                ConfLine = ST1.ReadLine
                Do Until ConfLine Is Nothing
                    ConfLine = ST1.ReadLine
                    ' At end of file ReadLine gives Nothing; it becomes " ", which splits into one
                    ' part and is ignored before the loop ends.
                    ConfLine2 = IIf(ConfLine Is Nothing, " ", ConfLine)
                    If ConfLine2.Length > 0 AndAlso ConfLine2.Substring(0, 1) <> "#" Then
                        ConfParam = ConfLine2.Split("="c)
                        ' Lines with no "=" or more than one are ignored; any two-part line sets
                        ' bConf, even one with an unknown key.
                        If ConfParam.Length = 2 Then
                            bConf = True
                            If ConfParam(0).ToString.Trim = DBPath Then
                                ' Values are trimmed and get a trailing "/" so file names can be
                                ' appended directly.
                                Db_Location = ConfParam(1).ToString.Trim & "/"
                                DB_PATH_FOUND = True
                            End If
                            If ConfParam(0).ToString.Trim = PixPath Then
                                Pix_Location = ConfParam(1).ToString.Trim & "/"
                                PIX_PATH_FOUND = True
                            End If
                        End If
                    End If
                Loop
                ST1.Close()
                ' Once any key=value line is present, both directory keys are required.
                If bConf = True And (DB_PATH_FOUND = False Or PIX_PATH_FOUND = False) Then
                    MsgBox(Dict.str("GETA_01") & vbCrLf & "Errnum: GETA_01", MsgBoxStyle.Critical, Dict.str("Viga"))
                    End
                End If
            End If
        End If
        ' Publishing the resolved folders makes every later picture and database path use them.
        ROOT_DB = Db_Location ' setting the DB location for other objects
        ROOT_PIX = Pix_Location
        ' A missing folder or andmed.mdb ends the program; the message key depends on whether
        ' settings were read, and the Errnum shows which case happened.
        If Directory.Exists(Db_Location) = True Then
            If File.Exists(Db_Location & WorkFile) = True Then
                JETACCESS = "provider=Microsoft.Jet.OLEDB.4.0;data source=" & Db_Location & "/" & WorkFile & ";Jet OLEDB:Database Password=<DB_PASSWORD>;"
            Else
                If bConf = True Then MsgBox(Dict.str("GETA_02") & vbCrLf & "Errnum: GETA_02", MsgBoxStyle.Critical, Dict.str("Viga")) _
                                    Else MsgBox(Dict.str("GETA_03") & vbCrLf & "Errnum: GETA_03", MsgBoxStyle.Critical, Dict.str("Viga"))
                End
            End If
        Else
            If bConf = True Then MsgBox(Dict.str("GETA_02") & vbCrLf & "Errnum: GETA_04", MsgBoxStyle.Critical, Dict.str("Viga")) _
                                    Else MsgBox(Dict.str("GETA_03") & vbCrLf & "Errnum: GETA_05", MsgBoxStyle.Critical, Dict.str("Viga"))
            End
        End If
        ' Kui andmebaas on olemas saamegi programmi litsentsi küsimisega edasi minna
        ' Kui litsents puudub siis annab programm vastava teate ja väljub
        Try
            Accessing = New OleDbConnection(JETACCESS)
            Accessing.Open()
            da = New OleDbDataAdapter("SELECT * FROM Admin", Accessing)
            da.Fill(dsRecords)
            Accessing.Close()
        Catch ex As Exception
            MsgBox(Dict.str("GETA_06") & vbCrLf & "Errnum: GETA_06", MsgBoxStyle.Critical, Dict.str("Viga"))
            End
        Finally
            If Accessing.State = ConnectionState.Closed = False Then Accessing.Close()
            If Not Accessing Is Nothing Then Accessing = Nothing
            If Not da Is Nothing Then da = Nothing
        End Try
        If dsRecords.Tables.Count > 0 Then
            ' Each row's Litsents goes through Licence.Autoriseeri, and only the last row's result
            ' is kept; no rows or an empty result ends the program.
            For Each row As DataRow In dsRecords.Tables(0).Rows
                LITRFY = Licence.Autoriseeri(row("Litsents").ToString).ToString
            Next
            If LITRFY = "" Then
                MsgBox(Dict.str("GETA_07"), MsgBoxStyle.Critical, Dict.str("LITSENSEERIMATA PROGRAMM"))
                End
            End If
            ' The title shows the text returned by the licence check.
            Me.Text = Dict.str("Liiklustestid: ") & " " & LITRFY
        End If
    End Sub
    ''' <summary>
    ''' Resets the window for the next examinee: clears the question display and the numbered
    ''' buttons, restores the normal test controls, replaces the results form, then runs GOGOGO
    ''' again.
    ''' </summary>
    Public Sub Uueleringile()
        Dim cnt As Integer = 0
        Dim iid As Control
        If PictureBox1.Image Is Nothing = False Then
            PictureBox1.Image = Nothing
        End If
        Label4.Text = ""
        Panel5.Controls.Clear()
        ' The sweep runs 101 times with DoEvents between passes; each pass disposes every "BUT_"
        ' button still in Panel3.
        For cnt = 0 To 100
            For Each iid In Panel3.Controls
                If TypeOf iid Is System.Windows.Forms.Button Then
                    If iid.Name.ToString.Substring(0, 4) = "BUT_" Then
                        If iid Is Nothing Then
                        Else
                            iid.Dispose()
                        End If
                    End If
                End If
            Next
            Application.DoEvents()
        Next
        StatusBarPanel1.Text = ""
        StatusBarPanel2.Text = ""
        TextBox1.Text = ""
        ' A width of 1 empties the progress bar drawn by Timer1_Timer.
        Osuti.Width = 1
        ' A review cleared Panel3 and hid Button1, and left the wrong-answer list in the results
        ' form: Label3, Button2 and Button1 come back, the review buttons go, and a fresh results
        ' form shows the next examinee's totals.
        Panel3.Controls.AddRange({Button2, Label3})
        Button1.Visible = True
        Loetelusse.Dispose()
        Edasi.Dispose()
        Tagasi.Dispose()
        F_Testitulemused = New Testitulemused(Me)
        GOGOGO()
    End Sub
End Class
