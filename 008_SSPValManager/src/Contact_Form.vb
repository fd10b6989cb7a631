''' <summary>
''' Shows a terms panel until the user accepts, then hosts one shared Contact_DeviceDetails control
''' that fills Panel_UserControls. The Load handler and btn_Next run the same sequence: call Main,
''' dock, add to the panel, show. A saved dontShowTermsAgain of 1 skips the terms panel on later
''' loads.
''' </summary>
Public Class Contact_Form
    Public Shared Device_Frm As New Contact_DeviceDetails
    Public Sub Contact_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The field is Shared, so it outlives any one form; closing a form disposes the controls
        ' it hosts, so a fresh instance is made.
        If Device_Frm.IsDisposed Then
            Device_Frm = New Contact_DeviceDetails
        End If
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        ' A stored value other than 0 or 1 shows neither the terms panel nor the device control.
        If My.Settings.dontShowTermsAgain = 0 Then
            Panel_TERMS.Visible = True
        End If
        If My.Settings.dontShowTermsAgain = 1 Then
            Device_Frm.Main()
            Device_Frm.Dock = DockStyle.Fill
            Panel_UserControls.Controls.Add(Device_Frm)
            Device_Frm.Show()
        End If

    End Sub

    Private Sub CheckBox_Accept_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Accept.CheckedChanged
        ' The Accept and Decline boxes set each other. Checking Accept unchecks Decline, whose
        ' handler then sets Accept to True again, which is no change and raises no further event.
        If CheckBox_Accept.Checked = True Then
            btn_Next.Enabled = True
            CheckBox_Decline.Checked = False
        End If
        If CheckBox_Accept.Checked = False Then
            btn_Next.Enabled = False
            CheckBox_Decline.Checked = True
        End If
    End Sub

    Private Sub CheckBox_Decline_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Decline.CheckedChanged
        If CheckBox_Decline.Checked = True Then
            btn_Next.Enabled = False
            CheckBox_Accept.Checked = False
        End If
        If CheckBox_Decline.Checked = False Then
            btn_Next.Enabled = True
            CheckBox_Accept.Checked = True
        End If
    End Sub

    Private Sub btn_Next_Click(sender As Object, e As EventArgs) Handles btn_Next.Click

        ' The setting is saved only when skip is ticked.
        If CheckBox_skip.Checked = True Then
            My.Settings.dontShowTermsAgain = 1
            My.Settings.Save()
        End If

        Panel_TERMS.Visible = False
        Device_Frm.Main()
        Device_Frm.Dock = DockStyle.Fill
        Panel_UserControls.Controls.Add(Device_Frm)
        Device_Frm.Show()

    End Sub
End Class
