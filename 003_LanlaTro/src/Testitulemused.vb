' Shows a finished test's summary form and, on request, turns that same form into a per-question
' list of right and wrong answers. Every visible caption goes through the parent form's Dict.str,
' and all question data is read from the parent's Kysimused object, indexed from zero up to its
' count of questions to answer. The row the user picks becomes an index passed back to the parent
' through ALUSTA_Valesti. Both ending paths close this form before calling the parent's
' Uueleringile. The parent must be supplied through the constructor, since every handler reads
' MyParent.
Option Strict On

Imports System.IO
Public Class Testitulemused

    ''' <summary>
    ''' Parent form supplying Dict for translated text, Kysimused for question data, ROOT_BIN for
    ''' the logo path, and the methods this form hands control back to.
    ''' </summary>
    Public MyParent As Form1
    Public Sub New(ByVal Parent As Form1)
        MyBase.New()
        MyParent = Parent
        InitializeComponent()
    End Sub

    Private WithEvents BUT_Vastused As New Button
    Private WithEvents BUT_THE_END As New Button
    Private WithEvents PIX_Pilt As New System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Holds the logo bitmap only when the file was found; otherwise it stays Nothing and the
    ''' picture box remains empty.
    ''' </summary>
    Dim MyImage As Bitmap

    ''' <summary>
    ''' Closes this form and starts a new round only after the user confirms with Yes.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As MsgBoxResult

        i = MsgBox(MyParent.Dict.str("Kas soovid testi lõpetada?"), MsgBoxStyle.YesNo, MyParent.Dict.str("Otsusta"))
        If i = MsgBoxResult.Yes Then
            Me.Close()
            MyParent.Uueleringile()
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the form in place into a results list with one row per question, marked correct
    ''' with 2 points or wrong with 0. It also adds a logo and two buttons whose handlers are wired
    ''' by AddHandler.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Loetelu As New ListView
        ' Number of rows to build; questions are read with zero-based indexes 0 to i - 1.
        Dim i As Integer = MyParent.Kysimused.KY_Testis_kysimusi_vastamiseks
        Dim ktest As String = ""
        Dim kvastanud As String = ""
        Dim WorkArray As Array
        Dim WorkVastused As Array
        Dim str_PildifailiNimi As String = ""

        '*Põhiaken initialiseerimine
        BUT_Vastused = New Button
        BUT_THE_END = New Button
        PIX_Pilt = New System.Windows.Forms.PictureBox
        ' Removes the designer's labels, text boxes and buttons, so Button1 cannot be clicked
        ' again. N2ita_vastuseid later finds the list as the only ListView in Controls.
        Me.Controls.Clear()
        Me.Height = 500
        Me.Width = 450
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = MyParent.Dict.str("Ebaõiged vastused")

        With PIX_Pilt
            .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .Location = New System.Drawing.Point(320, 10)
            .Name = "PictureBox1"
            .Size = New System.Drawing.Size(104, 64)
            .TabStop = False
        End With

        'laeb "logo.jpg" pildi

        str_PildifailiNimi = MyParent.ROOT_BIN + "logo.jpg"
        ' The path is made by plain concatenation, so ROOT_BIN must already end with a separator;
        ' a missing file just leaves the picture empty.
        If File.Exists(str_PildifailiNimi) Then
            MyImage = New Bitmap(str_PildifailiNimi)
            PIX_Pilt.Image = MyImage
        End If

        With BUT_Vastused
            .Text = MyParent.Dict.str("Vastus")
            .Height = 30
            .Width = 100
            .Left = 330
            .Tag = "BUT_Vastus"
            ' Both buttons sit relative to the 500-pixel height set above, so their tops land at
            ' 350 and 400.
            .Top = Me.Height - 150
        End With
        With BUT_THE_END
            .Text = MyParent.Dict.str("Lõpp")
            .Height = 30
            .Width = 100
            .Left = 330
            .Tag = "BUT_End"
            .Top = Me.Height - 100
        End With

        'salvesta välja näitamise keskkond
        With Loetelu
            .MultiSelect = False
            .Height = 440
            .Top = 10
            .Left = 10
            .Width = 300
            .View = View.Details
            .FullRowSelect = True
            .CheckBoxes = False
            .Visible = True
            .Scrollable = True
            .GridLines = True
            .LabelEdit = False
            .AllowColumnReorder = True
            .AllowDrop = False
            ' A width of -2 makes each column size itself to its header text.
            .Columns.Add(MyParent.Dict.str("Küsimuse nr"), -2, HorizontalAlignment.Left)
            .Columns.Add(MyParent.Dict.str("Vastuse liik"), -2, HorizontalAlignment.Left)
            .Columns.Add(MyParent.Dict.str("Punkte"), -2, HorizontalAlignment.Left)
            .HeaderStyle = ColumnHeaderStyle.Clickable
        End With

        'Kirjeldus: annab tagastatavate vastuste väärtused kuvatab need ja näitab kas vastasime õigesti või mitte
        Dim B As Integer

        For B = 0 To i - 1
            Dim z As Object
            ktest = ""
            kvastanud = ""
            WorkArray = MyParent.Kysimused.KY_GKysimuse_oigedvaled(B)
            WorkVastused = MyParent.Kysimused.KY_GKysimuse_vastatud_vastused(B)
            ' Expected and given answers are each joined into text with a trailing comma and
            ' compared as strings. For example, expected {1,0} gives "1,0," and matches only given
            ' answers {1,0}.
            For Each z In WorkArray
                ktest = ktest + z.ToString + ","
            Next z

            'kontrollib kas kirjutatud vastust üldse on
            If Not WorkVastused Is Nothing Then
                For Each z In WorkVastused
                    kvastanud = kvastanud + z.ToString + ","
                Next z
            End If

            If Object.Equals(ktest, kvastanud) Then
                With Loetelu.Items.Add(New ListViewItem(MyParent.Dict.str("Küsimus Nr. ") + (B + 1).ToString))
                    .SubItems.Add("Õige")
                    .SubItems.Add("2")
                    ' The tag keeps the zero-based question index after the five-character prefix
                    ' "Rida_", which N2ita_vastuseid parses back out.
                    .Tag = "Rida_" + B.ToString
                End With
            Else
                With Loetelu.Items.Add(New ListViewItem(MyParent.Dict.str("Küsimus Nr. ") + (B + 1).ToString))
                    .SubItems.Add("Vale")
                    .SubItems.Add("0")
                    .Tag = "Rida_" + B.ToString
                End With
            End If
        Next B

        'Nuppude clickide nõusolekud kutsumaks välja vastava Subi

        AddHandler BUT_THE_END.Click, AddressOf Me.THE_END
        AddHandler BUT_Vastused.Click, AddressOf Me.N2ita_vastuseid

        Me.Controls.Add(Loetelu)
        Me.Controls.Add(BUT_Vastused)
        Me.Controls.Add(BUT_THE_END)
        Me.Controls.Add(PIX_Pilt)

    End Sub

    ''' <summary>
    ''' Reads the selected row's question index from its tag, then closes this form and hands that
    ''' index to the parent's ALUSTA_Valesti.
    ''' </summary>
    Private Sub N2ita_vastuseid(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'kirjeldus : otsib üles kasutaja poolt märgitud rea ja jätab salvestab vastuse järjenumbri

        Dim J As Integer = 0
        Dim Rida As Integer
        Dim Ctrl As Control
        Dim MyList As ListView
        Dim Tag_tekst As String = ""
        Dim str_siin As String = ""

        For Each Ctrl In Controls
            If TypeOf (Ctrl) Is ListView Then
                MyList = CType(Ctrl, ListView)
                For Rida = 0 To MyList.Items.Count - 1
                    If MyList.Items(Rida).Selected Then
                        Tag_tekst = CType(MyList.Items(Rida).Tag, String)
                        Try
                            ' For example, tag "Rida_12" gives Substring(5, 2) = "12", so J = 12;
                            ' a parse failure is shown in a message box and J keeps its previous
                            ' value.
                            str_siin = Tag_tekst.Substring(5, Tag_tekst.Length - 5)
                            J = CInt(str_siin)
                        Catch ex As Exception
                            MsgBox(ex.ToString)
                        End Try
                        Exit For
                    End If
                Next Rida
            End If
        Next Ctrl

        ' MultiSelect is off, so at most one row counts; if none is selected, J stays 0 and index
        ' 0 is passed on.
        Me.Close()
        MyParent.ALUSTA_Valesti(J)
    End Sub

    ''' <summary>
    ''' Follows the same flow as Button2_Click but with an OK/Cancel prompt; Cancel leaves the
    ''' results list open.
    ''' </summary>
    Private Sub THE_END(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim i As MsgBoxResult

        'kas kasutaja tahab ikka lõpetada
        i = MsgBox(MyParent.Dict.str("Kas soovid programmi töö lõpetada?"), MsgBoxStyle.OkCancel, MyParent.Dict.str("Otsusta"))
        If i = MsgBoxResult.Ok Then
            Me.Close()
            MyParent.Uueleringile()
        End If
    End Sub

    ''' <summary>
    ''' Translates the designer's captions; Button1_Click later removes these controls when it
    ''' rebuilds the form.
    ''' </summary>
    Private Sub Testitulemused_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = MyParent.Dict.str("Kokku küsimusi:")
        Label2.Text = MyParent.Dict.str("Õigeid vastuseid:")
        Label3.Text = MyParent.Dict.str("Protsent:")
        Label4.Text = MyParent.Dict.str("Esialgne hinnang:")
        Label5.Text = MyParent.Dict.str("Lahendusaeg:")
        Label6.Text = MyParent.Dict.str("Punkte:")
        Button1.Text = MyParent.Dict.str("Ebaõiged vastused")
        Button2.Text = MyParent.Dict.str("Testi lõpp")

    End Sub
End Class
