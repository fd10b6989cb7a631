Imports System.Globalization

''' <summary>
''' CurrencyInfo holds information about a currency.
''' This information WAS would have normally been available within a .NET 
''' environment through various exptensions provided by .NET, BUT because 
''' iOS and Android compilers are incomplete, much of this information
''' is typically missing, including access to the ISO4217 standard. 
''' This library provides that data.
''' </summary>
Public Class CurrencyInfo
    Private _threeLetterCode As String
    Private _twoLetterCode As String
    Private _exponent As Integer
    Private _currencyFullName As String
    ' This library does not contain all the currencies in existence yet.
    ' if a currency is requested but not found, then a new CurrencyInfo 
    ' object will be created by the Database object. In this case, _isoStandard
    ' will be false. There will never be two currencies of the same
    ' ISO standard currency name...they are always unique.
    Private _isoStandard As Boolean
    Private _radix As String    ' decimal point
    Private _separator As String    ' thousand separator

    ''' <summary>
    ''' Shared across all instances and only ever incremented, so each unrecognised name gets its
    ''' own placeholder number for the life of the process.
    ''' </summary>
    Private Shared unknownCounter As Integer = 0

    ' Defined readonly properties for consumer
    Public ReadOnly Property ThreeLetterCode As String
        Get
            ThreeLetterCode = _threeLetterCode
        End Get
    End Property
    Public ReadOnly Property TwoLetterCode As String
        Get
            TwoLetterCode = _twoLetterCode
        End Get
    End Property
    Public ReadOnly Property Exponent As Integer
        Get
            Exponent = _exponent
        End Get
    End Property
    ''' <summary>
    ''' Set is Friend so the database can rename its stored entry. Callers outside the library
    ''' rename through ChangeFullName.
    ''' </summary>
    Public Property FullName As String
        Get
            FullName = _currencyFullName
        End Get
        Friend Set(value As String)
            _currencyFullName = value
        End Set
    End Property
    Public Function IsISOStandard() As Boolean
        IsISOStandard = _isoStandard
    End Function
    Public Property Radix As String
        Get
            Radix = _radix
        End Get
        Friend Set(value As String)
            _radix = value
        End Set
    End Property
    Public Property Separator As String
        Get
            Separator = _separator
        End Get
        Friend Set(value As String)
            _separator = value
        End Set
    End Property
    Public Sub ChangeFullName(newName As String)
        ' The database entry is renamed first, and this copy only if that succeeded. Placeholders
        ' built for names of other lengths are not added to the database, so unless a lookup has
        ' stored their code the name stays unchanged. Other CurrencyInfo objects made earlier keep
        ' the old name because they hold their own copies.
        If Database.ChangeCurrencyName(Me, newName) Then
            _currencyFullName = newName
        End If
    End Sub

    ''' <summary>
    ''' Expect either : Two character international ISO3166-1 country name
    ''' or : Three character international ISO4217 currency code
    ''' If a country name or currency code is not recognized in the current database, 
    ''' then the resulting CurrencyInfo.FullName will be unknown.
    ''' Usage:  ISOCurrency.CurrencyInfo oneCountryCurrencyInfo = new CurrencyInfo("US")
    ''' </summary>
    ''' <param name="currencyName">Country code (2 character), Currency name , or ISO4217 code (3 character)</param>
    Public Sub New(currencyName As String)
        Dim newInfo As CurrencyInfo = Nothing

        ' Nothing is treated as an empty name so the Length checks below cannot throw. An empty
        ' name takes the placeholder branch.
        If currencyName Is Nothing Then
            currencyName = ""
        End If

        ' Only the length selects the lookup: two characters are taken as a country code, three as
        ' an ISO 4217 code. A two- or three-character code that is not listed is added to the
        ' database as an unknown entry.
        If currencyName.Length = 2 Then
            ' Presume we are looking for information about a country code
            newInfo = Database.GetCurrencyInfoByTwoLetterCode(currencyName)
        ElseIf currencyName.Length = 3 Then
            ' Presume we are looking for information about an iso 4217 currency code
            newInfo = Database.GetCurrencyInfoByThreeLetterCode(currencyName)
        Else           ' Some other name given - such as "EURO"
            unknownCounter = unknownCounter + 1
            ' For example, the first such name gives full name "Unknown Currency 1", three-letter
            ' code "UN1", two-letter code "U1", exponent 2, not ISO, with "." and ",". This object
            ' is not added to the database.
            newInfo = New CurrencyInfo("Unknown Currency " + CStr(unknownCounter), "UN" + CStr(unknownCounter), "U" + CStr(unknownCounter), 2, False, ".", ",")
            ' The program will run and provide a currency value, even if it is not a recognized
            ' currency and the programmer does not realize this. 
        End If

        ' A constructor cannot hand back the shared database object, so its fields are copied.
        ' This instance does not see later renames of that entry.
        _threeLetterCode = newInfo.ThreeLetterCode
        _twoLetterCode = newInfo.TwoLetterCode
        _exponent = newInfo.Exponent
        _currencyFullName = newInfo.FullName
        _radix = newInfo.Radix
        _separator = newInfo.Separator
        _isoStandard = newInfo.IsISOStandard()
    End Sub
    ''' <summary>
    ''' Expects args returned from 
    ''' System.Globalization.RegionInfo anInstanceOfRegionInfo = new RegionInfo()
    ''' </summary>
    ''' <param name="regionInfo"></param>
    Public Sub New(regionInfo As RegionInfo)

        Dim newInfo As CurrencyInfo = Nothing

        ' If no region is given, look up the empty country code
        If regionInfo Is Nothing Then
            ' The empty country code matches the first stored entry with an empty two-letter code,
            ' such as one added by an unknown three-letter lookup. Otherwise a placeholder keyed
            ' "X" is added.
            newInfo = Database.GetCurrencyInfoByTwoLetterCode("")
        Else
            newInfo = Database.GetCurrencyInfoByTwoLetterCode(regionInfo.TwoLetterISORegionName)
        End If

        ' The lookup stores and returns a placeholder when nothing matches, so a result comes back
        ' for any code.
        If newInfo IsNot Nothing Then
            _threeLetterCode = newInfo.ThreeLetterCode
            _twoLetterCode = newInfo.TwoLetterCode
            _exponent = newInfo.Exponent
            _currencyFullName = newInfo.FullName
            _radix = newInfo.Radix
            _separator = newInfo.Separator
            _isoStandard = newInfo.IsISOStandard()
        End If
    End Sub
    ''' <summary>
    ''' Given currency information and a rawval, returns a string formatted representation 
    ''' of that rawval according to the ISO standard for currency. 
    ''' Usage:  Dim denominatiob As String = CurrencyInfo.FormatDenomination(theCurrencyInfo, rawdenomination)
    ''' </summary>
    ''' <param name="currencyInfo">a CurrencyInfo object - can be gotten with New CurrencyInfo(aCountryCode) for example</param>
    ''' <param name="denominationValue">integer that typically comes from a device</param>
    ''' <returns>a string properly formatted for display; the formatting is dependent upon the given currencyInfo</returns>
    Public Shared Function FormatDenomination(currencyInfo As CurrencyInfo, denominationValue As Integer) As String
        ' currencyInfo must not be Nothing. Only Exponent is used; Radix and Separator do not
        ' affect the text.
        Return GetFormattedDenomination(denominationValue, currencyInfo.Exponent)
    End Function
    ''' <summary>
    ''' Given a country code and a rawdenomination value (integer), returns a string formatted value 
    ''' based upon the typical currency associated with that country code.
    ''' Usage:  Dim denominatiob As String = CurrencyInfo.FormatDenomination("US", rawdenomination)
    ''' </summary>
    ''' <param name="isoCountryCode">country code for the 2 character international country code. can be from a Device GetLanguage </param>
    ''' <param name="denominationValue">integer that typically comes from a device</param>
    ''' <returns>a string properly formatted for display; the formatting is dependent upon the given isoCountryCode</returns>
    Public Shared Function FormatDenomination(isoCountryCode As String, denominationValue As Integer) As String
        Dim result As String = ""
        Dim currencyInfo As CurrencyInfo

        ' Any code gives an object here. An unrecognised one yields a placeholder with exponent 2,
        ' so the output still has two decimals.
        currencyInfo = New CurrencyInfo(isoCountryCode)

        If currencyInfo IsNot Nothing Then
            result = GetFormattedDenomination(denominationValue, currencyInfo.Exponent)
        End If

        Return result
    End Function
    ''' <summary>
    ''' currencyInfo must not be Nothing, and only its Exponent is used.
    ''' </summary>
    Public Shared Function UnFormatDenomination(currencyInfo As CurrencyInfo, denominationString As String) As Integer
        Return GetUnFormattedDenomination(denominationString, currencyInfo.Exponent)
    End Function
    Public Shared Function UnFormatDenomination(isoCountryCode As String, denominationString As String) As Integer
        Dim result As Integer = 0
        Dim currencyInfo As CurrencyInfo

        currencyInfo = New CurrencyInfo(isoCountryCode)

        If currencyInfo IsNot Nothing Then
            result = GetUnFormattedDenomination(denominationString, currencyInfo.Exponent)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Shifts the decimal point left by exponent digits, e.g. 12345 gives "12345", "123.45" or
    ''' "12.345" for exponents 0, 2 and 3. Any other exponent returns an empty string. The decimal
    ''' mark comes from the current thread culture.
    ''' </summary>
    Private Shared Function GetFormattedDenomination(denominationValue As Integer, exponent As Integer) As String
        Dim result As String = ""
        Select Case exponent
            Case 0
                ' Zero is called an exponent for just this reason, 
                ' to zero out the tens portion of a decilam number
                result = String.Format("{0:F0}", CDbl(denominationValue))
            Case 2
                ' / is floating-point division in VB, so the cents survive until F2 rounds to two
                ' places.
                result = String.Format("{0:F2}", CDbl(denominationValue / 100))
            Case 3
                result = String.Format("{0:F3}", CDbl(denominationValue / 1000))
        End Select
        Return result
    End Function
    Private Shared Function GetUnFormattedDenomination(denominationString As String, exponent As Integer) As Integer
        ' Reverses the formatting: "123.45" with exponent 2 gives 12345. CDbl parses with the
        ' current culture and throws on text it cannot parse. CInt rounds to the nearest integer,
        ' halves to even, and throws OverflowException beyond the Integer range; "12.3456" with
        ' exponent 2 gives 1235.
        Return CInt(CDbl(denominationString) * (10 ^ exponent))
    End Function

#Region "LibraryAuthorsUseOnlyNotLibraryUsers"
    ' This region uses contstructors that are not available to anyone but the author of this library
    ' The reason for this is to prevent erroneous CurrencyInfos from being created in any way other
    ' than the way it is created in the Database
    Friend Sub New(currencyFullName As String, threeLetterCode As String, twoLetterCode As String, exponent As Integer, isISOStandard As Boolean, decimalSeparator As String, hundredsSeparator As String)
        ' This constructor is accessible only within the library and is provided for the author of this library
        _currencyFullName = currencyFullName
        ' Fields are set directly without touching the database. Database.AddNew builds its
        ' entries with these constructors, and the placeholder branch above uses this
        ' seven-argument form.
        _threeLetterCode = threeLetterCode
        _twoLetterCode = twoLetterCode
        _exponent = exponent
        _isoStandard = isISOStandard
        _separator = hundredsSeparator
        _radix = decimalSeparator
    End Sub
    Friend Sub New(currencyFullName As String, threeLetterCode As String, twoLetterCode As String, exponent As Integer, isISOStandard As Boolean)
        ' This constructor is accessible only within the library and is provided for the author of this library
        _currencyFullName = currencyFullName
        _threeLetterCode = threeLetterCode
        _twoLetterCode = twoLetterCode
        _exponent = exponent
        _isoStandard = isISOStandard
        ' Entries added without explicit separators get a comma as the decimal mark and a space
        ' between thousands.
        _separator = " "    ' no thousands separator
        _radix = ","    ' Decimal
    End Sub
#End Region

End Class
