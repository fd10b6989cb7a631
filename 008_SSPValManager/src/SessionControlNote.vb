Imports System.Windows.Forms

''' <summary>
''' User control to manage and display values relating to note counting session
''' </summary>
Partial Public Class SessionControlNote
    Inherits UserControl
    Implements IRunTabSessionStats

    ''' <summary>
    ''' Dictionary contaning all of the values to be displayed
    ''' </summary>
    ''' <remarks></remarks>
    Private _sessionData As Dictionary(Of String, String)

    ''' <summary>
    ''' Container of the labels that will need to be updated should state/stats change
    ''' </summary>
    ''' <remarks></remarks>
    Private _controlContainer As Dictionary(Of String, Label)

    ''' <summary>
    ''' Get or set the values to be displayed. Setting the values will also update the display
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SessionData() As Dictionary(Of String, String) Implements IRunTabSessionStats.SessionData
        Get
            ' Returns the same dictionary the labels read from, so edits made through it show only
            ' after UpdateDisplay runs.
            Return _sessionData
        End Get
        Set(value As Dictionary(Of String, String))
            ' The new dictionary must hold every name passed to CreateLabels, or the refresh below
            ' throws KeyNotFoundException.
            _sessionData = value
            UpdateDisplay()
        End Set
    End Property

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The attached device is read at construction, so it must be set before this control is
        ' built. On an NV10 the stats are hidden but still kept and updated.
        If SSPValManagerLogic.ZALTARO_BLL.CommonMethods.IsNV10(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode) Then
            grpStats.Visible = False
        End If

        ' Add any initialization after the InitializeComponent() call.
        _sessionData = New Dictionary(Of String, String)
        _controlContainer = New Dictionary(Of String, Label)

    End Sub

    ''' <summary>
    ''' Creates the labels based upon the statisitic names that will be displayed
    ''' </summary>
    ''' <param name="labelStrings">List of the name of which statistics to display. Also sets the initial value to 0</param>
    ''' <remarks></remarks>
    Public Sub CreateLabels(labelStrings As List(Of String)) Implements IRunTabSessionStats.CreateLabels
        ' Each name takes the row at its list position. Names must be unique across all calls,
        ' since Dictionary.Add throws on a repeat.
        For rowIndex As Integer = 0 To labelStrings.Count - 1

            Dim statString As String = labelStrings(rowIndex)
            _sessionData.Add(statString, "0")

            'create and add the labels and style them
            Dim lblKey As New Label()
            lblKey.Text = statString
            lblKey.TextAlign = ContentAlignment.MiddleRight

            Dim lblValue As New Label()
            lblValue.Text = _sessionData(statString)
            lblValue.TextAlign = ContentAlignment.MiddleCenter

            'add to the container
            _controlContainer.Add(lblKey.Text, lblValue)

            'set the column and row for the key label
            tlpStats.SetColumn(lblKey, 0)
            tlpStats.SetRow(lblKey, rowIndex)

            'set the column and row for the value label
            tlpStats.SetColumn(lblValue, 1)
            tlpStats.SetRow(lblValue, rowIndex)

            'add the controls to the table layout panel
            tlpStats.Controls.Add(lblKey)
            tlpStats.Controls.Add(lblValue)

        Next
    End Sub

    ''' <summary>
    ''' Refresh the display to show the current repective statistic values
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateDisplay() Implements IRunTabSessionStats.UpdateDisplay

        'handle cross threading call
        If Me.InvokeRequired Then
            ' Invoke blocks this thread until the UI thread has finished the refresh.
            Me.Invoke(Sub() UpdateDisplay())
            Exit Sub
        End If

        'update all of the values
        For Each ctrl As KeyValuePair(Of String, Label) In _controlContainer
            ctrl.Value.Text = _sessionData(ctrl.Key)
        Next

    End Sub

    ''' <summary>
    ''' Increase the value of a particular state
    ''' </summary>
    ''' <param name="stringID">Stat name to increase</param>
    ''' <param name="amount">Amount to increase value</param>
    ''' <remarks></remarks>
    Public Sub IncreaseValue(stringID As String, amount As String) Implements IRunTabSessionStats.IncreaseValue

        'if this is a value we monitor
        If _sessionData.ContainsKey(stringID) Then

            'increase
            _sessionData(stringID) += CInt(amount)
            'update display
            UpdateDisplay()

        End If

    End Sub

    ''' <summary>
    ''' Se the value of a particular state
    ''' </summary>
    ''' <param name="stringID">Stat name to set</param>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Sub SetValue(stringID As String, value As String) Implements IRunTabSessionStats.SetValue
        ' Adds the name if missing. A non-numeric value throws InvalidCastException, and the
        ' labels are not refreshed until UpdateDisplay is called.
        _sessionData(stringID) = CInt(value)
    End Sub
End Class
