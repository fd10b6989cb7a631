' Shows a firmware library item's file details in labels on a form hosted inside another control.
' The constructor collects the labels in tlpMain once, and those labels are then shown or hidden
' together. Setting LibraryItem shows them and fills their text. DisplayAsNotice and ClearItem
' hide them instead. Option Compare Text makes the Tag check against "SPECIAL" ignore case.
Option Compare Text

Imports SSPValManager.ZALTARO_Interface

Public Class FileDataUI

#Region "Private Variables"
    Private _firmwareLibraryItem As FirmwareLibraryItem
    Private _allLabelsList As List(Of Label)
    Private _allowModify As Boolean
#End Region

#Region "Constructors"
    Public Sub New()
        InitializeComponent()
        ' With TopLevel off, the form can be placed inside a parent control instead of opening as
        ' its own window.
        TopLevel = False

        'Get all labels contained within the tlpMain table
        _allLabelsList = New List(Of Label)
        ' Only labels present at construction are collected, and those tagged SPECIAL are left out
        ' so the bulk show and hide never touch them.
        For Each ctrl As Control In tlpMain.Controls
            Dim lbl As Label = TryCast(ctrl, Label)
            If ((lbl IsNot Nothing) AndAlso (Not lbl.Tag = "SPECIAL")) Then
                _allLabelsList.Add(lbl)
            End If
        Next

        SetAllLabelDisplayState(LibraryEnum.ControlDisplayState.Shown)

    End Sub

    Public Sub New(ByVal firmwareLibraryItem As FirmwareLibraryItem)
        ' Running the base constructor first builds the label list before the LibraryItem setter
        ' uses it.
        Me.New()

        Me.LibraryItem = firmwareLibraryItem
    End Sub

#End Region

#Region "Public Properties"

    Public Property LibraryItem As FirmwareLibraryItem
        Set(value As FirmwareLibraryItem)
            _firmwareLibraryItem = value
            ' The refresh also runs when the value is Nothing: the labels are shown but keep
            ' whatever text they had.
            OnSetItem()
        End Set
        Get
            Return _firmwareLibraryItem
        End Get
    End Property

#End Region

#Region "Public Methods"

    'Private Methods on items
    Private Sub OnSetItem()
        HideInformText()
        SetAllLabelDisplayState(LibraryEnum.ControlDisplayState.Shown)
        RefreshUIData()
    End Sub

    ''' <summary>
    ''' Shows the library item's file details in the value labels.
    ''' </summary>
    Private Sub RefreshUIData()
        If _firmwareLibraryItem Is Nothing Then Return
        With _firmwareLibraryItem
            lblSupportValidatorText.Text = .ValidatorName
            lblFilenameText.Text = .FileNameShort
            wlblFileLocation.Text = .FileLocation
            lblFirmwareVersionValue.Text = .FirmwareVersion
            lblIssueNumberValue.Text = .FirmwareIssue
            lblDatasetFullText.Text = .DatasetFull
            lblCurrenciesList.Text = .Currencies
            lblInterfacesList.Text = .Interfaces
            lblUserModifiedText.Text = .UserModified
        End With
    End Sub

    Public Function GetFirmwareVersion()
        ' A library item must be set first; after ClearItem, or with no item set, this throws.
        Return LibraryItem.FirmwareVersion
    End Function

#End Region

#Region "Shared Form Methods"
    Public Sub DisplayAsNotice(message As String)
        ' Hidden state also hides lblSpecialInform, so it has to be shown again afterwards.
        SetAllLabelDisplayState(LibraryEnum.ControlDisplayState.Hidden)
        lblSpecialInform.Text = message
        lblSpecialInform.Show()
    End Sub

    Public Sub Form_Show()
        MyBase.Show()
    End Sub

    Public Property Form_Dock As DockStyle
        Set(value As System.Windows.Forms.DockStyle)
            MyBase.Dock = value
        End Set
        Get
            Return MyBase.Dock
        End Get
    End Property

    Private Sub SetAllLabelDisplayState(state As LibraryEnum.ControlDisplayState)
        For Each lbl As Label In _allLabelsList
            Select Case state
                Case LibraryEnum.ControlDisplayState.Hidden
                    lbl.Hide()
                Case LibraryEnum.ControlDisplayState.Shown
                    lbl.Show()
            End Select

        Next

        ' Only the hidden state touches the inform label; showing the labels leaves it as it was.
        If (state = LibraryEnum.ControlDisplayState.Hidden) Then
            lblSpecialInform.Hide()
        End If
    End Sub


    'Support for Informative Text message
    Public Sub SetInformText(text As String)

        lblSpecialInform.Text = text
        ShowInformText()
        ' Refresh repaints at once, so the message appears even before control returns to the
        ' message loop.
        Me.Refresh()
    End Sub

    Public Sub ShowInformText()
        lblSpecialInform.Show()
    End Sub

    Public Sub HideInformText()
        lblSpecialInform.Hide()
        SetAllLabelDisplayState(LibraryEnum.ControlDisplayState.Shown)
    End Sub

    Public Sub ClearItem()
        ' Clearing the field directly skips the setter's refresh, so the old text stays in the now
        ' hidden labels.
        _firmwareLibraryItem = Nothing
        SetAllLabelDisplayState(LibraryEnum.ControlDisplayState.Hidden)
    End Sub

#End Region

End Class
