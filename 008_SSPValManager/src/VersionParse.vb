Imports System.Text.RegularExpressions

Public Class VersionParse

    ''' <summary>
    ''' Needs four dot-separated groups, and only the first must contain digits.
    ''' </summary>
    Private Const versionPattern As String = "(\d+)\.(\d*)\.(\d*)\.(\d*)"

    ''' <summary>
    ''' Read once, when the class is first used.
    ''' </summary>
    Private Shared fileVersion As String = Application.ProductVersion
    Public Shared LastestYEAR As String = Now.Year.ToString

    Public Shared Function GetShortFileVersion() As String
        Dim version As String = ""

        Dim m As Match = Regex.Match(fileVersion, versionPattern)

        If m.Success Then
            If IsEndUserRelease() Then
                version += m.Groups(1).Value + "." + m.Groups(2).Value
            Else
                version += m.Groups(1).Value + "." + m.Groups(2).Value + " (rev " + m.Groups(4).Value + ")"
            End If
        End If

        Return version
    End Function

    ''' <summary>
    ''' Asks the update location at My.Settings.downloadLinkLocation (a folder URL) for the latest
    ''' version, in its "version.txt". When that is newer than this program, offers to download the
    ''' file whose URL its "link.txt" holds into My Documents, showing the progress, and returns
    ''' True; False when no newer version was found.
    ''' </summary>
    Public Shared Function Check4IntUpdate(ByVal owner As Form) As Boolean
        If String.IsNullOrEmpty(My.Settings.downloadLinkLocation) Then Return False
        Dim location As String = My.Settings.downloadLinkLocation.TrimEnd("/"c) & "/"
        Dim updater As New PrileLia With {.CurrentVersion = fileVersion}
        updater.CheckForUpdates(location & "version.txt")
        If Not updater.IsUpdateAvailable Then Return False

        If MessageBox.Show(owner, String.Format("Version {0} is available. Download it now?", updater.ServerVersion), "Validator Manager Update", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            Dim progress As New DownloadProgress(updater.GetUpdateFileName(location & "link.txt")) With {.Dock = DockStyle.Fill}
            Dim host As New Form With {.Text = "Validator Manager Update", .ClientSize = progress.Size, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent}
            host.Controls.Add(progress)
            AddHandler updater.DownloadProgressChanged, Sub(sender, e) progress.UpdateDownloadProgress(CInt(e.BytesReceived), CInt(e.TotalBytesToReceive), e.ProgressPercentage)
            AddHandler progress.ButtonPressed, Sub(sender, e) host.Close()
            ' The download starts once the dialog shows, so its end can't come before the dialog.
            AddHandler host.Shown, Sub() updater.DoDownload(location & "link.txt", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
            host.ShowDialog(owner)
        End If
        Return True
    End Function

End Class
