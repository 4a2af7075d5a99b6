' Keeps the settings and progress of one test session: the examinee's identity, test type,
' question count, time limit, allowed mistakes, elapsed time, and a list of question groups parsed
' from pipe-separated text. The String-typed setters trim the input and parse it to an integer,
' and they keep the old value when the result falls outside the accepted range. The Integer
' setters store whatever they are given. Groups are appended one record at a time through
' STI_Grupid and read back by position through the default Item property or TI_Grupi_kysimusi.
' Clear_all puts each field it touches back to its initial value, so one instance can be reused
' for the next session.
Option Strict On
Option Explicit On 
Public Class Testiinfo
    ''' <summary>
    ''' One question group, with its fields in the order STI_Grupid reads them from a record: name,
    ''' description, question count, allowed mistakes, minutes, id.
    ''' </summary>
    Public Structure Pilet
        Dim Nimi As String
        Dim Seletus As String
        Dim Kysimusi As Integer
        Dim Viguvoibolla As Integer
        Dim Aegaminutites As Integer
        Dim Id As Integer
    End Structure
    Private Kysimustegrupid As New ArrayList
    Private CLS_Isikukood As String = ""
    Private CLS_Isiku_nimi As String = ""
    Private CLS_Isiku_test As String = ""
    Private CLS_Testi_tyyp As String = "1"
    Private CLS_Testi_kysimusi As Integer = 30
    Private CLS_Testi_grupp As Integer = 0
    Private CLS_Testi_pilet As Integer = 0
    Private CLS_Testi_aeg As Integer = 30
    Private CLS_Testi_keel As String = "est"
    ''' <summary>
    ''' Parsed groups, kept in the order their records were assigned to STI_Grupid and addressed by
    ''' that zero-based position.
    ''' </summary>
    Private CLS_Kysimuste_Grupid As New ArrayList
    Private CLS_Valitud_grupi_arrID As Integer = 0
    Private CLS_Kasutatud_minuteid As Integer = 0
    Private CLS_Kasutatud_sekundeid As Integer = 0
    Private CLS_Vigu_v6ib_olla As Integer = 3

    Public Property TI_GVigu_v6ib_olla() As Integer
        Get
            Return CLS_Vigu_v6ib_olla
        End Get
        Set(ByVal Value As Integer)
            CLS_Vigu_v6ib_olla = Value
        End Set
    End Property

    Public Property TI_Kasutatud_minuteid() As Integer
        Get
            Return CLS_Kasutatud_minuteid
        End Get
        Set(ByVal Value As Integer)
            CLS_Kasutatud_minuteid = Value
        End Set
    End Property
    Public Property TI_Kasutatud_sekundeid() As Integer
        Get
            Return CLS_Kasutatud_sekundeid
        End Get
        Set(ByVal Value As Integer)
            CLS_Kasutatud_sekundeid = Value
        End Set
    End Property
    Public Property TI_Isikukood() As String
        Get
            Return CLS_Isikukood.ToString
        End Get
        Set(ByVal Value As String)
            CLS_Isikukood = Value
        End Set
    End Property
    Public Property TI_Isiku_nimi() As String
        Get
            Return CLS_Isiku_nimi
        End Get
        Set(ByVal Value As String)
            CLS_Isiku_nimi = Value
        End Set
    End Property
    Public Property TI_Isiku_test() As String
        Get
            Return CLS_Isiku_test.ToString
        End Get
        Set(ByVal Value As String)
            CLS_Isiku_test = Value
        End Set
    End Property
    Public Property TI_Testi_tyyp() As String
        Get
            Return CLS_Testi_tyyp.ToString
        End Get
        Set(ByVal Value As String)
            ' Trims the text and converts it through Integer, so " 01 " becomes "1", and
            ' non-numeric text makes CInt throw. Only 0 or 1 is kept, and any other number leaves
            ' the previous type in place.
            Value = CStr(CInt(Value.Trim))
            If CDbl(Value) = 0.0 Or CDbl(Value) = 1.0 Then
                CLS_Testi_tyyp = Value

            End If
        End Set
    End Property

    Public Property TI_Testi_kysimusi() As String
        Get
            Return CLS_Testi_kysimusi.ToString
        End Get
        Set(ByVal Value As String)
            Value = CStr(CInt(Value.Trim))
            ' Stores values of 5 and up. A value of 4 or less is ignored, so the count stays as
            ' before, which is 30 after a reset.
            If CDbl(Value) > 4.0 Then
                CLS_Testi_kysimusi = CInt(Value)
            End If
        End Set
    End Property

    Public Property TI_Testi_aeg() As String
        Get
            Return CLS_Testi_aeg.ToString
        End Get
        Set(ByVal Value As String)
            Value = CStr(CInt(Value.Trim))
            ' Accepts 1 to 299 minutes: "45" is stored, while "0" or "300" leave the old limit.
            If CDbl(Value) > 0.0 And CDbl(Value) < 300.0 Then
                CLS_Testi_aeg = CInt(Value)
            End If
        End Set
    End Property

    Public Property TI_Valitud_grupi_arrID() As Integer
        Get
            Return CLS_Valitud_grupi_arrID
        End Get
        Set(ByVal Value As Integer)
            CLS_Valitud_grupi_arrID = Value

        End Set
    End Property

    Public Property GTI_Testi_keel() As String
        Get
            Return CLS_Testi_keel.ToString
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    ''' <summary>
    ''' Expects exactly six fields separated by "|". For "A|B|20|2|25|7" it appends a Pilet with 20
    ''' questions, 2 allowed mistakes, 25 minutes and id 7. A record with any other field count is
    ''' dropped without notice, and a non-numeric number field makes CInt throw before anything is
    ''' added.
    ''' </summary>
    Public WriteOnly Property STI_Grupid() As String
        Set(ByVal Value As String)
            Dim tmp As Pilet
            Dim Osad() As String
            Osad = Split(Value, "|")
            If Osad.Length = 6 Then
                tmp.Nimi = Osad(0)
                tmp.Seletus = Osad(1)
                tmp.Kysimusi = CInt(Osad(2).Trim)
                tmp.Viguvoibolla = CInt(Osad(3).Trim)
                tmp.Aegaminutites = CInt(Osad(4).Trim)
                tmp.Id = CInt(Osad(5).Trim)
                CLS_Kysimuste_Grupid.Add(tmp)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A position outside the list falls through and returns a Pilet with its fields at their
    ''' defaults: Nothing strings and zero numbers.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal sID As Integer) As Pilet
        Get
            If sID >= 0 And CLS_Kysimuste_Grupid.Count > sID Then
                Return CType(CLS_Kysimuste_Grupid(sID), Pilet)
            Else

            End If
        End Get
    End Property
    ''' <summary>
    ''' The getter returns 0 for positions outside the list, and the setter ignores them.
    ''' </summary>
    Public Property TI_Grupi_kysimusi(ByVal sID As Integer) As Integer
        Get
            If sID >= 0 And CLS_Kysimuste_Grupid.Count > sID Then
                Return CType(CLS_Kysimuste_Grupid(sID), Pilet).Kysimusi
            Else

            End If
        End Get
        Set(ByVal Value As Integer)
            If sID >= 0 And CLS_Kysimuste_Grupid.Count > sID Then
                ' The boxed structure is copied out, changed and stored back, because editing only
                ' the unboxed copy would leave the list untouched.
                Dim tmp As Pilet
                tmp = CType(CLS_Kysimuste_Grupid(sID), Pilet)
                tmp.Kysimusi = Value
                CLS_Kysimuste_Grupid(sID) = tmp

            End If
        End Set
    End Property


    Public Sub Clear_all()
        Kysimustegrupid.Clear()
        CLS_Isikukood = ""
        CLS_Isiku_nimi = ""
        CLS_Isiku_test = ""
        CLS_Testi_tyyp = "1"
        CLS_Testi_kysimusi = 30

        CLS_Testi_grupp = 0
        CLS_Testi_aeg = 30
        CLS_Testi_keel = "est"
        CLS_Kysimuste_Grupid.Clear()
        CLS_Valitud_grupi_arrID = 0
        CLS_Kasutatud_minuteid = 0
        CLS_Kasutatud_sekundeid = 0
        CLS_Vigu_v6ib_olla = 3

    End Sub
End Class
