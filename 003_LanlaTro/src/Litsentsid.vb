''' <summary>
''' Checks a license code against a fixed table of code and owner pairs and returns the owner's name
''' on a match. The constructor fills the table on creation by calling Add_Licence once per entry.
''' Each call builds a Litsents and appends it to All_Licences, which is public, so callers can read
''' or extend the table after construction. Autoriseeri walks the table in insertion order and
''' returns an empty string both for empty input and for an unknown code.
''' </summary>
Public Class Litsentsid


    Public Structure Litsents
        Dim Number As String
        Dim Omanik As String
    End Structure
    ''' <summary>
    ''' Filled by the constructor; order matters because lookup stops at the first matching code.
    ''' </summary>
    Public All_Licences As New ArrayList


    Private Sub Add_Licence(ByVal kood As String, ByVal owner As String)
        Dim Ls As Litsents
        ' Both strings must be non-empty, otherwise nothing is added; And evaluates both lengths.
        If kood.Length > 0 And owner.Length > 0 Then
            Ls.Number = kood
            Ls.Omanik = owner
            All_Licences.Add(Ls)
        End If
    End Sub

    ''' <summary>
    ''' Runs once from New, each call appending one entry. A code listed twice resolves only to the
    ''' owner of its first entry.
    ''' </summary>
    Private Sub CYROLIX_Listentsid()

        Add_Licence("LICENSE-KEY-01", "Example Owner 01")
        Add_Licence("LICENSE-KEY-02", "Example Owner 01")
        Add_Licence("LICENSE-KEY-03", "Example Owner 02")
        Add_Licence("LICENSE-KEY-04", "Example Owner 03")
        Add_Licence("LICENSE-KEY-05", "Example Owner 04")
        Add_Licence("LICENSE-KEY-06", "Example Owner 05")
        Add_Licence("LICENSE-KEY-07", "Example Owner 06")
        Add_Licence("LICENSE-KEY-08", "Example Owner 07")

        Add_Licence("LICENSE-KEY-09", "Example Owner 08")
        Add_Licence("LICENSE-KEY-10", "Example Owner 09")
        Add_Licence("LICENSE-KEY-11", "Example Owner 10")
        Add_Licence("LICENSE-KEY-12", "Example Owner 11")
        Add_Licence("LICENSE-KEY-13", "Example Owner 12")
        Add_Licence("LICENSE-KEY-14", "Example Owner 13")
        Add_Licence("LICENSE-KEY-15", "Example Owner 14")
        Add_Licence("LICENSE-KEY-16", "Example Owner 15")
        Add_Licence("LICENSE-KEY-17", "Example Owner 16")
        Add_Licence("LICENSE-KEY-18", "Example Owner 17")
        Add_Licence("LICENSE-KEY-19", "Example Owner 18")
        Add_Licence("LICENSE-KEY-20", "Example Owner 19")
        Add_Licence("LICENSE-KEY-21", "Example Owner 20")
        Add_Licence("LICENSE-KEY-22", "Example Owner 21")
        Add_Licence("LICENSE-KEY-23", "Example Owner 22")
        Add_Licence("LICENSE-KEY-24", "Example Owner 23")
        Add_Licence("LICENSE-KEY-25", "Example Owner 24")
        Add_Licence("LICENSE-KEY-26", "Example Owner 25")
        Add_Licence("LICENSE-KEY-27", "Example Owner 26")
        Add_Licence("LICENSE-KEY-28", "Example Owner 27")
        Add_Licence("LICENSE-KEY-29", "Example Owner 28")
        Add_Licence("LICENSE-KEY-30", "Example Owner 29")
        Add_Licence("LICENSE-KEY-31", "Example Owner 30")
        Add_Licence("LICENSE-KEY-32", "Example Owner 31")
        Add_Licence("LICENSE-KEY-33", "Example Owner 32")
        Add_Licence("LICENSE-KEY-34", "Example Owner 33")
        Add_Licence("LICENSE-KEY-35", "Example Owner 34")
        Add_Licence("LICENSE-KEY-36", "Example Owner 35")
        Add_Licence("LICENSE-KEY-37", "Example Owner 36")
        Add_Licence("LICENSE-KEY-38", "Example Owner 37")
        Add_Licence("LICENSE-KEY-39", "Example Owner 38")
        Add_Licence("LICENSE-KEY-40", "Example Owner 39")
        Add_Licence("LICENSE-KEY-41", "Example Owner 40")
        Add_Licence("LICENSE-KEY-42", "Example Owner 41")
        Add_Licence("LICENSE-KEY-43", "Example Owner 42")
        Add_Licence("LICENSE-KEY-44", "Example Owner 43")
        Add_Licence("LICENSE-KEY-45", "Example Owner 44")
        Add_Licence("LICENSE-KEY-46", "Example Owner 45")
        Add_Licence("LICENSE-KEY-47", "Example Owner 46")
        Add_Licence("LICENSE-KEY-48", "Example Owner 47")
        Add_Licence("LICENSE-KEY-49", "Example Owner 48")
        Add_Licence("LICENSE-KEY-50", "Example Owner 49")
        Add_Licence("LICENSE-KEY-51", "Example Owner 50")
        Add_Licence("LICENSE-KEY-52", "Example Owner 51")
        Add_Licence("LICENSE-KEY-53", "Example Owner 52")
        Add_Licence("LICENSE-KEY-54", "Example Owner 53")
        Add_Licence("LICENSE-KEY-55", "Example Owner 54")
        Add_Licence("LICENSE-KEY-03", "Example Owner 02")
        Add_Licence("LICENSE-KEY-56", "Example Owner 55")
        Add_Licence("LICENSE-KEY-57", "Example Owner 56")
        Add_Licence("LICENSE-KEY-58", "Example Owner 57")

    End Sub


    ''' <summary>
    ''' Object.Equals on two strings is an exact, case-sensitive comparison with no trimming, so a
    ''' code with extra spaces or different letter case finds no owner. Callers must treat the empty
    ''' result as rejection, since it comes back both for empty input and for a code not in the
    ''' table.
    ''' </summary>
    Function Autoriseeri(ByVal Licence As String) As String
        If Not Licence = "" Then
            Dim Lits As Litsents
            For Each Lits In All_Licences
                If Object.Equals(Lits.Number, Licence) Then
                    Return Lits.Omanik
                End If
            Next
            Return ""
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The table is rebuilt on every construction, so each instance holds its own list of entries.
    ''' </summary>
    Sub New()
        CYROLIX_Listentsid()
    End Sub
End Class
