''' <summary>
''' Shows a test's results and lets the user review wrong answers or finish. Load puts the
''' designer's labels and two buttons through MyParent.Dict.str. Button2 asks for confirmation,
''' closes the form and hands control back through MyParent.Uueleringile. Button1 replaces the whole
''' form content with a list of every question marked "Õige" or "Vale", plus a logo and two new
''' buttons. Those buttons either reopen a chosen question through MyParent.ALUSTA_Valesti or shut
''' the program down. Every path depends on MyParent, which is set once in the constructor.
''' </summary>
Public Class Testitulemused

    ''' <summary>
    ''' Set only by the constructor; every handler reads Dict, Kysimused or ROOT_BIN through it, so
    ''' the form must be built with a non-null Form1.
    ''' </summary>
    Public MyParent As Form1

    Public Sub New(ByVal Parent As Form1)
        MyBase.New()
        MyParent = Parent

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds the logo bitmap loaded in Button1_Click and shown by PIX_Pilt.
    ''' </summary>
    Dim MyImage As Bitmap
    ''' <summary>
    ''' These three controls are replaced with new instances in Button1_Click, and their handlers
    ''' are attached there with AddHandler rather than through Handles clauses.
    ''' </summary>
    Private WithEvents BUT_Vastused As New System.Windows.Forms.Button
    Private WithEvents BUT_THE_END As New System.Windows.Forms.Button
    Private WithEvents PIX_Pilt As New System.Windows.Forms.PictureBox

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim vast As MsgBoxResult
        ' Only a Yes answer ends the test; No leaves the form open as it is.
        vast = MsgBox(MyParent.Dict.str("Kas soovid testi lõpetada?"), MsgBoxStyle.YesNo, MyParent.Dict.str("Otsusta"))
        If vast = MsgBoxResult.Yes Then
            ' The form is closed before the parent is told to start a new round.
            Me.Close()
            MyParent.Uueleringile()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim NumberOfQuestions As Integer
        Dim MyListView As New ListView
        Dim MyQ_ListItems As System.Windows.Forms.ListViewItem
        Dim MyA_ListItems As System.Windows.Forms.ListViewItem
        Dim NO_Arr As Array
        Dim Coll_Answer As Array
        Dim O_Answr, R_answer As Object
        ' Bounds the row loop below; a value of zero gives an empty list.
        NumberOfQuestions = MyParent.Kysimused.KY_Testis_kysimusi_vastamiseks
        Dim T2ht_string As String = ""
        Dim T2ht_string2 As String = ""
        Dim Logo_fail As String = ""
        BUT_Vastused = New System.Windows.Forms.Button
        BUT_THE_END = New System.Windows.Forms.Button
        PIX_Pilt = New System.Windows.Forms.PictureBox
        ' Removes the designer's labels and Button1/Button2, so the form is rebuilt in place and
        ' this handler cannot be clicked again.
        Me.Controls.Clear()
        Me.Height = 500
        Me.Width = 450
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = MyParent.Dict.str("Ebaõiged vastused")
        ' Pealse windowscontent
        ' Picture 1
        With PIX_Pilt
            .BorderStyle = BorderStyle.Fixed3D
            .Location = New System.Drawing.Point(320, 10)
            .Name = "PictureBox1"
            .Size = New System.Drawing.Size(104, 64)
            .TabStop = False
        End With
        ' Picture 2
        Logo_fail = MyParent.ROOT_BIN & "logo.jpg"
        ' If there is no logo file, the picture box stays empty and no error is raised.
        If System.IO.File.Exists(Logo_fail) Then
            MyImage = New Bitmap(Logo_fail)
            PIX_Pilt.Image = MyImage
        End If
        'Nupp 3
        With BUT_Vastused
            .Text = MyParent.Dict.str("Vastus")
            .Height = 30
            .Width = 100
            .Left = 330
            .Tag = "BUT_Vastus"
            ' Top depends on the Height of 500 set above, which places this button at 350 and the
            ' next one at 400, so the order of these assignments matters.
            .Top = Me.Height - 150
        End With
        'Nupp 4
        With BUT_THE_END
            .Text = MyParent.Dict.str("Lõpp")
            .Height = 30
            .Width = 100
            .Left = 330
            .Tag = "BUT_End"
            .Top = Me.Height - 100
        End With
        ' List View
        With MyListView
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
            ' define several columns otherwise Listview control is not visible
            .Columns.Add(MyParent.Dict.str("Küsimuse nr"), -2, HorizontalAlignment.Left)
            .Columns.Add(MyParent.Dict.str("Vastuse liik"), -2, HorizontalAlignment.Left)
            .Columns.Add(MyParent.Dict.str("Punkte"), -2, HorizontalAlignment.Left)
            .HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Clickable
        End With
        ' populate Listview with data
        For i As Integer = 0 To NumberOfQuestions - 1
            T2ht_string = ""
            T2ht_string2 = ""
            ' Both arrays are looked up by the zero-based index i, while the row label shows i +
            ' 1.
            NO_Arr = MyParent.Kysimused.KY_GKysimuse_oigedvaled(i)   ' siit kysimuse oigedvastusedd
            Coll_Answer = MyParent.Kysimused.KY_GKysimuse_vastatud_vastused(i) ' testile vastatud variant
            ' Each value is followed by a comma, so correct answers {1, 3} become "1,3,", and the
            ' given answers are joined the same way.
            For Each O_Answr In NO_Arr
                T2ht_string = T2ht_string & O_Answr.ToString & ","
            Next
            ' When nothing was answered, T2ht_string2 stays "", which matches only if the
            ' correct-answer array is also empty.
            If Not Coll_Answer Is Nothing Then
                For Each R_answer In Coll_Answer
                    T2ht_string2 = T2ht_string2 & R_answer.ToString & ","
                Next
            End If
            ' The strings are compared exactly, so both arrays must hold the same values in the
            ' same order for the row to count as correct.
            If Object.Equals(T2ht_string, T2ht_string2) Then
                MyA_ListItems = MyListView.Items.Add(New System.Windows.Forms.ListViewItem(MyParent.Dict.str("Küsimus Nr. ") & (i + 1).ToString))
                ' A correct row shows "Õige" and 2 points; a wrong row shows "Vale" and 0.
                MyA_ListItems.SubItems.Add("Õige")
                MyA_ListItems.SubItems.Add("2")
                ' The tag holds the zero-based index after the five-character "Rida_" prefix.
                ' N2ita_vastuseid cuts at position 5, so the prefix length must stay as it is. For
                ' example, "Rida_12" is the row labelled question 13.
                MyA_ListItems.Tag = "Rida_" & (i).ToString
            Else
                MyQ_ListItems = MyListView.Items.Add(New System.Windows.Forms.ListViewItem(MyParent.Dict.str("Küsimus Nr. ") & (i + 1).ToString))
                MyQ_ListItems.SubItems.Add("Vale")
                MyQ_ListItems.SubItems.Add("0")
                MyQ_ListItems.Tag = "Rida_" & i.ToString
            End If
        Next
        ' The buttons were just created, so each has only this one handler.
        AddHandler BUT_THE_END.Click, AddressOf THE_END
        AddHandler BUT_Vastused.Click, AddressOf N2ita_vastuseid
        Me.Controls.Add(MyListView)
        Me.Controls.Add(BUT_Vastused)
        Me.Controls.Add(BUT_THE_END)
        Me.Controls.Add(PIX_Pilt)

    End Sub

    Private Sub N2ita_vastuseid(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Kysimuse_indeks As Integer = 0
        Dim tag_string As String = ""
        Dim kysimus_nr As String = ""
        ' If no row is selected, Kysimuse_indeks stays 0 and question 0 is opened. Exit For leaves
        ' only the row loop.
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is ListView Then
                For i As Integer = 0 To CType(ctl, ListView).Items.Count - 1
                    If CType(ctl, ListView).Items(i).Selected Then
                        tag_string = CStr(CType(ctl, ListView).Items(i).Tag)
                        Try
                            ' On a parse failure, the exception text is shown and Kysimuse_indeks
                            ' keeps 0.
                            kysimus_nr = tag_string.Substring(5, tag_string.Length - 5)
                            Kysimuse_indeks = CInt(kysimus_nr)
                        Catch de As Exception
                            MsgBox(de.ToString)
                        End Try
                        Exit For
                    End If
                Next
            End If
        Next
        ' The form is closed first, then the parent reopens the question at the zero-based index
        ' taken from the tag.
        Me.Close()
        MyParent.ALUSTA_Valesti(Kysimuse_indeks)
    End Sub


    Private Sub THE_END(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim vast As MsgBoxResult
        ' Cancel leaves both forms open; only OK ends the program.
        vast = MsgBox(MyParent.Dict.str("Kas soovid programmi töö lõpetada?"), MsgBoxStyle.OkCancel, MyParent.Dict.str("Otsusta"))
        If vast = MsgBoxResult.Ok Then
            ' This form closes first, then the parent, then the program ends.
            Me.Close()
            MyParent.Close()
            End
        End If

    End Sub

    Private Sub Testitulemused_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Runs before Button1 rebuilds the form, so these captions apply only to the designer's
        ' original controls.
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
