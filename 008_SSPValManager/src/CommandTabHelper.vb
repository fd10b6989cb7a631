Public Class CommandTabHelper

#Region "Members"
    ''This is the actual control
    Private _commandControl As ICommandHelper
    ''track whether we've expanded the window
    Private _isExpanded As Boolean
    ''Holds the return value
    Private _dataBytes As List(Of String)
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor, accepts the control to insert into the form
    ''' </summary>
    Public Sub New(ByVal commandControl As ICommandHelper, ByVal command As DLLComs.SSPCommandData)

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Starts at None so the closing handler can tell an OK press from any other close.
        MyBase.DialogResult = Windows.Forms.DialogResult.None

        _commandControl = commandControl

        ''check requirements of control
        Dim padding As Integer = _commandControl.RequiredExpandedSize
        If padding > 0 Then
            ' Grows the dialog by half again the requested size, e.g. 100 adds 150 pixels.
            Me.Height = CInt(Me.Height + (padding * 1.5))
        End If

        Me.lblCommandValue.Text = String.Format("{0} ({1})", command.Name, command.CommandHeader)
    End Sub

    Private Sub OnFormShown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The helper must also be a Control; it is added and docked only once the form is shown.
        Me.pnlCommandPanel.Controls.Add(_commandControl)
        CType(_commandControl, Control).Dock = DockStyle.Fill
        CType(_commandControl, Control).Show()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        _dataBytes = _commandControl.GetDataBytes
        MyBase.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub OnCommandTabHelperClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Any close other than OK, such as the title-bar button, reports Cancel and leaves
        ' DataBytes Nothing.
        If MyBase.DialogResult <> Windows.Forms.DialogResult.OK Then
            MyBase.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Public ReadOnly Property DataBytes As List(Of String)
        Get
            Return _dataBytes
        End Get
    End Property
#End Region

End Class
