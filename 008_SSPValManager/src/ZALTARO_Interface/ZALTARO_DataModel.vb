' Holds two user-interface data types. FirmwareLibraryItem sets its properties to blank defaults,
' then reads an update file on disk through UpdateFile and copies its validator, firmware,
' dataset, interface and currency details into display strings. PDF builds an error report from
' shared fields that callers fill beforehand. The report covers system details, the driver list,
' device details, contact details, the issue and an optional image. generatePDF asks the user for
' a target file and writes one A4 document with iTextSharp.
Option Strict On
Imports System.Text
Imports System.Reflection
Imports SSPValManagerLogic.ZALTARO_BLL
Imports SharedUtils.Shared
Imports SharedUtils.Communication
Imports SharedUtils
Imports itextsharp.text
Imports itextsharp.text.pdf
Imports System.IO
Imports System.Windows.Forms
Imports System.Media
Imports System.Management
Imports System.Data.SqlClient

Namespace ZALTARO_Interface


    ''' <summary>
    ''' Describes one firmware file in display-ready form. Apart from ValidatorCode, every property
    ''' is a String, and PopulateProperties relies on that.
    ''' </summary>
    Public Class FirmwareLibraryItem

#Region "Members"
        ''' <summary>
        ''' Holds a reference to the object itself, which PopulateProperties passes to
        ''' PropertyInfo.SetValue as the target.
        ''' </summary>
        Private _firmwareLibraryItem As FirmwareLibraryItem

        Private _fileLocation As String
        Private _validatorName As String
        Private _validatorCode As SharedEnums.DEVICE_CODE
        Private _currencies As String
        Private _country As String
        Private _datasetVersion As String
        Private _datasetLayout As String
        Private _firmwareVersion As String
        Private _firmwareIssue As String
        Private _interfaces As String
        Private _datasetFullVersion As String
        Private _fileNameShort As String
        Private _userModified As String
        Private _fgMasterFileLocation As String

#End Region

#Region "Constructors"

        ''' <summary>
        ''' PopulateProperties must run before the location is stored; otherwise it would overwrite
        ''' FileLocation with an empty string.
        ''' </summary>
        Public Sub New(fileLocation As String)
            _firmwareLibraryItem = Me
            PopulateProperties()
            Me._fileLocation = fileLocation
        End Sub

        ''' <summary>
        ''' Leaves every string property empty and ValidatorCode as UNKNOWN until a GenerateFile
        ''' overload fills them.
        ''' </summary>
        Public Sub New()
            _firmwareLibraryItem = Me
            PopulateProperties()
        End Sub

        ''' <summary>
        ''' Storing a master location makes the parameterless GenerateFile build the UpdateFile with
        ''' both paths.
        ''' </summary>
        Public Sub New(fileLocation As String, masterLocation As String)
            _firmwareLibraryItem = Me
            PopulateProperties()
            Me._fileLocation = fileLocation
            Me._fgMasterFileLocation = masterLocation
        End Sub

        ''' <summary>
        ''' Uses reflection to set every public property to String.Empty, except ValidatorCode,
        ''' which is matched case-insensitively and set to UNKNOWN. A new property of a type other
        ''' than String needs its own branch here, because SetValue cannot store an empty string in
        ''' it.
        ''' </summary>
        Private Sub PopulateProperties()
            For Each item As PropertyInfo In GetType(FirmwareLibraryItem).GetProperties()
                If Not item.Name.ToLower.Equals("validatorcode") Then
                    item.SetValue(_firmwareLibraryItem, String.Empty)
                Else
                    item.SetValue(_firmwareLibraryItem, SharedEnums.DEVICE_CODE.UNKNOWN)
                End If
            Next
        End Sub
#End Region

#Region "Methods"
        ''' <summary>
        ''' Produces a multi-line dump, labelled with field names and separated by tabs, for
        ''' diagnostic output.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strBuilder As New StringBuilder

            strBuilder.Append(vbNewLine & " ----*** FirmwareLibraryItem ****-----" & vbNewLine)
            strBuilder.Append("_fileLocation: " & vbTab & _fileLocation & vbNewLine)
            strBuilder.Append("_validatorName: " & vbTab & _validatorName & vbNewLine)
            ' The enum is converted to Integer and then to UInteger, because GetEnumDescription
            ' takes the numeric value together with the enum type.
            strBuilder.Append("_validatorCode: " & vbTab & _
                    [Shared].Utils.GetEnumDescription(CUInt(CInt(_validatorCode)), GetType(SharedEnums.DEVICE_CODE)) & vbNewLine)
            strBuilder.Append("_currencies: " & vbTab & _currencies & vbNewLine)
            strBuilder.Append("_country: " & vbTab & _country & vbNewLine)
            strBuilder.Append("_datasetVersion: " & vbTab & _datasetVersion & vbNewLine)
            strBuilder.Append("_datasetLayout: " & vbTab & _datasetLayout & vbNewLine)
            strBuilder.Append("_firmwareVersion: " & vbTab & _firmwareVersion & vbNewLine)
            strBuilder.Append("_firmwareIssue: " & vbTab & _firmwareIssue & vbNewLine)
            strBuilder.Append("_interfaces: " & vbTab & _interfaces & vbNewLine)
            strBuilder.Append("_datasetFullVersion: " & vbTab & _datasetFullVersion & vbNewLine)
            strBuilder.Append("_fileNameShort: " & vbTab & _fileNameShort & vbNewLine)
            strBuilder.Append("_userModified: " & vbTab & _userModified & vbNewLine)
            strBuilder.Append("_fgMasterFileLocation: " & vbTab & _fgMasterFileLocation & vbNewLine)
            strBuilder.Append(" -----------------------------------------------")
            Return strBuilder.ToString
        End Function
#End Region

#Region "Properties"
        Public Property FileLocation() As String
            Get
                Return _fileLocation
            End Get
            Set(value As String)
                _fileLocation = value
            End Set
        End Property
        Public Property ValidatorName() As String
            Get
                Return _validatorName
            End Get
            Set(value As String)
                _validatorName = value
            End Set
        End Property
        Public Property ValidatorCode() As SharedEnums.DEVICE_CODE
            Get
                Return _validatorCode
            End Get
            Set(value As SharedEnums.DEVICE_CODE)
                _validatorCode = value
            End Set
        End Property
        Public Property Currencies() As String
            Get
                Return _currencies
            End Get
            Set(value As String)
                _currencies = value
            End Set
        End Property
        Public Property Country() As String
            Get
                Return _country
            End Get
            Set(value As String)
                _country = value
            End Set
        End Property
        Public Property DatasetVersion() As String
            Get
                Return _datasetVersion
            End Get
            Set(value As String)
                _datasetVersion = value
            End Set
        End Property
        Public Property DatasetLayout() As String
            Get
                Return _datasetLayout
            End Get
            Set(value As String)
                _datasetLayout = value
            End Set
        End Property
        Public Property FirmwareVersion() As String
            Get
                Return _firmwareVersion
            End Get
            Set(value As String)
                _firmwareVersion = value
            End Set
        End Property
        Public Property FirmwareIssue() As String
            Get
                Return _firmwareIssue
            End Get
            Set(value As String)
                _firmwareIssue = value
            End Set
        End Property
        Public Property Interfaces() As String
            Get
                Return _interfaces
            End Get
            Set(value As String)
                _interfaces = value
            End Set
        End Property
        Public Property DatasetFull() As String
            Get
                Return _datasetFullVersion
            End Get
            Set(value As String)
                _datasetFullVersion = value
            End Set
        End Property
        Public Property FileNameShort() As String
            Get
                Return _fileNameShort
            End Get
            Set(value As String)
                _fileNameShort = value
            End Set
        End Property
        Public Property UserModified() As String
            Get
                Return _userModified
            End Get
            Set(value As String)
                _userModified = value
            End Set
        End Property
        Public Property FGMasterFileLocation() As String
            Get
                Return _fgMasterFileLocation
            End Get
            Set(value As String)
                _fgMasterFileLocation = value
            End Set
        End Property

#End Region

#Region "File Creation Methods"
        ''' <summary>
        ''' Does nothing when the stored location does not exist, including the empty default. If a
        ''' master location has been set, the two-path UpdateFile is used; otherwise the single-path
        ''' one.
        ''' </summary>
        Public Sub GenerateFile()
            If File.Exists(_fileLocation) Then
                If _fgMasterFileLocation <> "" Then
                    Me.CreateFromFile(New UpdateFile(_fileLocation, _fgMasterFileLocation))
                Else
                    Me.CreateFromFile(New UpdateFile(_fileLocation))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reads from the given path and ignores any stored master location.
        ''' </summary>
        Public Sub GenerateFile(inFileLocation As String)
            If File.Exists(inFileLocation) Then
                Me.CreateFromFile(New UpdateFile(inFileLocation))
            End If
        End Sub

        ''' <summary>
        ''' Needs no existence check here, because CreateFromFile checks the UpdateFile's own
        ''' location.
        ''' </summary>
        Public Sub GenerateFile(inFile As UpdateFile)
            Me.CreateFromFile(inFile)
        End Sub

        ''' <summary>
        ''' Copies the UpdateFile's details into the properties. Any exception is swallowed, so the
        ''' properties assigned before a failure keep their new values and the rest keep their
        ''' earlier values.
        ''' </summary>
        Private Sub CreateFromFile(ByRef myUpdateFile As UpdateFile)
            Try
                If File.Exists(myUpdateFile.FileLocation) Then
                    With myUpdateFile
                        ' ValidatorCode must be assigned first, because the next line reads
                        ' _validatorCode to look up the name.
                        Me.ValidatorCode = CType(.DeviceCode, SharedEnums.DEVICE_CODE)
                        Me.ValidatorName = CommonMethods.GetValidatorName(_validatorCode, SharedEnums.REQUEST_CODE.NO_REQUEST_CODE)
                        Me.FirmwareIssue = .FirmwareIssue
                        Me.FirmwareVersion = .FirmwareVersion
                        Me.FileLocation = .FileLocation
                        ' The short name starts as the update file's name, and is replaced below
                        ' by the master file's name when there is one.
                        Me.FileNameShort = Path.GetFileName(.FileLocation)
                        ' Interfaces pass through the same three-character filter as currencies,
                        ' so an entry of any other length is dropped from the string.
                        Me.Interfaces = ParseInterfaces(.Interfaces.ToArray)
                        Me.DatasetVersion = .DatasetIssue
                        Me.DatasetFull = .DatasetFull
                        Me.DatasetLayout = .DatasetLayout
                        Me.Currencies = ParseCurrencies(.ChannelCountryCodes)
                        ' For coin validators UserModified is always "No", whatever
                        ' HasUserModifiedData reports.
                        If (CommonMethods.IsCoinValidator(CType(.DeviceCode, SharedEnums.DEVICE_CODE))) Then
                            Me.UserModified = "No"
                        Else
                            Me.UserModified = If(.HasUserModifiedData, "Yes", "No")
                        End If
                        ' Example: an update file at C:\fw\a.bv1 with master C:\fw\m.bv1 ends with
                        ' FGMasterFileLocation set to C:\fw\m.bv1 and FileNameShort set to
                        ' "m.bv1".
                        If .FGMasterFileLocation <> "" Then
                            Me.FGMasterFileLocation = .FGMasterFileLocation
                            Me.FileNameShort = Path.GetFileName(.FGMasterFileLocation)
                        End If
                    End With
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Joins the interface entries with ", " through the shared filtering routine.
        ''' </summary>
        Private Function ParseInterfaces(interfaces As String()) As String
            Return BuildStringFromArray(interfaces, ", ")
        End Function

        ''' <summary>
        ''' Joins the channel country codes with ", ", dropping blanks, entries that are not three
        ''' characters long, and duplicates.
        ''' </summary>
        Private Function ParseCurrencies(currencies As String()) As String
            Return BuildStringFromArray(currencies, ", ")
        End Function

        ''' <summary>
        ''' Keeps the first occurrence of each three-character entry, in its original order.
        ''' Example: {"EUR", "", "GBP", "EUR", "US"} gives "EUR, GBP". An empty array gives "". A
        ''' null array throws on Length, and that exception ends in CreateFromFile's catch.
        ''' </summary>
        Private Function BuildStringFromArray(array As String(), separator As String) As String
            Dim joined As String = ""
            Dim currenciesAdded As New List(Of String)
            Dim first As Boolean = True

            For i As Integer = 0 To array.Length - 1
                Dim item As String = array(i)
                ' Both null and empty strings are skipped before the length test.
                If String.IsNullOrEmpty(item) OrElse item.Length <> 3 Then Continue For 'validate currency code
                If currenciesAdded.Contains(item) Then Continue For 'don't add duplicate currency

                currenciesAdded.Add(item) 'add to list of currencies

                ' The separator goes before every entry except the first one kept, so the string
                ' never starts or ends with a separator.
                joined &= If(first, "", separator) & item
                first = False
            Next

            Return joined
        End Function
#End Region
    End Class

    ''' <summary>
    ''' The report content is shared state. Callers set these fields before calling generatePDF, and
    ''' the values stay in place for later reports until they are overwritten.
    ''' </summary>
    Public Class PDF
        Public Shared VM_version As String
        Public Shared OS_Version As String
        Public Shared Drivers As New List(Of String)
        ''' <summary>
        ''' The device fields default to "-", so a report written before a device is read shows a
        ''' dash in those table cells.
        ''' </summary>
        Public Shared Unit As String = "-"
        Public Shared SerialNum As String = "-"
        Public Shared Dataset As String = "-"
        Public Shared Firmware As String = "-"

        Public Shared title As String
        Public Shared forname As String
        Public Shared surname As String
        Public Shared number As String
        Public Shared company As String
        Public Shared position As String
        Public Shared country As String

        ''' <summary>
        ''' imgPath defaults to an empty string, so no image page is added unless a path is set.
        ''' </summary>
        Public Shared description As String = ""
        Public Shared issueTitle As String = ""
        Public Shared IssueLevel As String = ""
        Public Shared imgPath As String = ""

        ''' <summary>
        ''' An instance field that is reset before the driver list is written, so every report
        ''' numbers its drivers from 1.
        ''' </summary>
        Private driverCount As Integer = 0

        ''' <summary>
        ''' If the save dialog is cancelled, nothing is written and no message appears. Any
        ''' exception from file access or from iTextSharp goes to the caller.
        ''' </summary>
        Public Sub generatePDF()
            Dim saveFileDialog As New SaveFileDialog()
            saveFileDialog.Filter = "Pdf File |*.pdf"

            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                ' FileMode.Create replaces an existing file of the same name.
                Using myStream As Stream = File.Open(saveFileDialog.FileName, FileMode.Create)
                    Dim doc As New Document(PageSize.A4)
                    doc.Open()
                    PdfWriter.GetInstance(doc, myStream)

                    Dim Font_Heading As Font = FontFactory.GetFont("Arial", 28)
                    Dim Font_Title As Font = FontFactory.GetFont("Arial", 18)
                    Dim Font_Small As Font = FontFactory.GetFont("Arial", 9)
                    Dim Font_SmallBold As Font = FontFactory.GetFont("Arial", 9, Font.BOLD)

                    doc.Open()
                    doc.Add(New Paragraph("Northwind Devices", Font_Heading))
                    doc.Add(New Paragraph("Error Report Document", Font_Title))

                    '==================================
                    'Info Box
                    '==================================
                    Dim InfoTable As New PdfPTable(2)
                    ' A PdfPTable with two columns fills its cells left to right, so cells must be
                    ' added in label/value pairs to keep each label beside its value.
                    InfoTable.DefaultCell.HorizontalAlignment = Element.ALIGN_LEFT
                    InfoTable.HorizontalAlignment = Element.ALIGN_LEFT
                    doc.Add(Chunk.NEWLINE)
                    doc.Add(Chunk.NEWLINE)

                    InfoTable.AddCell(New Phrase("Operating System:", Font_SmallBold))
                    InfoTable.AddCell(New Phrase(OS_Version, Font_Small))
                    InfoTable.AddCell(New Phrase("Application Version:", Font_Small))
                    InfoTable.AddCell(New Phrase(VM_version, Font_Small))
                    doc.Add(InfoTable)

                    '==================================
                    'driver information
                    '==================================

                    doc.Add(Chunk.NEWLINE)
                    doc.Add(New Paragraph("We have discovered the following drivers on your system:", Font_Small))
                    ' An empty driver list produces one placeholder sentence in place of the
                    ' numbered list.
                    If Drivers.Count = 0 Then
                        doc.Add(New Paragraph("No drivers have been detected on your system.", Font_Small))
                    Else
                        ' Numbering starts at 1 for every report. Example: two drivers print
                        ' "1. …" and "2. …".
                        driverCount = 0
                        For y As Integer = 0 To Drivers.Count - 1
                            driverCount += 1
                            doc.Add(New Paragraph(driverCount.ToString & ". " & Drivers(y), Font_Small))
                        Next
                    End If

                    '==================================
                    'VM information
                    '==================================

                    doc.Add(Chunk.NEWLINE)
                    ' The device table follows the same label/value pairing as the info table.
                    Dim devTable As New PdfPTable(2)
                    devTable.DefaultCell.HorizontalAlignment = Element.ALIGN_LEFT
                    devTable.HorizontalAlignment = Element.ALIGN_LEFT
                    devTable.AddCell(New Phrase("Unit Name:", Font_SmallBold))
                    devTable.AddCell(New Phrase(Unit, Font_Small))
                    devTable.AddCell(New Phrase("Serial Number:", Font_SmallBold))
                    devTable.AddCell(New Phrase(SerialNum, Font_Small))
                    devTable.AddCell(New Phrase("Dataset Version:", Font_SmallBold))
                    devTable.AddCell(New Phrase(Dataset, Font_Small))
                    devTable.AddCell(New Phrase("Firmware Version:", Font_SmallBold))
                    devTable.AddCell(New Phrase(Firmware, Font_Small))
                    doc.Add(devTable)

                    '==================================
                    'User Information
                    '==================================

                    doc.Add(Chunk.NEWLINE)
                    ' The contact fields have no default value, so those cells hold whatever the
                    ' caller last assigned.
                    Dim conTable As New PdfPTable(2)
                    conTable.DefaultCell.HorizontalAlignment = Element.ALIGN_LEFT
                    conTable.HorizontalAlignment = Element.ALIGN_LEFT
                    conTable.AddCell(New Phrase("Title:", Font_SmallBold))
                    conTable.AddCell(New Phrase(title, Font_Small))
                    conTable.AddCell(New Phrase("Forname:", Font_SmallBold))
                    conTable.AddCell(New Phrase(forname, Font_Small))
                    conTable.AddCell(New Phrase("Surname:", Font_SmallBold))
                    conTable.AddCell(New Phrase(surname, Font_Small))
                    conTable.AddCell(New Phrase("Contact Number:", Font_SmallBold))
                    conTable.AddCell(New Phrase(number, Font_Small))
                    conTable.AddCell(New Phrase("Company Name:", Font_SmallBold))
                    conTable.AddCell(New Phrase(company, Font_Small))
                    conTable.AddCell(New Phrase("Job Position:", Font_SmallBold))
                    conTable.AddCell(New Phrase(position, Font_Small))
                    conTable.AddCell(New Phrase("Country:", Font_SmallBold))
                    conTable.AddCell(New Phrase(country, Font_Small))
                    doc.Add(conTable)

                    '==================================
                    'Issue Information
                    '==================================

                    doc.Add(Chunk.NEWLINE)
                    ' Each issue label and its text is added as a separate paragraph, not as a
                    ' table.
                    doc.Add(New Paragraph("Importance:", Font_SmallBold))
                    doc.Add(New Paragraph(IssueLevel, Font_Small))
                    doc.Add(New Paragraph("Issue Title: ", Font_SmallBold))
                    doc.Add(New Paragraph(issueTitle, Font_Small))
                    doc.Add(New Paragraph(vbLf & "Issue Description", Font_SmallBold))
                    doc.Add(New Paragraph(description, Font_Small))

                    '==================================
                    'Attatchments
                    '==================================
                    doc.Add(Chunk.NEWLINE)

                    Dim SSPPhrase As New Paragraph
                    SSPPhrase.SetLeading(5, 5)

                    ' An image is added only when the path has at least two characters. It goes on
                    ' a new page and is scaled to exactly 425 by 325 points, whatever its aspect
                    ' ratio.
                    If imgPath.Length > 1 Then
                        doc.NewPage()
                        Dim jpg As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(imgPath)
                        jpg.ScaleAbsolute(425, 325)
                        doc.Add(jpg)
                    End If
                    doc.Close()
                    myStream.Close()
                    myStream.Dispose()
                End Using

                ' The confirmation is shown only after the Using block has finished without an
                ' exception.
                MessageBox.Show("You have succesfully created an error report, please send this and any SSP logs recorded to support@northwind-devices.example for diagnostics.")
            End If

        End Sub
    End Class

End Namespace
