''' <summary>
''' Holds the results of one finished test in a single private structure value and exposes each of
''' its fields through a read-write property. Callers fill the fields one by one through the
''' properties and read them back later. Every property works on the same Testitulemus value, so new
''' results overwrite earlier ones in the same instance. Clear_tulemus resets every field at once to
''' its default.
''' </summary>
Public Class Tulemused

    'structure storing final results from ended test...
    Public Structure Tulemus
        Public Nimi As String
        ''' <summary>
        ''' Isikukood is kept as a Double, so a code set through Tulemus_Isikukood keeps no leading
        ''' zeros.
        ''' </summary>
        Public Isikukood As Double
        Public Pileti_Id As Integer
        Public Pileti_nimi As String
        Public Kysimusi As Integer
        Public Vastatud As Integer
        ''' <summary>
        ''' Oigeid, Valesid, Vastatud and Kysimusi are stored independently, and nothing here checks
        ''' that the counts agree with each other.
        ''' </summary>
        Public Oigeid As Integer
        Public Valesid As Integer
        ''' <summary>
        ''' b is the field behind the Tulemus_Tulemus property.
        ''' </summary>
        Public b As String
        ''' <summary>
        ''' The start and end times are plain strings, stored exactly as callers pass them, with no
        ''' parsing or checks.
        ''' </summary>
        Public Test_alustatud As String
        Public Test_l6petatud As String
        Public Save_ID As Integer
    End Structure
    ''' <summary>
    ''' Testitulemus is a field, not a property, so each setter below changes the stored structure
    ''' in place rather than changing a returned copy of this value type.
    ''' </summary>
    Dim Testitulemus As Tulemus

    Public Property Tulemus_Nimi() As String
        Get
            Tulemus_Nimi = Testitulemus.Nimi
        End Get
        Set(ByVal Keyvalue As String)
            Testitulemus.Nimi = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Isikukood() As Double
        Get
            Tulemus_Isikukood = Testitulemus.Isikukood
        End Get
        Set(ByVal Keyvalue As Double)
            Testitulemus.Isikukood = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Pileti_Id() As Integer
        Get
            Tulemus_Pileti_Id = Testitulemus.Pileti_Id
        End Get
        Set(ByVal Keyvalue As Integer)
            Testitulemus.Pileti_Id = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Pileti_nimi() As String
        Get
            Tulemus_Pileti_nimi = Testitulemus.Pileti_nimi
        End Get
        Set(ByVal Keyvalue As String)
            Testitulemus.Pileti_nimi = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Kysimusi() As Integer
        Get
            Tulemus_Kysimusi = Testitulemus.Kysimusi
        End Get
        Set(ByVal Keyvalue As Integer)
            Testitulemus.Kysimusi = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Vastatud() As Integer
        Get
            Tulemus_Vastatud = Testitulemus.Vastatud
        End Get
        Set(ByVal Keyvalue As Integer)
            Testitulemus.Vastatud = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Oigeid() As Integer
        Get
            Tulemus_Oigeid = Testitulemus.Oigeid
        End Get
        Set(ByVal Keyvalue As Integer)
            Testitulemus.Oigeid = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Valesid() As Integer
        Get
            Tulemus_Valesid = Testitulemus.Valesid
        End Get
        Set(ByVal Keyvalue As Integer)
            Testitulemus.Valesid = Keyvalue
        End Set
    End Property
    ''' <summary>
    ''' This property reads and writes field b, not a field named Tulemus.
    ''' </summary>
    Public Property Tulemus_Tulemus() As String
        Get
            Tulemus_Tulemus = Testitulemus.b
        End Get
        Set(ByVal Keyvalue As String)
            Testitulemus.b = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Test_alustatud() As String
        Get
            Tulemus_Test_alustatud = Testitulemus.Test_alustatud
        End Get
        Set(ByVal Keyvalue As String)
            Testitulemus.Test_alustatud = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Test_l6petatud() As String
        Get
            Tulemus_Test_l6petatud = Testitulemus.Test_l6petatud
        End Get
        Set(ByVal Keyvalue As String)
            Testitulemus.Test_l6petatud = Keyvalue
        End Set
    End Property
    Public Property Tulemus_Save_ID() As Integer
        Get
            Tulemus_Save_ID = Testitulemus.Save_ID
        End Get
        Set(ByVal Keyvalue As Integer)
            Testitulemus.Save_ID = Keyvalue
        End Set
    End Property
    Public Sub Clear_tulemus()
        ' Assigning Nothing to a structure resets each field to its default: strings become
        ' Nothing and numbers become 0, so Save_ID and Pileti_Id read 0 afterwards.
        Testitulemus = Nothing
    End Sub

End Class
