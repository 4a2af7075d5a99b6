' Exports questions with their answer options, and optionally groups and tickets, from a
' password-protected Access database over OleDb into an indented XML file that the user picks. On
' load, Get_ACCESS must run first because it resolves the data and picture folders from an
' optional config file, rebuilds JETACCESS and ends the program if the database cannot be reached.
' init then reads the Admin row for the language, the unlock password and the stored licence,
' while Panel1 covers the form until the password is entered. Button1 checks the licence key
' through licgen, which also sets LIC for the file header. It then runs up to three joined queries
' and turns each flat, ordered result into nested elements by watching for a change of the parent
' ID.
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml

Public Class Form1
    ''' <summary>
    ''' Every user-facing text goes through DICT.get_str. Dict_lang is set to "est" on load and may
    ''' be replaced by the Admin row's Lang in init.
    ''' </summary>
    Dim DICT As New Dictionary
    ''' <summary>
    ''' Unlock password compared in Button2_Click; init fills it from the Admin row.
    ''' </summary>
    Dim PSS As String = ""
    ''' <summary>
    ''' Folder roots. ROOT_DB and ROOT_PIX are replaced by Get_ACCESS with the folders it resolves,
    ''' and picture file names from the database are appended to ROOT_PIX.
    ''' </summary>
    Public ROOT As String = Application.StartupPath & "\"
    Public ROOT_DB As String = ROOT & "Andmed\"
    Public ROOT_PIX As String = ROOT & "Pildid\"
    Public ROOT_BIN As String = ROOT & "Bin\"
    Private CYROLIX_LIC As String = "DEW3A-6DUE6-FMXZF-4LZHR"
    ''' <summary>
    ''' Default connection string. Get_ACCESS rebuilds it from the resolved data folder before any
    ''' query runs.
    ''' </summary>
    Public JETACCESS As String = "provider=Microsoft.Jet.OLEDB.4.0;data source=" & ROOT_DB & "andmed.mdb;Jet OLEDB:Database Password=DB_PASSWORD;"
    ''' <summary>
    ''' Holds the per-language checkboxes created in Form1_Load; Button1_Click reads their Checked
    ''' state and Name.
    ''' </summary>
    Dim Checkid As New ArrayList
    ''' <summary>
    ''' Set by licgen to a Base64 MD5 hash derived from the entered key and written into the
    ''' litsents element of the export.
    ''' </summary>
    Dim LIC As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Order matters: Get_ACCESS may change JETACCESS or end the program, so it runs before init
    ''' and before the language query below.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Checkcount As Integer

        Dim Ikoon As String = ROOT_BIN & "\ikoon.ico"
        If File.Exists(Ikoon) Then
            Me.Icon = New Icon(Ikoon)
        End If
        ' Set before Get_ACCESS so its error messages can already be translated; init may override
        ' it.
        DICT.Dict_lang = "est"
        Get_ACCESS()
        init()
        Panel1.BringToFront()
        ' Three rows, matched by Label3: question, group and ticket counts, which Button1_Click
        ' updates during export.
        Label2.Text = DICT.get_str("Küsimusi") & vbCrLf & DICT.get_str("Gruppe") & vbCrLf & DICT.get_str("Pileteid")
        Label3.Text = "-" & vbCrLf & "-" & vbCrLf & "-"
        Label4.Text = DICT.get_str("Staatus:") & vbCrLf & DICT.get_str("Ootel")
        ' Builds datatable with language list
        Dim Myconnect As New OleDbConnection(JETACCESS)
        Dim Mydataset As New DataSet
        Dim Mydataadapter As New OleDbDataAdapter
        Dim LangCheckbox As New CheckBox

        Try
            Myconnect.Open()
            ' Returns one row per language with its question count, so each language gets one
            ' checkbox.
            Mydataadapter = New OleDbDataAdapter("SELECT Count(Kysimused.ID) AS kokku, Kysimused.Lang FROM(Kysimused) GROUP BY Kysimused.Lang", Myconnect)
            Mydataadapter.Fill(Mydataset)
            Myconnect.Close()

            If Mydataset.Tables.Count > 0 Then
                Dim dRow As DataRow
                For Each dRow In Mydataset.Tables(0).Rows
                    LangCheckbox = New CheckBox
                    With LangCheckbox
                        .Text = DICT.get_str("Küsimused") & " " & dRow.Item("lang") & " (" & dRow.Item("kokku") & ")"
                        .Width = 270
                        ' The language code follows a four-character prefix; Button1_Click
                        ' recovers it with Substring(4). For example, a Lang of "rus" gives the
                        ' name "chk_rus", which yields "rus" again.
                        .Name = "chk_" & dRow.Item("lang")
                        ' Checkboxes are stacked 30 pixels apart, so the third one (Checkcount 2)
                        ' sits at y = 15 + 60 = 75.
                        .Location = New Point(5, 15 + (Checkcount * 30))
                    End With

                    Checkid.Add(LangCheckbox)

                    Checkcount += 1
                    GroupBox1.Controls.Add(LangCheckbox)

                Next
            End If
        Catch ex As Exception
            MsgBox(DICT.get_str("Kahjuks tekkis viga andmebaasiga suhtlemisel!") & vbCrLf & ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
        Finally
            ' Parsed as (State = Closed) = False, so the connection is closed only when it is not
            ' already closed.
            If Myconnect.State = ConnectionState.Closed = False Then Myconnect.Close()
            If Myconnect Is Nothing = False Then Myconnect = Nothing
            If Mydataadapter Is Nothing = False Then Mydataadapter = Nothing
        End Try
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Runs the export. It validates the licence and the language choice, then writes the header,
    ''' the questions, the groups if CheckBox1 is checked and the tickets if CheckBox2 is checked,
    ''' all into one XML document.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim mySaveFileDialog As New SaveFileDialog
        Dim Myconnect As New OleDbConnection(JETACCESS)
        Dim Mydataset As New DataSet
        Dim Mydataadapter As New OleDbDataAdapter
        Dim Kohat2itjad As String = ""
        Dim Keeled As New List(Of String)
        Dim okcheck As Boolean = False
        Dim EelmineID As String = ""
        Dim KOK As Integer = 0
        Dim Grupid As Integer = 0
        Dim Piletid As Integer = 0
        ' licgen runs on every click and refreshes LIC when the key is valid, even if the export
        ' stops later.
        Dim LicOK As Boolean = licgen()
        Dim chk As CheckBox
        Dim dRow As DataRow
        Dim mWriter As XmlTextWriter
        ' Builds one "?" placeholder per checked language and, in the same order, the list of
        ' codes bound to them; OleDb matches parameters by position. Two checked languages give
        ' "?,?".
        For Each chk In Checkid
            If chk.Checked = True Then
                okcheck = True
                Kohat2itjad = Kohat2itjad & IIf(Kohat2itjad.Length > 0, ",?", "?")
                ' Strips the four-character prefix added in Form1_Load to leave the language code.
                Keeled.Add(chk.Name.Substring(4, chk.Name.Length - 4))
            End If
        Next
        If LicOK = False Then
            MsgBox(DICT.get_str("Te ei ole litsentsi sisestanud või see on vigane!"), MsgBoxStyle.Information + MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
        Else
            If okcheck = False Then
                MsgBox(DICT.get_str("Te ei ole valinud midagi eksportimiseks!"), MsgBoxStyle.Information + MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
            Else

                mySaveFileDialog.Filter = "Melronex Data Pack (*.ddp)|*.ddp|Kõik failid (*.*)|*.*"
                mySaveFileDialog.FilterIndex = 1
                mySaveFileDialog.RestoreDirectory = True
                If mySaveFileDialog.ShowDialog() = DialogResult.OK Then


                    ' Processes pending messages so the form repaints after the dialog closes,
                    ' before the status text changes.
                    Application.DoEvents()
                    Label4.Text = DICT.get_str("Staatus:") & vbCrLf & DICT.get_str("Töötab")

                    Me.Cursor = Cursors.WaitCursor
                    Try

                        ' A Nothing encoding makes the writer use UTF-8 and omit the encoding
                        ' attribute from the declaration.
                        mWriter = New XmlTextWriter(mySaveFileDialog.OpenFile(), Nothing)


                        With mWriter
                            .Formatting = Formatting.Indented
                            ' True writes standalone="yes" into the XML declaration.
                            .WriteStartDocument(True)
                            .WriteComment("Melronex Data Pack [Liiklustestid 1.0]")
                            .WriteStartElement("Melronex_Data_Pack")


                            .WriteStartElement("litsents")
                            .WriteString(LIC)
                            .WriteEndElement()
                        End With


                        ' kysimused namespace

                        Myconnect.Open()
                        ' The LEFT JOIN yields one row per answer option, and a question with no
                        ' options still yields one row with null option columns. Sorting by Lang
                        ' and then ID keeps each question's rows together, which the ID-change
                        ' grouping below relies on.
                        Mydataadapter = New OleDbDataAdapter("SELECT Kysimused.ID AS KID,* FROM (Kysimused) LEFT JOIN Vastusevariandid ON Kysimused.ID=Vastusevariandid.Kysimuse_ID WHERE Kysimused.Lang IN (" & Kohat2itjad & ") ORDER BY Kysimused.Lang,Kysimused.ID", Myconnect)
                        For Each Keel As String In Keeled
                            ' Parameters are added in the same order as the placeholders in
                            ' Kohat2itjad.
                            Mydataadapter.SelectCommand.Parameters.AddWithValue("?", Keel)
                        Next
                        Mydataadapter.Fill(Mydataset)
                        Myconnect.Close()

                        If Mydataset.Tables.Count > 0 Then
                            mWriter.WriteStartElement("kysimused", Nothing)

                            For Each dRow In Mydataset.Tables(0).Rows
                                ' A new KID starts a new kysimus element. EelmineID is "" only
                                ' before the first question, so the previous element is closed on
                                ' every change except the first.
                                If Object.Equals(EelmineID, dRow.Item("KID").ToString) = False Then
                                    If Object.Equals(EelmineID, "") = False Then
                                        mWriter.WriteEndElement()
                                    End If
                                    With mWriter
                                        .WriteStartElement("kysimus", Nothing)


                                        .WriteStartAttribute("ID", Nothing)
                                        .WriteString(dRow.Item("KID"))
                                        .WriteEndAttribute()

                                        .WriteStartAttribute("nimi", Nothing)
                                        .WriteString(dRow.Item("Nimi"))
                                        .WriteEndAttribute()

                                        .WriteStartAttribute("kys1", Nothing)
                                        .WriteString(dRow.Item("Kysimus"))
                                        .WriteEndAttribute()

                                        .WriteStartAttribute("kys2", Nothing)
                                        ' ToString turns a database null into an empty string, so
                                        ' a missing value writes an empty attribute.
                                        .WriteString(dRow.Item("Kysimus_add").ToString)
                                        .WriteEndAttribute()

                                        .WriteStartAttribute("lang", Nothing)
                                        .WriteString(dRow.Item("Lang"))
                                        .WriteEndAttribute()

                                    End With
                                    ' A pilt element is always written. It stays empty when the
                                    ' row has no picture name or the file is absent, and otherwise
                                    ' holds the Base64 content from GetFile.
                                    Dim Pildi_sisu As String = ""
                                    If Object.Equals(dRow.Item("Pilt").ToString, "") = False Then
                                        If File.Exists(ROOT_PIX & dRow.Item("Pilt").ToString) Then
                                            Pildi_sisu = GetFile(ROOT_PIX & dRow.Item("Pilt").ToString)
                                            Application.DoEvents()
                                        End If
                                    End If

                                    With mWriter
                                        .WriteStartElement("pilt", Nothing)
                                        .WriteString(Pildi_sisu)
                                        .WriteEndElement()
                                    End With

                                    ' Counts questions, not rows, because it runs only when a new
                                    ' KID starts.
                                    KOK += 1
                                    EelmineID = dRow.Item("KID").ToString
                                    Label3.Text = KOK.ToString & vbCrLf & Grupid.ToString & vbCrLf & Piletid.ToString
                                    Application.DoEvents()
                                End If
                                With mWriter

                                    ' One vv element per joined row. For a question without
                                    ' options the null columns become empty strings, so one vv
                                    ' with empty attributes is still written.
                                    .WriteStartElement("vv", Nothing)

                                    .WriteStartAttribute("tekst", Nothing)
                                    .WriteString(dRow.Item("Vastusevariant").ToString)
                                    .WriteEndAttribute()

                                    .WriteStartAttribute("ov", Nothing)
                                    .WriteString(dRow.Item("Oigevale").ToString)
                                    .WriteEndAttribute()

                                    .WriteEndElement()
                                End With
                            Next
                            ' Closes the last kysimus only if at least one row was processed, then
                            ' closes kysimused.
                            If Object.Equals(EelmineID, "") = False Then mWriter.WriteEndElement()
                            mWriter.WriteEndElement()
                        End If

                        ' grupid namespace
                        If CheckBox1.Checked = True Then
                            ' Clear drops the question rows so Tables(0) holds only group rows
                            ' after the next Fill.
                            Mydataset.Clear()
                            ' Reset so the first group does not close an element that belongs to
                            ' the previous section.
                            EelmineID = ""

                            Myconnect.Open()
                            ' One row per linked question; a group with no linked questions gives
                            ' one row with a null Kysimuse_ID.
                            Mydataadapter = New OleDbDataAdapter("SELECT Grupid.ID AS GID,* FROM (Grupid) LEFT JOIN Grupi_kysimused ON Grupid.ID=Grupi_kysimused.Grupi_ID WHERE Grupid.Lang IN (" & Kohat2itjad & ") ORDER BY Grupid.Lang,Grupid.ID", Myconnect)
                            For Each Keel As String In Keeled
                                Mydataadapter.SelectCommand.Parameters.AddWithValue("?", Keel)
                            Next
                            Mydataadapter.Fill(Mydataset)
                            Myconnect.Close()

                            If Mydataset.Tables.Count > 0 Then

                                mWriter.WriteStartElement("grupid", Nothing)

                                For Each dRow In Mydataset.Tables(0).Rows
                                    If Object.Equals(EelmineID, dRow.Item("GID").ToString) = False Then
                                        If Object.Equals(EelmineID, "") = False Then mWriter.WriteEndElement()

                                        With mWriter
                                            .WriteStartElement("grupp", Nothing)


                                            .WriteStartAttribute("ID", Nothing)
                                            .WriteString(dRow.Item("GID"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("nimi", Nothing)
                                            .WriteString(dRow.Item("Grupi_nimi"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("seletus", Nothing)
                                            .WriteString(dRow.Item("Seletus"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("lang", Nothing)
                                            .WriteString(dRow.Item("Lang"))
                                            .WriteEndAttribute()

                                        End With

                                        Grupid += 1
                                        EelmineID = dRow.Item("GID").ToString
                                        Label3.Text = KOK.ToString & vbCrLf & Grupid.ToString & vbCrLf & Piletid.ToString
                                        Application.DoEvents()
                                    End If
                                    With mWriter
                                        ' One kid element per joined row, empty for a group
                                        ' without questions.
                                        .WriteStartElement("kid", Nothing)
                                        .WriteString(dRow.Item("Kysimuse_ID").ToString)
                                        .WriteEndElement()
                                    End With
                                Next
                                If Object.Equals(EelmineID, "") = False Then mWriter.WriteEndElement()
                                mWriter.WriteEndElement()
                            End If
                        End If

                        If CheckBox2.Checked = True Then

                            ' Reset for the same reason as in the groups section, so the first
                            ' ticket does not close a foreign element.
                            EelmineID = ""
                            Mydataset.Clear()
                            Myconnect.Open()
                            ' Both tables have a Kysimusi column, so aliases separate the ticket's
                            ' own count (PKysimusi) from the per-group setting (GKysimusi).
                            Mydataadapter = New OleDbDataAdapter("SELECT Piletid.ID AS PID,Piletid.Kysimusi AS PKysimusi,Pileti_seaded.Kysimusi AS GKysimusi,* FROM (Piletid) LEFT JOIN Pileti_seaded ON Piletid.ID=Pileti_seaded.Pileti_ID WHERE Piletid.Lang IN (" & Kohat2itjad & ") ORDER BY Piletid.Lang,Piletid.ID", Myconnect)
                            For Each Keel As String In Keeled
                                Mydataadapter.SelectCommand.Parameters.AddWithValue("?", Keel)
                            Next
                            Mydataadapter.Fill(Mydataset)
                            Myconnect.Close()


                            If Mydataset.Tables.Count > 0 Then
                                mWriter.WriteStartElement("piletid", Nothing)

                                For Each dRow In Mydataset.Tables(0).Rows
                                    If Object.Equals(EelmineID, dRow.Item("PID").ToString) = False Then
                                        If Object.Equals(EelmineID, "") = False Then mWriter.WriteEndElement()

                                        With mWriter
                                            .WriteStartElement("pilet", Nothing)


                                            .WriteStartAttribute("ID", Nothing)
                                            .WriteString(dRow.Item("PID"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("nimi", Nothing)
                                            .WriteString(dRow.Item("Pileti_nimi"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("kirjeldus", Nothing)
                                            .WriteString(dRow.Item("Pileti_kirjeldus"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("kysimusi", Nothing)
                                            .WriteString(dRow.Item("PKysimusi"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("vigu", Nothing)
                                            .WriteString(dRow.Item("Vigu_v6ib_olla"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("aega", Nothing)
                                            .WriteString(dRow.Item("Aega_minutites"))
                                            .WriteEndAttribute()

                                            .WriteStartAttribute("lang", Nothing)
                                            .WriteString(dRow.Item("Lang"))
                                            .WriteEndAttribute()



                                        End With

                                        Piletid += 1
                                        EelmineID = dRow.Item("PID").ToString
                                        Label3.Text = KOK.ToString & vbCrLf & Grupid.ToString & vbCrLf & Piletid.ToString
                                        Application.DoEvents()
                                    End If
                                    With mWriter
                                        ' One gid element per settings row, giving the group ID
                                        ' and how many of its questions the ticket takes; both are
                                        ' empty when the ticket has no settings rows.
                                        .WriteStartElement("gid", Nothing)


                                        .WriteStartAttribute("ID", Nothing)
                                        .WriteString(dRow.Item("Grupi_ID").ToString)
                                        .WriteEndAttribute()


                                        .WriteStartAttribute("kysimusi", Nothing)
                                        .WriteString(dRow.Item("GKysimusi").ToString)
                                        .WriteEndAttribute()

                                        .WriteEndElement()
                                    End With
                                Next
                                If Object.Equals(EelmineID, "") = False Then mWriter.WriteEndElement()
                                mWriter.WriteEndElement()
                            End If
                        End If


                        With mWriter

                            ' Closes the Melronex_Data_Pack root element. Close also closes the
                            ' stream returned by OpenFile.
                            .WriteEndElement()
                            .Flush()
                            .Close()
                        End With

                    Catch ex As Exception
                        ' Releases the unfinished file without completing its elements.
                        If mWriter Is Nothing = False Then mWriter.BaseStream.Close()
                        MsgBox(DICT.get_str("Kahjuks tekkis viga andmebaasiga suhtlemisel!") & vbCrLf & ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
                    Finally
                        Me.Cursor = Cursors.Default
                        ' Reached after an exception thrown mid-query, when the connection may
                        ' still be open.
                        If Myconnect.State = ConnectionState.Open Then Myconnect.Close()
                        If Myconnect Is Nothing = False Then Myconnect = Nothing
                        If Mydataset Is Nothing = False Then Mydataset = Nothing
                    End Try

                    Me.Cursor = Cursors.Default
                End If
                ' Runs whether the save dialog was confirmed or cancelled, so the status always
                ' returns to waiting.
                Label4.Text = DICT.get_str("Staatus:") & vbCrLf & DICT.get_str("Ootel")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file and returns it as Base64. Any failure, including a file too large for
    ''' CInt, returns an empty string, so the pilt element is left empty.
    ''' </summary>
    Private Function GetFile(ByVal inputFileName As String) As String
        ' Load file to memory
        Dim fileOut As String = ""
        Try
            Dim myByte() As Byte
            Dim read As Long
            Dim myFileStream As New FileStream(inputFileName, FileMode.Open, FileAccess.Read)
            ' ReDim gives an upper bound of Length, one element more than the file size. Only the
            ' read count is encoded, so a 10-byte file gives an 11-byte buffer but Base64 of 10
            ' bytes.
            ReDim myByte(CInt(myFileStream.Length))
            read = myFileStream.Read(myByte, 0, CInt(myFileStream.Length))
            myFileStream.Close()
            fileOut = System.Convert.ToBase64String(myByte, 0, CInt(read))
        Catch e As Exception
            Return fileOut
        End Try
        Return fileOut
    End Function

    Private Function licgen() As Boolean
        Dim Licoke As Boolean = False
        Dim ByteSourceText As New UTF8Encoding
        Dim Md5 As New MD5CryptoServiceProvider
        ' The key must be exactly as long as CYROLIX_LIC: four parts of five characters joined by
        ' three dashes, 4*5+3 = 23 characters. The first part must also match a fixed value.
        If TextBox1.Text.Length = CYROLIX_LIC.Length Then
            ' With the total length fixed at 23, four parts of five characters use exactly 20
            ' characters plus the three dashes, so the checks below pin down the whole shape.
            Dim Licokeparts() As String = TextBox1.Text.Split("-"c)
            If Licokeparts.Length = 4 Then
                Licoke = True
                For i As Integer = 0 To Licokeparts.Length - 1
                    If i = 0 AndAlso Licokeparts(i) <> "DEW3A" Then Licoke = False
                    If Not Licokeparts(i).Length = 5 Then Licoke = False
                Next
            End If
        End If
        ' Each character's code is raised by 3 and prepended, which also reverses the order: "AB"
        ' becomes "ED". The UTF-8 bytes of that string are then hashed with MD5, and the 16-byte
        ' hash is stored as a 24-character Base64 string.
        If Licoke = True Then
            LIC = ""
            For i As Integer = 0 To TextBox1.Text.Length - 1
                LIC = Chr(Asc(TextBox1.Text.Substring(i, 1)) + 3) & LIC
            Next
            LIC = System.Convert.ToBase64String(Md5.ComputeHash(ByteSourceText.GetBytes(LIC)))

        End If
        ' LIC is changed only for a valid key; an invalid key leaves its previous value.
        Return Licoke
    End Function

    ''' <summary>
    ''' Tickets depend on groups, so checking CheckBox2 also checks CheckBox1. Together with the
    ''' handler below, this keeps CheckBox2 checked only while CheckBox1 is checked.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then CheckBox1.Checked = True
    End Sub

    ''' <summary>
    ''' Unchecking groups also unchecks tickets, the other half of the same rule.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = False Then CheckBox2.Checked = False
    End Sub

#Region "SCREENSAVER - LOCK"

    ''' <summary>
    ''' Panel1 was brought to the front on load and covers the form; disposing it on a matching
    ''' password reveals the export controls.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If TextBox2.Text = PSS Then
            Me.Panel1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Loads settings from the Admin row with ID 1: the interface language, the unlock password and
    ''' the stored licence.
    ''' </summary>
    Private Sub init()
        ' Hae salasõna
        Dim Myconnect As New OleDbConnection(JETACCESS)
        Dim Mydataset As New DataSet
        Dim Mydataadapter As New OleDbDataAdapter
        PSS = "admin"
        Try
            Myconnect.Open()
            Mydataadapter = New OleDbDataAdapter("SELECT * FROM Admin WHERE ID=1", Myconnect)
            Mydataadapter.Fill(Mydataset)
            Myconnect.Close()
            If Mydataset.Tables.Count > 0 Then
                Dim dRow As DataRow
                For Each dRow In Mydataset.Tables(0).Rows
                    ' An empty Lang keeps the current language; it is set before reLabeling so the
                    ' labels use it.
                    If Not dRow.Item("Lang").ToString = "" Then DICT.Dict_lang = dRow.Item("Lang")
                    PSS = dRow.Item("Pass")
                    ' With no stored licence, the unlock controls are disabled, the user is told
                    ' and the form is closed.
                    If dRow.Item("Litsents").ToString = "" Then
                        Label5.Text = DICT.get_str("GETA_07")
                        TextBox2.Enabled = False
                        Button2.Enabled = False
                        MsgBox(DICT.get_str("GETA_07"), MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, DICT.get_str("Viga"))
                        Me.Close()
                    End If
                    ' The stored licence is shown read-only. It becomes editable only when it
                    ' equals CYROLIX_LIC.
                    TextBox1.Enabled = False
                    TextBox1.Text = dRow.Item("Litsents").ToString
                    If dRow.Item("Litsents").ToString = CYROLIX_LIC Then
                        TextBox1.Enabled = True
                    End If

                Next
                ' Called after the loop so the labels use the final language from the Admin row.
                reLabeling()
            End If

        Catch ex As Exception
            MsgBox(DICT.get_str("Kahjuks tekkis viga andmebaasiga suhtlemisel!") & vbCrLf & ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
        Finally
            If Myconnect.State = ConnectionState.Open Then Myconnect.Close()
            If Myconnect Is Nothing = False Then Myconnect = Nothing
            If Mydataset Is Nothing = False Then Mydataset = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Applies translated texts to the form's controls and clears the password box.
    ''' </summary>
    Private Sub reLabeling()
        Label5.Text = DICT.get_str("Salasõna")
        Button2.Text = DICT.get_str("Alusta")
        Me.Text = DICT.get_str("Andmete eksport")
        GroupBox1.Text = DICT.get_str("Ekspordi valikud")
        GroupBox2.Text = DICT.get_str("Lisavalikud")
        GroupBox3.Text = DICT.get_str("Salvestusvalikud")
        GroupBox4.Text = DICT.get_str("Ekspordi tulemus")
        CheckBox1.Text = DICT.get_str("Ekspordi seotud grupid")
        CheckBox2.Text = DICT.get_str("Ekspordi seotud piletid")
        Label1.Text = DICT.get_str("Litsents")
        Button1.Text = DICT.get_str("Ekspordi andmed")
        Me.Text = DICT.get_str("Andmete eksport")
        Label5.Text = DICT.get_str("Salasõna")
        Button2.Text = DICT.get_str("Alusta")
        TextBox2.Text = ""
    End Sub

    ''' <summary>
    ''' Resolves the data and picture folders, either the defaults under the startup path or the
    ''' ones set in a config file in the Bin folder. It then builds JETACCESS and test-reads the
    ''' Admin table. Every failure shows a coded message and ends the program with End, so later
    ''' code can rely on a reachable database.
    ''' </summary>
    Private Sub Get_ACCESS()

        Dim Myconnect As New OleDbConnection(JETACCESS)
        Dim Mydataadapter As New OleDbDataAdapter
        Dim Mydataset As New DataSet


        ' Kui p2ringud muutuvad, siis muutmuutujad 
        '---------------------------------------------------
        Dim AndmeKaust As String = ROOT_DB
        Dim BinKaust As String = ROOT_BIN
        Dim PildiKaust As String = ROOT_PIX
        Dim AndmeFail As String = "andmed.mdb"
        Dim KonfFail As String = "testconf.inf"
        Dim TESTS_Database_Directory As String = "TESTS_Database_Directory"
        Dim TESTS_Pictures_Directory As String = "TESTS_Pictures_Directory"
        '---------------------------------------------------

        Dim RL As String = ""
        Dim conval As String = ""
        Dim KonfOlemas As Boolean = False
        Dim DBOK As Boolean = False
        Dim PixOK As Boolean = False


        ' Sets the form icon from the Bin folder when the file exists.
        If File.Exists(BinKaust & "ikoon.ico") Then Me.Icon = New Icon(BinKaust & "ikoon.ico")
        If IO.Directory.Exists(BinKaust) = True Then
            If File.Exists(BinKaust & KonfFail) Then
                Dim myFile As System.IO.StreamReader
                myFile = File.OpenText(BinKaust & KonfFail)
                ' The first line is consumed before the loop, so parsing starts with the second
                ' line. At end of file conval becomes a single space, which does not split into
                ' two parts.
                RL = myFile.ReadLine
                While Not RL Is Nothing
                    RL = myFile.ReadLine
                    conval = IIf(RL Is Nothing, " ", RL)
                    ' Lines starting with "#" are skipped; others must be key=value.
                    If conval.Length > 0 AndAlso Not conval.Substring(0, 1) = "#" Then
                        Dim Data() As String = conval.Split("="c)
                        ' Exactly one "=" is required; a line with more or none is ignored and
                        ' does not mark the config as present.
                        If Data.Length = 2 Then
                            KonfOlemas = True
                            If Object.Equals(Data(0).ToString.Trim, TESTS_Database_Directory) Then
                                ' A backslash is appended to the trimmed value, so a value that
                                ' already ends in one gets two.
                                AndmeKaust = Data(1).ToString.Trim & "\"
                                DBOK = True
                            End If
                            If Object.Equals(Data(0).ToString.Trim, TESTS_Pictures_Directory) Then
                                PildiKaust = Data(1).ToString.Trim & "\"
                                PixOK = True
                            End If
                        End If
                    End If
                End While
                myFile.Close()
                If KonfOlemas = True Then
                    ' Once any valid key=value line exists, both folder keys are required;
                    ' otherwise the program ends with GETA_01.
                    If DBOK = False Or PixOK = False Then
                        MsgBox(DICT.get_str("GETA_01") & BinKaust & KonfFail & vbCrLf & "Errnum: GETA_01", MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
                        End
                    End If
                End If
            End If
        End If

        ' Updated even when no config was read, so they then hold the defaults.
        ROOT_DB = AndmeKaust
        ROOT_PIX = PildiKaust
        If IO.Directory.Exists(AndmeKaust) = True Then
            If File.Exists(AndmeKaust & AndmeFail) Then
                JETACCESS = "provider=Microsoft.Jet.OLEDB.4.0;data source=" & AndmeKaust & "\" & AndmeFail & ";Jet OLEDB:Database Password=DB_PASSWORD;"
            Else
                ' Codes 02 and 03 mean a missing database file, and 04 and 05 a missing folder;
                ' the message text depends on whether a config file supplied the folder.
                If KonfOlemas = True Then
                    MsgBox(DICT.get_str("GETA_02") & vbCrLf & "Errnum: GETA_02", MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
                Else
                    MsgBox(DICT.get_str("GETA_03") & vbCrLf & "Errnum: GETA_03", MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
                End If
                End
            End If
        Else
            If KonfOlemas = True Then
                MsgBox(DICT.get_str("GETA_02") & vbCrLf & "Errnum: GETA_04", MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
            Else
                MsgBox(DICT.get_str("GETA_03") & vbCrLf & "Errnum: GETA_05", MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
            End If
            Application.DoEvents()
            End
        End If
        ' Test read: any failure, such as a wrong password or a missing Admin table, ends the
        ' program with GETA_06.
        Try
            Myconnect = New OleDbConnection(JETACCESS)
            Myconnect.Open()
            Mydataadapter = New OleDbDataAdapter("SELECT lang,id FROM Admin", Myconnect)
            Mydataadapter.Fill(Mydataset)
            Myconnect.Close()
        Catch ex As Exception
            MsgBox(DICT.get_str("GETA_06") & vbCrLf & "Errnum: GETA_06", MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly, DICT.get_str("Viga"))
            End
        Finally
            If Myconnect.State = ConnectionState.Closed = False Then Myconnect.Close()
            If Myconnect Is Nothing = False Then Myconnect = Nothing
            If Mydataadapter Is Nothing = False Then Mydataadapter = Nothing
        End Try
    End Sub

#End Region

End Class
