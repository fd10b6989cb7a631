' Keeps one shared dictionary of CurrencyInfo entries keyed by three-letter code and answers
' lookups by three-letter key or by two-letter code. Every lookup first runs
' CreateDatabaseOfCurrencies, and because AddNew skips keys already present, the built-in table is
' stored once and later calls add nothing. A lookup that finds nothing stores a placeholder marked
' not ISO standard, then calls itself again so the stored entry is what gets returned.
' Placeholders stay in the dictionary for later lookups. ChangeCurrencyName edits the stored
' entry, and CurrencyInfo's public constructors copy fields out of what these lookups return.
Imports System.Globalization

''' <summary>
''' Database holds information about the currencies supported within this library.
''' There are two ways to get a currencyInfo from this database.
''' The first way is to use the three letter ISO4217 currency code as follows:
'''      Dim myCurrencyInfo As ISOCurrency.CurrencyInfo = Database.GetCurrencyInfoByThreeLetterCode(threeLetterCode)
''' The second way is to use the two letter country code, for example from a RegionInfo:
'''      Dim myCurrencyInfo As ISOCurrency.CurrencyInfo = Database.GetCurrencyInfoByTwoLetterCode(region.TwoLetterISORegionName)
''' </summary>
''' 
Public Class Database
    ''' <summary>
    ''' Holds built-in entries plus any placeholders added by lookups, with at most one entry per
    ''' three-letter key. Being Shared, every caller sees the same renames and placeholders.
    ''' </summary>
    Private Shared _data As Dictionary(Of String, CurrencyInfo) = New Dictionary(Of String, CurrencyInfo)
    ''' <summary>
    ''' Private, so no instance can be created and every member is reached through the class.
    ''' </summary>
    Private Sub New()
        ' shared members only
    End Sub
    ''' <summary>
    ''' Finds the stored entry by the three-letter code of cinfo, not by reference, so a copy made
    ''' by a CurrencyInfo constructor still renames the shared entry. A CurrencyInfo that was never
    ''' stored, such as the counter-numbered one CurrencyInfo builds for names of other lengths, has
    ''' no matching key, so this returns False and nothing changes.
    ''' </summary>
    Public Shared Function ChangeCurrencyName(cinfo As CurrencyInfo, newName As String) As Boolean
        Dim result As Boolean = False
        If _data.ContainsKey(cinfo.ThreeLetterCode) Then
            ' Uses the Friend setter on the stored object; the caller's own copy is updated by
            ' CurrencyInfo.ChangeFullName only after this returns True.
            _data.Item(cinfo.ThreeLetterCode).FullName = newName
            result = True
        End If
        Return result
    End Function

    Public Shared Function GetCurrencyInfoByThreeLetterCode(threeLetterCode As String) As CurrencyInfo
        ' Runs on each call; after the first call every AddNew finds its key present and does
        ' nothing.
        CreateDatabaseOfCurrencies()

        Dim foundCInfo As CurrencyInfo = Nothing

        ' Scans rather than indexing by key, comparing with exact string equality, so case matters
        ' unless Option Compare Text is in effect.
        For Each kvp In _data
            If kvp.Key = threeLetterCode Then
                foundCInfo = kvp.Value
                Exit For
            End If
        Next

        If foundCInfo Is Nothing Then
            ' Example: "ABC" is stored as "Unknown Currency" with key "ABC", an empty two-letter
            ' code, exponent 2 and not ISO. The recursive call then finds it, so recursion goes
            ' one level deep. Because the two-letter code is empty, a later two-letter lookup of
            ' the empty string can match this placeholder.
            AddNew("Unknown Currency", threeLetterCode, "", 2, False)
            Return GetCurrencyInfoByThreeLetterCode(threeLetterCode)
        End If
        Return foundCInfo
    End Function
    Public Shared Function GetCurrencyInfoByTwoLetterCode(twoLetterCode As String) As CurrencyInfo
        CreateDatabaseOfCurrencies()

        Dim foundCInfo As CurrencyInfo = Nothing

        For Each kvp In _data
            ' Matches on each entry's two-letter code and returns the first match in enumeration
            ' order. Built-in entries have distinct two-letter codes, but placeholders can share
            ' one, such as the empty string.
            If kvp.Value.TwoLetterCode = twoLetterCode Then
                foundCInfo = kvp.Value
                Exit For
            End If
        Next

        If foundCInfo Is Nothing Then
            ' The placeholder takes the code plus "X" as its three-letter key, e.g. "QQ" becomes
            ' "QQX" with two-letter code "QQ", exponent 2, not ISO. When that key is already taken,
            ' the same placeholder is returned without being stored.
            If _data.ContainsKey(twoLetterCode + "X") Then
                ' The key can already be taken by an entry with a different two-letter code, for
                ' instance when a three-letter lookup of "QQX" stored it with an empty code.
                ' AddNew would then skip it, and recursing would never find a match, so returning
                ' directly ends the recursion.
                Return New CurrencyInfo("Unknown Currency", twoLetterCode + "X", twoLetterCode, 2, False)
            End If
            AddNew("Unknown Currency", twoLetterCode + "X", twoLetterCode, 2, False)
            ' Finds the placeholder just stored, so recursion goes one level deep.
            Return GetCurrencyInfoByTwoLetterCode(twoLetterCode)
        End If
        Return foundCInfo
    End Function

    ''' <summary>
    ''' Entries given only four values get CurrencyInfo's five-argument constructor, with a space as
    ''' separator and a comma as radix. Only exponents 0, 2 and 3 appear, which are the cases
    ''' CurrencyInfo's formatting handles.
    ''' </summary>
    Private Shared Sub CreateDatabaseOfCurrencies()
        ' Currency ISO 4217 list courtesy of http://www.currency-iso.org/dl_iso_table_a1.xml
        ' FullName, threeLetterCode, twoLetterCode, exponent
        AddNew("United Arab Emirates Dirham", "AED", "AE", 2)
        AddNew("Afghanistan Afghani", "AFN", "AF", 2)
        AddNew("Albanian Lek", "ALL", "AL", 2)
        AddNew("Armenian Dram", "AMD", "AM", 2)
        AddNew("Angolan Kwanza", "AOA", "AO", 2)
        AddNew("Argentine Peso", "ARS", "AR", 2)
        ' Passes radix then separator, here "." as decimal point and "," between thousands,
        ' overriding the defaults.
        AddNew("Australian Dollar", "AUD", "AU", 2, ".", ",")
        AddNew("Aruban Florin", "AWG", "AW", 2)
        AddNew("Azerbaijani Manat", "AZN", "AZ", 2)
        AddNew("Bosnia and Herzegovina convertible mark", "BAM", "BA", 2)
        AddNew("Barbados Dollar", "BBD", "BB", 2)
        AddNew("Bangladeshi Taka", "BDT", "BD", 2)
        AddNew("Bulgarian Lev", "BGN", "BG", 2)
        ' With exponent 3 a raw value is divided by 1000 when formatted, so 1234 shows as 1.234 to
        ' three places (under a culture that uses a period as decimal symbol).
        AddNew("Bahraini Dinar", "BHD", "BH", 3)   ' IF EXPONENT = 3
        ' With exponent 0 a raw value is shown without scaling, so 1234 shows as 1234.
        AddNew("Burundian Franc", "BIF", "BI", 0)
        AddNew("Bermudian Dollar", "BMD", "BM", 2)
        AddNew("Brunei Dollar", "BND", "BN", 2)
        AddNew("Bolivian Boliviano", "BOB", "BO", 2)
        AddNew("Brazilian Real", "BRL", "BR", 2)
        AddNew("Bahamian Dollar", "BSD", "BS", 2)
        AddNew("Bhutanese Ngultrum", "BTN", "BT", 2)
        AddNew("Botswana Pula", "BWP", "BW", 2)
        AddNew("Belarusian Ruble", "BYR", "BY", 0)
        AddNew("Belize Dollar", "BZD", "BZ", 2)
        AddNew("Canadian Dollar", "CAD", "CA", 2)
        AddNew("Congolese Franc", "CDF", "CD", 2)
        ' Uses a comma as radix and an apostrophe as separator.
        AddNew("Swiss Franc", "CHF", "CH", 2, ",", "'")
        AddNew("Chilean Peso", "CLP", "CL", 0)
        AddNew("Chinese Yuan", "CNY", "CN", 2, ".", ",")
        AddNew("Colombian Peso", "COP", "CO", 2)
        AddNew("Costa Rican Colon", "CRC", "CR", 2)
        AddNew("Cuban Peso", "CUP", "CU", 2)
        AddNew("Cape Verde Escudo", "CVE", "CV", 0)
        AddNew("Czech Koruna", "CZK", "CZ", 2)
        AddNew("Djiboutian Franc", "DJF", "DJ", 0)
        AddNew("Danish Krone", "DKK", "DK", 2)
        AddNew("Dominican Peso", "DOP", "DO", 2)
        AddNew("Algerian Dinar", "DZD", "DZ", 2)
        AddNew("Egyptian Pound", "EGP", "EG", 2)
        AddNew("Eritrean Nakfa", "ERN", "ER", 2)
        AddNew("Ethiopian Birr", "ETB", "ET", 2)
        ' Stored with two-letter code "EU", so only a lookup of "EU" finds it. A code such as "DE"
        ' has no entry here and gets the placeholder "DEX".
        AddNew("Euro", "EUR", "EU", 2)             ' questionable
        AddNew("Fiji Dollar", "FJD", "FJ", 2)
        AddNew("Falkland Islands Pound", "FKP", "FK", 2)
        AddNew("Great British Pound Sterling", "GBP", "GB", 2, ".", ",")
        AddNew("Georgian Lari", "GEL", "GE", 2)
        AddNew("Ghanaian Cedi", "GHS", "GH", 2)
        AddNew("Gibraltar Pound", "GIP", "GI", 2)
        AddNew("Gambian Dalasi", "GMD", "GM", 2)
        AddNew("Guinean Franc", "GNF", "GN", 0)
        AddNew("Guatemalan Quetzal", "GTQ", "GT", 2)
        AddNew("Guyanese Dollar", "GYD", "GY", 2)
        AddNew("Hong Kong Dollar", "HKD", "HK", 2)
        AddNew("Honduran Lempira", "HNL", "HN", 2)
        AddNew("Croatian Kuna", "HRK", "HR", 2)
        AddNew("Haitian Gourde", "HTG", "HT", 2)
        AddNew("Hungarian Forint", "HUF", "HU", 2)
        AddNew("Indonesian Rupiah", "IDR", "ID", 2)
        AddNew("Israeli New Shekel", "ILS", "IL", 2, ".", ",")
        AddNew("Indian Rupee", "INR", "IN", 2)
        AddNew("Iraqi Dinar", "IQD", "IQ", 3)
        AddNew("Iranian Rial", "IRR", "IR", 2)
        AddNew("Icelandic Krona", "ISK", "IS", 0)
        AddNew("Jamaican Dollar", "JMD", "JM", 2)
        AddNew("Jordanian Dinar", "JOD", "JO", 3)
        AddNew("Japanese Yen", "JPY", "JP", 0, ".", ",")
        AddNew("Kenyan Shilling", "KES", "KE", 2)
        AddNew("Kyrgyzstani Som", "KGS", "KG", 2)
        AddNew("Cambodian Riel", "KHR", "KH", 2)
        AddNew("Comoro Franc", "KMF", "KM", 0)
        AddNew("North Korean Won", "KPW", "KP", 2)
        AddNew("South Korean Won", "KRW", "KR", 0, ".", ",")
        AddNew("Kuwaiti Dinar", "KWD", "KW", 3)
        AddNew("Cayman Islands Dollar", "KYD", "KY", 2)
        AddNew("Kazakhstani Tenge", "KZT", "KZ", 2)
        AddNew("Lao Kip", "LAK", "LA", 2)
        AddNew("Lebanese Pound", "LBP", "LB", 2)
        AddNew("Sri Lankan Rupee", "LKR", "LK", 2)
        AddNew("Liberian Dollar", "LRD", "LR", 2)
        AddNew("Lesotho Loti", "LSL", "LS", 2)
        AddNew("Lithuanian Litas", "LTL", "LT", 2)
        AddNew("Libyan Dinar", "LYD", "LY", 3)
        AddNew("Moroccan Dirham", "MAD", "MA", 2)
        AddNew("Moldovan Leu", "MDL", "MD", 2)
        AddNew("Malagai Ariary", "MGA", "MG", 2)
        AddNew("Macedonian Denar", "MKD", "MK", 2)
        AddNew("Myanma Kyat", "MMK", "MM", 2)
        AddNew("Mongolian Tugrik", "MNT", "MN", 2)
        AddNew("Macanese Pataca", "MOP", "MO", 2)
        AddNew("Mauritanian Ouguiya", "MRO", "MR", 2)
        AddNew("Mauritian Rupee", "MUR", "MU", 2)
        AddNew("Maldivian Rufiyaa", "MVR", "MV", 2)
        AddNew("Malawian Kwacha", "MWK", "MW", 2)
        AddNew("Mexican Peso", "MXN", "MX", 2, ".", ",")
        AddNew("Malaysian Ringgit", "MYR", "MY", 2, ".", ",")
        AddNew("Mozambican Metical", "MZN", "MZ", 2)
        AddNew("Namibian Dollar", "NAD", "NA", 2)
        AddNew("Nigerian Naira", "NGN", "NG", 2)
        AddNew("Nicaraguan Cordoba", "NIO", "NI", 2)
        AddNew("Norwegian Krone", "NOK", "NO", 2)
        AddNew("Nepalese Rupee", "NPR", "NP", 2)
        AddNew("New Zealand Dollar", "NZD", "NZ", 2, ".", ",")
        AddNew("Omani Rial", "OMR", "OM", 3)
        AddNew("Panamanian Balboa", "PAB", "PA", 2)
        AddNew("Peruvian Nuevo", "PEN", "PE", 2)
        AddNew("Papua New Guinean Kina", "PGK", "PG", 2)
        AddNew("Philippine Peso", "PHP", "PH", 2, ".", ",")
        AddNew("Pakistani Rupee", "PKR", "PK", 2)
        AddNew("Polish Złoty", "PLN", "PL", 2)
        AddNew("Paraguayan Guarani", "PYG", "PY", 0)
        AddNew("Qatari Rital", "QAR", "QA", 2)
        AddNew("Romanian New Leu", "RON", "RO", 2)
        AddNew("Serbian Dollar", "RSD", "RS", 2)
        AddNew("Russian Ruble", "RUB", "RU", 2)
        AddNew("Rwandan Franc", "RWF", "RW", 0)
        AddNew("Saudi Riyal", "SAR", "SA", 2)
        AddNew("Solomon Islands Dollar", "SBD", "SB", 2)
        AddNew("Seychelles Rupee", "SCR", "SC", 2)
        AddNew("Sudanese Pound", "SDG", "SD", 2)
        AddNew("Swedish Krona", "SEK", "SE", 2)
        AddNew("Singapore Dollar", "SGD", "SG", 2, ".", ",")
        AddNew("Saint Helena Pound", "SHP", "SH", 2)
        AddNew("Sierra Leonean Leone", "SLL", "SL", 2)
        AddNew("Somali Shilling", "SOS", "SO", 2)
        AddNew("Surinamese Dollar", "SRD", "SR", 2)
        AddNew("South Sudanese Pound", "SSP", "SS", 2)
        AddNew("São Tomé and Príncipe Dobra", "STD", "ST", 2)
        AddNew("Syrian Pound", "SYP", "SY", 2)
        AddNew("Swazi Lilangeni", "SZL", "SZ", 2)
        AddNew("Thai Baht", "THB", "TH", 2, ".", ",")
        AddNew("Tajikistan Somoni", "TJS", "TJ", 2)
        AddNew("Turkmenistani Manat", "TMT", "TM", 2)
        AddNew("Tunisian Dinar", "TND", "TN", 3)
        AddNew("Tongan Pa'anga", "TOP", "TO", 2)
        AddNew("Turkish Lira", "TRY", "TR", 2)
        AddNew("Trinidad and Tobago Dollar", "TTD", "TT", 2)
        AddNew("New Taiwan Dollar", "TWD", "TW", 2, ".", ",")
        AddNew("Tanzanian Shilling", "TZS", "TZ", 2)
        AddNew("Ukrainian Hryvnia", "UAH", "UA", 2)
        AddNew("Ugandan Shilling", "UGX", "UG", 0)
        AddNew("United States Dollar", "USD", "US", 2, ".", ",")
        AddNew("Uruguayan Peso", "UYU", "UY", 2)
        AddNew("Uzbekistan Som", "UZS", "UZ", 2)
        AddNew("Venezualan Bolivar", "VEF", "VE", 2)
        AddNew("Vietnamese Dong", "VND", "VN", 0)
        AddNew("Vanuatu Vatu", "VUV", "VU", 0)
        AddNew("Samoan Tala", "WST", "WS", 2)
        ' Two-letter codes XA, XC and XO follow the three-letter codes, so these are found only by
        ' those exact two-letter values.
        AddNew("CFA Franc (Central)", "XAF", "XA", 0)
        AddNew("East Caribbean Dollar", "XCD", "XC", 2)
        AddNew("CFA Franc (West)", "XOF", "XO", 0)
        AddNew("Yemeni Rial", "YER", "YE", 2)
        AddNew("South African Rand", "ZAR", "ZA", 2)
        AddNew("Zambian Kwacha", "ZMW", "ZM", 2)
        AddNew("Zimbabwe Dollar", "ZWL", "ZW", 2)
    End Sub
    ''' <summary>
    ''' First insert wins and a duplicate key is ignored without error. Since each lookup runs the
    ''' built-in list before adding a placeholder, a built-in entry is always stored before any
    ''' placeholder could claim its key. isISOStandard defaults to True; placeholders pass False.
    ''' </summary>
    Friend Shared Sub AddNew(ByVal fullName As String, ByVal threeLetter As String, ByVal twoLetter As String, exponent As Integer, Optional isISOStandard As Boolean = True)
        If Not _data.ContainsKey(threeLetter) Then
            _data.Add(threeLetter, New CurrencyInfo(fullName, threeLetter, twoLetter, exponent, isISOStandard))
        End If
    End Sub
    ''' <summary>
    ''' Same rule as the other overload, but keeps the given radix and separator; isISOStandard
    ''' comes after them as the optional last argument.
    ''' </summary>
    Friend Shared Sub AddNew(ByVal fullName As String, ByVal threeLetter As String, ByVal twoLetter As String, exponent As Integer, radix As String, separator As String, Optional isISOStandard As Boolean = True)
        If Not _data.ContainsKey(threeLetter) Then
            _data.Add(threeLetter, New CurrencyInfo(fullName, threeLetter, twoLetter, exponent, isISOStandard, radix, separator))
        End If
    End Sub
End Class
