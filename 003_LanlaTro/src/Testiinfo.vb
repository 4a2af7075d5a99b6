''' <summary>
''' Keeps the settings and result of one test session: the person's data, test type, question count,
''' duration, language, allowed mistakes and time used. Numeric settings arrive as strings, are
''' trimmed and converted, and are stored only inside their accepted ranges; otherwise the old value
''' stays. Question groups come in as pipe-separated lines through STI_Grupid, are stored as Pilet
''' structures and read back by index. Clear_all restores the field defaults so one instance can be
''' reused for the next person.
''' </summary>
Public Class Testiinfo
    ''' <summary>
    ''' Cleared in Clear_all; the groups read and written by the properties live in
    ''' CLS_Kysimuste_Grupid.
    ''' </summary>
    Dim Kysimustegrupid As New ArrayList

    Private CLS_Isikukood As String = ""
    Private CLS_Isiku_nimi As String = ""
    Private CLS_Isiku_test As String = ""

    ''' <summary>
    ''' Kept as a string; only "0" or "1" gets through the setter.
    ''' </summary>
    Dim CLS_Testi_tyyp As String = "1"
    Dim CLS_Testi_kysimusi As Integer = 30
    Dim CLS_Testi_grupp As Integer = 0
    Dim CLS_Testi_pilet As Integer = 0
    Dim CLS_Testi_aeg As Integer = 30
    Dim CLS_Testi_keel As String = "est" 'Testi keel

    Dim CLS_Kysimuste_Grupid As New ArrayList
    ''' <summary>
    ''' Index into the group list; this class does not range-check it.
    ''' </summary>
    Dim CLS_Valitud_grupi_arrID As Integer = 0
    '----Tulemus--------------------------------------------
    Dim CLS_Kasutatud_minuteid As Integer = 0
    Dim CLS_Kasutatud_sekundeid As Integer = 0
    Dim CLS_Vigu_v6ib_olla As Integer = 3 'Num Vigade arv mida võib teha

    Property TI_GVigu_v6ib_olla() As Integer
        Get
            Return CLS_Vigu_v6ib_olla
        End Get
        Set(ByVal Value As Integer)
            CLS_Vigu_v6ib_olla = Value
        End Set
    End Property

    Property TI_Kasutatud_minuteid() As Integer
        Get
            Return CLS_Kasutatud_minuteid
        End Get
        Set(ByVal Value As Integer)
            CLS_Kasutatud_minuteid = Value
        End Set
    End Property
    Property TI_Kasutatud_sekundeid() As Integer
        Get
            Return CLS_Kasutatud_sekundeid
        End Get
        Set(ByVal Value As Integer)
            CLS_Kasutatud_sekundeid = Value
        End Set
    End Property


    Property TI_Isikukood() As String
        Get
            Return CLS_Isikukood.ToString
        End Get
        Set(ByVal Value As String)
            CLS_Isikukood = Value
        End Set
    End Property

    '-------Isiku nimi-------------

    Property TI_Isiku_nimi() As String
        Get
            Return CLS_Isiku_nimi

        End Get
        Set(ByVal Value As String)
            CLS_Isiku_nimi = Value
        End Set
    End Property
    '-------Isiku test-------------
    Property TI_Isiku_test() As String
        Get
            Return CLS_Isiku_test.ToString
        End Get
        Set(ByVal Value As String)
            CLS_Isiku_test = Value
        End Set
    End Property
    '-----------------------------------------------------------------
    '---------------------Testi tyyp---------
    Property TI_Testi_tyyp() As String
        Get
            Return CLS_Testi_tyyp.ToString
        End Get
        Set(ByVal Value As String)
            ' CInt on the trimmed text, assigned back to the string, normalises input: " 01 "
            ' becomes 1 and then "1", which passes the check. Text that is not a number makes CInt
            ' throw InvalidCastException.
            Value = CInt(Value.Trim)
            If Value = 0 Or Value = 1 Then
                CLS_Testi_tyyp = Value
            End If
        End Set
    End Property

    '---------------------Testi kysimuste arv-----
    Property TI_Testi_kysimusi() As String
        Get
            Return CLS_Testi_kysimusi.ToString
        End Get
        Set(ByVal Value As String)
            Value = CInt(Value.Trim)

            ' Counts below 5 are ignored: "3" leaves the previous value, such as the default 30,
            ' while "12" is stored.
            If Value > 4 Then
                CLS_Testi_kysimusi = Value
            End If

        End Set
    End Property

    '---------------------Testi kestvus------------
    Property TI_Testi_aeg() As String
        Get
            Return CLS_Testi_aeg.ToString
        End Get
        Set(ByVal Value As String)
            Value = CInt(Value.Trim)
            ' Accepts 1 to 299 minutes; "0" or "300" keeps the old value.
            If Value > 0 And Value < 300 Then
                CLS_Testi_aeg = Value
            End If
        End Set
    End Property

    '---------------------Testi Pilet----

    Property TI_Valitud_grupi_arrID() As Integer
        Get
            Return CLS_Valitud_grupi_arrID
        End Get
        Set(ByVal Value As Integer)
            CLS_Valitud_grupi_arrID = Value
        End Set
    End Property

    '-------------------Testi keel-----------------
    Property GTI_Testi_keel() As String
        Get
            ' The setter is empty, so assignments are discarded and the language changes only
            ' through Clear_all, which sets "est".
            Return CLS_Testi_keel.ToString
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    '------------------Grupid-------------------------------

    WriteOnly Property STI_Grupid() As String
        Set(ByVal Value As String)
            ' A local structure starts with default fields and is added to the list as a copy.
            Dim myPilet As Pilet

            Dim Tmp As String() = Split(Value, "|")
            ' Expects exactly six fields Nimi|Seletus|Kysimusi|Viguvoibolla|Aegaminutites|Id. For
            ' example "B|Cars| 20 |2| 25 |7" adds a group with 20 questions, 2 allowed mistakes,
            ' 25 minutes and id 7. Any other field count adds nothing, and a non-numeric numeric
            ' field throws on conversion.
            If Tmp.Length = 6 Then
                myPilet.Nimi = Tmp(0)
                myPilet.Seletus = Tmp(1)
                myPilet.Kysimusi = Tmp(2).Trim
                myPilet.Viguvoibolla = Tmp(3).Trim()
                myPilet.Aegaminutites = Tmp(4).Trim
                myPilet.Id = Tmp(5).Trim

                CLS_Kysimuste_Grupid.Add(myPilet)
            End If
        End Set
    End Property

    ''' <summary>
    ''' For an index outside the list the getter ends without Return, giving a default Pilet with
    ''' Nothing strings and zero numbers.
    ''' </summary>
    Default ReadOnly Property GTI_Grupid(ByVal sID As Integer) As Pilet
        Get

            If sID >= 0 And CLS_Kysimuste_Grupid.Count > sID Then
                Return CLS_Kysimuste_Grupid(sID)
            End If
        End Get
    End Property

    Property TI_Grupi_kysimusi(ByVal sID As Integer) As Integer
        Get
            Dim myPilet As Pilet

            ' Out-of-range ids fall through and the getter returns 0.
            If sID >= 0 And CLS_Kysimuste_Grupid.Count > sID Then
                myPilet = CLS_Kysimuste_Grupid.Item(sID)
                Return myPilet.Kysimusi

            Else
            End If

        End Get
        Set(ByVal Value As Integer)
            If sID >= 0 And CLS_Kysimuste_Grupid.Count > sID Then
                ' Pilet is a value type, so the changed copy must be stored back at the same
                ' index.
                Dim myPilet As Pilet = CLS_Kysimuste_Grupid.Item(sID)
                myPilet.Kysimusi = Value
                CLS_Kysimuste_Grupid.Item(sID) = myPilet
            End If
        End Set
    End Property

    ' Kysimused Grupi kaupa muutuja

    Public Structure Pilet
        Dim Nimi As String
        Dim Seletus As String
        Dim Kysimusi As Integer ' mitu kysimust kysida
        Dim Viguvoibolla As Integer ' Mittu viga võib teha
        Dim Aegaminutites As Integer '  Kui palju aega võib kasutada
        ''' <summary>
        ''' Taken from the sixth field and independent of the group's index in the list.
        ''' </summary>
        Dim Id As Integer
    End Structure


    ''' <summary>
    ''' Clears both group lists and resets the settings assigned below to their field defaults;
    ''' CLS_Testi_pilet keeps its value.
    ''' </summary>
    Public Sub Clear_all()
        Kysimustegrupid.Clear()
        CLS_Isikukood = ""
        CLS_Isiku_nimi = ""
        CLS_Isiku_test = ""
        ' The integer 1 converts implicitly to "1", matching the field's initial value.
        CLS_Testi_tyyp = 1
        CLS_Testi_kysimusi = 30
        CLS_Testi_grupp = 0
        CLS_Testi_aeg = 30
        CLS_Testi_keel = "est"
        CLS_Kysimuste_Grupid.Clear()
        CLS_Valitud_grupi_arrID = 0
        CLS_Kasutatud_minuteid = 0
        CLS_Kasutatud_sekundeid = 0
        CLS_Vigu_v6ib_olla = 3 ' num Vigade arv mis võib tulla

    End Sub
End Class
