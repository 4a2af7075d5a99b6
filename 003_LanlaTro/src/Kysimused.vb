''' <summary>
''' Holds the questions of one test in an ArrayList of Kysimus structures, addressed by their
''' position in the order they were added through KY_Lisa_kys. Kysimus is a value type, so every
''' read returns a copy. The setters for the given answers and the answered flag therefore fetch the
''' element, change the copy and store it back at the same index. Reads with an id at or past the
''' end return an empty Kysimus, Nothing or False, and Clear_all empties the list so the object can
''' be reused.
''' </summary>
Public Class Kysimused

    ''' <summary>
    ''' Value type: a copy stored in the ArrayList is boxed, and any change must be written back
    ''' into the list to take effect.
    ''' </summary>
    Public Structure Kysimus
        Dim Kysimuste_ID As Integer  'Kysimuse int ID
        Dim Kysimuste_tekst As String 'Kysimuse tekst
        Dim Kysimuse_pilt As String 'Kysimuse pilt
        Dim Kysimuse_vastusevariandid As Array 'Kysimuse vastusevariandid
        Dim Kysimuse_oigedvaled As Array 'Kysimuse oigete vastuste komth arr
        Dim Kysimuse_vastatud_vastused As Array ' Kysimuse 6igest vastamise
        Dim Kysimusele_vastatud As Boolean 'See kysimus on juba vastatud
    End Structure

    ''' <summary>
    ''' Questions in insertion order; an element's index is the id used by every indexed property
    ''' below.
    ''' </summary>
    Dim Kysimuste_list As New ArrayList

    Dim Testis_kysimusi_vastamiseks As Integer = 0

    Private Testi_kysimuste_idd As Array

    Private Valesti_vastatud_kysimused_ArrID As Array
    Private Valesti_vastatud_kysimuse_ArrID As Array
    Public Property KY_Valesti_vastatud_kysimuse_ArrID() As Array
        Get
            Return Valesti_vastatud_kysimuse_ArrID
        End Get
        Set(ByVal Value As Array)
            Valesti_vastatud_kysimuse_ArrID = Value
        End Set
    End Property
    Public Property KY_Valesti_vastatud_kysimused_ArrID() As Array
        Get
            Return Valesti_vastatud_kysimused_ArrID
        End Get
        Set(ByVal Value As Array)
            Valesti_vastatud_kysimused_ArrID = Value
        End Set
    End Property

    Public Property KY_Testis_kysimusi_vastamiseks() As Integer
        Get
            Return Testis_kysimusi_vastamiseks
        End Get
        Set(ByVal Value As Integer)
            Testis_kysimusi_vastamiseks = Value
        End Set
    End Property

    ReadOnly Property KY_GKysimusi() As Integer
        Get
            Return Kysimuste_list.Count
        End Get
    End Property

    ''' <summary>
    ''' Only the upper bound is checked: an id at or past Count, e.g. 5 on a three-question list,
    ''' yields a fresh Kysimus whose fields are Nothing, 0 and False. A found item is a copy, so
    ''' changing it leaves the list untouched.
    ''' </summary>
    Default ReadOnly Property KY_GKysimus(ByVal id As Integer) As Kysimus
        Get
            Dim Objekt As New Kysimus
            If id < Kysimuste_list.Count Then
                Objekt = CType(Kysimuste_list(id), Kysimus)
            End If
            Return Objekt
        End Get
    End Property

    ReadOnly Property KY_GKysimuse_vastatud_vastused(ByVal id As Integer) As Array
        Get
            Dim Objekt As Kysimus
            If id < Kysimuste_list.Count Then
                Objekt = CType(Kysimuste_list(id), Kysimus)
                Return Objekt.Kysimuse_vastatud_vastused
            Else
                Return Nothing
            End If
        End Get
    End Property

    WriteOnly Property KY_SKysimuse_vastatud_vastused(ByVal id As Integer) As Array
        Set(ByVal Value As Array)
            Dim Objekt As Kysimus
            ' An id past the end is ignored silently.
            If id < Kysimuste_list.Count Then
                Objekt = CType(Kysimuste_list(id), Kysimus)
                Objekt.Kysimuse_vastatud_vastused = Value

                ' Without this assignment the new answers would stay on the local copy and be
                ' lost.
                Kysimuste_list(id) = CType(Objekt, Kysimus)
            End If
        End Set
    End Property

    ReadOnly Property KY_GKysimuse_oigedvaled(ByVal id As Integer) As Array
        Get
            Dim Objekt As Kysimus
            If id < Kysimuste_list.Count Then
                Objekt = CType(Kysimuste_list(id), Kysimus)
                Return Objekt.Kysimuse_oigedvaled
            Else
                Return Nothing
            End If
        End Get
    End Property

    Property KY_Testi_kysimuste_idd() As Array
        Get
            Return Testi_kysimuste_idd
        End Get
        Set(ByVal Value As Array)
            Testi_kysimuste_idd = Value
        End Set
    End Property

    ReadOnly Property KY_GKysimusele_vastatud(ByVal id As Integer) As Boolean
        Get
            Dim Objekt As Kysimus
            ' Assigning to the property name sets the return value, so an id past the end returns
            ' False.
            KY_GKysimusele_vastatud = False
            If id < Kysimuste_list.Count Then
                Objekt = CType(Kysimuste_list(id), Kysimus)
                KY_GKysimusele_vastatud = Objekt.Kysimusele_vastatud
            End If
        End Get
    End Property

    WriteOnly Property KY_SKysimusele_vastatud(ByVal id As Integer) As Boolean
        Set(ByVal Value As Boolean)
            Dim Objekt As Kysimus
            ' Unlike the other indexed members, this one also rejects negative ids, leaving the
            ' list unchanged.
            If id < Kysimuste_list.Count And id > -1 Then
                Objekt = CType(Kysimuste_list(id), Kysimus)
                Objekt.Kysimusele_vastatud = Value

                Kysimuste_list(id) = CType(Objekt, Kysimus)
            End If
        End Set
    End Property


    WriteOnly Property KY_Lisa_kys() As Kysimus

        Set(ByVal Value As Kysimus)

            ' Appends a boxed copy, so the new question's id equals the previous Count, and later
            ' edits to the caller's structure do not reach the list.
            Kysimuste_list.Add(CType(Value, Object))
        End Set
    End Property

    ReadOnly Property KY_GKysimused() As ArrayList
        Get
            ' Returns the list itself, not a copy, so callers that add or remove items change this
            ' object's ids and count.
            Return Kysimuste_list
        End Get
    End Property

    ''' <summary>
    ''' Only the question list and the number to answer are reset; the test id array and both
    ''' wrong-answer arrays keep their values.
    ''' </summary>
    Public Sub Clear_all()
        Kysimuste_list.Clear()
        Testis_kysimusi_vastamiseks = 0
    End Sub

End Class
