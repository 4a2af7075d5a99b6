' Walks the examinee through a three-screen dialog: identification, choice of text language, and
' test setup, then hands control back to the parent form to run the test. Each screen is built by
' clearing Panel1 and filling it again. The buttons move between screens: the practice and graded
' buttons lead to the language screen, Edasi leads to test setup, and Tagasi and Loobu go back to
' identification. All state is shared through MyParent. Testiinfo, Tulem, Kysimused, Dict and LANG
' carry the person, the ticket list, the chosen ticket and limits, and the language. ALUSTA_ASJA
' checks the time and question limits before closing this form and calling ALUSTA_TESTI.
Option Explicit On 
Imports System.IO
Imports System.Data.OleDb

Public Class IDTuvastus
    ''' <summary>
    ''' The owning form. Every screen reads Dict for its texts, ROOT_BIN for image paths, and LANG
    ''' and JETACCESS for the database. Results are written back through it into Testiinfo, Tulem
    ''' and Kysimused.
    ''' </summary>
    Public MyParent As Form1
    ''' <summary>
    ''' Reused for every image loaded from ROOT_BIN, so each load replaces the reference. A
    ''' PictureBox that received an earlier bitmap keeps showing it.
    ''' </summary>
    Private MyImage As Bitmap
    Public L6PUYLEVAATUS As Boolean = False

    ''' <summary>
    ''' Stores the parent so later handlers can reach the shared state. The visible screen is not
    ''' built here but in the Load handler.
    ''' </summary>
    Public Sub New(ByVal Parent As Form1)
        MyBase.New()

        MyParent = Parent
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "IDTuvastus"
    Private WithEvents aPanel As System.Windows.Forms.Panel
    Private WithEvents aLabel As System.Windows.Forms.Label
    Private WithEvents aButton As System.Windows.Forms.Button
    Private WithEvents aTextbox As System.Windows.Forms.TextBox
    Private WithEvents Edasi As System.Windows.Forms.Button
    Private WithEvents Tagasi As System.Windows.Forms.Button
    Private WithEvents aPixbox As System.Windows.Forms.PictureBox
    Private WithEvents aRadio As System.Windows.Forms.RadioButton
    Private WithEvents aGroupbox As System.Windows.Forms.GroupBox
    Private WithEvents Kysimustegrupivalik As System.Windows.Forms.ComboBox
    Private WithEvents Kysse As System.Windows.Forms.TextBox
    Private WithEvents Kell As System.Windows.Forms.TextBox
    Private WithEvents Isikukood As System.Windows.Forms.TextBox
    Private WithEvents Alusta As System.Windows.Forms.Button
    Private WithEvents Loobu As System.Windows.Forms.Button
    Private WithEvents Loobu2 As System.Windows.Forms.Button
    Private WithEvents Proovitest As System.Windows.Forms.Button
    Private WithEvents P2ristest As System.Windows.Forms.Button
    Private WithEvents Loe_IDkaarti As System.Windows.Forms.Button
    Private WithEvents Isikunimi As System.Windows.Forms.TextBox

    ''' <summary>
    ''' On first show, builds the identification screen and gives the form focus.
    ''' </summary>
    Private Sub IDTuvastus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Loo_IDTuvastus()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds Panel1 as the identification screen and calls Testiinfo.Clear_all, so every return
    ''' here starts from cleared test info. Proovitest, P2ristest, Loobu2, Loe_IDkaarti, Isikukood
    ''' and Isikunimi are WithEvents fields, so assigning new controls to them re-attaches their
    ''' Handles clauses on each rebuild.
    ''' </summary>
    Private Sub Loo_IDTuvastus()
        'ID tuvastuse formi loomine
        Panel1.Controls.Clear()
        MyParent.Testiinfo.Clear_all()
        ' Keypad captions in reading order. The twelve entries fill a grid of three columns and
        ' four rows, where X clears the code and <== deletes its last digit in Vormista_isikukood.
        Dim Nupud(11) As String
        Nupud(0) = "1"
        Nupud(1) = "2"
        Nupud(2) = "3"
        Nupud(3) = "4"
        Nupud(4) = "5"
        Nupud(5) = "6"
        Nupud(6) = "7"
        Nupud(7) = "8"
        Nupud(8) = "9"
        Nupud(9) = "X"
        Nupud(10) = "0"
        Nupud(11) = "<=="
        Dim KirjeLugeja As Integer = 0
        Dim ReaLugeja As Integer = 0
        ' NupuNumber stays 1, so every keypad Tag is "Nupp_1". Vormista_isikukood only checks the
        ' five-character prefix.
        Dim NupuNumber As Integer = 1
        Dim Logopix As New PictureBox
        Dim Label1 As New Label, ImageFail As String = ""
        Loe_IDkaarti = New Button
        Isikukood = New TextBox
        Isikunimi = New TextBox
        Proovitest = New Button
        P2ristest = New Button
        Loobu2 = New Button
        Dim Kinnita As New Button
        Logopix.BorderStyle = BorderStyle.Fixed3D
        Logopix.Location = New Point(392, 16)
        Logopix.Name = "PictureBox1"
        Logopix.Size = New Size(104, 64)
        Logopix.TabStop = False
        'Selle faili leidmine ja laadimine on üks omaette seik :
        ' .bin kataloogi sees on logo .jpg fail, m2ngufailid  
        ImageFail = Me.MyParent.ROOT_BIN & "logo.jpg"
        ' The logo is optional: if the file is missing, the picture box stays empty and no error
        ' is raised.
        If File.Exists(ImageFail) Then
            MyImage = New Bitmap(ImageFail)
            Logopix.Image = MyImage
        End If
        'NUPUD
        'Proovitesti stardib !!!!!!!!!
        With Proovitest
            .Location = New Point(392, 176)
            .Name = "Button17"
            .Size = New Size(112, 32)
            .Text = MyParent.Dict.get_str("Proovitest")
        End With
        With P2ristest
            ' The graded-test button starts disabled. Isikukood_TextChanged enables it once the
            ' code has 11 characters.
            .Enabled = False
            .Location = New Point(392, 112)
            .Name = "Button16"
            .Size = New Size(112, 32)
            .Text = MyParent.Dict.get_str("Test")
        End With
        With Loobu2
            .Location = New Point(184, 272)
            .Name = "Button15"
            .Size = New Size(112, 32)
            .Text = MyParent.Dict.get_str("Loobu")

        End With
        With Kinnita
            .Location = New Point(64, 272)
            .Name = "Button14"
            .Size = New Size(112, 32)
            .Text = MyParent.Dict.get_str("Kinnita")
        End With
        'Numbriväli nupud
        For Each NupuNimi As Object In Nupud
            Dim UusNupp As Button = New Button
            With UusNupp
                .Size = New Size(80, 32)
                ' KirjeLugeja is the column (88-pixel steps) and ReaLugeja the row (32-pixel
                ' steps). For example, caption "5" has column 1 and row 1 and lands at (144, 168),
                ' while "<==" has column 2 and row 3 and lands at (232, 232).
                .Location = New Point(56 + KirjeLugeja * 88, 136 + ReaLugeja * 32)
                .Text = NupuNimi
                .Tag = "Nupp_" + NupuNumber.ToString
            End With
            KirjeLugeja = KirjeLugeja + 1

            ' After the third button in a row, the column resets and the next caption starts a new
            ' row.
            If KirjeLugeja = 3 Then
                KirjeLugeja = 0
                ReaLugeja = ReaLugeja + 1
            End If
            ' Keypad buttons are locals rather than WithEvents fields, so the handler is attached
            ' with AddHandler instead of a Handles clause.
            AddHandler UusNupp.Click, AddressOf Me.Vormista_isikukood
            Panel1.Controls.Add(UusNupp)
        Next
        'ID -kaardi lugeja
        With Loe_IDkaarti
            .Location = New Point(192, 16)
            .Name = "Button1"
            .Size = New Size(136, 24)
            .Text = MyParent.Dict.get_str("Loe Id-kaardilt")
        End With
        'isikukood väli

        With Isikukood
            ' The code field is disabled, so its text changes only through the keypad or an
            ' ID-card read. Both go through the Text setter and so through Isikukood_TextChanged.
            .Enabled = False
            .Font = New Font("Microsoft Sans Serif", 14.25, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
            .Location = New Point(16, 56)
            .Name = MyParent.Dict.get_str("Isikukood")
            .Size = New Size(312, 29)
            .Text = ""
        End With

        'SILD
        With Label1
            .Location = New Point(16, 24)
            .Name = "Label1"
            .Size = New Size(312, 32)
            .Text = MyParent.Dict.get_str("Sisestage oma isikukood")
        End With
        ' Unlike the code field, the name field stays enabled and can be typed into. Each edit
        ' reaches Testiinfo through Isikunimi_TextChanged.
        With Isikunimi
            'sildita sisendväli
            .Font = New Font("Microsoft Sans Serif", 14.25, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
            .Location = New Point(16, 96)
            .Name = MyParent.Dict.get_str("Isikunimi")
            .Size = New Size(312, 29)
            .Text = ""
        End With
        ' A fixed height here undoes the 30 pixels Loo_Testivalik adds, so every return to this
        ' screen brings the form back to 352.
        Me.Height = 352
        Panel1.Height = 352
        Me.Text = MyParent.Dict.get_str("Vastaja määramine")
        Panel1.Controls.Add(Loe_IDkaarti)

        Panel1.Controls.Add(Isikunimi)
        Panel1.Controls.Add(Logopix)

        Panel1.Controls.Add(Isikukood)
        Panel1.Controls.Add(Label1)
        Panel1.Controls.Add(Kinnita)

        Panel1.Controls.Add(Loobu2)
        Panel1.Controls.Add(Proovitest)
        Panel1.Controls.Add(P2ristest)

        Exit Sub
    End Sub

    ''' <summary>
    ''' Practice path: records an anonymous name, code 0 and test type "0", which later screens
    ''' check to choose titles and labels. No personal code is needed here.
    ''' </summary>
    Private Sub Alusta_prooviesti(ByVal sender As Object, ByVal e As System.EventArgs) Handles Proovitest.Click
        MyParent.Testiinfo.TI_Isiku_nimi = MyParent.Dict.get_str("anonüümne vastaja")
        MyParent.Testiinfo.TI_Isikukood = 0
        MyParent.Testiinfo.TI_Testi_tyyp = "0"
        Loo_Keelevalik()
    End Sub

    ''' <summary>
    ''' Graded path, reachable only with an 11-character code. Copies the name and trimmed code into
    ''' both Testiinfo and Tulem, marks the type as "1" and shows the examinee on the parent's
    ''' status bar before the language screen is built.
    ''' </summary>
    Private Sub Alusta_p2ristesti(ByVal sender As Object, ByVal e As System.EventArgs) Handles P2ristest.Click
        MyParent.Testiinfo.TI_Isiku_nimi = Isikunimi.Text
        MyParent.Testiinfo.TI_Isikukood = Isikukood.Text.Trim
        MyParent.Tulem.Tulemus_Nimi = Isikunimi.Text
        MyParent.Tulem.Tulemus_Isikukood = Isikukood.Text.Trim
        MyParent.Testiinfo.TI_Testi_tyyp = "1"
        MyParent.StatusBarPanel2.Text = MyParent.Dict.get_str("Vastaja: ") + MyParent.Testiinfo.TI_Isiku_nimi + " " + MyParent.Testiinfo.TI_Isikukood
        Loo_Keelevalik()
    End Sub


    Private Sub Isikukood_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Isikukood.TextChanged
        ' Reassigning Text raises TextChanged again, and that second pass sees exactly 11
        ' characters. P2ristest is enabled exactly while the code has 11 characters.
        If Len(Isikukood.Text) > 11 Then Isikukood.Text = Isikukood.Text.Substring(0, 11)
        P2ristest.Enabled = (Len(Isikukood.Text) = 11)
    End Sub

    ''' <summary>
    ''' Mirrors every edit of the name into Testiinfo. Alusta_p2ristesti writes it again, so the
    ''' stored name is current on either path.
    ''' </summary>
    Private Sub Isikunimi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Isikunimi.TextChanged
        MyParent.Testiinfo.TI_Isiku_nimi = Isikunimi.Text
    End Sub

    ''' <summary>
    ''' Rebuilds Panel1 as the language screen. Keelevahetus_RBClick calls it again after a language
    ''' change, so every get_str text is fetched anew in the chosen language.
    ''' </summary>
    Private Sub Loo_Keelevalik()
        'keele valimise dialoog
        Dim PILT2 As New PictureBox
        Dim PILT_est As New PictureBox
        Dim PILT_eng As New PictureBox
        Dim PILT_fin As New PictureBox
        Dim PILT_rus As New PictureBox
        Dim PILT_ger As New PictureBox
        Dim PILT_swe As New PictureBox

        Dim GROUPBOX1 As New GroupBox
        Dim Tekst_est As New Label
        Dim Tekst_eng As New Label
        Dim Tekst_fin As New Label
        Dim Tekst_rus As New Label
        Dim Tekst_ger As New Label
        Dim Tekst_swe As New Label

        Dim RadioButton1 As New RadioButton
        Dim RadioButton2 As New RadioButton
        Dim RadioButton3 As New RadioButton
        Dim RadioButton4 As New RadioButton
        Dim RadioButton5 As New RadioButton
        Dim RadioButton6 As New RadioButton
        Dim ImageFail As String = ""

        ' Fresh Tagasi and Edasi buttons are made on every rebuild. As WithEvents fields, they get
        ' Tagasi_IDTuvastusse and Alusta_testivalikut attached without AddHandler.
        Me.Tagasi = New Button
        Me.Edasi = New Button
        Panel1.Controls.Clear()
        PILT2.BorderStyle = BorderStyle.Fixed3D
        PILT2.Location = New System.Drawing.Point(400, 16)
        PILT2.Name = "PictureBox1"
        PILT2.Size = New System.Drawing.Size(104, 64)
        PILT2.TabIndex = 20
        PILT2.TabStop = False
        'Selle faili loemine ja laadimine on tegelikult po8is terve lugu 
        ImageFail = Me.MyParent.ROOT_BIN & "logo.jpg"
        If File.Exists(ImageFail) Then
            MyImage = New Bitmap(ImageFail)
            PILT2.image = MyImage
        End If

        GROUPBOX1.Controls.Add(Tekst_swe)
        GROUPBOX1.Controls.Add(Tekst_ger)
        GROUPBOX1.Controls.Add(Tekst_fin)
        GROUPBOX1.Controls.Add(RadioButton4)
        GROUPBOX1.Controls.Add(RadioButton5)
        GROUPBOX1.Controls.Add(RadioButton6)
        GROUPBOX1.Controls.Add(Tekst_eng)
        GROUPBOX1.Controls.Add(Tekst_rus)
        GROUPBOX1.Controls.Add(Tekst_est)
        GROUPBOX1.Controls.Add(RadioButton3)
        GROUPBOX1.Controls.Add(RadioButton2)
        GROUPBOX1.Controls.Add(RadioButton1)
        GROUPBOX1.Controls.Add(PILT_est)
        GROUPBOX1.Controls.Add(PILT_swe)
        GROUPBOX1.Controls.Add(PILT_rus)
        GROUPBOX1.Controls.Add(PILT_eng)
        GROUPBOX1.Controls.Add(PILT_ger)
        GROUPBOX1.Controls.Add(PILT_fin)

        GROUPBOX1.Location = New System.Drawing.Point(8, 16)
        GROUPBOX1.Name = "GroupBox1"
        GROUPBOX1.Size = New System.Drawing.Size(376, 176)
        GROUPBOX1.TabIndex = 21
        GROUPBOX1.TabStop = False
        GROUPBOX1.Text = MyParent.Dict.get_str("Valige teksti keel")

        Tekst_swe.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Tekst_swe.Location = New System.Drawing.Point(264, 128)
        Tekst_swe.Name = "Label4"
        Tekst_swe.Size = New System.Drawing.Size(88, 24)
        Tekst_swe.TabIndex = 11
        Tekst_swe.Text = "Svenska"

        PILT_swe.BorderStyle = System.Windows.Forms.BorderStyle.None
        PILT_swe.Location = New System.Drawing.Point(200, 123)
        PILT_swe.Name = "Lipp_swe"
        PILT_swe.Size = New System.Drawing.Size(29, 20)
        ImageFail = MyParent.ROOT_BIN & "swe.gif"
        If File.Exists(ImageFail) Then
            MyImage = New Bitmap(ImageFail)
            PILT_swe.image = MyImage
        End If

        Tekst_ger.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Tekst_ger.Location = New System.Drawing.Point(264, 80)
        Tekst_ger.Name = "Label5"
        Tekst_ger.Size = New System.Drawing.Size(88, 24)
        Tekst_ger.TabIndex = 10
        Tekst_ger.Text = "Deutch"

        PILT_ger.BorderStyle = System.Windows.Forms.BorderStyle.None
        PILT_ger.Location = New System.Drawing.Point(200, 77)
        PILT_ger.Name = "Lipp_ger"
        PILT_ger.Size = New System.Drawing.Size(29, 20)
        ImageFail = MyParent.ROOT_BIN & "ger.gif"
        If File.Exists(ImageFail) Then
            MyImage = New Bitmap(ImageFail)
            PILT_ger.image = MyImage
        End If

        Tekst_fin.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Tekst_fin.Location = New System.Drawing.Point(264, 32)
        Tekst_fin.Name = "Label6"
        Tekst_fin.Size = New System.Drawing.Size(88, 24)
        Tekst_fin.TabIndex = 9
        Tekst_fin.Text = "Suomi"

        PILT_fin.BorderStyle = System.Windows.Forms.BorderStyle.None
        PILT_fin.Location = New System.Drawing.Point(200, 29)
        PILT_fin.Name = "Lipp_fin"
        PILT_fin.Size = New System.Drawing.Size(29, 20)
        ImageFail = MyParent.ROOT_BIN & "fin.gif"
        If File.Exists(ImageFail) Then
            MyImage = New Bitmap(ImageFail)
            PILT_fin.image = MyImage
        End If

        ' The right-hand radio buttons (Finnish, German and Swedish rows) are disabled and get no
        ' Tag or click handler, so only the Estonian, Russian and English rows can be chosen.
        RadioButton4.Location = New System.Drawing.Point(240, 128)
        RadioButton4.Name = "RadioButton4"
        RadioButton4.Size = New System.Drawing.Size(16, 16)
        RadioButton4.TabIndex = 8
        RadioButton4.Text = "RadioButton4"
        RadioButton4.enabled = False

        RadioButton5.Location = New System.Drawing.Point(240, 80)
        RadioButton5.Name = "RadioButton5"
        RadioButton5.Size = New System.Drawing.Size(16, 16)
        RadioButton5.TabIndex = 7
        RadioButton5.Text = "RadioButton5"
        RadioButton5.enabled = False

        RadioButton6.Location = New System.Drawing.Point(240, 32)
        RadioButton6.Name = "RadioButton6"
        RadioButton6.Size = New System.Drawing.Size(16, 16)
        RadioButton6.TabIndex = 6
        RadioButton6.Text = "RadioButton6"
        RadioButton6.enabled = False

        Tekst_eng.Location = New System.Drawing.Point(80, 128)
        Tekst_eng.Name = "Label3"
        Tekst_eng.Size = New System.Drawing.Size(88, 24)
        Tekst_eng.TabIndex = 5
        Tekst_eng.Text = "English"


        PILT_eng.BorderStyle = System.Windows.Forms.BorderStyle.None
        PILT_eng.Location = New System.Drawing.Point(20, 125)
        PILT_eng.Name = "Lipp_eng"
        PILT_eng.Size = New System.Drawing.Size(29, 20)
        ImageFail = MyParent.ROOT_BIN & "eng.gif"
        If File.Exists(ImageFail) Then
            MyImage = New Bitmap(ImageFail)
            PILT_eng.image = MyImage
        End If
        Tekst_rus.Location = New System.Drawing.Point(80, 80)
        Tekst_rus.Name = "Label2"
        Tekst_rus.Size = New System.Drawing.Size(88, 24)
        Tekst_rus.TabIndex = 4
        Tekst_rus.Text = "По русскй"


        PILT_rus.BorderStyle = System.Windows.Forms.BorderStyle.None
        PILT_rus.Location = New System.Drawing.Point(20, 77)
        PILT_rus.Name = "Lipp_rus"
        PILT_rus.Size = New System.Drawing.Size(29, 20)
        ImageFail = MyParent.ROOT_BIN & "rus.gif"
        If File.Exists(MyParent.ROOT_BIN & "rus.gif") Then
            MyImage = New Bitmap(ImageFail)
            PILT_rus.image = MyImage
        End If
        Tekst_est.Location = New System.Drawing.Point(80, 32)
        Tekst_est.Name = "Label1"
        Tekst_est.Size = New System.Drawing.Size(88, 24)
        Tekst_est.TabIndex = 3
        Tekst_est.Text = "Eesti"

        PILT_est.BorderStyle = System.Windows.Forms.BorderStyle.None
        PILT_est.Location = New System.Drawing.Point(20, 29)
        PILT_est.Name = "Lipp_est"
        PILT_est.Size = New System.Drawing.Size(29, 20)

        ImageFail = MyParent.ROOT_BIN & "est.gif"
        If File.Exists(ImageFail) Then
            MyImage = New Bitmap(ImageFail)
            PILT_est.image = MyImage
        End If

        RadioButton3.Location = New System.Drawing.Point(56, 128)
        RadioButton3.Name = "RadioButton3"
        RadioButton3.Size = New System.Drawing.Size(16, 16)
        RadioButton3.TabIndex = 2
        RadioButton3.Tag = "eng"
        RadioButton3.Text = "RadioButton3"
        RadioButton3.enabled = True
        ' Each enabled button is checked when Dict.Lang equals its Tag. If Dict.Lang matches none
        ' of the three codes, no button is checked.
        RadioButton3.Checked = Equals("eng", MyParent.Dict.Lang)

        RadioButton2.Location = New System.Drawing.Point(56, 80)
        RadioButton2.Name = "RadioButton2"
        RadioButton2.Size = New System.Drawing.Size(16, 16)
        RadioButton2.TabIndex = 1
        RadioButton2.Tag = "rus"
        RadioButton2.Text = "RadioButton2"
        RadioButton2.enabled = True
        RadioButton2.Checked = Equals("rus", MyParent.Dict.Lang)


        RadioButton1.Location = New System.Drawing.Point(56, 32)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Tag = "est"
        RadioButton1.Size = New System.Drawing.Size(16, 16)
        RadioButton1.TabIndex = 0
        RadioButton1.Text = "RadioButton1"
        RadioButton1.enabled = True
        RadioButton1.Checked = Equals("est", MyParent.Dict.Lang)

        Tagasi.Location = New System.Drawing.Point(136, 216)
        Tagasi.Name = "Tagasi"
        Tagasi.Size = New System.Drawing.Size(112, 32)
        Tagasi.TabIndex = 22
        Tagasi.Text = MyParent.Dict.get_str("<== Tagasi")

        Edasi.Location = New System.Drawing.Point(312, 216)
        Edasi.Name = "Edasi"
        Edasi.Size = New System.Drawing.Size(112, 32)
        Edasi.TabIndex = 23
        Edasi.Text = MyParent.Dict.get_str("Edasi ==>")
        Panel1.Controls.Add(Edasi)
        Panel1.Controls.Add(Tagasi)
        Panel1.Controls.Add(GROUPBOX1)
        Panel1.Controls.Add(PILT2)

        ' Only the three enabled buttons get the handler. Their Tag carries the language code that
        ' Keelevahetus_RBClick checks.
        AddHandler RadioButton1.Click, AddressOf Me.Keelevahetus_RBClick
        AddHandler RadioButton2.Click, AddressOf Me.Keelevahetus_RBClick
        AddHandler RadioButton3.Click, AddressOf Me.Keelevahetus_RBClick
        ' The title depends on the test type set by whichever button was used on the
        ' identification screen.
        If MyParent.Testiinfo.TI_Testi_tyyp = "1" Then
            Me.Text = MyParent.Dict.get_str("Testi keelevalik")
        Else
            Me.Text = MyParent.Dict.get_str("Proovitesti keelevalik")
        End If

    End Sub

    ''' <summary>
    ''' Accepts the clicked language only if its Tag appears in Dict.Dict_langs. For example,
    ''' clicking the "rus" button while "rus" is in the list sets both MyParent.LANG and Dict.Lang
    ''' to "rus" and rebuilds the screen. A code missing from the list leaves everything unchanged.
    ''' </summary>
    Private Sub Keelevahetus_RBClick(ByVal sender As Object, ByVal e As System.EventArgs)
        'Keele valimine on toimunud, kontrollida, et ei valetaks ja kui kontroll on ok,
        'siis toimub lingu uuendamine ja genereeritakse uus keelevalik picturebox uuesti
        Dim Languages As String() = MyParent.Dict.Dict_langs
        Dim i As String
        Dim Result As Boolean = False
        For Each i In Languages
            If Equals(i, sender.tag.ToString) Then Result = True
        Next
        If Result = True Then
            ' LANG is later passed as the Lang parameter when Loo_Testivalik queries tickets, so
            ' the choice made here decides which tickets are offered.
            MyParent.LANG = sender.tag.ToString
            MyParent.Dict.Lang = MyParent.LANG
            Me.Loo_Keelevalik()
        End If
    End Sub

    ''' <summary>
    ''' Going back rebuilds the identification screen with new, empty fields and calls Clear_all, so
    ''' the name, code and path must be entered again.
    ''' </summary>
    Private Sub Tagasi_IDTuvastusse(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tagasi.Click
        Loo_IDTuvastus()

    End Sub

    Private Sub Alusta_testivalikut(ByVal sender As Object, ByVal e As System.EventArgs) Handles Edasi.Click
        Loo_Testivalik()
    End Sub

    ''' <summary>
    ''' Rebuilds Panel1 as the test-start screen, loads the tickets for MyParent.LANG and fills the
    ''' combo box. Setting index 0 then fires Muuda_kysimusete_arv, which fills the limits from the
    ''' first ticket.
    ''' </summary>
    Private Sub Loo_Testivalik()
        ' Testi koostamine
        Panel1.Controls.Clear()
        Dim myconn As New System.Data.OleDb.OleDbConnection(MyParent.JETACCESS)
        Dim myadp As New System.Data.OleDb.OleDbDataAdapter
        Dim myDS As New DataSet
        Dim SQL As String = ""

        Dim ImageFail As String = ""
        Dim Logopix As New PictureBox
        Dim Label_1 As New Label
        Dim Label_2 As New Label
        Dim Label_3 As New Label
        Dim Label_4 As New Label
        Dim Label_5 As New Label

        ' Counts the ticket rows handed to Testiinfo. That count is the number of entries later
        ' read back by index.
        Dim Read As Integer = 0

        Me.Alusta = New Button
        Me.Loobu = New Button
        Me.Kysimustegrupivalik = New ComboBox
        Me.Kell = New TextBox
        Me.Kysse = New TextBox

        Logopix.BorderStyle = BorderStyle.Fixed3D
        Logopix.Location = New Point(392, 16)
        Logopix.Name = "PictureBox1"
        Logopix.Size = New Size(104, 64)
        Logopix.TabIndex = 21
        Logopix.TabStop = False
        'Selle faili leidmine ja laadimine on üks omaette seik :
        ' .bin kataloogi sees on logo .jpg fail, m2ngufailid  
        ImageFail = Me.MyParent.ROOT_BIN & "logo.jpg"
        If File.Exists(ImageFail) Then
            MyImage = New Bitmap(ImageFail)
            Logopix.image = MyImage
        End If


        Label_1.BorderStyle = BorderStyle.Fixed3D
        Label_1.Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
        Label_1.Location = New Point(16, 48)
        Label_1.Name = "Label1"
        Label_1.Size = New Size(360, 32)
        Label_1.TabIndex = 22
        Label_1.Text = MyParent.Dict.get_str("Test: ")
        Label_1.TextAlign = ContentAlignment.MiddleLeft


        Label_2.BorderStyle = BorderStyle.Fixed3D
        Label_2.Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
        Label_2.Location = New Point(16, 96)
        Label_2.Name = "Label2"
        Label_2.Size = New Size(360, 32)
        Label_2.TabIndex = 23
        Label_2.Text = MyParent.Dict.get_str("Anonüümne testitäitmine")
        Label_2.TextAlign = ContentAlignment.MiddleLeft
        ' For a graded test, the anonymous text is replaced by the examinee's name and code.
        If MyParent.Testiinfo.TI_Testi_tyyp = "1" Then
            Label_2.text = MyParent.Dict.get_str("Testi täitja: ") + MyParent.Testiinfo.TI_Isiku_nimi + " " + MyParent.Testiinfo.TI_Isikukood
        End If

        Label_3.BorderStyle = BorderStyle.Fixed3D
        Label_3.Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
        Label_3.Location = New Point(16, 144)
        Label_3.Name = "Label3"
        Label_3.Size = New Size(360, 32)
        Label_3.TabIndex = 24
        Label_3.TextAlign = ContentAlignment.MiddleLeft
        Label_3.text = MyParent.Dict.get_str("Küsimusi testis: ")

        Label_4.BorderStyle = BorderStyle.Fixed3D
        Label_4.Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
        Label_4.Location = New Point(16, 192)
        Label_4.Name = "Label4"
        Label_4.Size = New Size(480, 32)
        Label_4.TabIndex = 25
        ' The spaces leave room for the Kell text box, which sits over this label at left 153 so
        ' the minutes appear inside the sentence.
        Label_4.Text = MyParent.Dict.get_str("Aeg testi täitmiseks") + "       m 00s"
        Label_4.TextAlign = ContentAlignment.MiddleLeft


        Label_5.BorderStyle = BorderStyle.Fixed3D
        Label_5.Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
        Label_5.Location = New Point(16, 240)
        Label_5.Name = "Label5"
        Label_5.Size = New Size(480, 32)
        Label_5.TabIndex = 26
        Label_5.Text = MyParent.Dict.get_str("Aeg käivitub kui vajutate nupule Alusta")
        Label_5.TextAlign = ContentAlignment.MiddleCenter

        With Alusta
            .Location = New Point(112, 304)
            .Name = "Button14"
            .Size = New Size(112, 32)
            .TabIndex = 27
            .Text = MyParent.Dict.get_str("Alusta")
        End With

        With Loobu
            .Location = New Point(288, 304)
            .Name = "Button1"
            .Size = New Size(112, 32)
            .Text = MyParent.Dict.get_str("Loobu")
        End With

        ' The combo box sits over Label_1, just after its "Test: " text, so the ticket choice
        ' reads as part of that line.
        With Kysimustegrupivalik
            .Location = New Point(64, 52)
            .Name = "ComboBox1"
            .Size = New Size(312, 21)
            .TabIndex = 29
            .Text = ""
            .Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
            .BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        End With

        With Kell
            .Top = 200
            .Left = 153
            .Width = 17
            .Name = "Kell"
            .Tag = "Kell"
            ' Start value taken from Testiinfo. It is replaced with the selected ticket's minutes
            ' as soon as SelectedIndex is set below.
            .Text = MyParent.Testiinfo.TI_Testi_aeg.ToString
            .Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
            .backcolor = System.Drawing.Color.FromArgb(224, 224, 224)
            .BorderStyle = BorderStyle.None
        End With

        ' Kysse sits over Label_3 so the question count reads inside that line. MaxLength 2 caps a
        ' typed count at two digits, and ALUSTA_ASJA checks the range.
        With Kysse
            .Top = 152
            .Left = 153
            .Width = 25
            .Name = "Kysse"
            .Tag = "Kysse"
            .MaxLength = 2
            .Text = MyParent.Testiinfo.TI_Testi_kysimusi.ToString
            .Font = New Font("Microsoft Sans Serif", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(186, Byte))
            .backcolor = System.Drawing.Color.FromArgb(224, 224, 224)
            .BorderStyle = BorderStyle.None
        End With
        Me.Text = MyParent.Dict.get_str("Testi alustamine")

        ' Grows from the current height. Arriving via the language screen after identification set
        ' it to 352, the form becomes 382 tall.
        Me.Height = Me.Height + 30

        Panel1.Height = Me.Height

        Panel1.Controls.Add(Kysse)

        Panel1.Controls.Add(Kell)
        Panel1.Controls.Add(Kysimustegrupivalik)
        Panel1.Controls.Add(Alusta)
        Panel1.Controls.Add(Loobu)
        Panel1.Controls.Add(Label_5)
        Panel1.Controls.Add(Label_4)
        Panel1.Controls.Add(Label_3)
        Panel1.Controls.Add(Label_2)
        Panel1.Controls.Add(Label_1)
        Panel1.Controls.Add(Logopix)


        Try
            SQL = "SELECT Count(Grupi_kysimused.Grupi_ID) AS Kokku, Grupi_kysimused.Grupi_ID AS Id, Grupid.Grupi_nimi AS Nimi, Grupid.Seletus AS Seletus FROM Grupid LEFT JOIN Grupi_kysimused ON Grupid.ID = Grupi_kysimused.Grupi_ID GROUP BY Grupi_kysimused.Grupi_ID, Grupid.Grupi_nimi, Grupid.Seletus ORDER BY Grupid.Grupi_nimi"

            myconn.Open()
            ' OLE DB binds ? placeholders by position, so the language is passed as a value rather
            ' than spliced into the query text. Concatenating with "" turns a Nothing LANG into a
            ' string value.
            myadp = New OleDbDataAdapter("SELECT * FROM Piletid WHERE Lang=?", myconn)
            myadp.SelectCommand.Parameters.AddWithValue("Lang", MyParent.LANG & "")
            myadp.Fill(myDS)

            myconn.Close()
        Catch ex As Exception
            ' A failed open or fill only shows the message here. If no table was filled, Read
            ' stays 0 and the code below ends the program.
            MsgBox(ex.Message)
        Finally
            ' Closes the connection when open or fill threw before the explicit Close ran.
            If myconn.State <> ConnectionState.Closed Then myconn.Close()

        End Try

        Dim myDR As DataRow
        ' A single SELECT fills exactly one table. Each row becomes a pipe-separated record in the
        ' order name|description|question count|allowed errors|minutes|ID, is assigned to
        ' STI_Grupid once per row, and is counted in Read.
        If myDS.Tables.Count = 1 Then
            For Each myDR In myDS.Tables(0).Rows
                MyParent.Testiinfo.STI_Grupid = myDR.Item("Pileti_nimi").ToString + "|" + myDR.Item("Pileti_kirjeldus").ToString + "|" + myDR.Item("Kysimusi").ToString + "|" + myDR.Item("Vigu_v6ib_olla").ToString + "|" + myDR.Item("Aega_minutites").ToString + "|" & myDR.Item("ID")
                Read = Read + 1
            Next

        End If

        ' Entries are read back by position 0 to Read-1 through Testiinfo.Item, so a combo index
        ' equals the Testiinfo index used by Muuda_kysimusete_arv and ALUSTA_ASJA. With no tickets
        ' for the language, the else branch shows a message and stops the whole program with End.
        If Read > 0 Then

            Dim Pilet As Object
            For x As Integer = 0 To Read - 1
                Pilet = MyParent.Testiinfo.Item(x)
                ' Pilet is late-bound, so nimi and kysimusi are resolved at run time. An entry reads
                ' as the name followed by the question limit in parentheses.
                Kysimustegrupivalik.Items.Add(Pilet.nimi & _
                                                   " (" & MyParent.Dict.get_str("kuni {0} küsimust", Pilet.kysimusi.ToString) & ")")
            Next

            ' Setting the index raises SelectedIndexChanged, so Muuda_kysimusete_arv has already
            ' filled Kysse, Kell and the ticket values before the next line runs.
            Kysimustegrupivalik.SelectedIndex = 0
            MyParent.Testiinfo.TI_Valitud_grupi_arrID = 0
        Else
            'andmebaas viga !
            MsgBox(MyParent.Dict.get_str("Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" + vbNewLine + "Programmi töö lõpetatakse!"), _
            MsgBoxStyle.Information, MyParent.Dict.get_str("Viga"))
            End
        End If
    End Sub

    ''' <summary>
    ''' Runs on every selection, including the one set in Loo_Testivalik. The guard skips index -1,
    ''' when nothing is selected. Copies the ticket's name, question count, allowed errors and
    ''' minutes into Tulem and Testiinfo, and shows the count and minutes in Kysse and Kell as
    ''' editable defaults.
    ''' </summary>
    Private Sub Muuda_kysimusete_arv(ByVal sender As Object, ByVal e As System.EventArgs) Handles Kysimustegrupivalik.SelectedIndexChanged
        'teha valimise järgi muudatused testi parameetrites
        If Kysimustegrupivalik.SelectedIndex >= 0 Then
            Dim Pilet As Object
            Pilet = MyParent.Testiinfo.Item(Kysimustegrupivalik.SelectedIndex)
            MyParent.Testiinfo.TI_Valitud_grupi_arrID = Kysimustegrupivalik.SelectedIndex
            MyParent.Tulem.Tulemus_Pileti_nimi = Pilet.nimi
            MyParent.Tulem.Tulemus_Kysimusi = Pilet.kysimusi
            MyParent.Testiinfo.TI_GVigu_v6ib_olla = Pilet.Viguvoibolla
            MyParent.Testiinfo.TI_Testi_aeg = Pilet.Aegaminutites
            Kysse.Text = Pilet.kysimusi.ToString
            Kell.Text = Pilet.aegaminutites.ToString
        End If
    End Sub

    ''' <summary>
    ''' Returns to the identification screen, which clears Testiinfo and brings the form height back
    ''' to 352.
    ''' </summary>
    Private Sub Loobu_testist(ByVal sender As Object, ByVal e As System.EventArgs) Handles Loobu.Click
        'loobu ja tagasi ID tuvastust looma
        Loo_IDTuvastus()
    End Sub

    ''' <summary>
    ''' Acts only on senders whose Tag starts with "Nupp_", meaning keypad buttons. Digits are
    ''' appended, X empties the field and &lt;== drops the last character. For example, "12345" plus
    ''' a "6" click gives "123456", and a twelfth digit is cut back by Isikukood_TextChanged.
    ''' </summary>
    Private Sub Vormista_isikukood(ByVal sender As Object, ByVal e As System.EventArgs) Handles aButton.Click
        'Lisab väljale ühe numbri klikitud nupust
        'või tühjendab välja
        'või kustutab viimase numbrisümboli
        If Not sender.Text = "X" AndAlso Not sender.Text = "<==" And Mid(sender.Tag, 1, 5) = "Nupp_" Then
            Isikukood.Text = Isikukood.Text + sender.Text
        ElseIf sender.text = "X" And Mid(sender.Tag, 1, 5) = "Nupp_" Then

            Isikukood.Text = ""

        ElseIf sender.text = "<==" And Mid(sender.Tag, 1, 5) = "Nupp_" Then
            ' The length check makes <== on an empty field do nothing instead of calling Substring
            ' with length -1.
            If Isikukood.TextLength > 0 Then
                Isikukood.Text = Isikukood.Text.Substring(0, Isikukood.TextLength - 1)
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation. OK ends the whole program through End, while Cancel leaves the
    ''' identification screen as it was.
    ''' </summary>
    Private Sub Suremaha(ByVal sender As Object, ByVal e As System.EventArgs) Handles Loobu2.Click
        'Katkestamise küsimise 
        Dim Vastus As MsgBoxResult
        'Küsimus katkestamise kohta
        Vastus = MsgBox(MyParent.Dict.get_str("Kas soovid programmi töö lõpetada?"), MsgBoxStyle.OkCancel, MyParent.Dict.get_str("Otsusta"))
        If Vastus = MsgBoxResult.Ok Then End
    End Sub

    ''' <summary>
    ''' Reads the card through the IDUTILLib component. On success, setting the code runs
    ''' Isikukood_TextChanged, and the name joins two first names and the family name with spaces,
    ''' so "A", "" and "B" give "A  B" with two spaces. Any exception, including an absent reader,
    ''' shows a message asking for manual entry.
    ''' </summary>
    Private Sub Loe_andmed_IDKaarilt(ByVal sender As Object, ByVal e As System.EventArgs) Handles Loe_IDkaarti.Click
        'Loe andmed ID-kaardilt, kui vahend on olemas
        Dim Kaart As New IDUTILLib.card
        Try
            'Loe andmed kaardilt
            Kaart.ReadCard()
            Isikukood.Text = Kaart.personalCode
            Isikunimi.Text = Kaart.firstName1 & " " & Kaart.firstName2 & " " & Kaart.familyName

        Catch ex As Exception
            MsgBox(MyParent.Dict.get_str("ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!"))
        Finally
            ' Drops the local reference to the card object in every outcome.
            If Not Kaart Is Nothing Then
                Kaart = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Takes the selected ticket by its Testiinfo index and writes its ID, full question count,
    ''' allowed errors and default minutes before any check, so these values are stored even when a
    ''' check below rejects the input. The final values then come from Kell and Kysse.
    ''' </summary>
    Private Sub ALUSTA_ASJA(ByVal sender As Object, ByVal e As System.EventArgs) Handles Alusta.Click
        'Kontrollib sisestatud ajalimiiti ja küsimuste arvu ning alustab testi

        Dim Sisest_1, Sisest_2, i, Kokku_Kysimusi As Integer
        Dim Pilet As Object
        Sisest_1 = 0
        Sisest_2 = 0

        i = MyParent.Testiinfo.TI_Valitud_grupi_arrID
        Pilet = MyParent.Testiinfo.Item(i)
        ' Total questions in the chosen ticket, the upper bound for the requested count.
        Kokku_Kysimusi = MyParent.Testiinfo.TI_Grupi_kysimusi(i)

        MyParent.Tulem.Tulemus_Pileti_Id = Pilet.id
        MyParent.Kysimused.KY_Testis_kysimusi_vastamiseks = Kokku_Kysimusi
        MyParent.Testiinfo.TI_GVigu_v6ib_olla = CInt(Pilet.Viguvoibolla)
        MyParent.Testiinfo.TI_Testi_aeg = Pilet.Aegaminutites

        Try
            ' Assigning the text to an Integer converts it at run time and throws on non-numeric
            ' text. For example, "abc" shows the message and leaves the screen open, while "45"
            ' becomes 45.
            Sisest_1 = Kell.Text.Trim
        Catch ex As Exception
            MsgBox(MyParent.Dict.get_str("Pakutud ajalimiit ei ole arv!"), MsgBoxStyle.Information, MyParent.Dict.get_str("Viga"))
            Exit Sub
        End Try

        ' Minutes must be from 1 to 300. "0" or "301" is rejected, and "45" is stored in
        ' TI_Testi_aeg as "45".
        If Sisest_1 > 300 Or Sisest_1 < 1 Then
            MsgBox(MyParent.Dict.get_str("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!"), _
                     MsgBoxStyle.Information, MyParent.Dict.get_str("Viga"))
            Exit Sub
        Else
            MyParent.Testiinfo.TI_Testi_aeg = Sisest_1.ToString
        End If

        Try
            Sisest_2 = Kysse.Text.Trim
        Catch ex As Exception
            MsgBox(MyParent.Dict.get_str("Küsimuste limiit ei ole arv"), MsgBoxStyle.Information, MyParent.Dict.get_str("Viga"))
            Exit Sub
        End Try
        ' The count must be from 1 to Kokku_Kysimusi. With 20 questions in the ticket, "25" is
        ' rejected with a message showing "1-20", and "10" is stored for Kysimused.
        If Sisest_2 < 1 Or Sisest_2 > Kokku_Kysimusi Then
            MsgBox(MyParent.Dict.get_str("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", Kokku_Kysimusi.ToString), MsgBoxStyle.Information, MyParent.Dict.get_str("Viga"))
            Exit Sub
        Else
            MyParent.Kysimused.KY_Testis_kysimusi_vastamiseks = Sisest_2.ToString
        End If

        ' Only a positive ticket ID starts the test. The form closes first, then the parent's
        ' ALUSTA_TESTI runs using the values stored above.
        If (CInt(Pilet.id) > 0) Then
            Me.Close()
            MyParent.ALUSTA_TESTI()
        Else
            MsgBox(MyParent.Dict.get_str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti"), MsgBoxStyle.Information, MyParent.Dict.get_str("Viga"))
        End If
    End Sub

#End Region
End Class
