Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Public Class RecyclerControlNV4000
    Implements IRunTabRecyclerControlNV4000
    Public Property SessionData As Dictionary(Of String, String) Implements IRunTabRecyclerControlNV4000.SessionData
        Get
            Return _sessionData
        End Get
        Set(value As Dictionary(Of String, String))
            _sessionData = value
            ' Every key already shown must exist in the new dictionary, or UpdateDisplay throws
            ' KeyNotFoundException.
            UpdateDisplay()
        End Set
    End Property
    ' This dictionary is used to hold all our label text/value pairs
    Private _sessionData As Dictionary(Of String, String)
    ' This provides an easy way to access the control you want from the table panel based on the string ID
    Private _controlContainer As Dictionary(Of String, Label)
    Private _labelLeftContainer As Dictionary(Of String, Label)
    Public Sub New()
        InitializeComponent()

        _sessionData = New Dictionary(Of String, String)
        _controlContainer = New Dictionary(Of String, Label)
        _labelLeftContainer = New Dictionary(Of String, Label)
    End Sub

    ''' <summary>
    ''' Each string that is not "_" becomes a key in all three dictionaries, so a repeated string,
    ''' or one already added by an earlier call, throws on Add.
    ''' </summary>
    Public Sub CreateLabels(ByVal labelStrings As List(Of String)) Implements IRunTabRecyclerControlNV4000.CreateLabels

        For labelindex As Integer = 0 To labelStrings.Count - 1
            ' Get the current string value
            Dim currentLabelString As String = labelStrings(labelindex)

            ' Skip placeholder entries
            If currentLabelString = "_" Then
                ' A placeholder still uses up its row, because rows follow list position, so that
                ' row stays empty.
                Continue For
            End If

            ' Add it to our session dictionary
            _sessionData.Add(currentLabelString, "NaN")

            ' Setup new label controls
            Dim sessionNewLabel As New Label
            sessionNewLabel.Text = currentLabelString

            sessionNewLabel.MinimumSize = New Size(104, 30)
            sessionNewLabel.TextAlign = ContentAlignment.MiddleRight

            ' Setup new data control
            Dim newDataLabel As New Label
            ' Shows "NaN" until SetValue or IncreaseValue supplies a count.
            newDataLabel.Text = _sessionData(currentLabelString)
            newDataLabel.MinimumSize = New Size(130, 30)
            newDataLabel.TextAlign = ContentAlignment.MiddleCenter

            ' Add to our control tracker
            _controlContainer.Add(sessionNewLabel.Text, newDataLabel)
            _labelLeftContainer.Add(sessionNewLabel.Text, sessionNewLabel)

            'Sets the column and row of a control in the TableLayoutPanel.
            Me.tplRecyclerNoteCount.SetColumn(sessionNewLabel, 0)
            ' Row equals list index, so index 5 lands in the 10-pixel row that holds the Label1
            ' divider.
            Me.tplRecyclerNoteCount.SetRow(sessionNewLabel, labelindex)

            'Sets the column and row of a control in the TableLayoutPanel.
            Me.tplRecyclerNoteCount.SetColumn(newDataLabel, 1)
            Me.tplRecyclerNoteCount.SetRow(newDataLabel, labelindex)

            'Add the control to the table
            tplRecyclerNoteCount.Controls.Add(sessionNewLabel)
            tplRecyclerNoteCount.Controls.Add(newDataLabel)
        Next labelindex

    End Sub

    ' This method loops through the control container, retrieves the session data
    ' and updates the label control with the latest data
    Public Sub UpdateDisplay() Implements IRunTabRecyclerControlNV4000.UpdateDisplay

        ' Invoke blocks the calling thread until the UI thread has run the update.
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          UpdateDisplay()
                      End Sub)
            Exit Sub
        End If

        For Each cntrl As KeyValuePair(Of String, Label) In _controlContainer

            ' Only labels created by CreateLabels are refreshed; extra session keys are never
            ' shown.
            cntrl.Value.Text = _sessionData.Item(cntrl.Key)

        Next

    End Sub

    ''' <summary>
    ''' this will increase the note text and increase the value in record
    ''' </summary>
    ''' <param name="stringID"></param>
    ''' <param name="amount"></param>
    ''' <remarks></remarks>
    Public Sub IncreaseValue(ByVal stringID As String, ByVal amount As String) Implements IRunTabRecyclerControlNV4000.IncreaseValue

        ' First, check if the string ID exists
        ' If it doesnt, then get out of here
        If _sessionData.ContainsKey(stringID) = False Then
            Exit Sub
        End If

        ' The create a sum of the current value and the amount passed in
        _sessionData(stringID) = _sessionData(stringID) + CInt(amount)

        ' Then update the display
        UpdateDisplay()

    End Sub

    ''' <summary>
    ''' The display is not refreshed here; call UpdateDisplay afterwards to show the value.
    ''' </summary>
    Public Sub SetValue(ByVal stringID As String, ByVal value As String) Implements IRunTabRecyclerControlNV4000.SetValue

        ' Set the incoming value
        _sessionData(stringID) = value

    End Sub

    Public Sub ShowLabel(ByVal stringID As String, ByVal boolValue As Boolean) Implements IRunTabRecyclerControlNV4000.ShowLabel

        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          ShowLabel(stringID, boolValue)
                      End Sub)
            Exit Sub
        End If

        ' Left labels are matched by their Text, which equals the key set in CreateLabels.
        For Each leftCntrl As KeyValuePair(Of String, Label) In _labelLeftContainer
            If leftCntrl.Value.Text = stringID Then
                leftCntrl.Value.Visible = boolValue
            End If
        Next

        For Each cntrl As KeyValuePair(Of String, Label) In _controlContainer

            If cntrl.Key = stringID Then
                cntrl.Value.Visible = boolValue
            End If

        Next

    End Sub

    Public Sub AlignControlTop() Implements IRunTabRecyclerControlNV4000.AlignControlTop

        Me.Anchor = AnchorStyles.Top

    End Sub

End Class
