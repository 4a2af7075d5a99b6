' Keeps the questions of one test run in a list of Kysimus structures and exposes them through
' indexed properties that read or rewrite single fields by zero-based position. Callers add
' questions one at a time with KY_Lisa_kys, record each user's chosen answers and an answered flag
' at the same position, and read back the correct answers to compare. The class also holds a
' caller-managed count of questions to answer and arrays of test question ids and wrongly answered
' positions, which it only stores and returns. Clear_all empties the list and resets the count so
' the object can hold a new test.
Option Strict On
Option Explicit On 
Public Class Kysimused
    ''' <summary>
    ''' Kysimus is a value type, so the ArrayList holds boxed copies, and changing one field needs
    ''' the read-modify-write-back steps used by the setters below.
    ''' </summary>
    Public Structure Kysimus
        Dim Kysimuste_ID As Integer
        Dim Kysimuste_tekst As String
        Dim Kysimuse_pilt As String
        Dim Kysimuse_vastusevariandid As Array 'On massiiv vastuste võimalikust 1-5
        Dim Kysimuse_oigedvaled As Array 'On massiiv õigest vastusest (täht) üks või kaks tähte
        Dim Kysimuse_vastatud_vastused As Array 'On massiiv kasutaja vastamisest (täht) üks või kaks tähte
        Dim Kysimusele_vastatud As Boolean
    End Structure
    ''' <summary>
    ''' Question store, indexed from 0 in the order KY_Lisa_kys added the questions.
    ''' </summary>
    Private CLS_Kysimused As New ArrayList
    Private Testis_kysimusi_vastamiseks As Integer = 0
    Private Testi_kysimuste_idd As Array
    Private Valesti_vastatud_kysimused_ArrID As Array
    ''' <summary>
    ''' Declared as Object, so under Option Strict the getter needs an explicit CType to Array.
    ''' </summary>
    Private Valesti_vastatud_kysimuse_ArrID As Object

#Region "Dyn array kasutamine"
    Property KY_Valesti_vastatud_kysimuse_ArrID() As System.Array
        Get
            Return CType(Valesti_vastatud_kysimuse_ArrID, Array)

        End Get
        Set(ByVal Value As Array)
            Valesti_vastatud_kysimuse_ArrID = Value
        End Set
    End Property
    Property KY_Valesti_vastatud_kysimused_ArrID() As Array
        Get
            Return Valesti_vastatud_kysimused_ArrID
        End Get
        Set(ByVal Value As Array)
            Valesti_vastatud_kysimused_ArrID = Value
        End Set
    End Property

    Property KY_Testis_kysimusi_vastamiseks() As Integer
        Get
            Return Testis_kysimusi_vastamiseks
        End Get
        Set(ByVal Value As Integer)
            Testis_kysimusi_vastamiseks = Value
        End Set
    End Property

    Public ReadOnly Property KY_GKysimusi() As Integer
        Get
            Return CLS_Kysimused.Count
        End Get
    End Property
    ''' <summary>
    ''' Only the upper bound is checked. An id at or past Count falls through and returns a Kysimus
    ''' with every field at its default, and a negative id reaches the ArrayList indexer, which
    ''' throws.
    ''' </summary>
    Default ReadOnly Property KY_GKysimus(ByVal id As Integer) As Kysimus
        Get
            If id < CLS_Kysimused.Count Then
                Return CType(CLS_Kysimused(id), Kysimus)
            End If
        End Get
    End Property
    WriteOnly Property KY_SKysimuse_vastatud_vastused(ByVal id As Integer) As Array
        Set(ByVal Value As Array)
            If id < CLS_Kysimused.Count Then
                Dim tmp As Kysimus
                ' Unboxing yields a copy, and the question in the list changes only because the
                ' copy is stored back on the next lines.
                tmp = CType(CLS_Kysimused(id), Kysimus)
                tmp.Kysimuse_vastatud_vastused = Value
                CLS_Kysimused(id) = tmp
            End If
        End Set

    End Property
    ReadOnly Property KY_GKysimuse_vastatud_vastused(ByVal id As Integer) As Array
        Get
            If id < CLS_Kysimused.Count Then
                Return CType(CLS_Kysimused(id), Kysimus).Kysimuse_vastatud_vastused
            Else
                Return Nothing
            End If

        End Get
    End Property
    ReadOnly Property KY_GKysimuse_oigedvaled(ByVal id As Integer) As Array
        Get
            If id < CLS_Kysimused.Count Then
                Return CType(CLS_Kysimused(id), Kysimus).Kysimuse_oigedvaled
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
            ' Preset so that an id past the end yields False instead of an error.
            KY_GKysimusele_vastatud = False
            If id < CLS_Kysimused.Count Then
                Return CType(CLS_Kysimused(id), Kysimus).Kysimusele_vastatud
            End If
        End Get
    End Property
    WriteOnly Property KY_SKysimusele_vastatud(ByVal id As Integer) As Boolean
        Set(ByVal Value As Boolean)
            If id < CLS_Kysimused.Count And id > -1 Then
                Dim tmp As Kysimus
                tmp = CType(CLS_Kysimused(id), Kysimus)
                tmp.Kysimusele_vastatud = Value
                CLS_Kysimused(id) = tmp
            End If
        End Set
    End Property

    Public WriteOnly Property KY_Lisa_kys() As Kysimus
        Set(ByVal Value As Kysimus)
            CLS_Kysimused.Add(Value)
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list itself, so any change the caller makes to it changes this object's
    ''' questions.
    ''' </summary>
    Public ReadOnly Property KY_GKysimused() As ArrayList
        Get
            Return CLS_Kysimused
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Resets only the question list and the count. The id arrays keep whatever was last assigned.
    ''' </summary>
    Public Sub Clear_all()
        CLS_Kysimused.Clear()
        Testis_kysimusi_vastamiseks = 0
    End Sub
End Class
