''' <summary>
''' Holds an in-memory table of interface texts in three languages and returns the text for the
''' current language, with numbered placeholders filled in. The constructor fills Dict_library by
''' calling set_str once per key and language. set_str either updates the matching language pair of
''' an existing key or appends a new key entry, so as long as entries are added only through
''' set_str, each key appears once and holds at most one text per language. get_str, and Str which
''' forwards to it, scans the table for the key, picks the pair whose language equals Dict_lang, and
''' replaces {0}, {1} and so on with its extra arguments. Setting Lang between calls switches the
''' language of all later lookups without rebuilding the table.
''' </summary>
Public Class Dictionary
    ''' <summary>
    ''' Parallel array with Dict_langs_names: the code at index i belongs to the display name at the
    ''' same index, for example "eng" at index 1 pairs with "In English". The codes are the same
    ''' strings passed as the language argument of set_str in the constructor.
    ''' </summary>
    Public Dict_langs() As String = {"est", "eng", "rus"}
    Public Dict_langs_names() As String = {"Eesti keeles", "In English", "По русскй"}

    'Kui tahad keelt vahetada, siis d.Lang = "eng"
    Public Dict_lang As String = "est"
    ''' <summary>
    ''' The property is untyped, so it takes and returns Object, and it reads and writes the public
    ''' field Dict_lang, which can also be changed directly. It does not check the value against
    ''' Dict_langs. With a code that no entry was registered under, every get_str call returns the
    ''' "{Puuduv väljend}" placeholder.
    ''' </summary>
    Public Property Lang()
        Get
            Return Dict_lang
        End Get
        Set(ByVal Value)
            ' Value is converted to String when stored in the String field. get_str compares it
            ' with ordinal, case-sensitive equality, so "ENG" would not match the "eng" pairs.
            Dict_lang = Value
        End Set
    End Property

    'Tõlgete andmebaasi jaoks struktuur
    Structure Dict_vaste
        ''' <summary>
        ''' Language code of this translation; matched against Dict_lang in get_str and against the
        ''' language argument in set_str.
        ''' </summary>
        Dim str_Lang As String
        ''' <summary>
        ''' The text shown for that language, possibly containing {0}, {1} placeholders for get_str
        ''' to fill.
        ''' </summary>
        Dim str_Vaste As String
    End Structure

    'Tõlgete andmebaasi põhistruktuur, sisaldab "väljend" ka arraylisti tõlgetest
    Structure Dict_v2ljend
        ''' <summary>
        ''' Lookup key of the entry. It is either a code such as GETA_01 or an Estonian phrase that
        ''' also serves as the Estonian text.
        ''' </summary>
        Dim str_V2ljend As String
        ''' <summary>
        ''' Holds boxed Dict_vaste values. Because ArrayList is a reference type, every copy of the
        ''' enclosing structure shares this same list, which is what lets set_str change
        ''' translations through a loop copy.
        ''' </summary>
        Dim arr_Vaste As ArrayList
    End Structure

    'DICTIONARY MAIN
    Public Dict_library As New ArrayList()

    'Lisa sõnastikku tõlge
    Public Function set_str(ByVal str_v2ljend As String, ByVal str_lang As String, ByVal str_vaste As String)
        'no idee to simplify, to preserve the logic to the key point
        Dim bit_vaste_leitud As Boolean = False
        ' Set when the key already has a pair for this language. It is declared outside the loop,
        ' which is harmless because set_str never creates a second entry with the same key.
        Dim bit_lang_leitud As Boolean = False
        Dim obj_V As Dict_v2ljend
        'Search from existing arraylist for existing word
        For Each obj_V In Dict_library
            ' Shared Object.Equals on two strings compares their contents ordinally and
            ' case-sensitively, so "viga" would not find the "Viga" entry and would create a new
            ' one.
            If (Equals(obj_V.str_V2ljend, str_v2ljend)) Then
                'if found then change bit_vaste_leitud
                bit_vaste_leitud = True
                'get all "languages" for word
                Dim obj As Dict_vaste
                Dim idx As Integer
                For idx = 0 To obj_V.arr_Vaste.Count - 1
                    obj = CType(obj_V.arr_Vaste(idx), Dict_vaste)
                    If (Equals(obj.str_Lang, str_lang)) Then
                        'if language found
                        bit_lang_leitud = True
                        obj.str_Vaste = str_vaste
                        ' Boxes the updated copy back into the shared list, replacing the old
                        ' translation in place, so the order of pairs is unchanged.
                        obj_V.arr_Vaste(idx) = obj
                    End If
                Next idx
                ' A pair is only appended when none matched. This is why each key holds at most
                ' one pair per language and why a repeated call with the same key and language
                ' overwrites the text instead of adding one.
                If (Equals(bit_lang_leitud, False)) Then
                    'Lisame tõlkeridade massiivile veel ühe tõlke
                    Dim obj_2 As New Dict_vaste
                    Dim arr_V_2 As ArrayList = obj_V.arr_Vaste
                    obj_2.str_Lang = str_lang
                    obj_2.str_Vaste = str_vaste
                    ' arr_V_2 is the same list object as the entry's arr_Vaste, so this Add is
                    ' what stores the new pair in the library entry.
                    arr_V_2.Add(obj_2)
                    obj_V.arr_Vaste = arr_V_2
                End If

            End If
        Next
        ' Reached only when no existing entry had this key. The new entry starts with a one-pair
        ' list and is appended at the end, so the library keeps the order in which keys were first
        ' registered.
        If (Equals(bit_vaste_leitud, False)) Then
            'we did not find the word, lets create it!!!
            'Luuakse uued structured instantsid
            Dim obj_2 As New Dict_vaste
            Dim obj_3 As New Dict_v2ljend
            Dim arr As New ArrayList()

            obj_2.str_Lang = str_lang
            obj_2.str_Vaste = str_vaste
            arr.Add(obj_2)

            obj_3.str_V2ljend = str_v2ljend
            obj_3.arr_Vaste = arr

            Dict_library.Add(obj_3)
        End If
    End Function

    ''' <summary>
    ''' Builds its result in two steps: a linear scan of the whole table for the key and current
    ''' language, then sequential placeholder substitution using str_args. The cost grows with the
    ''' number of keys on every call.
    ''' </summary>
    Public Function get_str(ByVal str_v2ljend As String, ByVal ParamArray str_args() As String) As String
        Dim str_lang As Object
        ' The language is read once at the start, so a change to Lang takes effect on the next
        ' call.
        str_lang = Dict_lang
        ' Returned when the key is not registered, or when the key exists but has no pair for the
        ' current language. The placeholder step leaves this text alone because it holds no
        ' {0}-style markers unless that many arguments are passed.
        get_str = "{Puuduv väljend}"
        Dim Cs_val_v2ljend As Dict_v2ljend
        For Each Cs_val_v2ljend In Dict_library

            ' Same ordinal, case-sensitive match as in set_str. Keys with trailing spaces, such as
            ' "Aeg: " or " läbitud ", must be passed with exactly those spaces.
            If (Equals(str_v2ljend, Cs_val_v2ljend.str_V2ljend)) Then
                Dim Cs_val_vaste As Dict_vaste
                For Each Cs_val_vaste In Cs_val_v2ljend.arr_Vaste

                    ' Language comparison between the stored code and the value read from
                    ' Dict_lang. Object.Equals compares the string contents.
                    If (Equals(Cs_val_vaste.str_Lang, str_lang)) Then
                        ' The loops do not exit on a match, so the whole table is always scanned.
                        ' If a key ever held two pairs for one language, the last one would win.
                        get_str = Cs_val_vaste.str_Vaste
                    End If
                Next

            End If
        Next

        'Kontrollime kas stringi on formaatis {i} kus i on
        'asendatav eelneva argumendiga.
        Dim i As Integer = 0
        Dim str As String
        ' Each argument replaces the marker with its own position. Example with Lang = "eng":
        ' get_str("kuni {0} küsimust", "20") finds "up to {0} questions" and returns "up to 20
        ' questions". With no arguments the text is returned with its markers untouched.
        For Each str In str_args
            ' The replacements run in argument order on the growing result. Text inserted for {0}
            ' that itself contains "{1}" is therefore replaced again by the second argument.
            ' Markers beyond the number of arguments stay in the output.
            get_str = get_str.Replace("{" & i.ToString & "}", str)
            ' Counts the marker index in step with the argument position, starting at 0, so the
            ' first argument fills {0}.
            i = i + 1
        Next


    End Function

    ''' <summary>
    ''' The name Form1 and Testitulemused call get_str by.
    ''' </summary>
    Public Function Str(ByVal str_v2ljend As String, ByVal ParamArray str_args() As String) As String
        ' Passing the received array to the ParamArray parameter hands it over as the argument
        ' list itself, not wrapped as a single element, so Str("…{0}…", x) fills {0} exactly as
        ' get_str would.
        Return get_str(str_v2ljend, str_args)
    End Function

    ''' <summary>
    ''' Registers every translation when the object is created, so lookups work right after New.
    ''' Each block gives one key its est, eng and rus texts. A key registered twice is not
    ''' duplicated, because set_str overwrites the existing pair.
    ''' </summary>
    Public Sub New()

        ' The text contains vbNewLine, so message boxes show it on two lines. The key stays the
        ' short code GETA_01, and callers look it up by that code.
        Call Me.set_str("GETA_01", "est", "Konfiguratsioonifail on vigane!" & vbNewLine & "Programmi töö lõpetatakse.")
        Call Me.set_str("GETA_01", "eng", "Configuration file is corrupt!" & vbNewLine & "Program will shut down.")
        Call Me.set_str("GETA_01", "rus", "Файл конфигурации поврежден!" & vbNewLine & "Работа программы будет завершена.")

        Call Me.set_str("Viga", "est", "Viga")
        Call Me.set_str("Viga", "eng", "Error")
        Call Me.set_str("Viga", "rus", "Ошибка")

        Call Me.set_str("GETA_02", "est", "Konfiguratsioonifailis toodud kataloogis andmebaasi pole!" & vbNewLine & "Programmi töö lõpetatakse.")
        Call Me.set_str("GETA_02", "eng", "There is no database in directory directed by configuration file!" & vbNewLine & "Program will shut down.")
        Call Me.set_str("GETA_02", "rus", "В приведенном в файле конфигурации каталоге база данных отсутствует!" & vbNewLine & "Работа программы будет завершена.")

        Call Me.set_str("GETA_03", "est", "Vaikimisi määratud kataloogis andmebaasi pole!" & vbNewLine & "Programmi töö lõpetatakse.")
        Call Me.set_str("GETA_03", "eng", "There is no database in default directory!" & vbNewLine & "Program will shut down.")
        Call Me.set_str("GETA_03", "rus", "В установленном по умолчанию каталоге база данных отсутствует!" & vbNewLine & "Работа программы будет завершена.")

        Call Me.set_str("GETA_06", "est", "Andmebaas on vigane või pole selle prorgammi hulka kuuluv andmebaas!" & vbNewLine & "Programmi töö lõpetatakse.")
        Call Me.set_str("GETA_06", "eng", "Database is corrupt or not part of this program!" & vbNewLine & "Program will shut down!")
        Call Me.set_str("GETA_06", "rus", "База данных повреждена или не является частью данной программы!" & vbNewLine & "Работа программы будет завершена.")

        Call Me.set_str("GETA_07", "est", "Programm on litsenseerimata! Palun sisestage litsentsinumber Admin programmi kaudu!")
        Call Me.set_str("GETA_07", "eng", "Programm is unlicenced! Please enter the licence number trough admin program!")
        Call Me.set_str("GETA_07", "rus", "Программа не имеет лицензии! Пожалуйста, введите номер лицензии через программу администрирования!")

        Call Me.set_str("LITSENSEERIMATA PROGRAMM", "est", "LITSENSEERIMATA PROGRAMM")
        Call Me.set_str("LITSENSEERIMATA PROGRAMM", "eng", "UNLICENCED PROGRAM")
        Call Me.set_str("LITSENSEERIMATA PROGRAMM", "rus", "ПРОГРАММА НЕ ИМЕЕТ ЛИЦЕНЗИИ")

        Call Me.set_str("Liiklustestid: ", "est", "Liiklustestid: ")
        Call Me.set_str("Liiklustestid: ", "eng", "Drivers tests:")
        Call Me.set_str("Liiklustestid: ", "rus", "Тесты дорожного движения: ")

        Call Me.set_str("Loetelusse", "est", "Loetelusse")
        Call Me.set_str("Loetelusse", "eng", "Open list")
        Call Me.set_str("Loetelusse", "rus", "В список")

        Call Me.set_str("<== Eelmine", "est", "<== Eelmine")
        Call Me.set_str("<== Eelmine", "eng", "<== Previous")
        Call Me.set_str("<== Eelmine", "rus", "<== Предыдущий")

        Call Me.set_str("Järgmine ==>", "est", "Järgmine ==>")
        Call Me.set_str("Järgmine ==>", "eng", "Next ==>")
        Call Me.set_str("Järgmine ==>", "rus", "Следующий ==>")

        'Veateated
        Call Me.set_str("Kas soovid testi lõpetada?", "est", "Kas soovid testi lõpetada?")
        Call Me.set_str("Kas soovid testi lõpetada?", "eng", "Do You want to end the test?")
        Call Me.set_str("Kas soovid testi lõpetada?", "rus", "Вы действительно желаете завершить тест?")

        Call Me.set_str("Otsusta", "est", "Otsusta")
        Call Me.set_str("Otsusta", "eng", "Decide")
        Call Me.set_str("Otsusta", "rus", "Решите")

        Call Me.set_str("Viga andmebaasiga suhtlemisel!", "est", "Viga andmebaasiga suhtlemisel!")
        Call Me.set_str("Viga andmebaasiga suhtlemisel!", "eng", "There is a database communication error!")
        Call Me.set_str("Viga andmebaasiga suhtlemisel!", "rus", "Ошибка при общении с базой данных!")

        Call Me.set_str("Mittesooritatud", "est", "Mittesooritatud")
        Call Me.set_str("Mittesooritatud", "eng", "Failed")
        Call Me.set_str("Mittesooritatud", "rus", "Не пройден")

        Call Me.set_str("Sooritatud", "est", "Sooritatud")
        Call Me.set_str("Sooritatud", "eng", "Correct")
        Call Me.set_str("Sooritatud", "rus", "Пройден")

        Call Me.set_str("Aeg: ", "est", "Aeg: ")
        Call Me.set_str("Aeg: ", "eng", "Time: ")
        Call Me.set_str("Aeg: ", "rus", "Время: ")

        Call Me.set_str("Küsimusi ", "est", "Küsimusi ")
        Call Me.set_str("Küsimusi ", "eng", "Questions ")
        Call Me.set_str("Küsimusi ", "rus", "Вопросов ")

        Call Me.set_str(" läbitud ", "est", " läbitud ")
        Call Me.set_str(" läbitud ", "eng", " answered ")
        Call Me.set_str(" läbitud ", "rus", " отвеченных ")

        Call Me.set_str(" vastamata ", "est", " vastamata ")
        Call Me.set_str(" vastamata ", "eng", " unanswered ")
        Call Me.set_str(" vastamata ", "rus", " неотвеченных ")

        Call Me.set_str("Nr.", "est", "Nr.")
        Call Me.set_str("Nr.", "eng", "No.")
        Call Me.set_str("Nr.", "rus", "№")

        Call Me.set_str("Küsimuse loomine ebaõnnestus!", "est", "Küsimuse loomine ebaõnnestus!")
        Call Me.set_str("Küsimuse loomine ebaõnnestus!", "eng", "Generatin a question failed!")
        Call Me.set_str("Küsimuse loomine ebaõnnestus!", "rus", "Создать вопрос не удалось!")

        ' Example of a key with a marker: Str("Grupis {0} ei ole piisavalt küsimusi selle pileti
        ' jaoks!", "B") with Lang = "eng" gives "There is no required number of questions in group
        ' B for this ticket!".
        Call Me.set_str("Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!", "est", "Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!")
        Call Me.set_str("Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!", "eng", "There is no required number of questions in group {0} for this ticket!")
        Call Me.set_str("Grupis {0} ei ole piisavalt küsimusi selle pileti jaoks!", "rus", "В группе {0} недостаточно вопросов для этого билета!")

        Call Me.set_str("Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!", "est", "Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!")
        Call Me.set_str("Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!", "eng", "Generating a ticket failed! Exit the program and try again!")
        Call Me.set_str("Pileti loomine ebaõnnestus! Välju programmist ja proovi uuesti!", "rus", "Создать билет не удалось! Выйдите из программы и попробуйте заново!")

        Call Me.set_str("Küsimuste nimekirjas pole ühtegi küsimust!", "est", "Küsimuste nimekirjas pole ühtegi küsimust!")
        Call Me.set_str("Küsimuste nimekirjas pole ühtegi küsimust!", "eng", "There's no questions in questions list!")
        Call Me.set_str("Küsimuste nimekirjas pole ühtegi küsimust!", "rus", "В списке вопросов нет ни одного вопроса!")

        Call Me.set_str("Küsimus on ilma vastusevariantideta (ID: {0})!", "est", "Küsimus on ilma vastusevariantideta (ID: {0})!")
        Call Me.set_str("Küsimus on ilma vastusevariantideta (ID: {0})!", "eng", "Question is without any answere options (ID: {0})!")
        Call Me.set_str("Küsimus on ilma vastusevariantideta (ID: {0})!", "rus", "Вопрос не содержит вариантов ответа (ID: {0})!")

        Call Me.set_str("Vastaja: ", "est", "Vastaja: ")
        Call Me.set_str("Vastaja: ", "eng", "Answerer: ")
        Call Me.set_str("Vastaja: ", "rus", "Отвечающий: ")

        Call Me.set_str("Test: ", "est", "Test: ")
        Call Me.set_str("Test: ", "eng", "Test: ")
        Call Me.set_str("Test: ", "rus", "Тест: ")

        Call Me.set_str("STRT_01", "est", "Küsimuste laadimine andmebaasist ebaõnnestus!" & vbNewLine & "Palun käivita programm uuesti!")
        Call Me.set_str("STRT_01", "eng", "Making a questionaire failed!" & vbNewLine & "Please exit and try again!")
        Call Me.set_str("STRT_01", "rus", "Получить вопросы из базы данных не удалось!" & vbNewLine & "Пожалуйста, перезапустите программу!")

        Call Me.set_str("anonüümne vastaja", "est", "anonüümne vastaja")
        Call Me.set_str("anonüümne vastaja", "eng", "anonymous answerer")
        Call Me.set_str("anonüümne vastaja", "rus", "анонимный отвечающий")

        Call Me.set_str("STRT_03", "est", "Pileti loomine ebaõnnestus! Programmi töö lõpetatakse! Proovige uuesti mõne teise piletiga.")
        Call Me.set_str("STRT_03", "eng", "Generating a ticket failed! Program will shut down! Try again with other tickets.")
        Call Me.set_str("STRT_03", "rus", "Создать билет не удалось! Работа программы будет завершена! Попробуйте с другим билетом.")

        Call Me.set_str("Proovitest", "est", "Proovitest")
        Call Me.set_str("Proovitest", "eng", "Example test")
        Call Me.set_str("Proovitest", "rus", "Пробный тест")

        Call Me.set_str("Test", "est", "Test")
        Call Me.set_str("Test", "eng", "Test")
        Call Me.set_str("Test", "rus", "Тест")

        Call Me.set_str("Loobu", "est", "Loobu")
        Call Me.set_str("Loobu", "eng", "Cancel")
        Call Me.set_str("Loobu", "rus", "Отмена")

        Call Me.set_str("Kinnita", "est", "Kinnita")
        Call Me.set_str("Kinnita", "eng", "OK")
        Call Me.set_str("Kinnita", "rus", "OK")

        Call Me.set_str("Loe Id-kaardilt", "est", "Loe Id-kaardilt")
        Call Me.set_str("Loe Id-kaardilt", "eng", "Read from ID-Card")
        Call Me.set_str("Loe Id-kaardilt", "rus", "Считать с ID-карты")

        Call Me.set_str("Isikukood", "est", "Isikukood")
        Call Me.set_str("Isikukood", "eng", "ID-Code")
        Call Me.set_str("Isikukood", "rus", "Личный код")

        Call Me.set_str("Sisestage oma isikukood", "est", "Sisestage oma isikukood")
        Call Me.set_str("Sisestage oma isikukood", "eng", "Enter Your ID-number")
        Call Me.set_str("Sisestage oma isikukood", "rus", "Введите свой личный код")

        Call Me.set_str("Isikunimi", "est", "Isikunimi")
        Call Me.set_str("Isikunimi", "eng", "Your name")
        Call Me.set_str("Isikunimi", "rus", "Ваше имя")

        Call Me.set_str("Vastaja määramine", "est", "Vastaja määramine")
        Call Me.set_str("Vastaja määramine", "eng", "Set up an aswerer")
        Call Me.set_str("Vastaja määramine", "rus", "Выбрать отвечающего")

        Call Me.set_str("Valige teksti keel", "est", "Valige teksti keel")
        Call Me.set_str("Valige teksti keel", "eng", "Choose a language")
        Call Me.set_str("Valige teksti keel", "rus", "Выбрать язык")

        Call Me.set_str("<== Tagasi", "est", "<== Tagasi")
        Call Me.set_str("<== Tagasi", "eng", "<== Back")
        Call Me.set_str("<== Tagasi", "rus", "<== Обратно")

        Call Me.set_str("Edasi ==>", "est", "Edasi ==>")
        Call Me.set_str("Edasi ==>", "eng", "Next ==>")
        Call Me.set_str("Edasi ==>", "rus", "Дальше ==>")

        Call Me.set_str("Testi keelevalik", "est", "Testi keelevalik")
        Call Me.set_str("Testi keelevalik", "eng", "Choose test's language")
        Call Me.set_str("Testi keelevalik", "rus", "Выбрать язык теста")

        Call Me.set_str("Proovitesti keelevalik", "est", "Proovitesti keelevalik")
        Call Me.set_str("Proovitesti keelevalik", "eng", "Choose example test's language")
        Call Me.set_str("Proovitesti keelevalik", "rus", "Выбрать язык пробного теста")

        Call Me.set_str("Anonüümne testitäitmine", "est", "Anonüümne testitäitmine")
        Call Me.set_str("Anonüümne testitäitmine", "eng", "Anonymous answering")
        Call Me.set_str("Anonüümne testitäitmine", "rus", "Анонимное выполнение")

        Call Me.set_str("Testi täitja: ", "est", "Testi täitja: ")
        Call Me.set_str("Testi täitja: ", "eng", "Test aswerer: ")
        Call Me.set_str("Testi täitja: ", "rus", "Выполняющий тест: ")

        Call Me.set_str("Küsimusi testis: ", "est", "Küsimusi testis: ")
        Call Me.set_str("Küsimusi testis: ", "eng", "Questions in test: ")
        Call Me.set_str("Küsimusi testis: ", "rus", "Кол-во вопросов в тесте: ")

        Call Me.set_str("Aeg testi täitmiseks", "est", "Aeg testi täitmiseks")
        Call Me.set_str("Aeg testi täitmiseks", "eng", "Time to complete test")
        Call Me.set_str("Aeg testi täitmiseks", "rus", "Время для выполнения теста")

        Call Me.set_str("Aeg käivitub kui vajutate nupule Alusta", "est", "Aeg käivitub kui vajutate nupule Alusta")
        Call Me.set_str("Aeg käivitub kui vajutate nupule Alusta", "eng", "Time will start after pushing the Start button")
        Call Me.set_str("Aeg käivitub kui vajutate nupule Alusta", "rus", "Время пойдет когда вы нажмете на кнопку Начать")

        Call Me.set_str("Alusta", "est", "Alusta")
        Call Me.set_str("Alusta", "eng", "Start")
        Call Me.set_str("Alusta", "rus", "Начать")

        Call Me.set_str("Testi alustamine", "est", "Testi alustamine")
        Call Me.set_str("Testi alustamine", "eng", "Starting the test")
        Call Me.set_str("Testi alustamine", "rus", "Приступление к тесту")

        Call Me.set_str("kuni {0} küsimust", "est", "kuni {0} küsimust")
        Call Me.set_str("kuni {0} küsimust", "eng", "up to {0} questions")
        Call Me.set_str("kuni {0} küsimust", "rus", "до {0} вопросов")

        ' Here the key itself contains vbNewLine. A caller must build the identical concatenation,
        ' line break included, or get_str will not find the entry.
        Call Me.set_str("Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & vbNewLine & "Programmi töö lõpetatakse!", "est", "Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & vbNewLine & "Programmi töö lõpetatakse!")
        Call Me.set_str("Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & vbNewLine & "Programmi töö lõpetatakse!", "eng", "There is no tickets in this language, therefore there's nothing to answere. Program will shut down!")
        Call Me.set_str("Andmebaasis pole ühtegi küsimuste piletit sellele keelele, seega ei saa millegi järgi testi teha!" & vbNewLine & "Programmi töö lõpetatakse!", "rus", "В базе данных нет ни одного вопроса для этого языка, поэтому выполнение теста невозможно. Работа программы будет завершена!")

        Call Me.set_str("Kas soovid programmi töö lõpetada?", "est", "Kas soovid programmi töö lõpetada?")
        Call Me.set_str("Kas soovid programmi töö lõpetada?", "eng", "Do You wish to end the program?")
        Call Me.set_str("Kas soovid programmi töö lõpetada?", "rus", "Вы желаете завершить выполнение программы?")

        ' "Otsusta" was already registered earlier in this constructor with the same texts.
        ' set_str finds each language pair and overwrites it, so the table still holds a single
        ' "Otsusta" entry.
        Call Me.set_str("Otsusta", "est", "Otsusta")
        Call Me.set_str("Otsusta", "eng", "Decide")
        Call Me.set_str("Otsusta", "rus", "Решите")

        Call Me.set_str("ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!", "est", "ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!")
        Call Me.set_str("ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!", "eng", "Reading from ID-Card failed. Please enter data manually!")
        Call Me.set_str("ID-Kaardiga ei saa ühendust. Palun sisesta andmed käsitsi!", "rus", "Считывание ID-карты не удалось. Пожалуйста введите данные вручную!")

        Call Me.set_str("Pakutud ajalimiit ei ole arv!", "est", "Pakutud ajalimiit ei ole arv!")
        Call Me.set_str("Pakutud ajalimiit ei ole arv!", "eng", "Entered time limit is not a number!")
        Call Me.set_str("Pakutud ajalimiit ei ole arv!", "rus", "Введенный лимит времени не является числом!")

        Call Me.set_str("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!", "est", "Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!")
        Call Me.set_str("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!", "eng", "Time limit must be between 1 and 300 minutes!")
        Call Me.set_str("Pakutud ajalimiit peab olema 1 ja 300 minuti vahel!", "rus", "Лимит времени должен быть в промежутке от 1 до 300 минут!")

        Call Me.set_str("Küsimuste limiit ei ole arv", "est", "Küsimuste limiit ei ole arv")
        Call Me.set_str("Küsimuste limiit ei ole arv", "eng", "Number of questions limit is not a number!")
        Call Me.set_str("Küsimuste limiit ei ole arv", "rus", "Лимит кол-ва вопросов не является числом!")

        ' The caller passes the upper bound as the first argument. With Lang = "rus" and argument
        ' "40", the result ends with "от 1 до 40!".
        Call Me.set_str("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", "est", "Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!")
        Call Me.set_str("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", "eng", "Number of questions in this ticket must be between 1 and {0}!")
        Call Me.set_str("Küsimuste arv antud piletis peab jääma vahemikku 1-{0}!", "rus", "Кол-во вопросов в данном билете должно быть в промежутке от 1 до {0}!")

        ' The Estonian text ends with a period that the key does not have. Callers must look it up
        ' using the key exactly as written here, without that period.
        Call Me.set_str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti", "est", "Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti.")
        Call Me.set_str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti", "eng", "There is not ticket selected or time for completion is under one minute.")
        Call Me.set_str("Piletit pole valitud on testi täitmiseks sisestatud aeg alla ühe minuti", "rus", "Билет не выбран или введенное время выполнения теста менее одной минуты.")

        Call Me.set_str("Põhimenüü", "est", "Põhimenüü")
        Call Me.set_str("Põhimenüü", "eng", "Main menu")
        Call Me.set_str("Põhimenüü", "rus", "Основное меню")

        Call Me.set_str("Katkesta test", "est", "Katkesta test")
        Call Me.set_str("Katkesta test", "eng", "End test")
        Call Me.set_str("Katkesta test", "rus", "Прервать выполнение теста")

        Call Me.set_str("Info", "est", "Info")
        Call Me.set_str("Info", "eng", "Info")
        Call Me.set_str("Info", "rus", "Информация")

        Call Me.set_str("Küsimused", "est", "Küsimused")
        Call Me.set_str("Küsimused", "eng", "Questions")
        Call Me.set_str("Küsimused", "rus", "Вопросы")

        Call Me.set_str("Lõpeta test", "est", "Lõpeta test")
        Call Me.set_str("Lõpeta test", "eng", "End test")
        Call Me.set_str("Lõpeta test", "rus", "Завершить выполнение теста")

        Call Me.set_str("Järgmine küsimus", "est", "Järgmine küsimus")
        Call Me.set_str("Järgmine küsimus", "eng", "Next question")
        Call Me.set_str("Järgmine küsimus", "rus", "Следующий вопрос")

        Call Me.set_str("Ebaõiged vastused", "est", "Ebaõiged vastused")
        Call Me.set_str("Ebaõiged vastused", "eng", "Wrong answeres")
        Call Me.set_str("Ebaõiged vastused", "rus", "Неверные ответы")

        Call Me.set_str("Vastus", "est", "Vastus")
        Call Me.set_str("Vastus", "eng", "Answere")
        Call Me.set_str("Vastus", "rus", "Ответ")

        Call Me.set_str("Lõpp", "est", "Lõpp")
        Call Me.set_str("Lõpp", "eng", "End")
        Call Me.set_str("Lõpp", "rus", "Окончание")

        Call Me.set_str("Küsimuse nr", "est", "Küsimuse nr")
        Call Me.set_str("Küsimuse nr", "eng", "Question's no")
        Call Me.set_str("Küsimuse nr", "rus", "№ вопроса")

        Call Me.set_str("Vastuse liik", "est", "Vastuse liik")
        Call Me.set_str("Vastuse liik", "eng", "Question's type")
        Call Me.set_str("Vastuse liik", "rus", "Тип ответа")

        Call Me.set_str("Punkte", "est", "Punkte")
        Call Me.set_str("Punkte", "eng", "Points")
        Call Me.set_str("Punkte", "rus", "Кол-во пунктов")

        Call Me.set_str("Küsimus Nr. ", "est", "Küsimus Nr. ")
        Call Me.set_str("Küsimus Nr. ", "eng", "Question no. ")
        Call Me.set_str("Küsimus Nr. ", "rus", "Вопрос № ")

        Call Me.set_str("Kokku küsimusi:", "est", "Kokku küsimusi:")
        Call Me.set_str("Kokku küsimusi:", "eng", "Number of questions:")
        Call Me.set_str("Kokku küsimusi:", "rus", "Всего вопросов:")

        Call Me.set_str("Õigeid vastuseid:", "est", "Õigeid vastuseid:")
        Call Me.set_str("Õigeid vastuseid:", "eng", "Right answeres")
        Call Me.set_str("Õigeid vastuseid:", "rus", "Кол-во правильных ответов:")

        Call Me.set_str("Protsent:", "est", "Protsent:")
        Call Me.set_str("Protsent:", "eng", "Percent:")
        Call Me.set_str("Protsent:", "rus", "Процент:")

        Call Me.set_str("Esialgne hinnang:", "est", "Esialgne hinnang:")
        Call Me.set_str("Esialgne hinnang:", "eng", "First evaluation:")
        Call Me.set_str("Esialgne hinnang:", "rus", "Первичная оценка:")

        Call Me.set_str("Lahendusaeg:", "est", "Lahendusaeg:")
        Call Me.set_str("Lahendusaeg:", "eng", "Completion time:")
        Call Me.set_str("Lahendusaeg:", "rus", "Время выполнения:")

        Call Me.set_str("Punkte:", "est", "Punkte:")
        Call Me.set_str("Punkte:", "eng", "Points:")
        Call Me.set_str("Punkte:", "rus", "Кол-во пунктов:")

        Call Me.set_str("Testi lõpp", "est", "Testi lõpp")
        Call Me.set_str("Testi lõpp", "eng", "End of test")
        Call Me.set_str("Testi lõpp", "rus", "Конец теста")


        Call Me.set_str("", "est", "")
        Call Me.set_str("", "eng", "")
        Call Me.set_str("", "rus", "")

        Call Me.set_str("", "est", "")
        Call Me.set_str("", "eng", "")
        Call Me.set_str("", "rus", "")

        Call Me.set_str("", "est", "")
        Call Me.set_str("", "eng", "")
        Call Me.set_str("", "rus", "")

        Call Me.set_str("", "est", "")
        Call Me.set_str("", "eng", "")
        Call Me.set_str("", "rus", "")

        Call Me.set_str("", "est", "")
        Call Me.set_str("", "eng", "")
        Call Me.set_str("", "rus", "")

    End Sub

End Class
