''' <summary>
''' Text table for the interface. Each key holds one text per language code, and str returns the
''' text for the current Lang. Keys are kept in insertion order.
''' </summary>
Public Class Dictionary

    ''' <summary>
    ''' Holds one key and its texts, stored boxed in Dict_library. Because it is a structure, For
    ''' Each hands out copies. Its arr_Vaste is an ArrayList reference, though, so a copy and the
    ''' stored entry share one list, and changes made to that list through a copy reach the library.
    ''' </summary>
    Public Structure Dict_v2ljend

        ''' <summary>
        ''' The key that set_str and str match with Object.Equals. For two strings this is an exact,
        ''' case-sensitive comparison, so spaces, punctuation and line breaks in a key all count.
        ''' </summary>
        Public str_V2ljend As String
        ''' <summary>
        ''' Holds Dict_vaste values, in the order their languages were first set for this key. When
        ''' the library is filled only through set_str, there is at most one value per language
        ''' code.
        ''' </summary>
        Public arr_Vaste As ArrayList

    End Structure

    ''' <summary>
    ''' One translation of a key: a language code and the text shown for it. As a structure kept in
    ''' an ArrayList, it is copied out on each read, so a changed copy does not change the list
    ''' until it is written back.
    ''' </summary>
    Public Structure Dict_vaste

        ''' <summary>
        ''' Compared with Dict_lang in str, so it must use the same codes as Dict_langs.
        ''' </summary>
        Public str_Lang As String
        ''' <summary>
        ''' The text that str returns. It may hold {0}, {1}, ... placeholders, which str fills from
        ''' its arguments.
        ''' </summary>
        Public str_Vaste As String

    End Structure

    ''' <summary>
    ''' These are the language codes the constructor fills for every key. In the shown code nothing
    ''' else reads this array, and set_str and str accept any code. Adding a code here does not by
    ''' itself give any key a text in that language.
    ''' </summary>
    Public Dict_langs() As String = {"est", "eng", "rus"}
    ''' <summary>
    ''' Three display names, as many as Dict_langs has codes and in the same order. A new language
    ''' means extending both arrays alike.
    ''' </summary>
    Public Dict_langs_names() As String = {"Eesti keeles", "In English", "По русскй"}
    ''' <summary>
    ''' All entries, in the order their keys were first set. Both set_str and str walk the whole
    ''' list with no index, so each call takes time in step with the number of keys. One set_str
    ''' call adds at most one entry.
    ''' </summary>
    Public Dict_library As New ArrayList

    ''' <summary>
    ''' Starts as "est", so str returns the Estonian texts until the language is changed. The field
    ''' is public, so it can also be written directly, with the same effect as the Lang property,
    ''' because str reads it at every call.
    ''' </summary>
    Public Dict_lang As String = "est"
    ''' <summary>
    ''' The value is not checked against Dict_langs. A code that no entry holds makes every str
    ''' call return the missing-text marker.
    ''' </summary>
    Public Property Lang() As String
        Get
            Return Dict_lang
        End Get

        Set(ByVal value As String)
            Dict_lang = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a text for a key and language. A new key gets a new entry, and a known key without that
    ''' language gets the language appended. When the key already has that language, its text is
    ''' replaced and no entry is added.
    ''' </summary>
    Public Sub set_str(ByVal str_v2ljend As String, ByVal str_lang As String, ByVal str_vaste As String)

        ' flag records that some entry has the key, and flag_lang that the key already has the
        ' language. After the scans, these two decide whether a text is replaced, a language is
        ' appended, or a new entry is built.
        Dim flag As Boolean = False
        Dim flag_lang As Boolean = False
        ' elem is a copy of each stored entry, but its arr_Vaste is the shared list, which is why
        ' the edits below reach the library. New entries are added only after this loop ends,
        ' because adding to Dict_library while it is being enumerated would make the enumerator
        ' throw.
        For Each elem As Dict_v2ljend In Dict_library
            If Object.Equals(elem.str_V2ljend, str_v2ljend) = True Then
                flag = True
                ' This is an index loop rather than For Each, because the matching slot is written
                ' back through its index. Exit For leaves straight after that write.
                For idx As Integer = 0 To elem.arr_Vaste.Count - 1
                    Dim el As Dict_vaste = CType(elem.arr_Vaste(idx), Dict_vaste)
                    ' The language codes are compared exactly too, so "ENG" and "eng" would count
                    ' as different languages and get separate items.
                    If Object.Equals(el.str_Lang, str_lang) = True Then
                        flag_lang = True
                        ' el is a copy of the stored structure: the changed copy takes its place.
                        el.str_Vaste = str_vaste
                        elem.arr_Vaste(idx) = el
                        Exit For
                    End If
                Next
                ' Reached only when the key was found but none of its texts has this language.
                If Object.Equals(flag_lang, False) = True Then
                    Dim temp_v As New Dict_vaste
                    ' temp_arr is the same list object as the stored entry's arr_Vaste, so the Add
                    ' below appends the language to the library's own entry, not only to the copy.
                    Dim temp_arr As ArrayList = elem.arr_Vaste
                    temp_v.str_Lang = str_lang
                    temp_v.str_Vaste = str_vaste
                    temp_arr.Add(temp_v)
                    elem.arr_Vaste = temp_arr
                End If
            End If
        Next

        ' Runs only when no entry had the key. It builds an entry whose list holds this one
        ' language and appends it to the end of Dict_library, which fixes the key's place in the
        ' order. Example: the first set_str("Viga", "est", "Viga") adds a new entry, and the "eng"
        ' and "rus" calls that follow append to its list.
        If Object.Equals(flag, False) = True Then
            Dim temp_v As New Dict_vaste
            Dim temp_e As New Dict_v2ljend
            Dim temp_arr As New ArrayList
            temp_v.str_Lang = str_lang
            temp_v.str_Vaste = str_vaste
            temp_arr.Add(temp_v)
            temp_e.str_V2ljend = str_v2ljend
            temp_e.arr_Vaste = temp_arr
            Dict_library.Add(temp_e)
        End If

    End Sub

    ''' <summary>
    ''' Returns the text for the key in the current language, then fills {0}, {1}, ... from str_args
    ''' in order. Example with Lang "eng": str("kuni {0} küsimust", "20") gives "up to 20
    ''' questions".
    ''' </summary>
    Public Function str(ByVal str_v2ljend As String, ByVal ParamArray str_args() As String) As String

        ' The language is read at call time, so changing Lang affects the next str call but not
        ' texts already returned.
        Dim str_lang As String = Dict_lang
        ' This marker stays as the result when the key is missing or has no text for the current
        ' language. It still passes through the placeholder step, which leaves it unchanged
        ' because it holds no {0}.
        Dim res_s As String = "{Puuduv väljend}"

        ' Every entry and every text is scanned without stopping, so if two matches existed the
        ' last one would win. set_str keeps keys and their languages unique, so there is at most
        ' one match when the library is filled only through it.
        For Each elem As Dict_v2ljend In Dict_library
            If Object.Equals(str_v2ljend, elem.str_V2ljend) = True Then
                For Each el As Dict_vaste In elem.arr_Vaste
                    If Object.Equals(el.str_Lang, str_lang) = True Then
                        res_s = el.str_Vaste
                    End If
                Next
            End If
        Next
        ' Placeholders are filled with plain Replace rather than String.Format, so any other
        ' braces in a text stay as written and no format error can be thrown. Example: the key
        ' "Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!" with Lang "eng" and argument
        ' "40" gives "Number of questions in this ticket must be between 1 and 40!".
        Dim i As Integer = 0
        ' With no arguments, str_args is an empty array and the text comes back as stored. Missing
        ' arguments leave their placeholders, such as {1}, in the result, and extra arguments
        ' change nothing. Replacements run in order, so an argument that itself contains "{1}"
        ' would be filled by the next argument. A Nothing argument makes String.Replace remove its
        ' placeholder.
        For Each elem As String In str_args
            ' i.ToString gives the argument's position, so the first argument fills {0}, the
            ' second {1}, and so on. With ten or more arguments, the {1} pass leaves "{10}" alone,
            ' because "{1}" is not a substring of it.
            res_s = res_s.Replace("{" & i.ToString & "}", elem)
            i += 1
        Next
        ' Assigning to the function name sets the return value.
        str = res_s
    End Function

    ''' <summary>
    ''' Fills the table, and the order of these calls becomes the order of Dict_library. Each call
    ''' scans all entries added so far. A key set again later only overwrites its texts and keeps
    ''' its first place.
    ''' </summary>
    Sub New()

        'Theese system strings must be filled in all languages

        set_str("GETA_01", "est", "Konfiguratsioonifail on vigane!" & _
                                            vbCrLf & _
                                            "Programmi töö lõpetatakse.")
        ' Texts joined with vbCrLf show as two lines. The key GETA_01 itself has no line break;
        ' only its texts do.
        set_str("GETA_01", "eng", "Configuration file is corrupt!" & _
                                            vbCrLf & _
                                            "Program will shut down.")
        set_str("GETA_01", "rus", "Файл конфигурации поврежден!" & _
                                            vbCrLf & _
                                            "Работа программы будет завершена.")
        ' A key may be a short code such as GETA_01, or the Estonian text itself, as here, where
        ' the est text equals the key. Callers must pass the key exactly as written in these
        ' calls.
        set_str("Viga", "est", "Viga")
        set_str("Viga", "eng", "Error")
        set_str("Viga", "rus", "Ошибка")

        set_str("GETA_02", "est", "Konfiguratsioonifailis toodud kataloogis andmebaasi pole!" & _
                                           vbCrLf & _
                                           "Programmi töö lõpetatakse.")
        set_str("GETA_02", "eng", "There is no database in directory directed by configuration file!" & _
                                           vbCrLf & _
                                           "Program will shut down.")
        set_str("GETA_02", "rus", "В приведенном в файле конфигурации каталоге база данных отсутствует!" & _
                                           vbCrLf & _
                                           "Работа программы будет завершена.")

        set_str("GETA_03", "est", "Vaikimisi määratud kataloogis andmebaasi pole!" & _
                                           vbCrLf & _
                                           "Programmi töö lõpetatakse.")
        set_str("GETA_03", "eng", "There is no database in default directory!" & _
                                           vbCrLf & _
                                           "Program will shut down.")
        set_str("GETA_03", "rus", "В установленном по умолчанию каталоге база данных отсутствует!" & _
                                           vbCrLf & _
                                           "Работа программы будет завершена.")

        set_str("GETA_06", "est", "Andmebaas on vigane või pole selle prorgammi hulka kuuluv andmebaas!" & _
                                           vbCrLf & _
                                           "Programmi töö lõpetatakse.")
        set_str("GETA_06", "eng", "Database is corrupt or not part of this program!" & _
                                           vbCrLf & _
                                           "Program will shut down!")
        set_str("GETA_06", "rus", "База данных повреждена или не является частью данной программы!" & _
                                           vbCrLf & _
                                           "Работа программы будет завершена.")

        set_str("GETA_07", "est", "Programm on litsenseerimata! Palun sisestage litsentsinumber Admin programmi kaudu!")
        set_str("GETA_07", "eng", "Programm is unlicenced! Please enter the licence number trough admin program!")
        set_str("GETA_07", "rus", "Программа не имеет лицензии! Пожалуйста, введите номер лицензии через программу администрирования!")

        set_str("LITSENSEERIMATA PROGRAMM", "est", "LITSENSEERIMATA PROGRAMM")
        set_str("LITSENSEERIMATA PROGRAMM", "eng", "UNLICENCED PROGRAM")
        set_str("LITSENSEERIMATA PROGRAMM", "rus", "ПРОГРАММА НЕ ИМЕЕТ ЛИЦЕНЗИИ")

        ' A key ending in a space matches only when the caller includes that space. Each
        ' language's text keeps or drops a trailing space on its own, apart from the key.
        set_str("Liiklustestid: ", "est", "Liiklustestid: ")
        set_str("Liiklustestid: ", "eng", "Drivers tests:")
        set_str("Liiklustestid: ", "rus", "Тесты дорожного движения: ")

        set_str("Loetelusse", "est", "Loetelusse")
        set_str("Loetelusse", "eng", "Open list")
        set_str("Loetelusse", "rus", "В список")

        set_str("<== Eelmine", "est", "<== Eelmine")
        set_str("<== Eelmine", "eng", "<== Previous")
        set_str("<== Eelmine", "rus", "<== Предыдущий")

        set_str("Järgmine ==>", "est", "Järgmine ==>")
        set_str("Järgmine ==>", "eng", "Next ==>")
        set_str("Järgmine ==>", "rus", "Следующий ==>")

        set_str("Kas soovid testi lõpetada?", "est", "Kas soovid testi lõpetada?")
        set_str("Kas soovid testi lõpetada?", "eng", "Do You want to end the test?")
        set_str("Kas soovid testi lõpetada?", "rus", "Вы действительно желаете завершить тест?")

        set_str("Otsusta", "est", "Otsusta")
        set_str("Otsusta", "eng", "Decide")
        set_str("Otsusta", "rus", "Решите")

        set_str("Viga andmebaasiga suhtlemisel!", "est", "Viga andmebaasiga suhtlemisel!")
        set_str("Viga andmebaasiga suhtlemisel!", "eng", "There is a database communication error!")
        set_str("Viga andmebaasiga suhtlemisel!", "rus", "Ошибка при общении с базой данных!")

        set_str("Mittesooritatud", "est", "Mittesooritatud")
        set_str("Mittesooritatud", "eng", "Failed")
        set_str("Mittesooritatud", "rus", "Не пройден")

        set_str("Sooritatud", "est", "Sooritatud")
        set_str("Sooritatud", "eng", "Correct")
        set_str("Sooritatud", "rus", "Пройден")

        set_str("Aeg: ", "est", "Aeg: ")
        set_str("Aeg: ", "eng", "Time: ")
        set_str("Aeg: ", "rus", "Время: ")

        set_str("Küsimusi ", "est", "Küsimusi ")
        set_str("Küsimusi ", "eng", "Questions ")
        set_str("Küsimusi ", "rus", "Вопросов ")

        set_str(" läbitud ", "est", " läbitud ")
        set_str(" läbitud ", "eng", " answered ")
        set_str(" läbitud ", "rus", " отвеченных ")

        set_str(" vastamata ", "est", " vastamata ")
        set_str(" vastamata ", "eng", " unanswered ")
        set_str(" vastamata ", "rus", " неотвеченных ")

        set_str("Nr.", "est", "Nr.")
        set_str("Nr.", "eng", "No.")
        set_str("Nr.", "rus", "№")

        set_str("Küsimuse loomine ebaõnnestus!", "est", "Küsimuse loomine ebaõnnestus!")
        set_str("Küsimuse loomine ebaõnnestus!", "eng", "Generatin a question failed!")
        set_str("Küsimuse loomine ebaõnnestus!", "rus", "Создать вопрос не удалось!")

        ' The key keeps the unfilled {0}, and the group is passed to str as an argument.
        set_str("Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!", "est", "Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!")
        ' The placeholder can sit anywhere in each language's text, because str replaces {0}
        ' wherever it appears, so word order may differ between translations.
        set_str("Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!", "eng", "There is no required number of questions in group {0} for this ticket!")
        set_str("Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!", "rus", "В группе {0} недостаточно вопросов для этого билета!")


        set_str("Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!", "est", "Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!")
        set_str("Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!", "eng", "Generating a ticket failed! Exit the program and try again!")
        set_str("Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!", "rus", "Создать билет не удалось! Выйдите из программы и попробуйте заново!")


        set_str("Küsimuste nimekirjas pole ühtegi küsimust!", "est", "Küsimuste nimekirjas pole ühtegi küsimust!")
        set_str("Küsimuste nimekirjas pole ühtegi küsimust!", "eng", "There's no questions in questions list!")
        set_str("Küsimuste nimekirjas pole ühtegi küsimust!", "rus", "В списке вопросов нет ни одного вопроса!")

        ' Example: with Lang "rus" and argument "17", str on this key returns "Вопрос не содержит
        ' вариантов ответа (ID: 17)!".
        set_str("Küsimus on ilma vastusevariantideta (ID: {0})!", "est", "Küsimus on ilma vastusevariantideta (ID: {0})!")
        set_str("Küsimus on ilma vastusevariantideta (ID: {0})!", "eng", "Question is without any answere options (ID: {0})!")
        set_str("Küsimus on ilma vastusevariantideta (ID: {0})!", "rus", "Вопрос не содержит вариантов ответа (ID: {0})!")

        set_str("Vastaja: ", "est", "Vastaja: ")
        set_str("Vastaja: ", "eng", "Answerer: ")
        set_str("Vastaja: ", "rus", "Отвечающий: ")

        set_str("Test: ", "est", "Test: ")
        set_str("Test: ", "eng", "Test: ")
        set_str("Test: ", "rus", "Тест: ")


        set_str("STRT_01", "est", "Küsimuste laadimine andmebaasist ebaõnnestus!" & _
                                           vbCrLf & _
                                           "Palun käivita programm uuesti!")
        set_str("STRT_01", "eng", "Making a questionaire failed!" & _
                                           vbCrLf & _
                                           "Please exit and try again!")
        set_str("STRT_01", "rus", "Получить вопросы из базы данных не удалось!" & _
                                           vbCrLf & _
                                           "Пожалуйста, перезапустите программу!")

        set_str("anonüümne vastaja", "est", "anonüümne vastaja")
        set_str("anonüümne vastaja", "eng", "anonymous answerer")
        set_str("anonüümne vastaja", "rus", "анонимный отвечающий")

        set_str("STRT_03", "est", "Pileti loomine ebaõnnestus! Programmi töö lõpetatakse! Proovige uuesti mõne teise piletiga.")
        set_str("STRT_03", "eng", "Generating a ticket failed! Program will shut down! Try again with other tickets.")
        set_str("STRT_03", "rus", "Создать билет не удалось! Работа программы будет завершена! Попробуйте с другим билетом.")


        set_str("Proovitest", "est", "Proovitest")
        set_str("Proovitest", "eng", "Example test")
        set_str("Proovitest", "rus", "Пробный тест")

        set_str("Test", "est", "Test")
        set_str("Test", "eng", "Test")
        set_str("Test", "rus", "Тест")

        set_str("Loobu", "est", "Loobu")
        set_str("Loobu", "eng", "Cancel")
        set_str("Loobu", "rus", "Отмена")

        set_str("Kinnita", "est", "Kinnita")
        ' Two languages may share one text; set_str still stores a separate item for each
        ' language.
        set_str("Kinnita", "eng", "OK")
        set_str("Kinnita", "rus", "OK")

        set_str("Loe Id-kaardilt", "est", "Loe Id-kaardilt")
        set_str("Loe Id-kaardilt", "eng", "Read from ID-Card")
        set_str("Loe Id-kaardilt", "rus", "Считать с ID-карты")

        set_str("Isikukood", "est", "Isikukood")
        set_str("Isikukood", "eng", "ID-Code")
        set_str("Isikukood", "rus", "Личный код")

        set_str("Sisestage oma isikukood", "est", "Sisestage oma isikukood")
        set_str("Sisestage oma isikukood", "eng", "Enter Your ID-number")
        set_str("Sisestage oma isikukood", "rus", "Введите свой личный код")

        set_str("Isikunimi", "est", "Isikunimi")
        set_str("Isikunimi", "eng", "Your name")
        set_str("Isikunimi", "rus", "Ваше имя")

        set_str("Vastaja määramine", "est", "Vastaja määramine")
        set_str("Vastaja määramine", "eng", "Set up an aswerer")
        set_str("Vastaja määramine", "rus", "Выбрать отвечающего")

        set_str("Valige teksti keel", "est", "Valige teksti keel")
        set_str("Valige teksti keel", "eng", "Choose a language")
        set_str("Valige teksti keel", "rus", "Выбрать язык")

        set_str("<== Tagasi", "est", "<== Tagasi")
        set_str("<== Tagasi", "eng", "<== Back")
        set_str("<== Tagasi", "rus", "<== Обратно")

        set_str("Edasi ==>", "est", "Edasi ==>")
        set_str("Edasi ==>", "eng", "Next ==>")
        set_str("Edasi ==>", "rus", "Дальше ==>")

        set_str("Testi keelevalik", "est", "Testi keelevalik")
        set_str("Testi keelevalik", "eng", "Choose test's language")
        set_str("Testi keelevalik", "rus", "Выбрать язык теста")

        set_str("Proovitesti keelevalik", "est", "Proovitesti keelevalik")
        set_str("Proovitesti keelevalik", "eng", "Choose example test's language")
        set_str("Proovitesti keelevalik", "rus", "Выбрать язык пробного теста")

        set_str("Anonüümne testitäitmine", "est", "Anonüümne testitäitmine")
        set_str("Anonüümne testitäitmine", "eng", "Anonymous answering")
        set_str("Anonüümne testitäitmine", "rus", "Анонимное выполнение")

        set_str("Testi täitja: ", "est", "Testi täitja: ")
        set_str("Testi täitja: ", "eng", "Test aswerer: ")
        set_str("Testi täitja: ", "rus", "Выполняющий тест: ")

        set_str("Küsimusi testis: ", "est", "Küsimusi testis: ")
        set_str("Küsimusi testis: ", "eng", "Questions in test: ")
        set_str("Küsimusi testis: ", "rus", "Кол-во вопросов в тесте: ")


        set_str("Aeg testi täitmiseks", "est", "Aeg testi täitmiseks")
        set_str("Aeg testi täitmiseks", "eng", "Time to complete test")
        set_str("Aeg testi täitmiseks", "rus", "Время для выполнения теста")

        set_str("Aeg käivitub kui vajutate nupule Alusta", "est", "Aeg käivitub kui vajutate nupule Alusta")
        set_str("Aeg käivitub kui vajutate nupule Alusta", "eng", "Time will start after pushing the Start button")
        set_str("Aeg käivitub kui vajutate nupule Alusta", "rus", "Время пойдет когда вы нажмете на кнопку Начать")

        set_str("Alusta", "est", "Alusta")
        set_str("Alusta", "eng", "Start")
        set_str("Alusta", "rus", "Начать")

        set_str("Testi alustamine", "est", "Testi alustamine")
        set_str("Testi alustamine", "eng", "Starting the test")
        set_str("Testi alustamine", "rus", "Приступление к тесту")

        set_str("kuni {0} küsimust", "est", "kuni {0} küsimust")
        set_str("kuni {0} küsimust", "eng", "up to {0} questions")
        set_str("kuni {0} küsimust", "rus", "до {0} вопросов")

        ' This key contains vbCrLf, so a str call matches it only if the caller builds the same
        ' string, with the same CR LF pair between the two sentences. The est text keeps the line
        ' break, while the eng and rus texts are single lines.
        set_str("Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & _
                                                    vbCrLf & _
                                                    "Programmi töö lõpetatakse!", _
                                                    "est", "Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & _
                                                    vbCrLf & _
                                                    "Programmi töö lõpetatakse!")
        set_str("Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & _
                                            vbCrLf & _
                                            "Programmi töö lõpetatakse!", _
                                            "eng", "There is no tickets in this language, therefore there's nothing to answere. Program will shut down!")
        set_str("Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & _
                                            vbCrLf & _
                                            "Programmi töö lõpetatakse!", _
                                            "rus", "В базе данных нет ни одного вопроса для этого языка, поэтому выполнение теста невозможно. Работа программы будет завершена!")


        set_str("Kas soovid programmi töö lõpetada?", "est", "Kas soovid programmi töö lõpetada?")
        set_str("Kas soovid programmi töö lõpetada?", "eng", "Do You wish to end the program?")
        set_str("Kas soovid programmi töö lõpetada?", "rus", "Вы желаете завершить выполнение программы?")

        ' Sets "Otsusta" again with the same texts as before. set_str finds the key and each of
        ' its languages, replaces each text with an equal value, and adds no entry.
        set_str("Otsusta", "est", "Otsusta")
        set_str("Otsusta", "eng", "Decide")
        set_str("Otsusta", "rus", "Решите")

        set_str("ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!", "est", "ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!")
        set_str("ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!", "eng", "Reading from ID-Card failed. Please enter data manually!")
        set_str("ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!", "rus", "Считывание ID-карты не удалось. Пожалуйста введите данные вручную!")

        set_str("Pakutud ajalimiit ei ole arv!", "est", "Pakutud ajalimiit ei ole arv!")
        set_str("Pakutud ajalimiit ei ole arv!", "eng", "Entered time limit is not a number!")
        set_str("Pakutud ajalimiit ei ole arv!", "rus", "Введенный лимит времени не является числом!")

        set_str("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!", "est", "Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!")
        set_str("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!", "eng", "Time limit must be between 1 and 300 minutes!")
        set_str("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!", "rus", "Лимит времени должен быть в промежутке от 1 до 300 минут!")

        set_str("Küsimuste limiit ei ole arv", "est", "Küsimuste limiit ei ole arv")
        set_str("Küsimuste limiit ei ole arv", "eng", "Number of questions limit is not a number!")
        set_str("Küsimuste limiit ei ole arv", "rus", "Лимит кол-ва вопросов не является числом!")

        set_str("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", "est", "Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!")
        set_str("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", "eng", "Number of questions in this ticket must be between 1 and {0}!")
        set_str("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", "rus", "Кол-во вопросов в данном билете должно быть в промежутке от 1 до {0}!")


        ' This key lacks the final period that the est text has, so callers pass the key without
        ' it and get the text with it.
        set_str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti", "est", "Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti.")
        set_str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti", "eng", "There is not ticket selected or time for completion is under one minute.")
        set_str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti", "rus", "Билет не выбран или введенное время выполнения теста менее одной минуты.")


        set_str("Põhimenüü", "est", "Põhimenüü")
        set_str("Põhimenüü", "eng", "Main menu")
        set_str("Põhimenüü", "rus", "Основное меню")

        set_str("Katkesta test", "est", "Katkesta test")
        set_str("Katkesta test", "eng", "End test")
        set_str("Katkesta test", "rus", "Прервать выполнение теста")

        set_str("Info", "est", "Info")
        set_str("Info", "eng", "Info")
        set_str("Info", "rus", "Информация")

        set_str("Küsimused", "est", "Küsimused")
        set_str("Küsimused", "eng", "Questions")
        set_str("Küsimused", "rus", "Вопросы")

        set_str("Lõpeta test", "est", "Lõpeta test")
        set_str("Lõpeta test", "eng", "End test")
        set_str("Lõpeta test", "rus", "Завершить выполнение теста")

        set_str("Järgmine küsimus", "est", "Järgmine küsimus")
        set_str("Järgmine küsimus", "eng", "Next question")
        set_str("Järgmine küsimus", "rus", "Следующий вопрос")

        set_str("Ebaõiged vastused", "est", "Ebaõiged vastused")
        set_str("Ebaõiged vastused", "eng", "Wrong answeres")
        set_str("Ebaõiged vastused", "rus", "Неверные ответы")

        set_str("Vastus", "est", "Vastus")
        set_str("Vastus", "eng", "Answere")
        set_str("Vastus", "rus", "Ответ")

        set_str("Lõpp", "est", "Lõpp")
        set_str("Lõpp", "eng", "End")
        set_str("Lõpp", "rus", "Окончание")

        set_str("Küsimuse nr", "est", "Küsimuse nr")
        set_str("Küsimuse nr", "eng", "Question's no")
        set_str("Küsimuse nr", "rus", "№ вопроса")

        set_str("Vastuse liik", "est", "Vastuse liik")
        set_str("Vastuse liik", "eng", "Question's type")
        set_str("Vastuse liik", "rus", "Тип ответа")

        set_str("Punkte", "est", "Punkte")
        set_str("Punkte", "eng", "Points")
        set_str("Punkte", "rus", "Кол-во пунктов")

        set_str("Küsimus Nr. ", "est", "Küsimus Nr. ")
        set_str("Küsimus Nr. ", "eng", "Question no. ")
        set_str("Küsimus Nr. ", "rus", "Вопрос № ")

        set_str("Kokku küsimusi:", "est", "Kokku küsimusi:")
        set_str("Kokku küsimusi:", "eng", "Number of questions:")
        set_str("Kokku küsimusi:", "rus", "Всего вопросов:")

        set_str("Õigeid vastuseid:", "est", "Õigeid vastuseid:")
        set_str("Õigeid vastuseid:", "eng", "Right answeres")
        set_str("Õigeid vastuseid:", "rus", "Кол-во правильных ответов:")

        set_str("Protsent:", "est", "Protsent:")
        set_str("Protsent:", "eng", "Percent:")
        set_str("Protsent:", "rus", "Процент:")

        set_str("Esialgne hinnang:", "est", "Esialgne hinnang:")
        set_str("Esialgne hinnang:", "eng", "First evaluation:")
        set_str("Esialgne hinnang:", "rus", "Первичная оценка:")

        set_str("Lahendusaeg:", "est", "Lahendusaeg:")
        set_str("Lahendusaeg:", "eng", "Completion time:")
        set_str("Lahendusaeg:", "rus", "Время выполнения:")

        set_str("Punkte:", "est", "Punkte:")
        set_str("Punkte:", "eng", "Points:")
        set_str("Punkte:", "rus", "Кол-во пунктов:")

        set_str("Testi lõpp", "est", "Testi lõpp")
        set_str("Testi lõpp", "eng", "End of test")
        set_str("Testi lõpp", "rus", "Конец теста")


        ' These five groups all use the same key and the same three languages. Only the first
        ' group creates an entry; each later group finds that key and its languages and overwrites
        ' the texts with equal values.
        set_str("", "est", "")
        set_str("", "eng", "")
        set_str("", "rus", "")

        set_str("", "est", "")
        set_str("", "eng", "")
        set_str("", "rus", "")

        set_str("", "est", "")
        set_str("", "eng", "")
        set_str("", "rus", "")

        set_str("", "est", "")
        set_str("", "eng", "")
        set_str("", "rus", "")

        set_str("", "est", "")
        set_str("", "eng", "")
        set_str("", "rus", "")

    End Sub

End Class
