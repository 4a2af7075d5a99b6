' Builds an in-memory table of licences when an instance is constructed and answers lookups of a
' licence key against it. The constructor fills two local parallel lists, owner names and key
' strings, then pairs them by position into Litsents records stored in All_Licences. Autoriseeri
' scans those records in insertion order and returns the owner whose key equals the given string,
' or an empty string when nothing matches. All_Licences is public, so callers can read or change
' the table after construction.
Option Strict On
Option Explicit On 
Public Class Litsentsid
    ''' <summary>
    ''' One licence: Number is the key a caller presents, and Omanik is the owner name that a
    ''' successful lookup returns.
    ''' </summary>
    Public Structure Litsents
        Dim Number As String
        Dim Omanik As String
    End Structure

    ''' <summary>
    ''' Filled once by the constructor with boxed Litsents records in owner-list order, which is
    ''' also the order Autoriseeri searches.
    ''' </summary>
    Public All_Licences As New ArrayList

    ''' <summary>
    ''' Both lists are local, so only the paired records in All_Licences outlive the call. The owner
    ''' list decides how many licences exist, because each owner at position n is joined with the
    ''' key at position n of Nummer_Idd. The key list therefore needs at least as many entries as
    ''' the owner list, or the indexer throws.
    ''' </summary>
    Private Sub CYROLIX_Listentsid()
        Dim Nummer_Idd As New ArrayList
        Dim CYROLIX As New ArrayList
        Dim INfo As Litsents = Nothing
        ' Shared position into the key list, advanced once per owner so that it always matches the
        ' owner's own position.
        Dim asd As Integer = 0


        'Alustame EAKLi harude massiivi täitmist
        CYROLIX.Add("Klient 01")
        ' Order matters here: the n-th name added becomes the owner of the n-th key in the list
        ' below, so the third name is paired with the third key.
        CYROLIX.Add("Klient 02")
        CYROLIX.Add("Klient 03")
        CYROLIX.Add("Klient 04")
        CYROLIX.Add("Klient 05")
        CYROLIX.Add("Klient 06")
        CYROLIX.Add("Klient 07")
        CYROLIX.Add("Klient 08")
        CYROLIX.Add("Klient 09")
        CYROLIX.Add("Klient 10")
        CYROLIX.Add("Klient 11")
        CYROLIX.Add("Klient 12")
        CYROLIX.Add("Klient 13")
        CYROLIX.Add("Klient 14")
        CYROLIX.Add("Klient 15")
        CYROLIX.Add("Klient 16")
        CYROLIX.Add("Klient 17")
        CYROLIX.Add("Klient 18")
        CYROLIX.Add("Klient 19")
        CYROLIX.Add("Klient 20")
        CYROLIX.Add("Klient 21")
        CYROLIX.Add("Klient 22")
        CYROLIX.Add("Klient 23")
        CYROLIX.Add("Klient 24")
        CYROLIX.Add("Klient 25")
        CYROLIX.Add("Klient 26")
        CYROLIX.Add("Klient 27")
        CYROLIX.Add("Klient 28")
        CYROLIX.Add("Klient 29")
        CYROLIX.Add("Klient 30")
        CYROLIX.Add("Klient 31")
        CYROLIX.Add("Klient 32")
        CYROLIX.Add("Klient 33")
        CYROLIX.Add("Klient 34")
        CYROLIX.Add("Klient 35")
        CYROLIX.Add("Klient 36")
        CYROLIX.Add("Klient 37")
        CYROLIX.Add("Klient 38")
        CYROLIX.Add("Klient 39")
        CYROLIX.Add("Klient 40")
        CYROLIX.Add("Klient 41")
        CYROLIX.Add("Klient 42")
        CYROLIX.Add("Klient 43")
        CYROLIX.Add("Klient 44")
        CYROLIX.Add("Klient 45")
        CYROLIX.Add("Klient 46")
        CYROLIX.Add("Klient 47")
        CYROLIX.Add("Klient 48")
        CYROLIX.Add("Klient 49")
        CYROLIX.Add("Klient 50")
        CYROLIX.Add("Klient 51")
        CYROLIX.Add("Klient 52")
        CYROLIX.Add("Klient 53")
        CYROLIX.Add("Klient 54")
        'CYROLIX geneeritud licid numbrite kaupa
        Nummer_Idd.Add("LICENCE-KEY-001")
        ' Keys are tied to owners only by position, so inserting or removing a key before the end
        ' of the owner range moves every later owner onto a different key.
        Nummer_Idd.Add("LICENCE-KEY-002")
        Nummer_Idd.Add("LICENCE-KEY-003")
        Nummer_Idd.Add("LICENCE-KEY-004")
        Nummer_Idd.Add("LICENCE-KEY-005")
        Nummer_Idd.Add("LICENCE-KEY-006")
        Nummer_Idd.Add("LICENCE-KEY-007")
        Nummer_Idd.Add("LICENCE-KEY-008")
        Nummer_Idd.Add("LICENCE-KEY-009")
        Nummer_Idd.Add("LICENCE-KEY-010")
        Nummer_Idd.Add("LICENCE-KEY-011")
        Nummer_Idd.Add("LICENCE-KEY-012")
        Nummer_Idd.Add("LICENCE-KEY-013")
        Nummer_Idd.Add("LICENCE-KEY-014")
        Nummer_Idd.Add("LICENCE-KEY-015")
        Nummer_Idd.Add("LICENCE-KEY-016")
        Nummer_Idd.Add("LICENCE-KEY-017")
        Nummer_Idd.Add("LICENCE-KEY-018")
        Nummer_Idd.Add("LICENCE-KEY-019")
        Nummer_Idd.Add("LICENCE-KEY-020")
        Nummer_Idd.Add("LICENCE-KEY-021")
        Nummer_Idd.Add("LICENCE-KEY-022")
        Nummer_Idd.Add("LICENCE-KEY-023")
        Nummer_Idd.Add("LICENCE-KEY-024")
        Nummer_Idd.Add("LICENCE-KEY-025")
        Nummer_Idd.Add("LICENCE-KEY-026")
        Nummer_Idd.Add("LICENCE-KEY-027")
        Nummer_Idd.Add("LICENCE-KEY-028")
        Nummer_Idd.Add("LICENCE-KEY-029")
        Nummer_Idd.Add("LICENCE-KEY-030")
        Nummer_Idd.Add("LICENCE-KEY-031")
        Nummer_Idd.Add("LICENCE-KEY-032")
        Nummer_Idd.Add("LICENCE-KEY-033")
        Nummer_Idd.Add("LICENCE-KEY-034")
        Nummer_Idd.Add("LICENCE-KEY-035")
        Nummer_Idd.Add("LICENCE-KEY-036")
        Nummer_Idd.Add("LICENCE-KEY-037")
        Nummer_Idd.Add("LICENCE-KEY-038")
        Nummer_Idd.Add("LICENCE-KEY-039")
        Nummer_Idd.Add("LICENCE-KEY-040")
        Nummer_Idd.Add("LICENCE-KEY-041")
        Nummer_Idd.Add("LICENCE-KEY-042")
        Nummer_Idd.Add("LICENCE-KEY-043")
        Nummer_Idd.Add("LICENCE-KEY-044")
        Nummer_Idd.Add("LICENCE-KEY-045")
        Nummer_Idd.Add("LICENCE-KEY-046")
        Nummer_Idd.Add("LICENCE-KEY-047")
        Nummer_Idd.Add("LICENCE-KEY-048")
        Nummer_Idd.Add("LICENCE-KEY-049")
        Nummer_Idd.Add("LICENCE-KEY-050")
        Nummer_Idd.Add("LICENCE-KEY-051")
        Nummer_Idd.Add("LICENCE-KEY-001")
        Nummer_Idd.Add("LICENCE-KEY-052")
        Nummer_Idd.Add("LICENCE-KEY-053")
        'Lisatud 16.03.2005
        Nummer_Idd.Add("LICENCE-KEY-054")
        Nummer_Idd.Add("LICENCE-KEY-055")
        Nummer_Idd.Add("LICENCE-KEY-056")
        Nummer_Idd.Add("LICENCE-KEY-057")
        Nummer_Idd.Add("LICENCE-KEY-058")
        Nummer_Idd.Add("LICENCE-KEY-059")
        Nummer_Idd.Add("LICENCE-KEY-060")
        Nummer_Idd.Add("LICENCE-KEY-061")
        Nummer_Idd.Add("LICENCE-KEY-062")
        Nummer_Idd.Add("LICENCE-KEY-063")
        'lisatud 24.03.2005
        Nummer_Idd.Add("LICENCE-KEY-064")
        Nummer_Idd.Add("LICENCE-KEY-065")
        Nummer_Idd.Add("LICENCE-KEY-066")
        Nummer_Idd.Add("LICENCE-KEY-067")
        Nummer_Idd.Add("LICENCE-KEY-068")
        Nummer_Idd.Add("LICENCE-KEY-069")
        Nummer_Idd.Add("LICENCE-KEY-070")
        Nummer_Idd.Add("LICENCE-KEY-071")
        Nummer_Idd.Add("LICENCE-KEY-072")
        Nummer_Idd.Add("LICENCE-KEY-073")
        Nummer_Idd.Add("LICENCE-KEY-074")
        Nummer_Idd.Add("LICENCE-KEY-075")
        Nummer_Idd.Add("LICENCE-KEY-076")
        Nummer_Idd.Add("LICENCE-KEY-077")
        Nummer_Idd.Add("LICENCE-KEY-078")
        Nummer_Idd.Add("LICENCE-KEY-079")
        Nummer_Idd.Add("LICENCE-KEY-080")
        Nummer_Idd.Add("LICENCE-KEY-081")
        Nummer_Idd.Add("LICENCE-KEY-082")


        ' lisatud 13.05.2005 -- 5 uut koolitsentsi
        Nummer_Idd.Add("LICENCE-KEY-083")
        Nummer_Idd.Add("LICENCE-KEY-084")
        Nummer_Idd.Add("LICENCE-KEY-085")
        Nummer_Idd.Add("LICENCE-KEY-086")
        Nummer_Idd.Add("LICENCE-KEY-087")

        ' lisatud 26.05.2005
        Nummer_Idd.Add("LICENCE-KEY-088")

        ' lisatud 20.09.2005
        Nummer_Idd.Add("LICENCE-KEY-089")
        Nummer_Idd.Add("LICENCE-KEY-090")

        ' lisatud 02.11.2005
        Nummer_Idd.Add("LICENCE-KEY-091")
        Nummer_Idd.Add("LICENCE-KEY-092")
        ' lisatud 13.12.2005
        Nummer_Idd.Add("LICENCE-KEY-093")
        Nummer_Idd.Add("LICENCE-KEY-094")
        Nummer_Idd.Add("LICENCE-KEY-095")
        Nummer_Idd.Add("LICENCE-KEY-096")
        Nummer_Idd.Add("LICENCE-KEY-097")
        Nummer_Idd.Add("LICENCE-KEY-098")
        Nummer_Idd.Add("LICENCE-KEY-099")
        Nummer_Idd.Add("LICENCE-KEY-100")

        ' The owner list drives the loop, so a key with no owner at its position is never turned
        ' into a record.
        For Each Sone As String In CYROLIX
            'Lisame struktruuri andmed
            INfo = Nothing
            INfo.Number = CStr(Nummer_Idd(asd))
            INfo.Omanik = Sone
            All_Licences.Add(INfo)
            asd = asd + 1

        Next
    End Sub

    ''' <summary>
    ''' An empty key skips the scan and yields an empty string, and so does Nothing, because VB
    ''' compares it as equal to an empty string. Otherwise the first record in list order whose
    ''' Number equals Licence wins, so when two records share a key, the earlier owner is returned.
    ''' The result is typed Object, but each path returns a String: the owner name or an empty
    ''' string.
    ''' </summary>
    Public Function Autoriseeri(ByVal Licence As String) As Object
        If Licence <> "" Then
            For Each Litsetss As Litsents In All_Licences
                If Litsetss.Number = Licence Then
                    Return Litsetss.Omanik
                End If
            Next
            Return ""
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Loads the table during construction, so Autoriseeri can be called on any instance right
    ''' after New without another setup call.
    ''' </summary>
    Public Sub New()
        CYROLIX_Listentsid()
    End Sub

End Class
