' Runs a timed multiple-choice test in a Windows Forms window and records each scored run in an
' Access database through the Jet OLE DB provider. On load, GOGOGO resets the shared Testiinfo,
' Kysimused and Tulem objects. It then finds the data and picture folders, optionally from a
' config file, checks the licence, and shows the identification dialog. ALUSTA_TESTI draws random
' questions per group for the chosen ticket, shuffles their variants, builds numbered buttons, can
' insert a result row, and starts a one-second clock. Checkbox handlers keep the ticks in
' Kysimused, and L6PETA_TEST scores them, updates the row and fills the results form. After
' scoring, ALUSTA_Valesti pages through the wrongly answered questions, and Uueleringile clears
' everything and starts over with GOGOGO.
Option Strict Off
Option Explicit On
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Appended after an underscore to the test name in the status bar, so a test named X shows as
    ''' "X_est".
    ''' </summary>
    Public LANG As Object = "est"
    Public Dict As New LanlaTro.Dictionary
    ''' <summary>
    ''' Zero-based index of the question on screen, kept as a string. Option Strict Off lets the
    ''' code store numbers into it and read it back with CInt or CDbl. New_Kysimus, S2ti_vastuseid
    ''' and Tee_Nupuv2rvid all read the question at this index.
    ''' </summary>
    Public VALITUD_KYSIMUS As String = "0"
    Public OIGED_VASTUSED As String = ""
    ''' <summary>
    ''' Set by Random_kysvalik only after every drawn question has been handed to Kysimused.
    ''' ALUSTA_TESTI ends the program when it is still False.
    ''' </summary>
    Public PILET_LOODUD As Boolean = False
    ''' <summary>
    ''' Field initializers run in declaration order, so ROOT has a value before the folder paths and
    ''' JETACCESS are built from it. Get_ACCESS may later replace ROOT_DB and ROOT_PIX with folders
    ''' from the config file.
    ''' </summary>
    Public ROOT = Application.StartupPath & "/"
    Public ROOT_DB = ROOT & "Andmed/"
    Public ROOT_PIX = ROOT & "Pildid/"
    Public ROOT_BIN = ROOT & "Bin/"
    ''' <summary>
    ''' Default connection to andmed.mdb under ROOT_DB. Get_ACCESS rebuilds it once it has found the
    ''' database file, and every connection opened afterwards uses the rebuilt string.
    ''' </summary>
    Public JETACCESS = "provider=Microsoft.Jet.OLEDB.4.0;data source=" & ROOT_DB & "andmed.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
    Public Testiinfo As New LanlaTro.Testiinfo
    Public Kysimused As New LanlaTro.Kysimused
    Public Licence As New LanlaTro.Litsentsid
    Public Tulem As New LanlaTro.Tulemused
    ''' <summary>
    ''' One results form is built with this form passed in and reused. L6PETA_TEST fills its text
    ''' boxes and the review reopens it.
    ''' </summary>
    Public F_Testitulemused As New Testitulemused(Me)


#Region "ALGUS"

    ''' <summary>
    ''' All start-up work happens in GOGOGO, which Uueleringile also calls for a new round.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GOGOGO()
    End Sub
    ''' <summary>
    ''' Captions go through Dict.Str so the menu and buttons follow the dictionary. ALUSTA_TESTI
    ''' calls this after drawing the questions and before showing them.
    ''' </summary>
    Private Sub StartLang()
        MenuItem1.Text = Dict.Str("Põhimenüü")
        MenuItem2.Text = Dict.Str("Katkesta test")
        MenuItem3.Text = Dict.Str("Info")
        Label3.Text = Dict.Str("Küsimused")
        Button2.Text = Dict.Str("Lõpeta test")
        Button1.Text = Dict.Str("Järgmine küsimus")
    End Sub
    ''' <summary>
    ''' Resets test state, lays out the panels, locates the database and shows the identification
    ''' dialog modally with this form passed in. The test itself starts later, when ALUSTA_TESTI is
    ''' called.
    ''' </summary>
    Public Sub GOGOGO()
        ' With On Error Resume Next, an error raised here or left unhandled in Get_ACCESS or the
        ' dialog resumes at the next statement of this method instead of stopping it.
        On Error Resume Next
        VALITUD_KYSIMUS = 1
        Testiinfo.Clear_all()
        Kysimused.Clear_all()
        Tulem.Clear_tulemus()
        ' Sizes follow the form height before it is maximized. For a 600-pixel form, Panel3 is 500
        ' high, Button1 sits at 500 and Button2 at 400.
        Panel3.Height = Me.Height - 100
        With Button1
            .Top = Panel3.Height
        End With
        With Button2
            .Top = Me.Height - 200
        End With
        Panel6.Width = Me.Width - 170
        Panel6.Height = Me.Height - 170

        ' Maximizing comes after the sizes are taken, so the panel sizes reflect the window's
        ' earlier size.
        Me.WindowState = FormWindowState.Maximized
        ' Get_ACCESS must run before the dialog because it sets JETACCESS and can end the program
        ' when no database or licence is found.
        Get_ACCESS()
        Dim IdVorm As New LanlaTro.IDTuvastus(Me)
        IdVorm.ShowDialog()
    End Sub

#End Region

#Region "TESTI JOOKSUTAMINE"


    ''' <summary>
    ''' Goes through the confirmation prompt in L6PETA_TEST, as the cancel menu item does.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call L6PETA_TEST()
    End Sub


    ''' <summary>
    ''' Starts a test for the person and group already chosen in Testiinfo. It draws the ticket,
    ''' shows the status text, builds the question buttons and, for a scored run, inserts the result
    ''' row. It then starts the clock and shows question index 0. The run stops with a message when
    ''' no questions were loaded, and the program ends when the ticket could not be built.
    ''' </summary>
    Public Sub ALUSTA_TESTI()
        Dim ACC_CONN As New System.Data.OleDb.OleDbConnection(JETACCESS)
        Dim TMPCOMM As New System.Data.OleDb.OleDbCommand
        Dim TMPDA As New System.Data.OleDb.OleDbDataAdapter
        Dim TMPDSET As New System.Data.DataSet

        ' Stays 1 when Tulemused is empty. MAX(Id)+1 is then Null, CInt throws inside the inner
        ' Try, and the error is swallowed.
        Dim MAX_Tulem_ID As Integer = 1
        Dim SQL_lause As String = ""
        ' Testiinfo's default indexer returns a late-bound object, and its nimi and id members are
        ' read through late binding, which needs Option Strict Off.
        Dim TMP_GR As Object = Testiinfo(Testiinfo.TI_Valitud_grupi_arrID)
        StatusBarPanel2.Text = Dict.Str("Vastaja: ") & Testiinfo.TI_Isiku_nimi & " " & Testiinfo.TI_Isikukood
        StatusBarPanel1.Text = Dict.Str("Test: ") & TMP_GR.nimi.ToString & "_" & LANG

        ' Fills Kysimused and sets PILET_LOODUD, so it must run before the question count and
        ' PILET_LOODUD are checked below.
        Call random_kysvalik()
        Call StartLang()

        ' Lets the status bar and captions repaint before the database work.
        Application.DoEvents()

        ' Ends the method before any buttons, result row or timer are created.
        If Kysimused.KY_GKysimusi = 0 Then
            MsgBox(Dict.Str("STRT_01"), MsgBoxStyle.Critical, Dict.Str("Viga"))
            Exit Sub
        End If


        If PILET_LOODUD Then
            ' Needs the drawn questions, because it makes one button per question still to be
            ' answered.
            Call Nupud_paika()


            ' While a test runs the main menu entry is off and the cancel entry is on. Nothing in
            ' this file turns them back.
            Me.MenuItem1.Enabled = False
            Me.MenuItem2.Enabled = True

            ' A practice run (type "0") gets no row in Tulemused.
            If Testiinfo.TI_Testi_tyyp = "1" Then
                'SISSEKANNAANDMEBAASI====================
                Try
                    ACC_CONN.Open()
                    ' The new row's Id is computed here as the largest Id plus one. With rows 1 to
                    ' 41 present, MID is 42.
                    TMPDA = New System.Data.OleDb.OleDbDataAdapter("SELECT MAX(Id)+1 AS MID FROM Tulemused", ACC_CONN)
                    TMPDA.Fill(TMPDSET)

                    If TMPDSET.Tables.Count = 1 Then
                        Dim TMPROW1 As System.Data.DataRow
                        For Each TMPROW1 In TMPDSET.Tables(0).Rows
                            Try
                                MAX_Tulem_ID = CInt(TMPROW1("MID"))
                            Catch err As Exception
                            End Try
                        Next
                    End If

                    ' Saved before the insert so the UPDATE in L6PETA_TEST targets the same Id. It
                    ' stays set even when the insert below fails.
                    Tulem.Tulemus_Save_ID = MAX_Tulem_ID

                    ' OLE DB binds the ? markers by position, not by name. The AddWithValue calls
                    ' must therefore stay in the order of the column list, and Tulemus starts as
                    ' 'N/A' until the test ends.
                    SQL_lause = _
                       "INSERT INTO Tulemused " & _
                        "(Nimi,Isikukood,Pileti_nimi,Kysimusi,Tulemus,Test_alustatud,Id) " & _
                        "VALUES (?,?,?,?,'N/A',?,?)"

                    TMPCOMM = New System.Data.OleDb.OleDbCommand(SQL_lause, ACC_CONN)
                    ' The If operator replaces Nothing with an empty string, so a missing value is
                    ' stored as empty text.
                    TMPCOMM.Parameters.AddWithValue("@Nimi", If(Tulem.Tulemus_Nimi, ""))
                    TMPCOMM.Parameters.AddWithValue("@Isikukood", If(Tulem.Tulemus_Isikukood, ""))
                    TMPCOMM.Parameters.AddWithValue("@Pileti_nimi", If(Tulem.Tulemus_Pileti_nimi, ""))
                    TMPCOMM.Parameters.AddWithValue("@Kysimusi", If(Tulem.Tulemus_Kysimusi, ""))
                    ' The start time is stored as text in the current culture's short date and
                    ' time format, as L6PETA_TEST stores the end time.
                    TMPCOMM.Parameters.AddWithValue("@Test_alustatud", DateTime.Now.ToShortDateString() & " " & DateTime.Now.ToShortTimeString())
                    TMPCOMM.Parameters.AddWithValue("@Id", MAX_Tulem_ID)
                    TMPCOMM.ExecuteNonQuery()
                    ACC_CONN.Close()

                Catch err As Exception
                    MsgBox(Dict.Str("Viga andmebaasiga suhtlemisel!") & vbCrLf & Dict.Str("Viga") & ": " & err.Message & vbCrLf & "Errnum: STRT_01")
                Finally
                    ' Runs on success and failure alike, closing a connection left open by an
                    ' exception.
                    If Not ACC_CONN.State = ConnectionState.Closed Then
                        ACC_CONN.Close()
                    End If
                    If Not ACC_CONN Is Nothing Then ACC_CONN = Nothing
                    If Not TMPDA Is Nothing Then TMPDA = Nothing
                    If Not TMPDSET Is Nothing Then TMPDSET = Nothing
                    If Not TMPCOMM Is Nothing Then TMPCOMM = Nothing
                End Try
                'SISSEKANNAANDMEBAASI====================
            End If

            ' The clock starts only after the row is written. The index is then set to 0 so the
            ' first shown question is the first button, which Tee_Nupuv2rvid colours as selected.
            TimerMain()
            VALITUD_KYSIMUS = 0
            Vaheta_Testi_Kysimust()
        Else
            ' End stops the whole application at once, so no later code in the form runs.
            MsgBox(Dict.Str("STRT_03"), MsgBoxStyle.Critical, Dict.Str("Viga"))
            End
        End If

    End Sub

    ''' <summary>
    ''' Builds the ticket for Tulem.Tulemus_Pileti_Id. It reads how many questions each group must
    ''' supply, gathers each group's question IDs, checks there are enough, and draws distinct
    ''' questions at random per group. It then loads their texts and variants, shuffles the variants
    ''' and hands each question to Kysimused. Each failure shows a coded message and returns with
    ''' PILET_LOODUD still False, and a ticket ID of 0 or less does nothing at all.
    ''' </summary>
    Private Sub Random_kysvalik()
        Dim ACC_CONN As New System.Data.OleDb.OleDbConnection(JETACCESS)
        Dim TMPDAPILET_SEADED As New System.Data.OleDb.OleDbDataAdapter
        Dim TMPDAGRUPI_KYSIMUS As New System.Data.OleDb.OleDbDataAdapter
        Dim TMPDAKYSIMUSED As New System.Data.OleDb.OleDbDataAdapter
        Dim TMPDAKYSIMUSED2 As New System.Data.OleDb.OleDbDataAdapter
        Dim TMPDAVASTUSVARIANDID As New System.Data.OleDb.OleDbDataAdapter

        Dim TMPDSETPILET_SEADED As New System.Data.DataSet
        Dim TMPDSETGRUPI_KYSIMUS As New System.Data.DataSet
        Dim TMPDSETKYSIMUSED As New System.Data.DataSet
        Dim TMPDSETKYSIMUSED2 As New System.Data.DataSet
        Dim TMPDSETVASTUSVARIANDID As New System.Data.DataSet

        Dim KY_Tempkys_grupi_id As New ArrayList
        Dim KY_Tempkys_id As New ArrayList
        Dim KY_ArrGKysimus As New ArrayList
        Dim KY_Tempgruppi_id As New ArrayList
        Dim KY_Tempgruppi_kys As New ArrayList
        Dim KY_Tempkys_tekst As New ArrayList
        Dim KY_Tempkys_oigevale As New ArrayList

        Dim TMP_GR As Object
        Dim KYS_testigrupiid As Integer
        Dim KY_grupi_kysimusi As Integer
        Dim KY_kysimused_grupiID As Integer
        Dim KY_kysimusitempid As Integer
        Dim KY_kysimuste_id As Integer
        ' The ticket ID comes from Tulem, not Testiinfo. It is an integer, which is why it can be
        ' placed straight into the SQL text below.
        Dim KYS_pileti_id As Integer = CInt(Tulem.Tulemus_Pileti_Id)
        Dim KYS_testikysimusi As Integer
        Dim KY_gruputempile_lisatud As Boolean
        ' Prefix of a nested query. Its closing parenthesis is added where the group list is
        ' appended.
        Dim SQL_KYSIMUSED As String = "SELECT * FROM Kysimused WHERE ID IN (SELECT Kysimuse_ID FROM Grupi_kysimused WHERE Grupi_ID IN "
        Dim KY_kokkuloodud As Boolean
        Dim MitmesKysimus As Random
        Dim SQL_IN_loend As String = "("
        Dim TMP_tekst As Object = ""

        TMP_GR = Testiinfo(Testiinfo.TI_Valitud_grupi_arrID)
        KYS_testikysimusi = CInt(Testiinfo.TI_Testi_kysimusi)
        KYS_testigrupiid = CInt(TMP_GR.id)
        KY_grupi_kysimusi = 0
        Dim TMP_TEM_ID As Integer = 0
        Dim Segatud_oigevaled As Integer()
        Dim Segatud_variandid As String()
        Dim KYS_uus_kysimus As LanlaTro.Kysimused.Kysimus
        Dim KY_kysimusidetempid As Integer = 0
        KY_kysimused_grupiID = 0
        ' One Random, seeded from the clock, serves both the question draw and the variant
        ' shuffle.
        MitmesKysimus = New Random
        KY_kokkuloodud = False
        KY_gruputempile_lisatud = False
        KY_kysimusitempid = 0
        KY_kysimuste_id = 0
        KYS_uus_kysimus = Nothing

        ' Cleared first so every early Exit Sub below leaves the ticket marked as not built.
        PILET_LOODUD = False
        If KYS_pileti_id > 0 Then
            Try
                ACC_CONN.Open()
                TMPDAPILET_SEADED = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM Pileti_seaded WHERE Pileti_ID=" & KYS_pileti_id.ToString, ACC_CONN)
                TMPDAPILET_SEADED.Fill(TMPDSETPILET_SEADED)
                ACC_CONN.Close()
            Catch err As Exception
                MsgBox(Dict.Str("Viga andmebaasiga suhtlemisel!") & vbCrLf & Dict.Str("Viga") & ": " & err.Message & vbCrLf & "Errnum: RNDQ_01")
            Finally
                If Not ACC_CONN.State = ConnectionState.Closed Then
                    ACC_CONN.Close()
                End If
                If Not TMPDAPILET_SEADED Is Nothing Then TMPDAPILET_SEADED = Nothing
            End Try

            If TMPDSETPILET_SEADED.Tables.Count = 1 Then
                For Each ROW_seade As System.Data.DataRow In TMPDSETPILET_SEADED.Tables(0).Rows
                    ' Only rows with a positive group and a positive count are drawn from. The
                    ' per-group check further down still walks every settings row.
                    If CInt(ROW_seade("Grupi_ID")) > 0 AndAlso CInt(ROW_seade("Kysimusi")) > 0 Then
                        KY_Tempgruppi_id.Add(CInt(ROW_seade("Grupi_ID")))
                        KY_Tempgruppi_kys.Add(CInt(ROW_seade("Kysimusi")))
                    End If
                Next
            End If

            ' Builds the group list for IN. For groups 3 and 7 the steps are "(" then "(3" then
            ' "(3,7" then "(3,7)". When no group qualifies the list stays "(", the queries fail,
            ' and RNDQ_02 and then RNDQ_03 are shown.
            If KY_Tempgruppi_id.Count > 0 Then
                TMP_tekst = ""
                For Each Grupp As Object In KY_Tempgruppi_id
                    SQL_IN_loend = SQL_IN_loend & (TMP_tekst & Grupp.ToString)
                    TMP_tekst = ","
                Next
                SQL_IN_loend = SQL_IN_loend & ")"
            End If

            Try
                ACC_CONN.Open()

                ' With groups 3 and 7 this reads "...WHERE Grupi_ID IN (3,7))". The extra ")"
                ' closes the subquery.
                TMPDAKYSIMUSED = New System.Data.OleDb.OleDbDataAdapter(SQL_KYSIMUSED & SQL_IN_loend & ")", ACC_CONN)
                TMPDAGRUPI_KYSIMUS = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM Grupi_kysimused WHERE Grupi_Id IN " & SQL_IN_loend, ACC_CONN)
                ' The link rows read here decide which questions can be drawn and to which group
                ' each counts.
                TMPDAGRUPI_KYSIMUS.Fill(TMPDSETGRUPI_KYSIMUS)
                TMPDAKYSIMUSED.Fill(TMPDSETKYSIMUSED)
                ACC_CONN.Close()

            Catch err As Exception
                MsgBox(Dict.Str("Viga andmebaasiga suhtlemisel!") & vbCrLf & Dict.Str("Viga") & ": " & err.Message & vbCrLf & "Errnum: RNDQ_02")
            Finally
                If Not ACC_CONN.State = ConnectionState.Closed Then
                    ACC_CONN.Close()
                End If
                If Not TMPDAKYSIMUSED Is Nothing Then TMPDAPILET_SEADED = Nothing
                If Not TMPDAGRUPI_KYSIMUS Is Nothing Then TMPDAGRUPI_KYSIMUS = Nothing
            End Try


            If TMPDSETGRUPI_KYSIMUS.Tables.Count = 1 Then
                For Each ROW_kyGR As System.Data.DataRow In TMPDSETGRUPI_KYSIMUS.Tables(0).Rows
                    KY_kokkuloodud = False
                    ' A question that belongs to several groups is kept once, under the first
                    ' group row read. It then counts only for that group in the check below.
                    For Each KysimuseId As Object In KY_Tempkys_id
                        If Object.Equals(KysimuseId.ToString, ROW_kyGR("Kysimuse_ID").ToString) Then
                            KY_kokkuloodud = True
                            Exit For
                        End If
                    Next
                    If KY_kokkuloodud = False Then
                        ' KY_Tempkys_id and KY_Tempkys_grupi_id are parallel lists. Entry n of one
                        ' belongs with entry n of the other, and the draw below relies on that
                        ' pairing.
                        KY_Tempkys_id.Add(ROW_kyGR("Kysimuse_ID"))
                        KY_Tempkys_grupi_id.Add(ROW_kyGR("Grupi_ID"))
                    End If
                Next
            Else
                MsgBox(Dict.Str("Küsimuse loomine ebaõnnestus!") & vbCrLf & "Errnum: RNDQ_03", MsgBoxStyle.Information, Dict.Str("Viga"))
                Exit Sub
            End If

            If TMPDSETPILET_SEADED.Tables.Count = 1 Then
                For Each ROW_kyKY As System.Data.DataRow In TMPDSETPILET_SEADED.Tables(0).Rows
                    ' Counts the candidate questions kept for this settings row's group, comparing
                    ' IDs as text.
                    KY_grupi_kysimusi = 0
                    For Each Grupp As Object In KY_Tempkys_grupi_id
                        If Object.Equals(Grupp.ToString, ROW_kyKY("Grupi_ID").ToString) Then
                            KY_grupi_kysimusi += 1
                        End If
                    Next
                    ' Every group must have at least as many distinct questions as the ticket asks
                    ' for. The draw loop below only ends when enough unused questions of the
                    ' group can be found.
                    If KY_grupi_kysimusi < CInt(ROW_kyKY("Kysimusi")) Then
                        MsgBox(Dict.Str("Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!", ROW_kyKY("Grupi_ID").ToString))
                        Exit Sub
                    End If
                Next
            Else
                MsgBox(Dict.Str("Küsimuse loomine ebaõnnestus!") & vbCrLf & "Errnum: RNDQ_04", MsgBoxStyle.Information, Dict.Str("Viga"))
                Exit Sub
            End If

            ' Guards the pairing of the two parallel lists before random indexes are taken into
            ' both.
            If Not Object.Equals(KY_Tempkys_id.Count, KY_Tempkys_grupi_id.Count) Then
                MsgBox(Dict.Str("Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!") & vbCrLf & "Errnum: RNDQ_05", MsgBoxStyle.Information, Dict.Str("Viga"))
                Exit Sub
            End If

            ' KY_Tempgruppi_kys and KY_Tempgruppi_id are parallel, and KY_kysimusidetempid walks
            ' them together. With settings (group 3: 2 questions, group 7: 1 question), two
            ' questions are drawn from group 3 and then one from group 7.
            For Each Kysimus As Integer In KY_Tempgruppi_kys
                KY_kysimused_grupiID = CInt(KY_Tempgruppi_id(KY_kysimusidetempid))
                If Kysimus > 0 Then
                    KY_grupi_kysimusi = 0
                    Do Until KY_grupi_kysimusi >= Kysimus
                        KY_kokkuloodud = False
                        Do Until KY_kokkuloodud
                            ' Draws from all candidates and retries until the pick belongs to the
                            ' current group and has not been chosen before. Whether this ends
                            ' rests on the count check above.
                            KY_kysimusitempid = MitmesKysimus.Next(0, KY_Tempkys_id.Count)
                            ' Next(0, Count) never returns Count, so the index is always valid for
                            ' both parallel lists.
                            KY_kysimuste_id = CInt(KY_Tempkys_id(KY_kysimusitempid))
                            If Object.Equals(KY_kysimused_grupiID.ToString, KY_Tempkys_grupi_id(KY_kysimusitempid).ToString) Then
                                KY_gruputempile_lisatud = False
                                ' A pick is rejected if its ID is already in KY_ArrGKysimus, the
                                ' list of all questions chosen so far across groups.
                                For Each Valitud As Object In KY_ArrGKysimus
                                    If Object.Equals(Valitud.ToString, KY_kysimuste_id.ToString) Then
                                        KY_gruputempile_lisatud = True
                                    End If
                                Next
                                If KY_gruputempile_lisatud = False Then
                                    KY_ArrGKysimus.Add(KY_kysimuste_id)
                                    KY_grupi_kysimusi = KY_grupi_kysimusi + 1
                                    KY_kokkuloodud = True
                                End If
                            End If
                        Loop
                    Loop
                End If
                ' Advances in step with the For Each so the next count pairs with the next group
                ' ID.
                KY_kysimusidetempid = KY_kysimusidetempid + 1
            Next

            ' Reached when every qualifying group asked for zero questions.
            If KY_ArrGKysimus.Count = 0 Then
                MsgBox(Dict.Str("Küsimuste nimekirjas pole ühtegi küsimust!") & vbCrLf & "Errnum: RNDQ_06", MsgBoxStyle.Information, Dict.Str("Viga"))
                Exit Sub
            End If

            TMP_tekst = ""
            ' Rebuilds the IN list from the chosen IDs. For picks 12, 5 and 30 it becomes
            ' "(12,5,30)".
            SQL_IN_loend = "("
            For Each Valitud As Object In KY_ArrGKysimus
                SQL_IN_loend = SQL_IN_loend & (TMP_tekst & Valitud.ToString)
                TMP_tekst = ","
            Next
            SQL_IN_loend = SQL_IN_loend & ")"

            Try
                ACC_CONN.Open()
                ' There is no ORDER BY here, so questions reach Kysimused in the order the rows
                ' come back, not in draw order.
                TMPDAKYSIMUSED2 = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM Kysimused WHERE Id IN " & SQL_IN_loend, ACC_CONN)
                TMPDAKYSIMUSED2.Fill(TMPDSETKYSIMUSED2)
                ' Variants are sorted by question ID. The loop below still scans all of them for
                ' each question.
                TMPDAVASTUSVARIANDID = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM Vastusevariandid WHERE Kysimuse_ID IN " & SQL_IN_loend & " ORDER BY Kysimuse_Id", ACC_CONN)
                TMPDAVASTUSVARIANDID.Fill(TMPDSETVASTUSVARIANDID)
                ACC_CONN.Close()
            Catch err As Exception
                MsgBox(Dict.Str("Viga andmebaasiga suhtlemisel!") & vbCrLf & Dict.Str("Viga") & ": " & err.Message & vbCrLf & "Errnum: RNDQ_06")
            Finally
                If Not ACC_CONN.State = ConnectionState.Closed Then
                    ACC_CONN.Close()
                End If
                If Not TMPDAKYSIMUSED2 Is Nothing Then TMPDAKYSIMUSED2 = Nothing
                If Not TMPDAVASTUSVARIANDID Is Nothing Then TMPDAVASTUSVARIANDID = Nothing
            End Try

            If TMPDSETKYSIMUSED2.Tables.Count = 1 Then
                For Each ROW_kyKY As System.Data.DataRow In TMPDSETKYSIMUSED2.Tables(0).Rows
                    ' The temporary lists and the placement counter are reset for each question
                    ' row.
                    KY_Tempkys_tekst.Clear()
                    KY_Tempkys_oigevale.Clear()
                    KY_grupi_kysimusi = 0
                    KYS_uus_kysimus = Nothing
                    KYS_uus_kysimus.Kysimuste_ID = ROW_kyKY("ID")
                    ' The &quot; entities become double quotes. The extra text follows a space, so
                    ' the text keeps a trailing space when Kysimus_add is empty.
                    KYS_uus_kysimus.Kysimuste_tekst = ROW_kyKY("Kysimus").ToString.Replace("&quot;", Chr(34)) & " " & _
                    IIf(ROW_kyKY("Kysimus_add").ToString.Trim = "", "", ROW_kyKY("Kysimus_add").ToString.Replace("&quot;", Chr(34)))
                    ' A blank or whitespace-only picture name is stored as an empty string, which
                    ' New_Kysimus treats as no picture.
                    KYS_uus_kysimus.Kysimuse_pilt = IIf(ROW_kyKY("Pilt").ToString.Trim = "", "", ROW_kyKY("Pilt"))
                    KYS_uus_kysimus.Kysimusele_vastatud = False

                    If TMPDSETVASTUSVARIANDID.Tables.Count = 1 Then
                        For Each ROW_kyVV As System.Data.DataRow In TMPDSETVASTUSVARIANDID.Tables(0).Rows
                            ' IDs are compared as text, so each question collects exactly the
                            ' variants whose Kysimuse_ID matches its ID.
                            If Object.Equals(ROW_kyVV("Kysimuse_ID").ToString, ROW_kyKY("ID").ToString) Then
                                KY_Tempkys_tekst.Add(ROW_kyVV("Vastusevariant").ToString.Replace("&quot;", Chr(34)))
                                ' The correct flag is kept as read from the column. Scoring later
                                ' compares it as text with the 0 or 1 ticks.
                                KY_Tempkys_oigevale.Add(ROW_kyVV("Oigevale"))
                            End If
                        Next
                    End If

                    ' A question needs equally many texts and flags and at least one variant to be
                    ' shuffled.
                    If Object.Equals(KY_Tempkys_tekst.Count, KY_Tempkys_oigevale.Count) AndAlso KY_Tempkys_tekst.Count > 0 Then
                        ReDim Segatud_oigevaled(KY_Tempkys_tekst.Count - 1)
                        ReDim Segatud_variandid(KY_Tempkys_tekst.Count - 1)
                        ' Slots start as Nothing, and Object.Equals(Nothing, 0) is False, so
                        ' position 0 can still be drawn while slots are empty.
                        Dim Loositud(KY_Tempkys_tekst.Count - 1) As Object ' the drawn position of each placed variant
                        ' Shuffles the variants by drawing random positions and skipping positions
                        ' already placed, so variants with the same text are all placed.
                        Do While KY_grupi_kysimusi < KY_Tempkys_tekst.Count
                            ' Draws a source position. Repeats are thrown away until every
                            ' position is placed. With three variants, draws 2, 2, 0, 1 place them
                            ' as [v2, v0, v1] and skip the second 2.
                            TMP_TEM_ID = MitmesKysimus.Next(0, KY_Tempkys_tekst.Count)
                            KY_gruputempile_lisatud = False
                            ' Reuses the group counter as a scan index. Its earlier use finished
                            ' in the draw loop above.
                            For KY_kysimusidetempid = 0 To Segatud_variandid.Length - 1
                                If Object.Equals(Loositud(KY_kysimusidetempid), TMP_TEM_ID) Then
                                    KY_gruputempile_lisatud = True
                                End If
                            Next
                            If KY_gruputempile_lisatud = False Then
                                Segatud_variandid(KY_grupi_kysimusi) = KY_Tempkys_tekst(TMP_TEM_ID)
                                ' Text and correct flag are taken at the same drawn position, so
                                ' they stay aligned after the shuffle.
                                Segatud_oigevaled(KY_grupi_kysimusi) = KY_Tempkys_oigevale(TMP_TEM_ID)
                                Loositud(KY_grupi_kysimusi) = TMP_TEM_ID
                                KY_grupi_kysimusi += 1
                            End If
                        Loop
                        KYS_uus_kysimus.Kysimuse_oigedvaled = Segatud_oigevaled
                        KYS_uus_kysimus.Kysimuse_vastusevariandid = Segatud_variandid
                    Else
                        MsgBox(Dict.Str("Küsimus on ilma vastusevariantideta (ID: {0})!", KYS_uus_kysimus.Kysimuste_ID.ToString) & vbCrLf & "Errnum: RNDQ_07", MsgBoxStyle.Information, Dict.Str("Viga"))
                        ' The question is shown and scored with no variants.
                        ReDim Segatud_oigevaled(-1)
                        ReDim Segatud_variandid(-1)
                        KYS_uus_kysimus.Kysimuse_oigedvaled = Segatud_oigevaled
                        KYS_uus_kysimus.Kysimuse_vastusevariandid = Segatud_variandid
                    End If
                    TMP_tekst = ""
                    For KY_kysimusidetempid = 0 To Segatud_variandid.Length - 1
                        TMP_tekst = TMP_tekst & (vbCrLf & Segatud_variandid(KY_kysimusidetempid))
                    Next
                    ' Hands the finished question to Kysimused, one call per question row.
                    Kysimused.KY_Lisa_kys = KYS_uus_kysimus
                Next
            End If
            ' Set even when some questions had no variants. Such questions keep their ID and text
            ' and get empty variant arrays.
            PILET_LOODUD = True
        End If
    End Sub

#Region "TEST"
    ''' <summary>
    ''' Places one button per question in two columns inside Panel3, tagging each for the click and
    ''' colour routines. Math.Round rounds halves to even, so 15 questions give 8 on the left and 7
    ''' on the right. With 13 questions, 6.5 rounds to 6, giving 6 on the left and 7 on the right.
    ''' </summary>
    Private Sub Nupud_paika()
        Dim i, nup2read As Integer
        Dim KY_kokku As Integer = 0
        Dim NUPP As New Button
        Dim KYSID As Integer = Kysimused.KY_Testis_kysimusi_vastamiseks

        nup2read = CInt(Math.Round(KYSID / 2))

        VALITUD_KYSIMUS = 1
        For i = 1 To KYSID
            KY_kokku = KY_kokku + 1
            NUPP = New Button
            With NUPP
                ' Button 1 starts red as the current question. Tee_Nupuv2rvid repaints all colours
                ' afterwards.
                .ForeColor = IIf(i = 1, Color.Red, Color.Black)
                .Left = IIf(i > nup2read, 72, 1)
                ' Rows are 25 pixels apart. In the right column, the first button after the split
                ' starts again at the top row of 25.
                .Top = IIf(i > nup2read, (i - nup2read) * 25, KY_kokku * 25)
                .Width = 70
                ' N2ita_uut_kysimust reads the number after "Kysimus", and Tee_Nupuv2rvid finds
                ' the buttons by the "BUT_" prefix of their names.
                .Tag = ("Kysimus" & i)
                .Text = Dict.Str("Nr.") & " " & i.ToString
                .Name = "BUT_" + i.ToString
            End With
            AddHandler NUPP.Click, AddressOf Me.N2ita_uut_kysimust


            Panel3.Controls.Add(NUPP)
            ' Keeps Button2 60 pixels below the most recently created button.
            Button2.Top = NUPP.Top + 60
        Next

    End Sub

    ''' <summary>
    ''' Turns a button tag such as "Kysimus12" into index 11. Substring(7) keeps "12", Option Strict
    ''' Off turns it into a number, and one is subtracted.
    ''' </summary>
    Private Sub N2ita_uut_kysimust(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NUP_tag As String = sender.tag.ToString
        Dim NUP_Kysimuse_NUM As Integer
        NUP_Kysimuse_NUM = 0
        ' A tag of eight characters or more is needed so at least one digit follows the prefix.
        If NUP_tag <> "" And NUP_tag.Length > 7 Then
            NUP_Kysimuse_NUM = NUP_tag.Substring(7)
            If NUP_Kysimuse_NUM > 0 Then
                VALITUD_KYSIMUS = NUP_Kysimuse_NUM - 1
                Vaheta_Testi_Kysimust()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Colours go first so the newly selected button is red before its question is drawn.
    ''' </summary>
    Private Sub Vaheta_Testi_Kysimust()
        Tee_Nupuv2rvid()
        New_Kysimus()
    End Sub


    ''' <summary>
    ''' Shows the question at VALITUD_KYSIMUS as one bordered label and one checkbox per variant,
    ''' restoring saved ticks. It then loads the question's picture from ROOT_PIX.
    ''' </summary>
    Private Sub New_Kysimus()
        Dim T_VALKYS As Integer = CInt(VALITUD_KYSIMUS)
        Dim Vastatud_vastused As Integer()
        Dim Kysimus As LanlaTro.Kysimused.Kysimus = Kysimused(T_VALKYS)
        Dim On_vastatud As Boolean
        Dim Variandi_tekst As String() = CType(Kysimus.Kysimuse_vastusevariandid, String())
        Vastatud_vastused = Kysimused.KY_GKysimuse_vastatud_vastused(T_VALKYS)
        On_vastatud = Kysimused.KY_GKysimusele_vastatud(T_VALKYS)

        Dim Variandi_nr As Integer = 0
        Dim Rea_k6rgus As Integer = 0
        Dim Pikki_ridu, Rea_top, CHKCount As Integer
        Dim Pildifail As String = ""
        Pikki_ridu = 0
        Rea_top = 0
        CHKCount = 0

        ' Nothing is redrawn for a negative index or a question whose ID is not positive.
        If T_VALKYS > -1 And Kysimus.Kysimuste_ID > 0 Then
            Label4.Text = Kysimus.Kysimuste_tekst
            Panel5.Controls.Clear()
            Dim LBL_Selector As Label
            Dim CHB_Selector As CheckBox
            Dim Antud As Boolean
            Dim TMPTXT_FROM_VARIANT As Object

            For Each TMPTXT_FROM_VARIANT In Variandi_tekst
                LBL_Selector = New Label
                CHB_Selector = New CheckBox
                Antud = False
                If On_vastatud And (Not Vastatud_vastused Is Nothing) Then Antud = CBool(IIf(Vastatud_vastused.Length > CHKCount, Vastatud_vastused(CHKCount), False))
                Variandi_nr = Variandi_nr + 1
                ' Rows are stacked 31 pixels apart, plus 24 for each earlier long row. Variant 1
                ' gets -4, and variant 2 gets 27, or 51 when variant 1 was longer than 60
                ' characters.
                Rea_top = (Pikki_ridu * 24) + (Variandi_nr * 24) + (Variandi_nr * 7) - 35
                ' Texts over 60 characters get a double-height label of 48 pixels.
                Rea_k6rgus = CInt(IIf(CStr(TMPTXT_FROM_VARIANT).Length > 60, 48, 24))
                If CStr(TMPTXT_FROM_VARIANT).Length > 60 Then Pikki_ridu += 1
                With LBL_Selector
                    .Height = Rea_k6rgus
                    .Width = 592
                    .BackColor = Color.White
                    .Top = Rea_top + 2
                    .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                    .BorderStyle = BorderStyle.Fixed3D
                    .Text = TMPTXT_FROM_VARIANT
                End With
                With CHB_Selector
                    .Top = Rea_top + 2
                    .Left = 608
                    .Tag = "Vastusevariant_" & Variandi_nr
                    ' A saved tick is shown only while the question is still marked as answered.
                    .Checked = CBool(IIf(Kysimused.KY_GKysimusele_vastatud(T_VALKYS), Antud, False))
                End With
                ' The handler is attached after Checked is set, so restoring saved ticks does not
                ' trigger S2ti_vastuseid.
                AddHandler CHB_Selector.CheckStateChanged, AddressOf Me.S2ti_vastuseid
                Panel5.Controls.Add(LBL_Selector)
                Panel5.Controls.Add(CHB_Selector)
                ' Each pass sets the panel to end 6 pixels below the current row, so it fits the
                ' last row when the loop is done.
                Panel5.Height = Rea_top + Rea_k6rgus + 6
                CHKCount += 1
            Next

            ' The bitmap of the previous question is disposed before a new one is loaded. A
            ' question without a picture, or whose file is missing, leaves the picture box hidden.
            If Not MyImage Is Nothing Then MyImage.Dispose()
            PictureBox1.Visible = False
            If Kysimus.Kysimuse_pilt.Length > 0 Then
                If IO.File.Exists(ROOT_PIX & Kysimus.Kysimuse_pilt) Then
                    Pildifail = ROOT_PIX & Kysimus.Kysimuse_pilt
                    MyImage = New Bitmap(Pildifail)
                    With PictureBox1
                        .Image = MyImage
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .BorderStyle = BorderStyle.FixedSingle
                        .Visible = True
                        ' The picture sits 100 pixels below the last variant row.
                        .Top = Rea_top + Rea_k6rgus + 100
                    End With
                End If
            End If

        End If


    End Sub
    ''' <summary>
    ''' Recolours the question buttons and refreshes the progress text. Answered questions are blue,
    ''' the rest black, and the current one is red whatever its state. With 20 questions and 7
    ''' answered, the text reports 20, 7 and 13.
    ''' </summary>
    Private Sub Tee_Nupuv2rvid()

        Dim Valitud_v2rv, Vastatud_v2rv, Vastamata_v2rv As System.Drawing.Color
        Valitud_v2rv = Color.Red
        Vastatud_v2rv = Color.Blue
        Vastamata_v2rv = Color.Black

        Dim KY_num As Integer = 0
        Dim kys_kokku As Integer = Kysimused.KY_GKysimusi
        Dim kys_valmis As Integer = 0
        Dim Kys_tekst As String = Dict.Str("Küsimusi ") & Kysimused.KY_GKysimusi.ToString & ";"
        Dim ctl As Control


        ' KY_num counts only the tagged question buttons, so the index matches only while they sit
        ' in Panel3 in the order Nupud_paika added them.
        For Each ctl In Panel3.Controls
            If TypeOf ctl Is Button And ctl.Name.ToString.Substring(0, 4) = "BUT_" Then
                If ctl.Tag.ToString.Substring(0, 7) = "Kysimus" Then
                    ctl.ForeColor = IIf(Kysimused.KY_GKysimusele_vastatud(KY_num), Vastatud_v2rv, Vastamata_v2rv)
                    If Kysimused.KY_GKysimusele_vastatud(KY_num) Then kys_valmis = kys_valmis + 1
                    If KY_num = CDbl(VALITUD_KYSIMUS) Then ctl.ForeColor = Valitud_v2rv
                    KY_num = KY_num + 1
                End If
            End If
        Next
        TextBox1.Text = Kys_tekst & Dict.Str(" läbitud ") & kys_valmis.ToString & ";" & Dict.Str(" vastamata ") & (kys_kokku - kys_valmis).ToString

    End Sub

    ''' <summary>
    ''' Runs on every tick change. It rebuilds the current question's answer array from the
    ''' checkboxes in Panel5 and stores it with the answered flag. With four variants and the second
    ''' and fourth ticked, it stores {0,1,0,1} and marks the question answered.
    ''' </summary>
    Private Sub S2ti_vastuseid(ByVal sender As Object, ByVal e As EventArgs)
        Dim VALITUD_KYSIMUS_INT As Integer = CInt(VALITUD_KYSIMUS)
        Dim valitudkys As LanlaTro.Kysimused.Kysimus = Kysimused(VALITUD_KYSIMUS_INT)


        Dim On_vastatud_temp As Boolean

        ' One slot per variant. The checkboxes are read in the order they were added, which
        ' matches the variant order.
        Dim arr_ky_vast_temp(valitudkys.Kysimuse_vastusevariandid.Length - 1) As Integer
        Dim ctl As Control
        Dim Kysimus_Tempid As Integer = 0
        On_vastatud_temp = False

        If VALITUD_KYSIMUS_INT > -1 Then
            For Each ctl In Panel5.Controls
                If TypeOf ctl Is CheckBox Then
                    If ctl.Tag.ToString.Substring(0, 15) = "Vastusevariant_" Then
                        arr_ky_vast_temp(Kysimus_Tempid) = IIf(CType(ctl, CheckBox).Checked, 1, 0)
                        ' Any single tick marks the question as answered. Clearing every tick
                        ' makes it unanswered again.
                        If CType(ctl, CheckBox).Checked Then On_vastatud_temp = True
                        Kysimus_Tempid = Kysimus_Tempid + 1
                    End If
                End If
            Next
            Kysimused.KY_SKysimusele_vastatud(VALITUD_KYSIMUS_INT) = On_vastatud_temp
            Kysimused.KY_SKysimuse_vastatud_vastused(VALITUD_KYSIMUS_INT) = arr_ky_vast_temp
            Tee_Nupuv2rvid()
        End If

    End Sub
#End Region

#Region "AJA"
    ''' <summary>
    ''' Sets a one-second tick, shows the allowed minutes and a zero elapsed time, then starts
    ''' counting.
    ''' </summary>
    Private Sub TimerMain()
        With Timer1
            .Interval = 1000
        End With
        Label2.Text = Testiinfo.TI_Testi_aeg.ToString & "m" & " 00s"
        Label1.Text = Dict.Str("Aeg: ") & "0m 00s"

        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Each tick adds a second, and after 59 seconds it rolls over to a new minute. The end check
    ''' runs before the increment, so a 20-minute test ends on the tick after 20m 0s is shown.
    ''' </summary>
    Private Sub Timer1_Timer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim pane_kokku As Integer = Panel2.Width - 2

        ' Once used minutes reach the test time, the timer stops and L6PETA_TEST ends the test
        ' without asking.
        If Testiinfo.TI_Kasutatud_minuteid = CDbl(Testiinfo.TI_Testi_aeg) Then
            Timer1.Enabled = False
            Call L6PETA_TEST(True)
            Exit Sub
        End If

        If Testiinfo.TI_Kasutatud_sekundeid > 58 Then
            Testiinfo.TI_Kasutatud_minuteid += 1
            Testiinfo.TI_Kasutatud_sekundeid = 0
        Else
            Testiinfo.TI_Kasutatud_sekundeid += 1
        End If

        ' The bar's width is the elapsed share of the test time. With a 300-pixel track, 20
        ' minutes and 5m 30s elapsed, 300 x 5.5 / 20 = 82.5, which rounds to even as 82.
        Osuti.Width = Math.Round(pane_kokku * (Testiinfo.TI_Kasutatud_minuteid + Testiinfo.TI_Kasutatud_sekundeid / 60) / CDbl(Testiinfo.TI_Testi_aeg))
        Label1.Text = Dict.Str("Aeg: ") & Testiinfo.TI_Kasutatud_minuteid.ToString & "m " & Testiinfo.TI_Kasutatud_sekundeid.ToString & "s"


    End Sub

#End Region

#Region "TESTIST VALJUMINE"
    ''' <summary>
    ''' Same confirmation path as the finish button.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Call L6PETA_TEST()

    End Sub
    ''' <summary>
    ''' Scores the test and writes the result. When Aeg_l2bi is True, the time-out path skips the
    ''' confirmation. For each question, the correct flags and the given ticks are joined into comma
    ''' lists, and equal lists count as right. It then fills and shows the results form and stores
    ''' the wrong indices for the review.
    ''' </summary>
    Private Sub L6PETA_TEST(Optional ByVal Aeg_l2bi As Boolean = False)
        Dim ACC_CONN As New System.Data.OleDb.OleDbConnection(JETACCESS)
        Dim TMPCOMM As New System.Data.OleDb.OleDbCommand
        Dim SQL_lause As String = ""
        Dim ID As Integer = CInt(Tulem.Tulemus_Save_ID)

        Dim MsgB As MsgBoxResult = If(Aeg_l2bi, MsgBoxResult.Ok, MsgBox(Dict.Str("Kas soovid testi lõpetada?"), MsgBoxStyle.OkCancel, Dict.Str("Otsusta")))
        Dim Oige_Vastatud As Integer = 0
        Dim Kysimus_Kokku As Integer = Kysimused.KY_Testis_kysimusi_vastamiseks
        Dim Valesti_Vastatud As Integer = 0
        Dim Kysimus_Valitud_Vastatud As Integer = 0
        Dim i As Integer
        Dim TMP_x, TMP_y As String
        Dim Kysimus_vastatud As Boolean = False
        Dim TMP_VASTATUD_KYS As Integer = 0
        Dim veats_text As String
        Dim arr_oige_vastatud As Array
        Dim arr_antud_vastused As Array
        Dim arr_TMP As Object
        veats_text = ""

        If MsgB = MsgBoxResult.Ok Then
            Timer1.Enabled = False
            If Kysimus_Kokku > 0 Then
                For i = 0 To Kysimus_Kokku - 1
                    TMP_x = ""
                    TMP_y = ""
                    arr_oige_vastatud = Kysimused.KY_GKysimuse_oigedvaled(i)
                    arr_antud_vastused = Kysimused.KY_GKysimuse_vastatud_vastused(i)

                    ' Correct flags {0,1,0} become "0,1,0,". Given ticks {0,1,0} produce the same
                    ' text and the question counts as right.
                    For Each arr_TMP In arr_oige_vastatud
                        TMP_x = TMP_x & arr_TMP.ToString & ","
                    Next
                    Kysimus_vastatud = False
                    ' An untouched question has no saved ticks, so its empty list differs from any
                    ' non-empty correct list and counts as wrong. A question with no variants
                    ' gives two empty lists and counts as right.
                    If Not arr_antud_vastused Is Nothing Then
                        For Each arr_TMP In arr_antud_vastused
                            TMP_y = TMP_y & arr_TMP.ToString & ","
                            If Object.Equals(arr_TMP.ToString, "1") Then Kysimus_vastatud = True
                        Next
                    End If
                    ' Counts questions with at least one ticked box, right or wrong. This is the
                    ' Vastatud figure written to Tulemused below.
                    If Kysimus_vastatud Then TMP_VASTATUD_KYS = TMP_VASTATUD_KYS + 1

                    If Object.Equals(TMP_x, TMP_y) Then
                        Oige_Vastatud = Oige_Vastatud + 1
                    Else
                        ' Indices are zero-based and each one is followed by a comma. After the
                        ' split below, the array therefore ends with an empty entry: for wrong
                        ' questions 2 and 5 it holds {"2","5",""}.
                        veats_text = veats_text & CStr(i) & ","
                        Kysimus_Valitud_Vastatud = Kysimus_Valitud_Vastatud + 1
                    End If
                Next
            End If

            ' Wrong includes unanswered questions, since it is the total minus the right ones.
            Valesti_Vastatud = Kysimus_Kokku - Oige_Vastatud

            ' The update is skipped when no positive row Id was saved, so no row is touched.
            If ID > 0 Then
                ' Tulemus becomes "+" while wrong answers stay within TI_GVigu_v6ib_olla and "-"
                ' above it. With 2 allowed, 3 wrong gives "-". Only integers and generated date
                ' text are placed into this SQL.
                SQL_lause = "UPDATE Tulemused SET Vastatud=" & TMP_VASTATUD_KYS.ToString & ", Oigeid=" & Oige_Vastatud.ToString & ", Valesid=" & Valesti_Vastatud.ToString & ", Tulemus='" & IIf(Valesti_Vastatud > Testiinfo.TI_GVigu_v6ib_olla, "-", "+") & "', Test_l6petatud='" & _
                DateTime.Now.ToShortDateString() & " " & DateTime.Now.ToShortTimeString() & _
                "' WHERE Id=" & ID.ToString
                Try
                    ACC_CONN.Open()
                    TMPCOMM = New System.Data.OleDb.OleDbCommand(SQL_lause, ACC_CONN)
                    TMPCOMM.ExecuteNonQuery()
                    ACC_CONN.Close()
                Catch err As Exception
                    MsgBox(Dict.Str("Viga andmebaasiga suhtlemisel!") & vbCrLf & Dict.Str("Viga") & ": " & err.Message & vbCrLf & "Errnum: ENDT_01")
                Finally
                    If Not ACC_CONN.State = ConnectionState.Closed Then
                        ACC_CONN.Close()
                    End If
                    If Not ACC_CONN Is Nothing Then ACC_CONN = Nothing
                    If Not TMPCOMM Is Nothing Then TMPCOMM = Nothing

                End Try
            End If

            ' The comma list of wrong indices becomes the array the review buttons page through,
            ' ending in an empty entry.
            Kysimused.KY_Valesti_vastatud_kysimused_ArrID = veats_text.Split(","c)
            F_Testitulemused.TextBox1.Text = Kysimus_Kokku.ToString
            F_Testitulemused.TextBox2.Text = Oige_Vastatud.ToString
            ' Percentage of right answers, rounded half to even. For example, 17 of 20 gives 85.
            F_Testitulemused.TextBox3.Text = (Math.Round((Oige_Vastatud * 100) / Kysimus_Kokku)).ToString
            With F_Testitulemused.TextBox4
                .Text = CStr(IIf(Valesti_Vastatud > Testiinfo.TI_GVigu_v6ib_olla, Dict.Str("Mittesooritatud"), Dict.Str("Sooritatud")))
                .ForeColor = CType(IIf(Valesti_Vastatud > Testiinfo.TI_GVigu_v6ib_olla, Color.Red, Color.Black), System.Drawing.Color)
            End With
            F_Testitulemused.TextBox5.Text = (Testiinfo.TI_Kasutatud_minuteid.ToString) & ("m. " & (Testiinfo.TI_Kasutatud_sekundeid.ToString)) & "s."
            F_Testitulemused.TextBox6.Text = Oige_Vastatud.ToString

            ' Shown modally here; the review's Loetelusse reopens it the same way.
            F_Testitulemused.ShowDialog()
            F_Testitulemused.Focus()
        End If

    End Sub

#End Region


    ''' <summary>
    ''' Moves to the next question and wraps from the last one to the first. With 20 questions,
    ''' index 19 goes to 0.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If (CDbl(VALITUD_KYSIMUS) + 1) = Kysimused.KY_Testis_kysimusi_vastamiseks Then
            VALITUD_KYSIMUS = 0
        Else
            VALITUD_KYSIMUS = CDbl(VALITUD_KYSIMUS) + 1
        End If
        Vaheta_Testi_Kysimust()
    End Sub
#End Region

    ''' <summary>
    ''' Zero-based index of the question shown in the review, taken from the wrong-answer array.
    ''' </summary>
    Public INT_Valesti_kysimuse_id As Integer = 0
    ''' <summary>
    ''' Review buttons, recreated for each review and removed again by Uueleringile.
    ''' </summary>
    Private WithEvents Loetelusse As New System.Windows.Forms.Button
    Private WithEvents Edasi As New System.Windows.Forms.Button
    Private WithEvents Tagasi As New System.Windows.Forms.Button
    Private correctRecord As Boolean
    ''' <summary>
    ''' Bitmap shown in PictureBox1. It is kept so it can be disposed before the next picture loads.
    ''' </summary>
    Private MyImage As System.Drawing.Bitmap

#Region "Valesti vastatud küsimust analüüsida"
    ''' <summary>
    ''' Switches to review mode for the given zero-based question index. Clearing Panel3 removes the
    ''' question buttons, Button2 and Label3, which Uueleringile adds back. Panel5 is widened to fit
    ''' the two marker columns.
    ''' </summary>
    Public Sub ALUSTA_Valesti(ByVal ID As Integer)
        Panel3.Controls.Clear()
        Panel5.Width = 700
        INT_Valesti_kysimuse_id = ID
        Valesti_edasitagasi()
        Valesti_n2itakysimust()
    End Sub

    Private Sub Valesti_edasitagasi()
        ' The set of review buttons that this review replaces goes first.
        Loetelusse.Dispose()
        Edasi.Dispose()
        Tagasi.Dispose()
        ' The new buttons go onto the form itself, because Panel3 has just been cleared.
        Loetelusse = New Button
        Edasi = New Button
        Tagasi = New Button

        Button1.Visible = False
        With Loetelusse
            .Text = Dict.Str("Loetelusse")
            .Tag = "BUT_Loetelusse"
            .Top = Button1.Top
            .Left = 300
        End With
        With Tagasi
            .Text = Dict.Str("<== Eelmine")
            .Tag = "BUT_Tagasi"
            .Top = Button1.Top
            ' With the default button width of 75, the back button starts at 385 and the forward
            ' button at 495.
            .Left = 300 + Loetelusse.Width + 10
            .Width = 100
        End With
        With Edasi
            .Text = Dict.Str("Järgmine ==>")
            .Tag = "BUT_Edasi"
            .Top = Button1.Top
            .Left = 300 + Loetelusse.Width + Tagasi.Width + 20
            .Width = 100
        End With

        AddHandler Loetelusse.Click, AddressOf Me.Valesti_Tagasiloetelusse
        AddHandler Edasi.Click, AddressOf Me.Valesti_Edasi
        AddHandler Tagasi.Click, AddressOf Me.Valesti_Tagasi
        Me.Controls.Add(Loetelusse)
        Me.Controls.Add(Edasi)
        Me.Controls.Add(Tagasi)
    End Sub
    Private Sub Valesti_Tagasiloetelusse(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reopens the results form modally. The review continues after it closes.
        F_Testitulemused.ShowDialog()
    End Sub
    ''' <summary>
    ''' Moves to the next wrong question and wraps to the first. The split array ends with an empty
    ''' entry, so the last real index is Length - 2. For {"2","5",""}, "2" goes to "5" and "5" goes
    ''' back to "2". An index not found counts as position 0.
    ''' </summary>
    Private Sub Valesti_Edasi(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim valitud_indeks_ARRAY, massiivi_pikkus As Integer
        Dim arr_valesti_vastatud As Array = Kysimused.KY_Valesti_vastatud_kysimused_ArrID
        massiivi_pikkus = arr_valesti_vastatud.Length
        valitud_indeks_ARRAY = Array.IndexOf(arr_valesti_vastatud, INT_Valesti_kysimuse_id.ToString)
        If valitud_indeks_ARRAY = -1 Then valitud_indeks_ARRAY = 0

        If arr_valesti_vastatud.Length > 0 Then
            If valitud_indeks_ARRAY + 1 < massiivi_pikkus - 1 Then
                INT_Valesti_kysimuse_id = arr_valesti_vastatud(valitud_indeks_ARRAY + 1)
            Else
                INT_Valesti_kysimuse_id = arr_valesti_vastatud(0)
            End If
        End If
        Valesti_n2itakysimust()
    End Sub
    ''' <summary>
    ''' Moves to the previous wrong question. From the first entry it wraps to Length - 2, the last
    ''' real index. For {"2","5",""}, "2" goes to "5".
    ''' </summary>
    Private Sub Valesti_Tagasi(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim valitud_indeks_ARRAY, massiivi_pikkus As Integer
        Dim arr_valesti_vastatud As Array = Kysimused.KY_Valesti_vastatud_kysimused_ArrID
        massiivi_pikkus = arr_valesti_vastatud.Length
        valitud_indeks_ARRAY = Array.IndexOf(arr_valesti_vastatud, INT_Valesti_kysimuse_id.ToString)
        If valitud_indeks_ARRAY = -1 Then valitud_indeks_ARRAY = 0
        Application.DoEvents()
        If arr_valesti_vastatud.Length > 0 Then
            If valitud_indeks_ARRAY - 1 >= 0 Then
                INT_Valesti_kysimuse_id = arr_valesti_vastatud(valitud_indeks_ARRAY - 1)
            Else
                INT_Valesti_kysimuse_id = arr_valesti_vastatud(arr_valesti_vastatud.Length - 2)
            End If
        End If
        Valesti_n2itakysimust()
    End Sub

    ''' <summary>
    ''' Shows the reviewed question read-only, marking for each variant whether it was ticked and
    ''' whether it is correct. A variant counts as correct when its stored flag equals 1. The
    ''' markers are images from ROOT_BIN when all three files exist, and disabled checkboxes
    ''' otherwise.
    ''' </summary>
    Private Sub Valesti_n2itakysimust()
        Dim T_VALKYS As Integer = INT_Valesti_kysimuse_id
        Dim Vastatud_vastused As Integer()
        Dim Kysimus As LanlaTro.Kysimused.Kysimus = Kysimused(T_VALKYS)
        Dim On_vastatud As Boolean
        Dim Oigevalid As Array
        Dim Variandi_tekst As String() = CType(Kysimus.Kysimuse_vastusevariandid, String())
        Vastatud_vastused = Kysimused.KY_GKysimuse_vastatud_vastused(T_VALKYS)
        On_vastatud = Kysimused.KY_GKysimusele_vastatud(T_VALKYS)
        Oigevalid = Kysimused.KY_GKysimuse_oigedvaled(T_VALKYS)

        Dim Variandi_nr As Integer = 0
        Dim Rea_k6rgus As Integer = 0
        Dim Pikki_ridu, Rea_top, CHKCount As Integer
        Dim Pildifail As String = ""
        Pikki_ridu = 0
        Rea_top = 0
        CHKCount = 0
        Dim LBL_Selector As New Label
        Dim CHB_Selector As New CheckBox
        Dim CHB_Selector_oige As New CheckBox
        Dim PIC_Vale As New PictureBox
        Dim PIC_Oige As New PictureBox
        Dim Antud_m2rk As Boolean = False
        Dim Oige_m2rk As Boolean = False
        Dim MyImage_oige, MyImage_vale, MyImage_tyhi As Bitmap
        Dim Kaust_kust_piltlae As String
        Kaust_kust_piltlae = ROOT_BIN
        If T_VALKYS > -1 Then
            Label4.Text = Kysimus.Kysimuste_tekst
            Panel5.Controls.Clear()
            Dim TMPTXT_FROM_VARIANT As Object
            For Each TMPTXT_FROM_VARIANT In Variandi_tekst
                LBL_Selector = New Label
                Antud_m2rk = False
                Oige_m2rk = False
                ' A tick is shown only while the question is marked as answered and has saved
                ' ticks.
                If On_vastatud And (Not Vastatud_vastused Is Nothing) Then Antud_m2rk = CBool(IIf(Vastatud_vastused.Length > CHKCount, Vastatud_vastused(CHKCount), False))
                If (Not Oigevalid Is Nothing) Then Oige_m2rk = CBool(IIf(IIf(Oigevalid.Length > CHKCount, Oigevalid(CHKCount), 0) = 1, True, False))
                Variandi_nr = Variandi_nr + 1
                Rea_top = (Pikki_ridu * 24) + (Variandi_nr * 24) + (Variandi_nr * 7) - 35
                Rea_k6rgus = CInt(IIf(CStr(TMPTXT_FROM_VARIANT).Length > 60, 48, 24))
                If CStr(TMPTXT_FROM_VARIANT).Length > 60 Then Pikki_ridu += 1
                With LBL_Selector
                    .Height = Rea_k6rgus
                    .Width = 592
                    .BackColor = Color.White
                    .Top = Rea_top + 2
                    .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
                    .BorderStyle = BorderStyle.Fixed3D
                    .Text = TMPTXT_FROM_VARIANT
                End With
                ' All three marker images must exist. Otherwise every row falls back to the
                ' checkbox pair.
                If System.IO.File.Exists(ROOT_BIN & "vale.gif") AndAlso _
                System.IO.File.Exists(ROOT_BIN & "oige.gif") AndAlso _
                System.IO.File.Exists(ROOT_BIN & "tyhi.gif") Then


                    PIC_Oige = New PictureBox
                    PIC_Vale = New PictureBox
                    MyImage_oige = New Bitmap(Kaust_kust_piltlae & "oige.gif")
                    MyImage_vale = New Bitmap(Kaust_kust_piltlae & "vale.gif")
                    MyImage_tyhi = New Bitmap(Kaust_kust_piltlae & "tyhi.gif")
                    With PIC_Vale
                        .Top = Rea_top + 2
                        .Left = 608
                        .Width = 20
                        .Height = 20
                        ' The left column shows the ticked image for a given answer and the empty
                        ' image otherwise. The right column does the same for correct answers.
                        .Image = IIf(Antud_m2rk, MyImage_vale, MyImage_tyhi)
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .BorderStyle = BorderStyle.None
                        .Visible = True
                    End With
                    With PIC_Oige
                        .Top = Rea_top + 2
                        .Left = 658
                        .Width = 20
                        .Height = 20
                        .Image = IIf(Oige_m2rk, MyImage_oige, MyImage_tyhi)
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .BorderStyle = BorderStyle.None
                        .Visible = True
                    End With
                    Panel5.Controls.Add(PIC_Vale)
                    Panel5.Controls.Add(PIC_Oige)
                Else
                    CHB_Selector = New CheckBox
                    CHB_Selector_oige = New CheckBox
                    With CHB_Selector
                        .Top = Rea_top + 2
                        .Left = 608
                        .Tag = "Vastusevariant_" & Variandi_nr
                        .Checked = CBool(IIf(Kysimused.KY_GKysimusele_vastatud(T_VALKYS), Antud_m2rk, False))
                        .Enabled = False
                    End With
                    With CHB_Selector_oige
                        .Top = Rea_top + 2
                        .Left = 608 + 50
                        .Tag = "Vastusevariant_" & Variandi_nr
                        .Checked = Oige_m2rk
                        .Enabled = False
                    End With
                    Panel5.Controls.Add(CHB_Selector_oige)
                    Panel5.Controls.Add(CHB_Selector)
                End If
                Panel5.Controls.Add(LBL_Selector)
                Panel5.Height = Rea_top + Rea_k6rgus + 6
                CHKCount += 1


                If Not MyImage Is Nothing Then MyImage.Dispose()
                PictureBox1.Visible = False
                If Kysimus.Kysimuse_pilt.Length > 0 Then
                    Pildifail = ROOT_PIX & Kysimus.Kysimuse_pilt
                    If IO.File.Exists(Pildifail) Then

                        MyImage = New Bitmap(Pildifail)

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

#Region "Tagastab kasutaja info! - ACCESS ühendusotsingud + "
    ''' <summary>
    ''' Finds the data and picture folders, builds the connection string, checks the database and
    ''' the licence, and sets the window title. It sets the icon if present and reads optional
    ''' folder settings from testconf.inf in ROOT_BIN. Every failure shows a coded message and ends
    ''' the program.
    ''' </summary>
    Private Sub Get_ACCESS()
        'ALUSTAMINE======================================================================================================================================
        Dim aACC_CONN As System.Data.OleDb.OleDbConnection
        Dim oDA As New System.Data.OleDb.OleDbDataAdapter, DPATH As String, DBPATH As String, BINPATH As String, PICSPATH As String, DBFILE As String, CONFFILE As String
        Dim is_conf_file As Boolean
        Dim oDS As New System.Data.DataSet()
        DPATH = ROOT
        DBPATH = ROOT_DB
        BINPATH = ROOT_BIN
        PICSPATH = ROOT_PIX
        DBFILE = "andmed.mdb"
        CONFFILE = "testconf.inf"
        Dim textLine As String = "", readLine As String = "", SETING_DBP As String = "TESTS_Database_Directory", SETING_PICSP As String = "TESTS_Pictures_Directory"
        Dim gotDBP, gotpicsp As Boolean
        Dim arr_ReadLine As String()
        is_conf_file = False
        gotDBP = False
        gotpicsp = False
        Dim LitsentsiNimi As String = ""
        If IO.File.Exists(BINPATH & "ikoon.ico") Then Me.Icon = New Icon(BINPATH & "ikoon.ico")
        If IO.Directory.Exists(BINPATH) Then
            If IO.File.Exists(BINPATH & CONFFILE) Then
                Dim sReadr As IO.StreamReader
                sReadr = IO.File.OpenText(BINPATH & CONFFILE)
                ' The file's first line is consumed here and never parsed, so settings start on
                ' the second line.
                textLine = sReadr.ReadLine
                While Not textLine Is Nothing
                    textLine = sReadr.ReadLine()
                    ' At end of file the missing line is replaced by a single space. That space
                    ' passes the length and # checks, has no "=", and is ignored before the loop
                    ' ends.
                    readLine = IIf(textLine Is Nothing, " ", textLine)
                    If readLine.Length > 0 Then
                        ' Blank lines fail the length check and lines starting with # are skipped
                        ' as comments.
                        If readLine.Substring(0, 1) <> "#" Then
                            ' A setting needs exactly one "=". For example,
                            ' "TESTS_Database_Directory = D:/Data" sets DBPATH to "D:/Data/",
                            ' while a value that holds another "=" splits into three parts and is
                            ' ignored.
                            arr_ReadLine = readLine.Split("="c)
                            If arr_ReadLine.Length = 2 Then
                                is_conf_file = True
                                If Object.Equals(arr_ReadLine(0).ToString.Trim, SETING_DBP) Then
                                    DBPATH = arr_ReadLine(1).ToString.Trim & "/"
                                    gotDBP = True
                                End If

                                If Object.Equals(arr_ReadLine(0).ToString.Trim, SETING_PICSP) Then
                                    PICSPATH = arr_ReadLine(1).ToString.Trim & "/"
                                    gotpicsp = True
                                End If
                            End If
                        End If
                    End If
                End While
                sReadr.Close()

                ' Once any key=value line is present, both folder settings are required, otherwise
                ' the program ends.
                If is_conf_file Then
                    If Not gotDBP Or Not gotpicsp Then
                        MsgBox(Dict.Str("GETA_01") & vbCrLf & "Errnum: GETA_01", MsgBoxStyle.Critical, Dict.Str("Viga")) 'VIGA: konfi asukoha määramine
                        End
                    End If
                End If

            End If
        End If

        ' The shared paths are updated even when no config file was read, in which case they keep
        ' their defaults.
        ROOT_DB = DBPATH
        ROOT_PIX = PICSPATH

        If IO.Directory.Exists(DBPATH) Then
            If IO.File.Exists(DBPATH & DBFILE) Then
                JETACCESS = "provider=Microsoft.Jet.OLEDB.4.0;data source=" & DBPATH & "/" & DBFILE & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
            Else
                ' GETA_02 is shown when the folder came from the config file, and GETA_03 when the
                ' defaults were used.
                If is_conf_file Then
                    MsgBox(Dict.Str("GETA_02") & vbCrLf & "Errnum: GETA_02", MsgBoxStyle.Critical, Dict.Str("Viga")) 'VIGA: andmebaasi pole, conffaili positiivne
                Else
                    MsgBox(Dict.Str("GETA_03") & vbCrLf & "Errnum: GETA_03", MsgBoxStyle.Critical, Dict.Str("Viga")) 'VIGA: andmebaasi pole, konffaili negatiivne
                End If
                End
            End If
        Else
            If is_conf_file Then
                MsgBox(Dict.Str("GETA_02") & vbCrLf & "Errnum: GETA_04", MsgBoxStyle.Critical, Dict.Str("Viga")) 'VIGA: andmebaasi pole, conffaili positiivne
            Else
                MsgBox(Dict.Str("GETA_03") & vbCrLf & "Errnum: GETA_05", MsgBoxStyle.Critical, Dict.Str("Viga")) 'VIGA: andmebaasi pole, konffaili negatiivne
            End If
            End
        End If


        'Kasutaja nime pärimine....
        Try
            ' Opens the database for the first time. If the Admin table cannot be read, the
            ' program ends.
            aACC_CONN = New System.Data.OleDb.OleDbConnection(JETACCESS)
            aACC_CONN.Open()
            oDA = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM Admin", aACC_CONN)
            oDA.Fill(oDS)
            aACC_CONN.Close()
        Catch err As Exception
            MsgBox(Dict.Str("GETA_06") & vbCrLf & "Errnum: GETA_06", MsgBoxStyle.Critical, Dict.Str("Viga"))
            End
        Finally
            If Not aACC_CONN.State = ConnectionState.Closed Then
                aACC_CONN.Close()
            End If
            If Not aACC_CONN Is Nothing Then aACC_CONN = Nothing
            If Not oDA Is Nothing Then oDA = Nothing
        End Try

        If oDS.Tables.Count > 0 Then
            For Each rivi As System.Data.DataRow In oDS.Tables(0).Rows
                ' Each row's Litsents value is checked in turn, and the last row's result is kept.
                LitsentsiNimi = Licence.Autoriseeri(rivi("Litsents").ToString).ToString
            Next
            ' An empty result from Autoriseeri means no valid licence, and the program ends.
            If Object.Equals(LitsentsiNimi, "") Then
                MsgBox(Dict.Str("GETA_07"), 16, Dict.Str("LITSENSEERIMATA PROGRAMM"))
                End
            Else
                Me.Text = (Dict.Str("Liiklustestid: ")) & " " & LitsentsiNimi
            End If
        End If
    End Sub
#End Region

#Region "Kui vaja uuesti alusta"
    ''' <summary>
    ''' Clears the screen and the question buttons and restores the controls used by a normal test.
    ''' It then runs GOGOGO again for a new person.
    ''' </summary>
    Public Sub Uueleringile()
        Dim L2bimisi As Integer = 0
        Dim tmp_kontrol As Control
        If Not (PictureBox1.Image Is Nothing) Then PictureBox1.Image = Nothing
        Label4.Text = ""
        Panel5.Controls.Clear()
        L2bimisi = 0
        ' The scan over Panel3 runs 101 times, for L2bimisi 0 through 100, with DoEvents after
        ' each pass. A question button still present in a later pass is disposed then.
        Do
            For Each tmp_kontrol In Panel3.Controls
                If TypeOf tmp_kontrol Is Button AndAlso tmp_kontrol.Name.ToString.Substring(0, 4) = "BUT_" Then
                    If Not (tmp_kontrol Is Nothing) Then tmp_kontrol.Dispose()
                End If
            Next
            Application.DoEvents()
            L2bimisi += 1
        Loop Until L2bimisi > 100
        StatusBarPanel1.Text = ""
        StatusBarPanel2.Text = ""
        TextBox1.Text = ""
        Osuti.Width = 1
        ' A review cleared Panel3 and hid Button1: Label3, Button2 and Button1 come back, and the
        ' review buttons go.
        Panel3.Controls.AddRange({Button2, Label3})
        Button1.Visible = True
        Loetelusse.Dispose()
        Edasi.Dispose()
        Tagasi.Dispose()
        ' GOGOGO resets the shared test objects and shows the identification dialog again.
        GOGOGO()
    End Sub


#End Region

End Class
