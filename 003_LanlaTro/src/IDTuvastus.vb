''' <summary>
''' Runs a three-step wizard inside one form, clearing and rebuilding Panel1 at each step: identify
''' the respondent, choose the text language, then choose a question ticket with its question count
''' and time limit. Step 1 fills the personal code from an on-screen keypad or the ID card reader,
''' or starts an anonymous trial. Step 2 switches MyParent.Dict's language and redraws itself, and
''' step 3 loads the tickets for MyParent.LANG from the database. Every choice is written into
''' MyParent's Testiinfo, Tulem and Kysimused objects, which the final Alusta click validates before
''' closing this form and calling MyParent.ALUSTA_TESTI. Buttons held in WithEvents fields are
''' recreated on every rebuild, and assigning a new instance to such a field moves its
''' Handles-clause handlers onto it, so each step's clicks keep working after Panel1 is cleared.
''' </summary>
Public Class IDTuvastus
    ''' <summary>
    ''' Owner form whose Dict, Testiinfo, Tulem, Kysimused, LANG, ROOT_BIN, JETACCESS and
    ''' StatusBarPanel2 every step reads or writes; it is set by the constructor and used from the
    ''' first Load onward.
    ''' </summary>
    Public MyParent As Form1
    ''' <summary>
    ''' Holds the most recently loaded bitmap; each logo or flag load overwrites it, while the
    ''' PictureBox that received the image keeps its own reference to it.
    ''' </summary>
    Private MyImage As Bitmap
    Public L6PUYLEVAATUS As Boolean = False
#Region "Vorm ise"

    ''' <summary>
    ''' Parent is stored before InitializeComponent runs, so MyParent is already set when the Load
    ''' event later builds step 1 from MyParent.Dict and MyParent.Testiinfo.
    ''' </summary>
    Public Sub New(ByVal Parent As Form1)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        MyParent = Parent
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
#Region "Global Ctontrols"
#Region "1 tegevus ID kaardil"
    Private WithEvents aPanel As System.Windows.Forms.Panel
    Private WithEvents aLabel As Label
    Private WithEvents aButton As Button
    Private WithEvents aTextbox As TextBox
    ''' <summary>
    ''' Edasi and Tagasi are given new instances on every language-step rebuild; because they are
    ''' WithEvents, the Handles clauses of Alusta_testivalikut and Tagasi_IDTuvastusse follow each
    ''' new instance.
    ''' </summary>
    Private WithEvents Edasi As Button
    Private WithEvents Tagasi As Button
    Private WithEvents aPixbox As PictureBox
    Private WithEvents aRadio As RadioButton
    Private WithEvents aGroupbox As GroupBox
#End Region
#Region "2 tegevus Testi valik"
    ''' <summary>
    ''' Step-3 controls: Kysimustegrupivalik lists the tickets by index, while Kysse and Kell hold
    ''' the editable question count and minute limit that ALUSTA_ASJA parses and range-checks.
    ''' </summary>
    Private WithEvents Kysimustegrupivalik As ComboBox
    Private WithEvents Kysse As TextBox
    Private WithEvents Kell As TextBox
#End Region
#Region "Kollane valiku peale Isik"
    ''' <summary>
    ''' Step-1 and step-3 buttons and fields; P2ristest stays disabled until Isikukood holds exactly
    ''' 11 characters, and Alusta and Loobu exist only once step 3 has been built.
    ''' </summary>
    Private WithEvents Isikukood As TextBox
    Private WithEvents Alusta As Button
    Private WithEvents Loobu As Button
    Private WithEvents Loobu2 As Button
    Private WithEvents Proovitest As Button
    Private WithEvents P2ristest As Button
    Private WithEvents Loe_IDkaarti As Button
    Private WithEvents Isikunimi As TextBox
#End Region
#End Region
#Region "1 Identifitseeri vastaja"
    'Loob testi ID kaardiga
    Private Sub IDTuvastus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load builds step 1 at once, so the designer content of Panel1 is replaced before the
        ' form is first displayed.
        Loo_IDTuvastus()
        Me.Focus()
    End Sub
    'Loob testi ID kaardiga
    Private Sub Loo_IDTuvastus()
        ' Top-left corner of the keypad grid; every key is offset from it by 88 pixels per column
        ' and 32 pixels per row.
        Dim Nupu_Asukoht_X_pos As Integer = 56
        Dim Nupu_Asukoht_Y_pos As Integer = 136
        Dim Nupp_asukoht_X As Integer = 0
        Dim Nupp_asukoht_Y As Integer = 0
        ' Twelve key labels, indices 0 to 11, laid out three per row, so the keypad has four rows
        ' with X and <== on the last one.
        Dim Numbrilaud(11) As String

        Numbrilaud(0) = "1"
        Numbrilaud(1) = "2"
        Numbrilaud(2) = "3"
        Numbrilaud(3) = "4"
        Numbrilaud(4) = "5"
        Numbrilaud(5) = "6"
        Numbrilaud(6) = "7"
        Numbrilaud(7) = "8"
        Numbrilaud(8) = "9"
        Numbrilaud(9) = "X"
        Numbrilaud(10) = "0"
        Numbrilaud(11) = "<=="
        ' Numbriklahvid is not incremented in this method, so every key gets the Tag "Nupp_1";
        ' Vormista_isikukood checks only the "Nupp_" prefix and tells keys apart by their Text.
        Dim Numbriklahvid As Integer = 1
        Dim ELK_pilt As New PictureBox
        Dim ELK_label As New Label
        Dim ELK_pildi_nimi As String = ""
        ' Clearing both the panel and Testiinfo means that returning here via Tagasi or Loobu
        ' starts with no respondent and no earlier test choices.
        Me.Panel1.Controls.Clear()
        Me.MyParent.Testiinfo.Clear_all()
        ' New instances for the WithEvents fields, so Loe_andmed_IDKaarilt, Isikukood_TextChanged,
        ' Isikunimi_TextChanged, Alusta_prooviesti, Alusta_p2ristesti and Suremaha attach to the
        ' controls actually placed on the panel.
        Loe_IDkaarti = New Button
        Isikukood = New TextBox
        Isikunimi = New TextBox
        Proovitest = New Button
        P2ristest = New Button
        Loobu2 = New Button
        Dim Kinnita As New Button
        ELK_pilt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ELK_pilt.Location = New System.Drawing.Point(392, 16)
        ELK_pilt.Name = "PictureBox1"
        ELK_pilt.Size = New System.Drawing.Size(104, 64)
        ELK_pilt.TabStop = False
        ' The logo is shown only when the file exists in MyParent.ROOT_BIN; a missing file leaves
        ' an empty bordered box instead of raising an error.
        ELK_pildi_nimi = MyParent.ROOT_BIN & "logo.jpg"
        If System.IO.File.Exists(ELK_pildi_nimi) Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            ELK_pilt.Image = myImage
        End If
        With Proovitest
            .Location = New System.Drawing.Point(392, 176)
            .Name = "Button17"
            .Size = New System.Drawing.Size(112, 32)
            .Text = MyParent.Dict.str("Proovitest")
        End With
        With P2ristest
            ' The named test starts disabled; only Isikukood_TextChanged enables it, once the code
            ' has exactly 11 characters.
            .Enabled = False
            .Location = New System.Drawing.Point(392, 112)
            .Name = "Button16"
            .Size = New System.Drawing.Size(112, 32)
            .Text = MyParent.Dict.str("Test")
        End With
        With Loobu2
            .Location = New System.Drawing.Point(184, 272)
            .Name = "Button15"
            .Size = New System.Drawing.Size(112, 32)
            .Text = MyParent.Dict.str("Loobu")
        End With
        With Kinnita
            .Location = New System.Drawing.Point(64, 272)
            .Name = "Button14"
            .Size = New System.Drawing.Size(112, 32)
            .Text = MyParent.Dict.str("Kinnita")
        End With
        For Each Klahv As String In Numbrilaud
            Dim nupp As New Button
            With nupp
                .Size = New System.Drawing.Size(80, 32)
                ' Position comes from the column and row counters before they advance: the fifth
                ' key "5" has column 1 and row 1, so it lands at (56 + 88, 136 + 32) = (144, 168);
                ' the last row sits at y 232 and ends at 264, above the Kinnita and Loobu2 buttons
                ' at 272.
                .Location = New System.Drawing.Point(Nupu_Asukoht_X_pos + Nupp_asukoht_X * 88, Nupu_Asukoht_Y_pos + Nupp_asukoht_Y * 32)
                .Text = Klahv
                .Tag = "Nupp_" + Numbriklahvid.ToString
                ' After the third key of a row the column wraps to 0 and the row counter moves
                ' down, which yields the 3-by-4 grid.
                Nupp_asukoht_X = Nupp_asukoht_X + 1
                If Nupp_asukoht_X = 3 Then
                    Nupp_asukoht_X = 0
                    Nupp_asukoht_Y = Nupp_asukoht_Y + 1
                End If
            End With

            ' All twelve keys share one handler, added to fresh buttons on each rebuild, so
            ' handlers never pile up on the same control.
            AddHandler nupp.Click, AddressOf Vormista_isikukood
            Me.Panel1.Controls.Add(nupp)
        Next
        With Loe_IDkaarti
            .Location = New System.Drawing.Point(192, 16)
            .Name = "Button1"
            .Size = New System.Drawing.Size(136, 24)
            .Text = MyParent.Dict.str("Loe Id-kaardilt")
        End With
        With Isikukood
            ' The code box is disabled for direct typing; only the keypad and the card reader
            ' write to it, and both pass through the 11-character rule in Isikukood_TextChanged.
            .Enabled = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
            .Location = New System.Drawing.Point(16, 56)
            .Name = MyParent.Dict.str("Isikukood")
            .Size = New System.Drawing.Size(312, 29)
            .Text = ""
        End With
        With ELK_label
            .Location = New System.Drawing.Point(16, 24)
            .Name = "Label1"
            .Size = New System.Drawing.Size(312, 32)
            .Text = MyParent.Dict.str("Sisestage oma isikukood")
        End With
        With Isikunimi
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
            .Location = New System.Drawing.Point(16, 96)
            .Name = MyParent.Dict.str("Isikunimi")
            .Size = New System.Drawing.Size(312, 29)
            .Text = ""
        End With

        ' Step 1 resets the height to 352; Loo_Testivalik adds 30 to whatever height it finds, so
        ' this reset keeps step 3 at 382 each time it is reached.
        Me.Height = 352
        Me.Panel1.Height = 352
        Me.Text = MyParent.Dict.str("Vastaja määramine")
        Me.Panel1.Controls.Add(Loe_IDkaarti)
        Me.Panel1.Controls.Add(Isikunimi)
        Me.Panel1.Controls.Add(ELK_pilt)
        Me.Panel1.Controls.Add(Isikukood)
        Me.Panel1.Controls.Add(ELK_label)
        Me.Panel1.Controls.Add(Kinnita)
        Me.Panel1.Controls.Add(Loobu2)
        Me.Panel1.Controls.Add(Proovitest)
        Me.Panel1.Controls.Add(P2ristest)
    End Sub
    ''' <summary>
    ''' Anonymous trial: the respondent becomes the translated anonymous name with code "0", and
    ''' test type "0" later selects the trial title and the anonymous caption in step 3.
    ''' </summary>
    Private Sub Alusta_prooviesti(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Proovitest.Click
        ' Overwrites whatever Isikunimi_TextChanged had already copied from the name box, so a
        ' typed name is discarded for the trial.
        Me.MyParent.Testiinfo.TI_Isiku_nimi = MyParent.Dict.str("anonüümne vastaja")
        Me.MyParent.Testiinfo.TI_Isikukood = Convert.ToString(0)
        Me.MyParent.Testiinfo.TI_Testi_tyyp = "0"
        Loo_Keelevalik()

    End Sub
    ''' <summary>
    ''' Named test: reachable only when P2ristest is enabled, i.e. the code box holds exactly 11
    ''' characters; name and code are copied into both Testiinfo and Tulem and the type is set to
    ''' "1".
    ''' </summary>
    Private Sub Alusta_p2ristesti(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P2ristest.Click
        Me.MyParent.Testiinfo.TI_Isiku_nimi = Isikunimi.Text
        ' The code is trimmed before storing, while the name is kept exactly as typed or as read
        ' from the card.
        Me.MyParent.Testiinfo.TI_Isikukood = Isikukood.Text.Trim
        Me.MyParent.Tulem.Tulemus_Nimi = Isikunimi.Text
        Me.MyParent.Tulem.Tulemus_Isikukood = Isikukood.Text.Trim
        Me.MyParent.Testiinfo.TI_Testi_tyyp = "1"
        ' The status bar shows the respondent from Testiinfo, so it reflects the values just
        ' assigned above.
        MyParent.StatusBarPanel2.Text = MyParent.Dict.str("Vastaja: ") & MyParent.Testiinfo.TI_Isiku_nimi & " " & Me.MyParent.Testiinfo.TI_Isikukood
        Loo_Keelevalik()

    End Sub

    ''' <summary>
    ''' Keeps the code at most 11 characters: a 12th digit from the keypad makes the text 12 long,
    ''' it is cut back to 11, and that assignment raises this handler again with length 11, which
    ''' enables P2ristest.
    ''' </summary>
    Private Sub Isikukood_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Isikukood.TextChanged
        If Len(Me.Isikukood.Text) > 11 Then
            Isikukood.Text = Isikukood.Text.Substring(0, 11)
        End If
        If Len(Me.Isikukood.Text) = 11 Then
            P2ristest.Enabled = True
        Else
            P2ristest.Enabled = False
        End If
    End Sub
    'Nimi 
    Private Sub Isikunimi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Isikunimi.TextChanged
        ' Mirrors every edit of the name box, including text filled in by the card reader, into
        ' TI_Isiku_nimi.
        Me.MyParent.Testiinfo.TI_Isiku_nimi = Isikunimi.Text
    End Sub

#End Region
#Region "2 vali keel"
    ''' <summary>
    ''' Builds step 2, the language choice; it runs when entering from step 1 and again after each
    ''' accepted language change, so every Dict.str text on the page is redrawn in the newly chosen
    ''' language.
    ''' </summary>
    Private Sub Loo_Keelevalik()
        Dim ELK_pilt As New PictureBox
        Dim ELK_Lipp_EST As New PictureBox
        Dim ELK_LIPP_Eng As New PictureBox
        Dim Elk_Lipp_ger As New PictureBox
        Dim Elk_LIPP_Rus As New PictureBox
        Dim ELK_Lipp_swe As New PictureBox
        Dim ELK_Lipp_fin As New PictureBox
        Dim ELK_Groupbox As New GroupBox


        Dim ELK_GroupboxLable_SWE As New Label
        Dim ELK_GroupboxLable_GER As New Label
        Dim ELK_Groupbox_LB3 As New Label
        Dim ELK_GroupboxRadio3 As New RadioButton
        Dim ELK_GroupboxRadio2 As New RadioButton
        Dim ELK_GroupboxRadio1 As New RadioButton
        Dim ELK_GroupboxLable_ENG As New Label
        Dim ELK_GroupboxLable_RU As New Label
        Dim ELK_GroupboxLable_EST As New Label
        Dim ELK_Groupbox_RB3 As New RadioButton
        Dim ELK_Groupbox_RB2 As New RadioButton
        Dim ELK_Groupbox_RB1 As New RadioButton
        Dim ELK_pildi_nimi As String = ""
        ' Fresh Tagasi and Edasi instances; the WithEvents fields move their Handles-clause
        ' handlers to these, as the old ones vanish with the cleared panel.
        Tagasi = New Button
        Edasi = New Button
        Me.Panel1.Controls.Clear()
        'Loo pildi kast originaalis
        ELK_pilt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ELK_pilt.Location = New System.Drawing.Point(400, 16)
        ELK_pilt.Name = "PictureBox1"
        ELK_pilt.Size = New System.Drawing.Size(104, 64)
        ELK_pilt.TabIndex = 20
        ELK_pilt.TabStop = False
        ' Same conditional logo load as in step 1: no file, no image, no error.
        ELK_pildi_nimi = MyParent.ROOT_BIN & "logo.jpg"
        If System.IO.File.Exists(ELK_pildi_nimi) Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            ELK_pilt.Image = myImage
        End If

        'loome grupibosi
        ELK_Groupbox.Controls.Add(ELK_GroupboxLable_SWE)
        ELK_Groupbox.Controls.Add(ELK_GroupboxLable_GER)
        ELK_Groupbox.Controls.Add(ELK_Groupbox_LB3)
        ELK_Groupbox.Controls.Add(ELK_GroupboxRadio3)
        ELK_Groupbox.Controls.Add(ELK_GroupboxRadio2)
        ELK_Groupbox.Controls.Add(ELK_GroupboxRadio1)
        ELK_Groupbox.Controls.Add(ELK_GroupboxLable_ENG)
        ELK_Groupbox.Controls.Add(ELK_GroupboxLable_RU)
        ELK_Groupbox.Controls.Add(ELK_GroupboxLable_EST)
        ELK_Groupbox.Controls.Add(ELK_Groupbox_RB3)
        ELK_Groupbox.Controls.Add(ELK_Groupbox_RB2)
        ELK_Groupbox.Controls.Add(ELK_Groupbox_RB1)

        ELK_Groupbox.Controls.Add(ELK_Lipp_EST)
        ELK_Groupbox.Controls.Add(ELK_Lipp_swe)
        ELK_Groupbox.Controls.Add(Elk_LIPP_Rus)
        ELK_Groupbox.Controls.Add(ELK_LIPP_Eng)
        ELK_Groupbox.Controls.Add(Elk_Lipp_ger)
        ELK_Groupbox.Controls.Add(ELK_Lipp_fin)

        ELK_Groupbox.Location = New System.Drawing.Point(8, 16)
        ELK_Groupbox.Name = "GroupBox1"
        ELK_Groupbox.Size = New System.Drawing.Size(376, 176)
        ELK_Groupbox.TabIndex = 21
        ELK_Groupbox.TabStop = False
        ELK_Groupbox.Text = MyParent.Dict.str("Valige teksti keel")


        ' The right-hand column (Svenska, Deutch, Suomi) is drawn with grey labels and radio
        ' buttons that are disabled, have no Tag and get no click handler, so only the left-hand
        ' three languages can actually be chosen.
        ELK_GroupboxLable_SWE.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        ELK_GroupboxLable_SWE.Location = New System.Drawing.Point(264, 128)
        ELK_GroupboxLable_SWE.Name = "Label4"
        ELK_GroupboxLable_SWE.Size = New System.Drawing.Size(88, 24)
        ELK_GroupboxLable_SWE.TabIndex = 11
        ELK_GroupboxLable_SWE.Text = "Svenska"
        ELK_Lipp_swe.BorderStyle = BorderStyle.None
        ELK_Lipp_swe.Location = New System.Drawing.Point(200, 123)
        ELK_Lipp_swe.Name = "Lipp_swe"
        ELK_Lipp_swe.Size = New System.Drawing.Size(29, 20)
        ' Each flag image is loaded only if its file exists in MyParent.ROOT_BIN; otherwise the
        ' flag box stays empty.
        ELK_pildi_nimi = MyParent.ROOT_BIN & "swe.gif"
        If System.IO.File.Exists(ELK_pildi_nimi) Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            ELK_Lipp_swe.Image = myImage
        End If
        ELK_GroupboxLable_GER.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        ELK_GroupboxLable_GER.Location = New System.Drawing.Point(264, 80)
        ELK_GroupboxLable_GER.Name = "Label5"
        ELK_GroupboxLable_GER.Size = New System.Drawing.Size(88, 24)
        ELK_GroupboxLable_GER.TabIndex = 10
        ELK_GroupboxLable_GER.Text = "Deutch"
        Elk_Lipp_ger.BorderStyle = BorderStyle.None
        Elk_Lipp_ger.Location = New System.Drawing.Point(200, 77)
        Elk_Lipp_ger.Name = "Lipp_ger"
        Elk_Lipp_ger.Size = New System.Drawing.Size(29, 20)
        ELK_pildi_nimi = MyParent.ROOT_BIN & "ger.gif"
        If System.IO.File.Exists(ELK_pildi_nimi) Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            Elk_Lipp_ger.Image = myImage
        End If
        ELK_Groupbox_LB3.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        ELK_Groupbox_LB3.Location = New System.Drawing.Point(264, 32)
        ELK_Groupbox_LB3.Name = "Label6"
        ELK_Groupbox_LB3.Size = New System.Drawing.Size(88, 24)
        ELK_Groupbox_LB3.TabIndex = 9
        ELK_Groupbox_LB3.Text = "Suomi"
        ELK_Lipp_fin.BorderStyle = BorderStyle.None
        ELK_Lipp_fin.Location = New System.Drawing.Point(200, 29)
        ELK_Lipp_fin.Name = "Lipp_fin"
        ELK_Lipp_fin.Size = New System.Drawing.Size(29, 20)
        ELK_pildi_nimi = MyParent.ROOT_BIN & "fin.gif"
        If System.IO.File.Exists(ELK_pildi_nimi) Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            ELK_Lipp_fin.Image = myImage
        End If
        ' These three radio buttons stay disabled and are never wired to Keelevahetus_RBClick.
        ELK_GroupboxRadio3.Location = New System.Drawing.Point(240, 128)
        ELK_GroupboxRadio3.Name = "RadioButton4"
        ELK_GroupboxRadio3.Size = New System.Drawing.Size(16, 16)
        ELK_GroupboxRadio3.TabIndex = 8
        ELK_GroupboxRadio3.Text = "RadioButton4"
        ELK_GroupboxRadio3.Enabled = False
        ELK_GroupboxRadio2.Location = New System.Drawing.Point(240, 80)
        ELK_GroupboxRadio2.Name = "RadioButton5"
        ELK_GroupboxRadio2.Size = New System.Drawing.Size(16, 16)
        ELK_GroupboxRadio2.TabIndex = 7
        ELK_GroupboxRadio2.Text = "RadioButton5"
        ELK_GroupboxRadio2.Enabled = False
        ELK_GroupboxRadio1.Location = New System.Drawing.Point(240, 32)
        ELK_GroupboxRadio1.Name = "RadioButton6"
        ELK_GroupboxRadio1.Size = New System.Drawing.Size(16, 16)
        ELK_GroupboxRadio1.TabIndex = 6
        ELK_GroupboxRadio1.Text = "RadioButton6"
        ELK_GroupboxRadio1.Enabled = False
        ELK_GroupboxLable_ENG.Location = New System.Drawing.Point(80, 128)
        ELK_GroupboxLable_ENG.Name = "Label3"
        ELK_GroupboxLable_ENG.Size = New System.Drawing.Size(88, 24)
        ELK_GroupboxLable_ENG.TabIndex = 5
        ELK_GroupboxLable_ENG.Text = "English"
        ELK_LIPP_Eng.BorderStyle = BorderStyle.None
        ELK_LIPP_Eng.Location = New System.Drawing.Point(20, 125)
        ELK_LIPP_Eng.Name = "Lipp_eng"
        ELK_LIPP_Eng.Size = New System.Drawing.Size(29, 20)
        ELK_pildi_nimi = MyParent.ROOT_BIN & "eng.gif"
        If System.IO.File.Exists(ELK_pildi_nimi) Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            ELK_LIPP_Eng.Image = myImage
        End If

        ELK_GroupboxLable_RU.Location = New System.Drawing.Point(80, 80)
        ELK_GroupboxLable_RU.Name = "Label2"
        ELK_GroupboxLable_RU.Size = New System.Drawing.Size(88, 24)
        ELK_GroupboxLable_RU.TabIndex = 4
        ELK_GroupboxLable_RU.Text = "По русскй"
        Elk_LIPP_Rus.BorderStyle = BorderStyle.None
        Elk_LIPP_Rus.Location = New System.Drawing.Point(20, 77)
        Elk_LIPP_Rus.Name = "Lipp_rus"
        Elk_LIPP_Rus.Size = New System.Drawing.Size(29, 20)
        ELK_pildi_nimi = MyParent.ROOT_BIN & "rus.gif"
        ' The existence check builds the same path as ELK_pildi_nimi, so the file tested is the
        ' file loaded.
        If System.IO.File.Exists(MyParent.ROOT_BIN & "rus.gif") Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            Elk_LIPP_Rus.Image = myImage
        End If

        'Eesti
        ELK_GroupboxLable_EST.Location = New System.Drawing.Point(80, 32)
        ELK_GroupboxLable_EST.Name = "Label1"
        ELK_GroupboxLable_EST.Size = New System.Drawing.Size(88, 24)
        ELK_GroupboxLable_EST.TabIndex = 3
        ELK_GroupboxLable_EST.Text = "Eesti"
        ELK_Lipp_EST.BorderStyle = BorderStyle.None
        ELK_Lipp_EST.Location = New System.Drawing.Point(20, 29)
        ELK_Lipp_EST.Name = "Lipp_est"
        ELK_Lipp_EST.Size = New System.Drawing.Size(29, 20)
        ELK_pildi_nimi = MyParent.ROOT_BIN & "est.gif"
        If System.IO.File.Exists(ELK_pildi_nimi) Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            ELK_Lipp_EST.Image = myImage
        End If

        ' The Tag carries the language code that Keelevahetus_RBClick looks up in Dict_langs and
        ' then assigns to LANG; the left column maps est, rus and eng to the three enabled radio
        ' buttons.
        ELK_Groupbox_RB3.Location = New System.Drawing.Point(56, 128)
        ELK_Groupbox_RB3.Name = "RadioButton3"
        ELK_Groupbox_RB3.Size = New System.Drawing.Size(16, 16)
        ELK_Groupbox_RB3.TabIndex = 2
        ELK_Groupbox_RB3.Tag = "eng"
        ELK_Groupbox_RB3.Text = "RadioButton3"
        ELK_Groupbox_RB3.Enabled = True
        ' The shared Equals compares the strings by value and case-sensitively, so a button starts
        ' checked only if Dict.Lang is exactly its code; when Dict.Lang matches none of the three,
        ' no button is checked.
        ELK_Groupbox_RB3.Checked = Equals("eng", MyParent.Dict.Lang)
        ELK_Groupbox_RB2.Location = New System.Drawing.Point(56, 80)
        ELK_Groupbox_RB2.Name = "RadioButton2"
        ELK_Groupbox_RB2.Size = New System.Drawing.Size(16, 16)
        ELK_Groupbox_RB2.TabIndex = 1
        ELK_Groupbox_RB2.Tag = "rus"
        ELK_Groupbox_RB2.Text = "RadioButton2"
        ELK_Groupbox_RB2.Enabled = True
        ELK_Groupbox_RB2.Checked = Equals("rus", MyParent.Dict.Lang)
        ELK_Groupbox_RB1.Location = New System.Drawing.Point(56, 32)
        ELK_Groupbox_RB1.Name = "RadioButton1"
        ELK_Groupbox_RB1.Tag = "est"
        ELK_Groupbox_RB1.Size = New System.Drawing.Size(16, 16)
        ELK_Groupbox_RB1.TabIndex = 0
        ELK_Groupbox_RB1.Text = "RadioButton1"
        ELK_Groupbox_RB1.Enabled = True
        ELK_Groupbox_RB1.Checked = Equals("est", MyParent.Dict.Lang)
        'Siis see tagasi nupp
        With Tagasi
            .Location = New System.Drawing.Point(136, 216)
            .Name = "Tagasi"
            .Size = New System.Drawing.Size(112, 32)
            .TabIndex = 22
            .Text = MyParent.Dict.str("<== Tagasi")
        End With
        'Siis see edasi nupp
        With Edasi
            .Location = New System.Drawing.Point(312, 216)
            .Name = "Edasi"
            .Size = New System.Drawing.Size(112, 32)
            .TabIndex = 23
            .Text = MyParent.Dict.str("Edasi ==>")

        End With

        Me.Panel1.Controls.Add(Edasi)
        Me.Panel1.Controls.Add(Tagasi)
        Me.Panel1.Controls.Add(ELK_Groupbox)
        Me.Panel1.Controls.Add(ELK_pilt)
        ' Handlers go onto the freshly created radio buttons of this build, so each button has
        ' exactly one Click handler.
        AddHandler ELK_Groupbox_RB1.Click, AddressOf Keelevahetus_RBClick
        AddHandler ELK_Groupbox_RB2.Click, AddressOf Keelevahetus_RBClick
        AddHandler ELK_Groupbox_RB3.Click, AddressOf Keelevahetus_RBClick
        ' The title depends on the test type set in step 1: "1" from Alusta_p2ristesti, anything
        ' else, "0" from Alusta_prooviesti, gives the trial title.
        If MyParent.Testiinfo.TI_Testi_tyyp = "1" Then
            Me.Text = MyParent.Dict.str("Testi keelevalik")
        Else
            Me.Text = MyParent.Dict.str("Proovitesti keelevalik")
        End If

    End Sub
    ''' <summary>
    ''' Switches language when an enabled radio button is clicked: the sender's Tag is accepted only
    ''' if it appears in MyParent.Dict.Dict_langs, and then the whole step is rebuilt.
    ''' </summary>
    Private Sub Keelevahetus_RBClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim keel As String
        Dim keelmuutujate_db() As String = MyParent.Dict.Dict_langs
        Dim Lubatud As Boolean = False

        ' Exact, case-sensitive comparison against each listed language; once a match is found
        ' Lubatud stays True, so duplicates in the list change nothing.
        For Each keel In keelmuutujate_db
            If Equals(keel, sender.tag.ToString) Then
                Lubatud = True
            End If
        Next
        ' For an unlisted Tag nothing is assigned and no rebuild happens, so LANG, Dict.Lang and
        ' the page texts stay as they were.
        If Lubatud = True Then
            ' Both are set: LANG is what Loo_Testivalik sends as the query parameter for tickets,
            ' and Dict.Lang drives every Dict.str translation and the radio Checked states.
            MyParent.LANG = sender.tag.ToString
            MyParent.Dict.Lang = MyParent.LANG
            ' The rebuild creates new radio buttons whose Checked state is derived again from the
            ' new Dict.Lang.
            Me.Loo_Keelevalik()
        End If


    End Sub
    ''' <summary>
    ''' Going back rebuilds step 1, which clears Testiinfo, so the respondent has to be given again.
    ''' </summary>
    Private Sub Tagasi_IDTuvastusse(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tagasi.Click
        Me.Loo_IDTuvastus()
    End Sub


#End Region
#Region "3 Vali testi seadistused"
    ''' <summary>
    ''' Edasi moves on to step 3 with the language currently held in MyParent.LANG.
    ''' </summary>
    Private Sub Alusta_testivalikut(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edasi.Click
        Loo_Testivalik()
    End Sub
    ''' <summary>
    ''' Builds step 3: captions with editable boxes laid over them, then reads the tickets for the
    ''' current LANG from the database into Testiinfo and lists them in the combo box; if no ticket
    ''' is found the application is ended.
    ''' </summary>
    Private Sub Loo_Testivalik()
        Dim ELK_pilt As New PictureBox
        Dim ELK_pildi_nimi As String = ""
        Dim ELK_Testi_nimi_syna As New Label
        Dim ELK_Testi_kirjeldus_syna As New Label
        Dim ELK_Testi_Kirjeldus_eraldaja As New Label
        Dim ELK_Testi_Kirjeldus_eraldaja1 As New Label
        Dim ELK_Labe_kesk_grupp As New Label
        Me.Panel1.Controls.Clear()
        Dim SQLQ As String = ""
        ' The connection uses MyParent.JETACCESS and is opened only inside the Try below, which
        ' also closes it.
        Dim myCnx As OleDb.OleDbConnection = New OleDb.OleDbConnection(MyParent.JETACCESS)
        Dim myAdp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
        Dim MyDs As DataSet = New DataSet
        Dim Pileteid As Integer = 0
        Alusta = New Button
        Loobu = New Button
        Kysimustegrupivalik = New ComboBox
        ' New instances for the WithEvents fields, so Muuda_kysimusete_arv, ALUSTA_ASJA and
        ' Loobu_testist attach to these controls.
        Kell = New TextBox
        Kysse = New TextBox

        ELK_pilt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ELK_pilt.Location = New System.Drawing.Point(392, 16)
        ELK_pilt.Name = "PictureBox1"
        ELK_pilt.Size = New System.Drawing.Size(104, 64)
        ELK_pilt.TabIndex = 21
        ELK_pilt.TabStop = False
        ELK_pildi_nimi = MyParent.ROOT_BIN & "logo.jpg"
        If System.IO.File.Exists(ELK_pildi_nimi) Then
            myImage = New Drawing.Bitmap(ELK_pildi_nimi)
            ELK_pilt.Image = myImage
        End If

        ELK_Testi_nimi_syna.BorderStyle = BorderStyle.Fixed3D
        ELK_Testi_nimi_syna.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
        ELK_Testi_nimi_syna.Location = New System.Drawing.Point(16, 48)
        ELK_Testi_nimi_syna.Name = "Label1"
        ELK_Testi_nimi_syna.Size = New System.Drawing.Size(360, 32)
        ELK_Testi_nimi_syna.TabIndex = 22
        ELK_Testi_nimi_syna.Text = MyParent.Dict.str("Test: ")

        ELK_Testi_nimi_syna.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ELK_Testi_Kirjeldus_eraldaja1.BorderStyle = BorderStyle.Fixed3D
        ELK_Testi_Kirjeldus_eraldaja1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
        ELK_Testi_Kirjeldus_eraldaja1.Location = New System.Drawing.Point(16, 96)
        ELK_Testi_Kirjeldus_eraldaja1.Name = "Label2"
        ELK_Testi_Kirjeldus_eraldaja1.Size = New System.Drawing.Size(360, 32)
        ELK_Testi_Kirjeldus_eraldaja1.TabIndex = 23
        ELK_Testi_Kirjeldus_eraldaja1.Text = MyParent.Dict.str("Anonüümne testitäitmine")
        ELK_Testi_Kirjeldus_eraldaja1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' For a named test the second caption shows the name and code stored in step 1; otherwise
        ' the anonymous caption set above remains.
        If MyParent.Testiinfo.TI_Testi_tyyp = "1" Then
            ELK_Testi_Kirjeldus_eraldaja1.Text = MyParent.Dict.str("Testi täitja: ") & MyParent.Testiinfo.TI_Isiku_nimi & " " & MyParent.Testiinfo.TI_Isikukood
        End If
        ELK_Testi_kirjeldus_syna.BorderStyle = BorderStyle.Fixed3D
        ELK_Testi_kirjeldus_syna.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
        ELK_Testi_kirjeldus_syna.Location = New System.Drawing.Point(16, 144)
        ELK_Testi_kirjeldus_syna.Name = "Label3"
        ELK_Testi_kirjeldus_syna.Size = New System.Drawing.Size(360, 32)
        ELK_Testi_kirjeldus_syna.TabIndex = 24
        ELK_Testi_kirjeldus_syna.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ELK_Testi_kirjeldus_syna.Text = MyParent.Dict.str("Küsimusi testis: ")
        ELK_Testi_Kirjeldus_eraldaja.BorderStyle = BorderStyle.Fixed3D
        ELK_Testi_Kirjeldus_eraldaja.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
        ELK_Testi_Kirjeldus_eraldaja.Location = New System.Drawing.Point(16, 192)
        ELK_Testi_Kirjeldus_eraldaja.Name = "Label4"
        ELK_Testi_Kirjeldus_eraldaja.Size = New System.Drawing.Size(480, 32)
        ELK_Testi_Kirjeldus_eraldaja.TabIndex = 25
        ' The blank run before "m 00s" leaves room for the Kell text box, placed at left 153 and
        ' top 200 inside this caption's 192–224 band, so the minutes appear inline.
        ELK_Testi_Kirjeldus_eraldaja.Text = MyParent.Dict.str("Aeg testi täitmiseks") & "       m 00s"
        ELK_Testi_Kirjeldus_eraldaja.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ELK_Labe_kesk_grupp.BorderStyle = BorderStyle.Fixed3D
        ELK_Labe_kesk_grupp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
        ELK_Labe_kesk_grupp.Location = New System.Drawing.Point(16, 240)
        ELK_Labe_kesk_grupp.Name = "Label5"
        ELK_Labe_kesk_grupp.Size = New System.Drawing.Size(480, 32)
        ELK_Labe_kesk_grupp.TabIndex = 26
        ELK_Labe_kesk_grupp.Text = MyParent.Dict.str("Aeg käivitub kui vajutate nupule Alusta")
        ELK_Labe_kesk_grupp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

        With Alusta
            .Location = New System.Drawing.Point(112, 304)
            .Name = "Button14"
            .Size = New System.Drawing.Size(112, 32)
            .TabIndex = 27
            .Text = MyParent.Dict.str("Alusta")
        End With

        With Loobu
            .Location = New System.Drawing.Point(288, 304)
            .Name = "Button1"
            .Size = New System.Drawing.Size(112, 32)
            .Text = MyParent.Dict.str("Loobu")
        End With

        With Kysimustegrupivalik
            ' The combo box sits at (64, 52) over the right part of the "Test: " caption at (16,
            ' 48), leaving the caption word visible to its left.
            .Location = New System.Drawing.Point(64, 52)
            .Name = "ComboBox1"
            .Size = New System.Drawing.Size(312, 21)
            .TabIndex = 29
            .Text = ""
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
            .BackColor = Drawing.Color.FromArgb(224, 224, 224)
        End With

        With Kell
            .Top = 200
            .Left = 153
            .Width = 17
            .Name = "Kell"
            .Tag = "Kell"
            ' Kell starts with TI_Testi_aeg and is replaced by the first ticket's minutes once the
            ' combo selects index 0 below.
            .Text = MyParent.Testiinfo.TI_Testi_aeg.ToString
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
            .BackColor = Drawing.Color.FromArgb(224, 224, 224)
            .BorderStyle = Windows.Forms.BorderStyle.None
        End With

        With Kysse
            ' Kysse sits at top 152 inside the question-count caption's 144–176 band, so the
            ' number appears after the caption text.
            .Top = 152
            .Left = 153
            .Width = 25
            .Name = "Kysse"
            .Tag = "Kysse"
            ' Two characters allow at most 99 typed questions; ALUSTA_ASJA still limits the count
            ' to the selected ticket's total.
            .MaxLength = 2
            .Text = MyParent.Testiinfo.TI_Testi_kysimusi.ToString
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
            .BackColor = Drawing.Color.FromArgb(224, 224, 224)
            .BorderStyle = Windows.Forms.BorderStyle.None
        End With
        Me.Text = MyParent.Dict.str("Testi alustamine")
        ' Grows relative to the current height: coming from step 2 it is 352, so step 3 is 382 and
        ' the panel is set to match.
        Me.Height += 30
        Me.Panel1.Height = Me.Height
        Me.Panel1.Controls.Add(Kysse)
        Me.Panel1.Controls.Add(Kell)
        Me.Panel1.Controls.Add(Kysimustegrupivalik)
        Me.Panel1.Controls.Add(Alusta)
        Me.Panel1.Controls.Add(Loobu)
        Me.Panel1.Controls.Add(ELK_Labe_kesk_grupp)
        Me.Panel1.Controls.Add(ELK_Testi_Kirjeldus_eraldaja)
        Me.Panel1.Controls.Add(ELK_Testi_kirjeldus_syna)
        Me.Panel1.Controls.Add(ELK_Testi_Kirjeldus_eraldaja1)
        Me.Panel1.Controls.Add(ELK_Testi_nimi_syna)
        Me.Panel1.Controls.Add(ELK_pilt)
        Try
            SQLQ = "SELECT Count(Grupi_kysimused.Grupi_ID) AS Kokku, Grupi_kysimused.Grupi_ID AS Id, Grupid.Grupi_nimi AS Nimi, Grupid.Seletus AS Seletus " _
            & "FROM Grupid LEFT JOIN Grupi_kysimused ON Grupid.ID = Grupi_kysimused.Grupi_ID " _
            & "GROUP BY Grupi_kysimused.Grupi_ID, Grupid.Grupi_nimi, Grupid.Seletus " _
            & "ORDER BY Grupid.Grupi_nimi"
            myCnx.Open()
            ' OleDb binds the "?" placeholder by position, so the parameter's name does not
            ' matter, only that it is the first one added.
            myAdp = New OleDb.OleDbDataAdapter("SELECT * FROM Piletid WHERE Lang=?", myCnx)
            ' A LANG of Nothing is sent as an empty string rather than a null value.
            myAdp.SelectCommand.Parameters.AddWithValue("Lang", If(MyParent.LANG, ""))
            myAdp.Fill(MyDs)
            myCnx.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Closes the connection when Open succeeded but Fill threw before the Close inside the
            ' Try.
            If myCnx.State <> ConnectionState.Closed Then
                myCnx.Close()
            End If
        End Try
        ' A successful Fill into the empty DataSet gives exactly one table, even when it has no
        ' rows.
        If MyDs.Tables.Count = 1 Then
            For Each rida As DataRow In MyDs.Tables(0).Rows
                ' Each row is handed to STI_Grupid as one pipe-joined string in the order
                ' name|description|questions|allowed errors|minutes|ID; a row with values A, B,
                ' 10, 2, 30, 5 gives "A|B|10|2|30|5".
                MyParent.Testiinfo.STI_Grupid = rida.Item("Pileti_nimi").ToString & "|" & rida.Item("Pileti_kirjeldus").ToString & "|" & rida.Item("Kysimusi").ToString & "|" & rida.Item("Vigu_v6ib_olla").ToString & "|" & rida.Item("Aega_minutites").ToString & "|" & rida.Item("ID")
                Pileteid = Pileteid + 1
            Next

        End If
        ' Pileteid counts the rows; entries 0 to Pileteid-1 are then read from Testiinfo by index,
        ' so a combo index is the same index that Muuda_kysimusete_arv and ALUSTA_ASJA pass back
        ' to Testiinfo.
        If Pileteid > 0 Then
            Dim Pilet As Testiinfo.Pilet
            Dim i As Integer
            For i = 0 To Pileteid - 1
                Pilet = MyParent.Testiinfo(i)
                ' The item text is the ticket name plus the translated "up to N questions" text,
                ' with Pilet.Kysimusi passed to Dict.str as its argument.
                Kysimustegrupivalik.Items.Add(Pilet.Nimi & " (" & MyParent.Dict.str("kuni {0} küsimust", Pilet.Kysimusi.ToString) & ")")
            Next
            ' Changing SelectedIndex from -1 to 0 raises SelectedIndexChanged, so
            ' Muuda_kysimusete_arv fills Kysse, Kell, Tulem and Testiinfo for the first ticket
            ' right here.
            Kysimustegrupivalik.SelectedIndex = 0

            MyParent.Testiinfo.TI_Valitud_grupi_arrID = 0
        Else
            ' With zero tickets, whether from an empty result for this language or a failed query,
            ' the message is shown and End stops the whole application at once.
            MsgBox(MyParent.Dict.str("Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & vbNewLine & "Programmi töö lõpetatakse!"), MsgBoxStyle.Information, MyParent.Dict.str("Viga"))
            End
        End If
    End Sub
    ''' <summary>
    ''' Copies the chosen ticket's name, question count, allowed errors and minutes into Tulem and
    ''' Testiinfo, and shows the count and minutes as editable defaults.
    ''' </summary>
    Private Sub Muuda_kysimusete_arv(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kysimustegrupivalik.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected; the guard keeps Testiinfo from being
        ' indexed with -1.
        If Kysimustegrupivalik.SelectedIndex >= 0 Then
            Dim Pilet As Testiinfo.Pilet = MyParent.Testiinfo(Kysimustegrupivalik.SelectedIndex)
            MyParent.Testiinfo.TI_Valitud_grupi_arrID = Kysimustegrupivalik.SelectedIndex
            MyParent.Tulem.Tulemus_Pileti_nimi = Pilet.Nimi
            MyParent.Tulem.Tulemus_Kysimusi = Pilet.Kysimusi
            MyParent.Testiinfo.TI_GVigu_v6ib_olla = Pilet.Viguvoibolla
            MyParent.Testiinfo.TI_Testi_aeg = Pilet.Aegaminutites
            Kysse.Text = Pilet.Kysimusi.ToString
            Kell.Text = Pilet.Aegaminutites.ToString
        End If
    End Sub

    ''' <summary>
    ''' Cancelling returns to step 1, which clears Testiinfo and resets the height to 352.
    ''' </summary>
    Private Sub Loobu_testist(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Loobu.Click
        Me.Loo_IDTuvastus()
    End Sub
#End Region
#Region "Kollane valiku peale Isik"
    'Numbrilaud
    Private Sub Vormista_isikukood(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aButton.Click
        ' Any keypad key other than X and <== appends its text to the code: pressing 3 then 8
        ' gives "38".
        If Not sender.Text = "X" AndAlso Not sender.Text = "<==" And Mid(sender.Tag, 1, 5) = "Nupp_" Then
            Isikukood.Text += sender.Text
        ElseIf sender.text = "X" And Mid(sender.Tag, 1, 5) = "Nupp_" Then
            'Kui tuleb nupp tühjendus
            Isikukood.Text = ""
        ElseIf sender.text = "<==" And Mid(sender.Tag, 1, 5) = "Nupp_" Then
            ' Backspace removes the last character, so "38" becomes "3"; the length check avoids
            ' Substring with a negative length on an empty box.
            If Isikukood.TextLength > 0 Then
                Isikukood.Text = Isikukood.Text.Substring(0, Isikukood.TextLength - 1)
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation; on OK, End terminates the whole application, on Cancel step 1 stays
    ''' as it is.
    ''' </summary>
    Private Sub Suremaha(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Loobu2.Click
        Dim Vastus As MsgBoxResult
        Vastus = MsgBox(MyParent.Dict.str("Kas soovid programmi töö lõpetada?"), MsgBoxStyle.OkCancel, MyParent.Dict.str("Otsusta"))
        If Vastus = MsgBoxResult.Ok Then
            End
        Else

        End If
    End Sub

    ''' <summary>
    ''' Reads the respondent from the ID card through IDUTILLib.card and puts the personal code and
    ''' full name into the step-1 boxes.
    ''' </summary>
    Private Sub Loe_andmed_IDKaarilt(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Loe_IDkaarti.Click
        Try
            Dim Card1 As IDUTILLib.card = New IDUTILLib.card
            Card1.ReadCard()
            ' Assigning the code raises Isikukood_TextChanged, which trims it to 11 characters and
            ' enables P2ristest when it has exactly 11.
            Me.Isikukood.Text = Card1.personalCode
            ' The name parts are joined with single spaces, so an empty second first name gives
            ' two spaces between the first name and the family name.
            Me.Isikunimi.Text = Card1.firstName1 & " " & Card1.firstName2 & " " & Card1.familyName
        Catch ex As Exception
            MsgBox(MyParent.Dict.str("ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!"))
        End Try
    End Sub

    ''' <summary>
    ''' Starts the test: reads the ticket chosen in step 3, checks the minute limit in Kell and the
    ''' question count in Kysse, stores them, then closes this form and hands over to
    ''' MyParent.ALUSTA_TESTI.
    ''' </summary>
    Private Sub ALUSTA_ASJA(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Alusta.Click
        Dim Min As Integer = 0
        Dim Kysimusi As Integer = 0
        Dim ArrId As Integer = 0
        Dim Kokku_Kysimusi As Integer = 0
        Dim Pilet As Testiinfo.Pilet
        ArrId = Me.MyParent.Testiinfo.TI_Valitud_grupi_arrID
        Pilet = Me.MyParent.Testiinfo(ArrId)
        ' The ticket's total question count from Testiinfo is the upper bound the typed count is
        ' checked against below.
        Kokku_Kysimusi = Me.MyParent.Testiinfo.TI_Grupi_kysimusi(ArrId)
        Me.MyParent.Tulem.Tulemus_Pileti_Id = Pilet.Id
        ' The ticket defaults are written before validation, so a rejected attempt still leaves
        ' them in Kysimused and Testiinfo.
        Me.MyParent.Kysimused.KY_Testis_kysimusi_vastamiseks = Kokku_Kysimusi
        Me.MyParent.Testiinfo.TI_GVigu_v6ib_olla = Pilet.Viguvoibolla
        Me.MyParent.Testiinfo.TI_Testi_aeg = Pilet.Aegaminutites

        Try
            ' The string is converted implicitly to Integer; non-numeric text such as "abc" or an
            ' empty box throws, which shows the message and leaves the form open.
            Min = Kell.Text.Trim
        Catch ex As Exception
            MsgBox(MyParent.Dict.str("Pakutud ajalimiit ei ole arv!"), MsgBoxStyle.Information, MyParent.Dict.str("Viga"))
            Exit Sub
        End Try
        ' Limits are inclusive: 1 and 300 pass, 0 or 301 shows the message and nothing more is
        ' stored.
        If Min > 300 Or Min < 1 Then
            MsgBox(MyParent.Dict.str("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!"), MsgBoxStyle.Information, MyParent.Dict.str("Viga"))
        Else
            ' The user's minutes replace the ticket's default minutes written earlier.
            Me.MyParent.Testiinfo.TI_Testi_aeg = Min.ToString
            Try
                ' Same implicit conversion as for the minutes; a non-numeric count shows its
                ' message and exits.
                Kysimusi = Kysse.Text.Trim
            Catch ex As Exception
                MsgBox(MyParent.Dict.str("Küsimuste limiit ei ole arv"), MsgBoxStyle.Information, MyParent.Dict.str("Viga"))
                Exit Sub
            End Try
            ' The count must lie between 1 and the ticket total: with a total of 20, typing 25
            ' shows the message with the range "1-20".
            If Kysimusi < 1 Or Kysimusi > Kokku_Kysimusi Then
                MsgBox(MyParent.Dict.str("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", Kokku_Kysimusi.ToString), MsgBoxStyle.Information, MyParent.Dict.str("Viga"))
            Else
                ' The user's count replaces the ticket total set in KY_Testis_kysimusi_vastamiseks
                ' earlier.
                Me.MyParent.Kysimused.KY_Testis_kysimusi_vastamiseks = Kysimusi.ToString
                ' Only a ticket with a positive ID starts the test; otherwise the message is shown
                ' and the form stays open.
                If Pilet.Id > 0 Then
                    ' The form is closed first and MyParent.ALUSTA_TESTI then runs with the values
                    ' now held in Testiinfo, Tulem and Kysimused.
                    Me.Close()
                    Me.MyParent.ALUSTA_TESTI()
                Else
                    MsgBox(MyParent.Dict.str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti"), MsgBoxStyle.Information, MyParent.Dict.str("Viga"))
                End If
            End If
        End If
    End Sub
#End Region

End Class
