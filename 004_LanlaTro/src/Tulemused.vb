''' <summary>
''' Keeps one test result in a private structure and exposes each of its fields through an untyped
''' Object property, so callers can fill and read the record field by field. Each setter converts
''' the incoming value to the field's declared type at run time, which compiles only because strict
''' typing is off. A value that cannot be converted raises an exception at the assignment rather
''' than at compile time. Clear_tulemus resets the whole record, so one instance can be reused for
''' the next test.
''' </summary>
Public Class Tulemused

#Region "Variables"

    ''' <summary>
    ''' A value type: Testitulemus holds its own copy, and the setters change that copy in place
    ''' because it is a field, not a property.
    ''' </summary>
    Public Structure Tulemus
        Public Nimi As String
        ''' <summary>
        ''' Stored as Double, so a numeric string passed in is parsed to a number and any leading
        ''' zeros are lost.
        ''' </summary>
        Public Isikukood As Double
        Public Pileti_Id As Integer
        Public Pileti_nimi As String
        Public Kysimusi As Integer
        Public Vastatud As Integer
        Public Oigeid As Integer
        Public Valesid As Integer
        Public Tulemuse_tekst As String
        Public Test_alustatud As String
        Public Test_l6petatud As String
        Public Save_ID As Integer
    End Structure
    ''' <summary>
    ''' A class-level Dim is Private, so only these properties reach the record.
    ''' </summary>
    Dim Testitulemus As New Tulemus
#End Region

#Region "Sisestamine"

    ''' <summary>
    ''' Returns and accepts Object; for example, setting the string "12" on Tulemus_Kysimusi stores
    ''' the Integer 12, while "abc" throws InvalidCastException.
    ''' </summary>
    Public Property Tulemus_Nimi() As Object
        Get
            Return Testitulemus.Nimi
        End Get
        Set(ByVal value As Object)
            Testitulemus.Nimi = value
        End Set
    End Property
    Public Property Tulemus_Isikukood() As Object
        Get
            Return Testitulemus.Isikukood
        End Get
        Set(ByVal value As Object)
            Testitulemus.Isikukood = value
        End Set
    End Property
    Public Property Tulemus_Pileti_Id() As Object
        Get
            Return Testitulemus.Pileti_Id
        End Get
        Set(ByVal value As Object)
            Testitulemus.Pileti_Id = value
        End Set
    End Property
    Public Property Tulemus_Pileti_nimi() As Object
        Get
            Return Testitulemus.Pileti_nimi
        End Get
        Set(ByVal value As Object)
            Testitulemus.Pileti_nimi = value
        End Set
    End Property
    Public Property Tulemus_Kysimusi() As Object
        Get
            Return Testitulemus.Kysimusi
        End Get
        Set(ByVal value As Object)
            Testitulemus.Kysimusi = value
        End Set
    End Property
    Public Property Tulemus_Vastatud() As Object
        Get
            Return Testitulemus.Vastatud
        End Get
        Set(ByVal value As Object)
            Testitulemus.Vastatud = value
        End Set
    End Property
    Public Property Tulemus_Oigeid() As Object
        Get
            Return Testitulemus.Oigeid
        End Get
        Set(ByVal value As Object)
            Testitulemus.Oigeid = value
        End Set
    End Property
    Public Property Tulemus_Valesid() As Object
        Get
            Return Testitulemus.Valesid
        End Get
        Set(ByVal value As Object)
            Testitulemus.Valesid = value
        End Set
    End Property
    Public Property Tulemus_Tulemus() As Object
        Get
            Return Testitulemus.Tulemuse_tekst
        End Get
        Set(ByVal value As Object)
            Testitulemus.Tulemuse_tekst = value
        End Set
    End Property
    Public Property Tulemus_Test_alustatud() As Object
        Get
            Return Testitulemus.Test_alustatud
        End Get
        Set(ByVal value As Object)
            Testitulemus.Test_alustatud = value
        End Set
    End Property
    Public Property Tulemus_Test_l6petatud() As Object
        Get
            Return Testitulemus.Test_l6petatud
        End Get
        Set(ByVal value As Object)
            Testitulemus.Test_l6petatud = value
        End Set
    End Property
    Public Property Tulemus_Save_ID() As Object
        Get
            Return Testitulemus.Save_ID
        End Get
        Set(ByVal value As Object)
            Testitulemus.Save_ID = value
        End Set
    End Property

#End Region

#Region "Subs"

    Sub Clear_tulemus()
        ' A fresh structure leaves every String field Nothing and every numeric field 0.
        Testitulemus = New Tulemus
    End Sub
#End Region

End Class
