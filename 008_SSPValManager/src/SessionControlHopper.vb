' Shows a hopper session's running statistics as name/value label pairs in the tlpStats table and
' keeps the values as text in SessionData. CreateLabels must run first: it seeds each name with
' "0" and registers its two labels, which IncreaseValue, SetValue and UpdateDisplay later look up
' by name. Both update methods change the stored text and then call UpdateDisplay. That method
' moves to the UI thread if needed and rewrites every value label. For coin validators other than
' NV9, it greys the Coins Rejected and Coins Paid Out rows and adds a hint tooltip unless the
' matching hopper option is set.
Option Explicit On
Option Infer On

Imports SSPValManagerLogic.ZALTARO_BLL
Imports SSPValManager.ZALTARO_Interface

Public Class SessionControlHopper
    Implements IRunTabSessionStats

#Region " --- MEMBER VARS --- "
    ' controls for hopper session
    Dim CoinsRejectedTooltip As Object = New ToolTip
    ''' <summary>
    ''' Both tooltips are declared As Object, so RemoveAll and SetToolTip on them are bound at run
    ''' time; the first holds hints for the Coins Rejected row, this one for Coins Paid Out.
    ''' </summary>
    Dim CoinsPaidOutEventTooltip As Object = New ToolTip

#End Region

#Region " --- PROPERTIES --- "
    Private _sessionData As Dictionary(Of String, String)
    Public Property SessionData As Dictionary(Of String, String) Implements IRunTabSessionStats.SessionData
        Get
            Return _sessionData
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            _sessionData = value
        End Set
    End Property
    ''' <summary>
    ''' Maps each statistic name to its labels: index 0 is the name label, index 1 the value label.
    ''' Every key in SessionData needs an entry here, or UpdateDisplay's lookup throws
    ''' KeyNotFoundException; assigning SessionData a dictionary with other keys breaks that.
    ''' </summary>
    Private _controlContainer As Dictionary(Of String, List(Of Control))
#End Region

#Region " --- CONSTRUCTOR --- "

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _sessionData = New Dictionary(Of String, String)
        _controlContainer = New Dictionary(Of String, List(Of Control))
    End Sub
#End Region

#Region " Interface Implementation "
    Public Sub CreateLabels(ByVal labelStrings As List(Of String)) Implements IRunTabSessionStats.CreateLabels
        ' Only the first four names get rows: with six names, indices 0 to 3 are used and the last
        ' two are dropped, and an empty list adds nothing.
        For index As Integer = 0 To Math.Min(labelStrings.Count, 4) - 1
            Dim labelString As String = labelStrings(index)
            ' Dictionary.Add throws ArgumentException on a repeated name, including one added by
            ' an earlier call, and the rows built before it stay in place.
            _sessionData.Add(labelString, "0")

            ' Session labels
            Dim labelLeft As New Label
            labelLeft.Text = labelString
            labelLeft.TextAlign = ContentAlignment.MiddleRight

            Dim labelRight As New Label
            labelRight.Text = _sessionData(labelString)
            labelRight.TextAlign = ContentAlignment.MiddleCenter

            ' The row index matches the list position, so each name sits in column 0 and its value
            ' in column 1 of the same row.
            tlpStats.SetColumn(labelLeft, 0)
            tlpStats.SetRow(labelLeft, index)
            tlpStats.SetColumn(labelRight, 1)
            tlpStats.SetRow(labelRight, index)

            tlpStats.Controls.Add(labelLeft)
            tlpStats.Controls.Add(labelRight)

            Dim labelControls As New List(Of Control)
            labelControls.AddRange(New Control() {labelLeft, labelRight})
            _controlContainer(labelString) = labelControls
        Next
    End Sub

    Public Sub UpdateDisplay() Implements IRunTabSessionStats.UpdateDisplay
        ' Labels must be changed on the control's thread; Invoke reruns this method there and
        ' waits for it to finish.
        If InvokeRequired Then
            Invoke(Sub() UpdateDisplay())
        Else
            For index As Integer = 0 To _sessionData.Count - 1
                Dim sessionDataKey As String = _sessionData.Keys(index)

                ' update the label in the user control
                Dim lbl As Label = CType(_controlContainer(sessionDataKey)(1), Label)
                lbl.Text = _sessionData(sessionDataKey)

                ' When a change is made update the textColor
                Dim sessionDataLabel As Label = CType(_controlContainer(sessionDataKey)(0), Label)

                ' The device code is read from the global device system for every entry, and the
                ' colouring below applies only to coin validators that are not NV9.
                Dim deviceCode As SharedEnums.DEVICE_CODE = VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode
                If CommonMethods.IsCoinValidator(deviceCode) AndAlso Not CommonMethods.IsDevice(deviceCode, SharedEnums.ISDEVICE.NV9) Then
                    ' check if key is Coins Rejected
                    If sessionDataLabel.Text = "Coins Rejected" Then

                        ' The name label's text equals its key, so this branch matches the
                        ' statistic name. A SetHopperOption form is built for each matching row on
                        ' each update, shown at zero size, hidden, queried for its reject setting
                        ' and closed at the end of the branch.
                        Dim setHopper As New SetHopperOption
                        setHopper.Width = 0
                        setHopper.Height = 0
                        setHopper.Show()
                        setHopper.Visible = False
                        CoinsRejectedTooltip.RemoveAll()

                        ' if reject event or reject event full is set change to black in valman GUI
                        If setHopper.GetRejectEvent Then
                            ' When the reject event is set, both labels use normal black text and
                            ' carry no hint.
                            sessionDataLabel.ForeColor = Color.Black
                            lbl.ForeColor = Color.Black
                            CoinsRejectedTooltip.RemoveAll()
                        Else
                            ' if reject event or reject event full is not set then turn grey
                            sessionDataLabel.ForeColor = Color.DarkGray
                            ' When it is not set, both labels turn dark grey and get a tooltip
                            ' naming the option that makes this count increase.
                            lbl.ForeColor = Color.DarkGray
                            'add tooltip

                            CoinsRejectedTooltip.RemoveAll()
                            CoinsRejectedTooltip.SetToolTip(sessionDataLabel, "Click Set Hopper Options and select Reject Event or Reject Event Full to view incremented Coins Rejected")
                            CoinsRejectedTooltip.SetToolTip(lbl, "Click Set Hopper Options and select Reject Event  or Reject Event Full to view incremented Coins Rejected")

                        End If
                        setHopper.Close()

                    ElseIf sessionDataLabel.Text = "Coins Paid Out" Then

                        ' Follows the same steps as the Coins Rejected branch, but reads the
                        ' coins-paid-out setting.
                        Dim setHopper As New SetHopperOption
                        setHopper.Width = 0
                        setHopper.Height = 0
                        setHopper.Show()
                        setHopper.Visible = False

                        CoinsPaidOutEventTooltip.RemoveAll()

                        If setHopper.GetCoinsPaidOutEvent Then
                            sessionDataLabel.ForeColor = Color.Black
                            lbl.ForeColor = Color.Black
                            CoinsPaidOutEventTooltip.RemoveAll()
                        Else
                            sessionDataLabel.ForeColor = Color.DarkGray
                            lbl.ForeColor = Color.DarkGray
                            'add tooltip
                            CoinsPaidOutEventTooltip.RemoveAll()
                            CoinsPaidOutEventTooltip.SetToolTip(sessionDataLabel, "Click Set Hopper Options and set Payout Report Type to Coin Added to view incremented Coins Paid Out")
                            CoinsPaidOutEventTooltip.SetToolTip(lbl, "Click Set bHopper Options and set Payout Report Type to Coin Added to view incremented Coins Paid Out")

                        End If
                        setHopper.Close()
                    End If
                End If
            Next
        End If
    End Sub

    Public Sub IncreaseValue(ByVal stringID As String, ByVal amount As String) Implements IRunTabSessionStats.IncreaseValue
        If _sessionData.ContainsKey(stringID) Then
            ' The stored text and the amount are added as numbers and the sum is stored back as
            ' text, so stored "3" plus amount "2" gives "5". A non-numeric amount makes CInt
            ' throw, and unknown names are ignored.
            _sessionData(stringID) += CInt(amount)
            UpdateDisplay()
        End If
    End Sub

    Public Sub SetValue(ByVal stringID As String, ByVal value As String) Implements IRunTabSessionStats.SetValue
        ' For a name that has a label, CInt throws on non-numeric text before anything is stored.
        ' Numeric text is normalised, so "007" is stored as "7". Names without a label are ignored.
        If _controlContainer.ContainsKey(stringID) Then
            _sessionData(stringID) = CInt(value)
            ' Redraws every row, not only the one that changed.
            UpdateDisplay()
        End If
    End Sub

#End Region
End Class
