Imports SSPValManagerLogic


Public Class MDBData


#Region "Constructors"

    ''' <summary>
    ''' Constructor method
    ''' </summary>
    ''' <remarks>Initializes the components and collects the form's controls</remarks>
    Public Sub New()
        InitializeComponent() 'initialize component
        ' Clearing TopLevel lets this form be placed inside another container as a child panel
        ' instead of opening as its own window.
        Me.TopLevel = False
        allControlsList = New List(Of Control)
        For Each aControl As Control In Me.Controls
            ' Only direct children of the form are collected, which here is tlpMain alone. An
            ' untagged control has a Nothing Tag, which compares unequal to "SPECIAL", so it is
            ' kept.
            If aControl.Tag <> "SPECIAL" Then
                allControlsList.Add(aControl)
            End If
        Next
    End Sub

#End Region


#Region "Public Properties"

    ''' <value>The update file to be manipulated by the UI</value>
    ''' <remarks>Has associated logic when assigned/changed</remarks>
    Public Property UpdateFile As ZALTARO_BLL.UpdateFile
        Get
            Return _updateFile
        End Get
        Set(ByVal value As ZALTARO_BLL.UpdateFile)
            _updateFile = value
            ' Setting this shows the controls and reloads all three boxes from the update file,
            ' overwriting values shown from any other source.
            OnSetUpdateFile()
        End Set
    End Property

    ''' <value>Modify allowed property</value>
    ''' <remarks>Has associated logic when assigned/changed</remarks>
    Public Property AllowModify As Boolean
        Get
            Return _allowModify
        End Get
        Set(value As Boolean)
            _allowModify = value
            ' This only enables or disables the three boxes. Their values are not reloaded.
            OnSetModify()
        End Set
    End Property

    ''' <value>The device dataset to be manipulated by the UI</value>
    ''' <remarks>Has associated logic when assigned/changed</remarks>
    Public Property DeviceDataset As ZALTARO_BLL.OnDeviceDataset
        Get
            Return _deviceDataset
        End Get
        Set(ByVal value As ZALTARO_BLL.OnDeviceDataset)
            _deviceDataset = value
            ' Setting this shows the controls and reloads all three boxes from the device dataset.
            OnSetDeviceDataset()
        End Set
    End Property


    ''' <summary>
    ''' Setting this shows the controls and reloads all three boxes from the modify file.
    ''' </summary>
    Public Property ModifyFile As ZALTARO_BLL.ModifyFile
        Get
            Return _modifyFile
        End Get
        Set(ByVal value As ZALTARO_BLL.ModifyFile)
            _modifyFile = value
            OnSetModifyFile()
        End Set
    End Property


#End Region


#Region "Private Methods"

    ''' <summary>
    ''' Sets UI elements according to actual setting of Modify flag
    ''' </summary>
    Private Sub OnSetModify()
        ' Disabled boxes cannot take focus, so their Enter and Leave handlers, and with them any
        ' change, do not run.
        txtMDBCountryCode.Enabled = _allowModify
        txtMDBDecimalPlaces.Enabled = _allowModify
        txtMDBValueMulti.Enabled = _allowModify
    End Sub

    ''' <summary>
    ''' Public method that sets UI to ready state
    ''' </summary>
    Public Sub MakeNoFileUI()
        ' This hides the same controls that MakeIncompatibleUI hides. Assigning a source shows
        ' them again.
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Hidden)
    End Sub

    ''' <summary>
    ''' Public method that sets UI for incompatibility
    ''' </summary>
    Public Sub MakeIncompatibleUI()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Hidden)
    End Sub

    ''' <summary>
    ''' Private method that sets all controls to either Shown or Hidden
    ''' </summary>
    ''' <param name="state">Shown or Hidden</param>
    ''' <remarks>uses enum LibraryEnum.ControlDisplayState</remarks>
    Private Sub SetAllControlDisplayState(ByVal state As LibraryEnum.ControlDisplayState)
        ' Hiding or showing tlpMain also hides or shows the group box, labels and text boxes
        ' nested inside it.
        For Each aControl As Control In allControlsList
            Select Case state
                Case LibraryEnum.ControlDisplayState.Shown
                    aControl.Visible = True
                Case LibraryEnum.ControlDisplayState.Hidden
                    aControl.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Method that is called when the corresponding property is assigned to
    ''' </summary>
    ''' <remarks>Sets all controls to Shown</remarks>
    Private Sub OnSetUpdateFile()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)
        ' This only rereads the update file. Setting the property already calls it, so call it
        ' directly only after the file changes elsewhere.
        RefreshUI()
    End Sub

    ''' <summary>
    ''' Method that is called when the corresponding property is assigned to
    ''' </summary>
    ''' <remarks>Sets all controls to Shown</remarks>
    Private Sub OnSetModifyFile()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)
        RefreshTableWithModifyFile()
    End Sub

    ''' <summary>
    ''' Method that is called when the corresponding property is assigned to
    ''' </summary>
    ''' <remarks>Sets all controls to Shown</remarks>
    Private Sub OnSetDeviceDataset()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)
        RefreshTableWithDeviceDataset()
    End Sub

    ''' <summary>
    ''' Method that causes the UI to manually update to the state of the UpdateFile
    ''' </summary>
    Public Sub RefreshUI()
        RefreshTable()
    End Sub

    ''' <summary>
    ''' Method that causes the UI to manually update to the state of the Device Dataset
    ''' </summary>
    Public Sub RefreshTableWithDeviceDataset()
        ' The country code is displayed as hexadecimal digits, e.g. a value of 100 shows as "64".
        txtMDBCountryCode.Text = Hex(_deviceDataset.DatasetData.MDBCountry)
        txtMDBDecimalPlaces.Text = _deviceDataset.DatasetData.MDBDecimal
        ' Decimal places and multiplier are converted to text in decimal form.
        txtMDBValueMulti.Text = _deviceDataset.DatasetData.MDBMultiplier
    End Sub

    ''' <summary>
    ''' Method that causes the UI to manually update to the state of the Modify File Dataset
    ''' </summary>
    Public Sub RefreshTableWithModifyFile()
        txtMDBCountryCode.Text = Hex(_modifyFile.MDBCountryCode)
        txtMDBDecimalPlaces.Text = _modifyFile.MDBDecimalPlaces
        txtMDBValueMulti.Text = _modifyFile.MDBValueMultiplier
    End Sub


    ''' <summary>
    ''' Method that causes the UI to manually update to the state of the UpdateFile
    ''' </summary>
    Private Sub RefreshTable()
        txtMDBCountryCode.Text = Hex(_updateFile.MDBCountryCode)
        txtMDBDecimalPlaces.Text = _updateFile.MDBDecimalPlaces
        txtMDBValueMulti.Text = _updateFile.MDBValueMultiplier
    End Sub

    ''' <summary>
    ''' Public method that removes references
    ''' </summary>
    Public Sub ClearItem()
        ' Only the references are dropped. The text and visibility of the controls stay as they
        ' are.
        _updateFile = Nothing
        _modifyFile = Nothing
        _deviceDataset = Nothing
    End Sub

    ''' <summary>
    ''' Event handler for when the value multiplier textbox is entered
    ''' </summary>
    ''' <param name="sender">unused</param>
    ''' <param name="e">unused</param>
    ''' <remarks>Stores the current setting</remarks>
    Private Sub OnMDBMultiTextBoxEnter(sender As Object, e As EventArgs) Handles txtMDBValueMulti.Enter
        ' _tempData is shared by all three boxes. Enter always comes before Leave for the same
        ' box, so it holds that box's value when Leave restores it.
        _tempData = txtMDBValueMulti.Text
    End Sub

    ''' <summary>
    ''' Event handler for when the value multiplier textbox is left
    ''' </summary>
    ''' <param name="sender">unused</param>
    ''' <param name="e">unused</param>
    ''' <remarks>Updates the dataset with new data, resets display upon failure</remarks>
    Private Sub OnMDBMultiTextBoxLeave(sender As Object, e As EventArgs) Handles txtMDBValueMulti.Leave
        Dim num As UInteger
        ' TryParse fails on empty text, non-digits, a minus sign or values above
        ' UInteger.MaxValue, and the previous text is then restored. MaxLength 5 caps typed input
        ' at 99999.
        If UInteger.TryParse(txtMDBValueMulti.Text, num) Then
            ' An update file takes priority, then the device dataset. The modify file is used only
            ' when neither is set.
            If Not _updateFile Is Nothing Then
                If Not UpdateFile.ChangeMDBValueMulti(num) Then
                    txtMDBValueMulti.Text = _tempData
                End If
            ElseIf Not _deviceDataset Is Nothing Then
                If Not _deviceDataset.ChangeMDBValueMultiplier(num) Then
                    txtMDBValueMulti.Text = _tempData
                End If
            Else
                If Not ModifyFile.ChangeMDBValueMulti(num) Then
                    txtMDBValueMulti.Text = _tempData
                End If

            End If
        Else
            txtMDBValueMulti.Text = _tempData
        End If
    End Sub

    ''' <summary>
    ''' Event handler for when the decimal places textbox is entered
    ''' </summary>
    ''' <param name="sender">unused</param>
    ''' <param name="e">unused</param>
    ''' <remarks>Stores the current setting</remarks>
    Private Sub OnMDBDecimalPlacesTextBoxEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMDBDecimalPlaces.Enter
        _tempData = txtMDBDecimalPlaces.Text
    End Sub

    ''' <summary>
    '''  Event handler for when the decimal places textbox is left
    ''' </summary>
    ''' <param name="sender">unused</param>
    ''' <param name="e">unused</param>
    ''' <remarks>Updates the dataset with new data, resets display upon failure</remarks>
    Private Sub OnMDBDecimalPlacesTextBoxLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMDBDecimalPlaces.Leave
        Dim num As Byte
        ' Byte only accepts 0 to 255. MaxLength 3 still allows "999", which fails to parse and
        ' restores the previous text.
        If Byte.TryParse(txtMDBDecimalPlaces.Text, num) Then
            If Not _updateFile Is Nothing Then
                If Not UpdateFile.ChangeMDBDecPlaces(num) Then
                    txtMDBDecimalPlaces.Text = _tempData
                End If
            ElseIf Not _deviceDataset Is Nothing Then
                If Not _deviceDataset.ChangeMDBDecimals(num) Then
                    txtMDBDecimalPlaces.Text = _tempData
                End If
            Else
                If Not ModifyFile.ChangeMDBDecPlaces(num) Then
                    txtMDBDecimalPlaces.Text = _tempData
                End If
            End If
        Else
            txtMDBDecimalPlaces.Text = _tempData
        End If
    End Sub

    ''' <summary>
    ''' Event handler for when the country code textbox is entered
    ''' </summary>
    ''' <param name="sender">unused</param>
    ''' <param name="e">unused</param>
    ''' <remarks>Stores the current setting</remarks>
    Private Sub OnMDBCountryCodeTextBoxEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMDBCountryCode.Enter
        _tempData = txtMDBCountryCode.Text
    End Sub

    ''' <summary>
    '''  Event handler for when the country code textbox is left
    ''' </summary>
    ''' <param name="sender">unused</param>
    ''' <param name="e">unused</param>
    ''' <remarks>Updates the dataset with new data, resets display upon failure</remarks>
    Private Sub OnMDBCountryCodeTextBoxLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMDBCountryCode.Leave
        Dim num As UInteger
        ' The files take the code as the hex digits shown; the device dataset takes the number.
        If UInteger.TryParse(txtMDBCountryCode.Text, System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, num) Then
            If Not _updateFile Is Nothing Then
                If Not UpdateFile.ChangeMDBCountryCode(Hex(num)) Then
                    txtMDBCountryCode.Text = _tempData
                End If
            ElseIf Not _deviceDataset Is Nothing Then
                If Not _deviceDataset.ChangeMDBCountryCode(num) Then
                    txtMDBCountryCode.Text = _tempData
                End If
            Else
                If Not ModifyFile.ChangeMDBCountryCode(Hex(num)) Then
                    txtMDBCountryCode.Text = _tempData
                End If
            End If
        Else
            txtMDBCountryCode.Text = _tempData
        End If
    End Sub


#End Region


#Region "Private Members"

    Private _updateFile As ZALTARO_BLL.UpdateFile
    Private _allowModify As Boolean
    Private _deviceDataset As ZALTARO_BLL.OnDeviceDataset
    Private allControlsList As List(Of Control)
    Private _modifyFile As ZALTARO_BLL.ModifyFile

    '   Temp data
    Private _tempData As String '   Placeholder for the data entered by the operator

#End Region


End Class
