''' <summary>
''' Holds an in-memory table of interface texts in three languages and returns the one for the
''' currently selected language. The constructor fills Dict_library by calling set_str once per key
''' and language pair, and set_str either adds a new key or adds or overwrites one translation under
''' an existing key. get_str scans the same list for the key and the language held in Dict_lang,
''' which the Lang property reads and writes. It then replaces positional {0}, {1}… markers with its
''' extra arguments. All lookups are linear scans that compare strings with Object.Equals, so
''' matching is exact and case-sensitive.
''' </summary>
Public Class Dictionary
    ''' <summary>
    ''' Language codes, index-aligned with Dict_langs_names; set_str and get_str do not check codes
    ''' against this list.
    ''' </summary>
    Public Dict_langs() As String = {"est", "eng", "rus"}
    ''' <summary>
    ''' Display names, in the same order as Dict_langs, so index 1 pairs "eng" with its name.
    ''' </summary>
    Public Dict_langs_names() As String = {"Eesti keeles", "In English", "По-русски"}
    ''' <summary>
    ''' Boxed Dict_v2ljend values; while entries are added only through set_str, each key appears
    ''' once, because set_str appends a new entry only when no existing key matches.
    ''' </summary>
    Public Dict_library As New ArrayList
    ''' <summary>
    ''' get_str reads this at every call, so setting Lang changes later lookups; a code with no
    ''' stored translations makes every lookup return the placeholder.
    ''' </summary>
    Public Dict_lang As String = "est"
    Public Property Lang() As String
        Get
            Return Dict_lang
        End Get
        Set(ByVal Value As String)
            Dict_lang = Value
        End Set
    End Property
    ''' <summary>
    ''' One translation: a language code and the text in that language.
    ''' </summary>
    Public Structure Dict_vaste
        Public str_Lang As String
        Public str_Vaste As String
    End Structure
    ''' <summary>
    ''' One lookup key with its list of Dict_vaste translations; the list object is shared by
    ''' reference, which is what lets set_str mutate it through copies of this structure.
    ''' </summary>
    Public Structure Dict_v2ljend
        Public str_V2ljend As String
        Public arr_Vaste As ArrayList
    End Structure

    ''' <summary>
    ''' Adds or updates the text for one key in one language, creating the key if needed.
    ''' </summary>
    Public Sub set_str(ByVal str_v2ljend As String, ByVal str_lang As String, ByVal str_vaste As String)
        Dim bln_v2ljend As Boolean = False
        Dim bln_vaste As Boolean = False
        Dim obj_v2ljend As Dict_v2ljend
        Dim obj_vaste As Dict_vaste
        Dim str_tmp As String = ""
        Dim arr_tmp As ArrayList
        ' For Each unboxes each entry into a copy, but the copy's arr_Vaste still points at the
        ' same ArrayList as the stored entry, so edits to that list persist.
        For Each obj_v2ljend In Dict_library
            If Object.Equals(obj_v2ljend.str_V2ljend, str_v2ljend) Then
                bln_v2ljend = True
                arr_tmp = obj_v2ljend.arr_Vaste
                ' The loop does not stop at the first match, so every translation stored with this
                ' language code is overwritten.
                For int_i As Integer = 0 To arr_tmp.Count - 1
                    obj_vaste = CType(arr_tmp(int_i), Dict_vaste)
                    If Object.Equals(obj_vaste.str_Lang, str_lang) Then
                        bln_vaste = True
                        obj_vaste.str_Vaste = str_vaste
                        ' obj_vaste is an unboxed copy; writing it back into the list is what
                        ' stores the new text, and without this line the update would be lost.
                        arr_tmp(int_i) = obj_vaste
                    End If
                Next
                ' The key exists but has no text for this language yet, so a new translation is
                ' appended.
                If Object.Equals(bln_vaste, False) Then
                    obj_vaste = New Dict_vaste
                    arr_tmp = obj_v2ljend.arr_Vaste
                    obj_vaste.str_Lang = str_lang
                    obj_vaste.str_Vaste = str_vaste
                    ' Adding to the shared list is what records the translation; the stored entry
                    ' sees it through its own reference to the list.
                    arr_tmp.Add(obj_vaste)
                    obj_v2ljend.arr_Vaste = arr_tmp
                End If
            End If
        Next
        ' No entry had this key, so a new entry with a one-item translation list is appended to
        ' the end of the table.
        If Object.Equals(bln_v2ljend, False) Then
            obj_vaste = New Dict_vaste
            obj_v2ljend = New Dict_v2ljend
            arr_tmp = New ArrayList
            obj_vaste.str_Lang = str_lang
            obj_vaste.str_Vaste = str_vaste
            arr_tmp.Add(obj_vaste)
            obj_v2ljend.str_V2ljend = str_v2ljend
            obj_v2ljend.arr_Vaste = arr_tmp
            Dict_library.Add(obj_v2ljend)
        End If
    End Sub
    ''' <summary>
    ''' Returns the text for a key in the current language, with {n} markers filled from the extra
    ''' arguments.
    ''' </summary>
    Public Function get_str(ByVal str_v2ljend As String, ByVal ParamArray str_args() As String) As String
        Dim obj_v2ljend As Dict_v2ljend
        Dim obj_vaste As Dict_vaste
        ' The language is read once here, so the whole lookup uses one language.
        Dim str_tmp As String = Dict_lang
        ' Returned when the key is absent or has no text in the current language; it contains no
        ' {n} markers, so arguments leave it unchanged.
        Dim str_ret As String = "{Puuduv väljend}"
        Dim int_arg_cnt As Integer = 0
        ' Every entry is scanned with no early exit; if several translations matched, the last one
        ' found would win.
        For Each obj_v2ljend In Dict_library
            If Object.Equals(str_v2ljend, obj_v2ljend.str_V2ljend) Then
                For Each obj_vaste In obj_v2ljend.arr_Vaste
                    If Object.Equals(obj_vaste.str_Lang, str_tmp) Then
                        str_ret = obj_vaste.str_Vaste
                    End If
                Next
            End If
        Next
        Dim str_tmp_arg As String
        ' With no extra arguments the array is empty and the text is returned as found.
        For Each str_tmp_arg In str_args
            ' Argument i replaces every "{i}"; for example, with text "{0} of {1}" and arguments
            ' "3" and "10", the first pass gives "3 of {1}" and the second gives "3 of 10". The
            ' passes run in order, so a "{1}" inside argument 0 is itself replaced by argument 1.
            str_ret = str_ret.Replace("{" & int_arg_cnt.ToString & "}", str_tmp_arg)
            int_arg_cnt = int_arg_cnt + 1
        Next
        Return str_ret
    End Function
    ''' <summary>
    ''' Each key is written in all three languages, so switching Lang between "est", "eng" and "rus"
    ''' finds text for every key defined here.
    ''' </summary>
    Public Sub New()
        'if you need to update any present strings, update them here
        set_str("Andmete eksport", "est", "Andmete eksport")
        set_str("Andmete eksport", "eng", "Data export")
        set_str("Andmete eksport", "rus", "Экспорт данных")

        set_str("Salasõna", "est", "Salasõna")
        set_str("Salasõna", "eng", "Password")
        set_str("Salasõna", "rus", "Пароль")

        set_str("Alusta", "est", "Alusta")
        set_str("Alusta", "eng", "Start")
        set_str("Alusta", "rus", "Начать")

        set_str("Ekspordi valikud", "est", "Ekspordi valikud")
        set_str("Ekspordi valikud", "eng", "Export options")
        set_str("Ekspordi valikud", "rus", "Опции экспорта")

        set_str("Küsimusi", "est", "Küsimusi")
        set_str("Küsimusi", "eng", "Questions")
        set_str("Küsimusi", "rus", "Вопросы")

        set_str("Küsimused", "est", "Küsimused")
        set_str("Küsimused", "eng", "Questions")
        set_str("Küsimused", "rus", "Вопросы")

        set_str("Gruppe", "est", "Gruppe")
        set_str("Gruppe", "eng", "Groups")
        set_str("Gruppe", "rus", "Группы")

        set_str("Pileteid", "est", "Pileteid")
        set_str("Pileteid", "eng", "Tickets")
        set_str("Pileteid", "rus", "Билеты")

        set_str("Ekspordi tulemus", "est", "Ekspordi tulemus")
        set_str("Ekspordi tulemus", "eng", "Export results")
        set_str("Ekspordi tulemus", "rus", "Результат экспорта")

        set_str("Lisavalikud", "est", "Lisavalikud")
        set_str("Lisavalikud", "eng", "Additional options")
        set_str("Lisavalikud", "rus", "Дополнительные опции")

        set_str("Ekspordi seotud grupid", "est", "Ekspordi seotud grupid")
        set_str("Ekspordi seotud grupid", "eng", "Export related groups")
        set_str("Ekspordi seotud grupid", "rus", "Связанные с экспортом группы")

        set_str("Ekspordi seotud piletid", "est", "Ekspordi seotud piletid")
        set_str("Ekspordi seotud piletid", "eng", "Export related tickets")
        set_str("Ekspordi seotud piletid", "rus", "Связанные с экспортом билеты")

        set_str("Salvestusvalikud", "est", "Salvestusvalikud")
        set_str("Salvestusvalikud", "eng", "Saving options")
        set_str("Salvestusvalikud", "rus", "Опции сохранения")

        ' Keys are lookup identifiers and need not equal the Estonian text; here the short key
        ' maps to a full sentence in each language.
        set_str("Litsents", "est", "Andmete saaja litsentsinumber, kellele andmed väljastatakse")
        set_str("Litsents", "eng", "Owner's licence number, to whom the data is released")
        set_str("Litsents", "rus", "Номер лицензии получателя, которому отправляются данные")

        set_str("Ekspordi andmed", "est", "Ekspordi andmed")
        set_str("Ekspordi andmed", "eng", "Export data")
        set_str("Ekspordi andmed", "rus", "Данные экспорта")

        set_str("Staatus:", "est", "Staatus:")
        set_str("Staatus:", "eng", "Status:")
        set_str("Staatus:", "rus", "Статус:")

        set_str("Ootel", "est", "Ootel")
        set_str("Ootel", "eng", "Waiting")
        set_str("Ootel", "rus", "Ожидание")

        set_str("Töötab", "est", "Töötab")
        set_str("Töötab", "eng", "Working")
        set_str("Töötab", "rus", "Работа")

        ' This key was already set above; set_str finds it and overwrites the three texts in
        ' place, so no second entry is created.
        set_str("Alusta", "est", "Alusta")
        set_str("Alusta", "eng", "Start")
        set_str("Alusta", "rus", "Начать")

        set_str("Salasõna on vale!", "est", "Salasõna on vale!")
        set_str("Salasõna on vale!", "eng", "Wrong password!")
        set_str("Salasõna on vale!", "rus", "Неверный пароль!")

        set_str("Te ei ole litsentsi sisestanud või see on vigane!", "est", "Te ei ole litsentsi sisestanud või see on vigane!")
        set_str("Te ei ole litsentsi sisestanud või see on vigane!", "eng", "You have not entered the licence number or the number is corrupt")
        set_str("Te ei ole litsentsi sisestanud või see on vigane!", "rus", "Вы не ввели номер лицензии или ввели неверный!")

        set_str("Te ei ole valinud midagi eksportimiseks!", "est", "Te ei ole valinud midagi eksportimiseks!")
        set_str("Te ei ole valinud midagi eksportimiseks!", "eng", "You have not selected anything for exporting!")
        set_str("Te ei ole valinud midagi eksportimiseks!", "rus", "Вы не выбрали ничего для экспорта!")

        set_str("Kõik failid", "est", "Kõik failid")
        set_str("Kõik failid", "eng", "All files")
        set_str("Kõik failid", "rus", "Все файлы")

        set_str("Hoiatus", "est", "HOIATUS: Importimisel ei eraldata dubleeritud andmeid!")
        set_str("Hoiatus", "eng", "WARNING: Data is not checked for double-entries on import!")
        set_str("Hoiatus", "rus", "ПРЕДУПРЕЖДЕНИЕ: при импортировании дублированные данные не удаляются!")

        set_str("Impordi", "est", "Impordi")
        set_str("Impordi", "eng", "Import")
        set_str("Impordi", "rus", "Импортировать")

        ' The key is a shortened form of the Estonian text it maps to, so callers must pass the
        ' key exactly as written here.
        set_str("See andmepakett ei ole Teie litsentsile väljastatud", "est", "See andmepakett ei ole Teie litsentsile väljastatud. Andmeid ei saa importida!")
        set_str("See andmepakett ei ole Teie litsentsile väljastatud", "eng", "This data pack is not issued for Your licence. Data can't be imported!")
        set_str("See andmepakett ei ole Teie litsentsile väljastatud", "rus", "Этот пакет данных не был выдан на Вашу лицензию. Импорт данных невозможен!")

        ' An empty key is stored with empty text in each language, so get_str("") returns an empty
        ' string rather than the placeholder.
        set_str("", "est", "")
        set_str("", "eng", "")
        set_str("", "rus", "")

        set_str("Viga", "est", "Viga")
        set_str("Viga", "eng", "Error")
        set_str("Viga", "rus", "Ошибка")

        set_str("Kahjuks tekkis viga andmebaasiga suhtlemisel!", "est", "Kahjuks tekkis viga andmebaasiga suhtlemisel!")
        set_str("Kahjuks tekkis viga andmebaasiga suhtlemisel!", "eng", "Unfortunately a data communication error has occurred")
        set_str("Kahjuks tekkis viga andmebaasiga suhtlemisel!", "rus", "Ошибка при общении с базой данных!")

        'error messages
        set_str("GETA_01", "est", "Konfiguratsioonifail on vigane!" + vbCrLf + "Palun muuda vastavalt soovile ja salvesta seaded uuesti." + vbCrLf + _
        "Võid proovida ka konfigratsiooni faili kustutada ning kasutada algseadeid." + vbCrLf + "Vigane konfiguratsiooni fail asub: ")
        ' The GETA_ keys are message codes rather than readable phrases; vbCrLf splits each
        ' message into separate lines.
        set_str("GETA_01", "eng", "Configuration file is corrupt!" + vbCrLf + "Please alter the settings accordingly and save new settings." + vbCrLf + _
        "You can also try to delete corrupt file to force default settings." + vbCrLf + "Location of the corrupt configuration file is: ")
        set_str("GETA_01", "rus", "Файл конфигурации поврежден!" + vbCrLf + "Пожалуйста, если хотите, измените файл и запишите настройки заново" + vbCrLf + _
        "Вы также можете попытаться стереть поврежденный файл и использовать настройки по умолчанию" + vbCrLf + "Поврежденный файл находится: ")
        ' Each of these messages ends with a request to change and save the settings again, with
        ' no {n} markers for get_str to fill.
        set_str("GETA_02", "est", "Konfiguratsioonifailis toodud kataloogis andmebaasi pole!" + vbCrLf + "Palun muuda ja salvesta seaded uuesti.")
        set_str("GETA_02", "eng", "Database is missing from the directed directory!" + vbCrLf + "Please change and save new settings.")
        set_str("GETA_02", "rus", "В приведенном в файле конфигурации каталоге база данных отсутствует!" + vbCrLf + "Пожалуйста, измените и запишите настройки.")
        set_str("GETA_03", "est", "Vaikimisi määratud kataloogis andmebaasi pole!" + vbCrLf + "Palun muuda ja salvesta seaded uuesti.")
        set_str("GETA_03", "eng", "There's no database in default directory!" + vbCrLf + "Please change and save new settings.")
        set_str("GETA_03", "rus", "В заданном по умолчанию каталоге база данных отсутствует!" + vbCrLf + "Пожалуйста, измените и запишите настройки.")
        set_str("GETA_06", "est", "Andmebaas on vigane või pole selle prorgammi hulka kuuluv andmebaas!" + vbCrLf + "Palun muuda ja salvesta seaded uuesti.")
        set_str("GETA_06", "eng", "Database is corrupt or not the part of this program!" + vbCrLf + "Please change and save new settings.")
        set_str("GETA_06", "rus", "База данных повреждена или не является частью данной программы!" + vbCrLf + "Пожалуйста, измените и запишите настройки.")
        ' This single-line message has no line breaks and no {n} markers.
        set_str("GETA_07", "est", "Programm on litsenseerimata! Palun sisestage litsentsinumber Admin programmi kaudu!")
        set_str("GETA_07", "eng", "Programm is unlicenced! Please enter the licence number trough admin program!")
        set_str("GETA_07", "rus", "Программа не имеет лицензии! Пожалуйста, введите номер лицензии через программу администрирования!")
    End Sub
End Class
