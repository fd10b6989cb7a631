''' <summary>
''' The contact page's panel: shows the attached device's details beside the user's contact and
''' issue fields, and writes them into the error report (ZALTARO_Interface.PDF).
''' </summary>
Public Class Contact_DeviceDetails
    Inherits UserControl

    ''' <summary>
    ''' Shows the device details that Main fills in, across both columns above the input fields.
    ''' </summary>
    Private lblDetails As New Label With {.AutoSize = True}
    Private txtTitle, txtForename, txtSurname, txtNumber, txtCompany, txtPosition, txtCountry, txtIssueTitle As TextBox
    Private cmbImportance As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Private txtDescription As New TextBox With {.Multiline = True, .Height = 80, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents btnReport As New Button With {.Text = "Create Report", .AutoSize = True}

    Public Sub New()
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
        layout.Controls.Add(lblDetails)
        layout.SetColumnSpan(lblDetails, 2)
        ' Adds a caption label and then the box, so each pair fills one row of the two-column
        ' layout with the caption on the left. It returns the box so the caller can keep it in a
        ' field.
        Dim field = Function(caption As String, box As Control) As Control
                        layout.Controls.Add(New Label With {.Text = caption, .AutoSize = True})
                        layout.Controls.Add(box)
                        Return box
                    End Function
        txtTitle = field("Title:", New TextBox With {.Dock = DockStyle.Fill})
        txtForename = field("Forename:", New TextBox With {.Dock = DockStyle.Fill})
        txtSurname = field("Surname:", New TextBox With {.Dock = DockStyle.Fill})
        txtNumber = field("Contact Number:", New TextBox With {.Dock = DockStyle.Fill})
        txtCompany = field("Company Name:", New TextBox With {.Dock = DockStyle.Fill})
        txtPosition = field("Job Position:", New TextBox With {.Dock = DockStyle.Fill})
        txtCountry = field("Country:", New TextBox With {.Dock = DockStyle.Fill})
        cmbImportance.Items.AddRange({"Low", "Medium", "High"})
        ' Preselects "Low" so the report's importance is never blank.
        cmbImportance.SelectedIndex = 0
        ' The return value is not needed here because cmbImportance is already a field.
        field("Importance:", cmbImportance)
        txtIssueTitle = field("Issue Title:", New TextBox With {.Dock = DockStyle.Fill})
        field("Issue Description:", txtDescription)
        layout.Controls.Add(btnReport, 1, layout.RowCount)
        Controls.Add(layout)
    End Sub

    ''' <summary>
    ''' Takes the attached device's details into the report and shows them; "-" where none is
    ''' attached.
    ''' </summary>
    Public Sub Main()
        ' Main must run before a report is created. btnReport_Click sets only the user's fields
        ' and relies on the device fields written here.
        Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice
        ' These are set on the PDF class itself, where generatePDF later reads them.
        ZALTARO_Interface.PDF.VM_version = Application.ProductVersion
        ZALTARO_Interface.PDF.OS_Version = Environment.OSVersion.ToString()
        If device Is Nothing Then
            ZALTARO_Interface.PDF.Unit = "-"
            ZALTARO_Interface.PDF.SerialNum = "-"
            ZALTARO_Interface.PDF.Dataset = "-"
            ZALTARO_Interface.PDF.Firmware = "-"
        Else
            ZALTARO_Interface.PDF.Unit = device.DeviceName
            ' The serial number is stored as text, like the other report fields.
            ZALTARO_Interface.PDF.SerialNum = device.SerialNumber.ToString()
            ZALTARO_Interface.PDF.Dataset = device.Device.DatasetVersion
            ZALTARO_Interface.PDF.Firmware = device.Device.FirmwareVersion
        End If
        ' {4} is reused as the line break between lines. With no device attached, every line after
        ' its caption shows "-" except the program version.
        lblDetails.Text = String.Format("Unit: {0}{4}Serial number: {1}{4}Dataset: {2}{4}Firmware: {3}{4}Program version: {5}",
                                        ZALTARO_Interface.PDF.Unit, ZALTARO_Interface.PDF.SerialNum, ZALTARO_Interface.PDF.Dataset,
                                        ZALTARO_Interface.PDF.Firmware, Environment.NewLine, ZALTARO_Interface.PDF.VM_version)
    End Sub

    ''' <summary>
    ''' Copies every input into the PDF class's fields and then builds the report. The device fields
    ''' keep whatever the last Main call set.
    ''' </summary>
    Private Sub btnReport_Click(sender As Object, e As EventArgs) Handles btnReport.Click
        ZALTARO_Interface.PDF.title = txtTitle.Text
        ZALTARO_Interface.PDF.forname = txtForename.Text
        ZALTARO_Interface.PDF.surname = txtSurname.Text
        ZALTARO_Interface.PDF.number = txtNumber.Text
        ZALTARO_Interface.PDF.company = txtCompany.Text
        ZALTARO_Interface.PDF.position = txtPosition.Text
        ZALTARO_Interface.PDF.country = txtCountry.Text
        ' The selected item's text, such as "Medium", rather than its index.
        ZALTARO_Interface.PDF.IssueLevel = cmbImportance.Text
        ZALTARO_Interface.PDF.issueTitle = txtIssueTitle.Text
        ZALTARO_Interface.PDF.description = txtDescription.Text
        ' Call is needed to invoke generatePDF on a new instance that is not kept.
        Call New ZALTARO_Interface.PDF().generatePDF()
    End Sub

End Class
