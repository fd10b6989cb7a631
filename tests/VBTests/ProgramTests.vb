Imports System.Windows.Forms
Imports SSPValManager

' 008 SSPValManager: the main window, its tabs and the dialogs it opens.
Public Class ProgramTests

    <Fact>
    Public Sub MainWindowHostsItsTabs()
        Using main As New MainFrm
            main.Show()
            Application.DoEvents()
            Assert.Same(main, Application.OpenForms("MainFrm"))
            Dim tabs = main.Controls.OfType(Of TabControl).Single()
            ' No device attached and no internal access: the library tab alone, hosting its form.
            Assert.Equal(1, tabs.TabPages.Count)
            Assert.Equal("Library", tabs.TabPages(0).Text)
            Dim library = tabs.TabPages(0).Controls.OfType(Of LibraryParent).Single()
            Assert.False(library.TopLevel)
            Assert.True(library.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' Each dialog of the Tools and Help menus opens (its resources load) and is closed again.
    ''' </summary>
    <Fact>
    Public Sub MenuOpensEachDialog()
        Using main As New MainFrm
            main.Show()
            Application.DoEvents()
            Dim menu = main.MainMenuStrip
            Dim expected As New Dictionary(Of String, Type) From {
                {"&Configure...", GetType(ConfigureFrm)}, {"&Supported Devices...", GetType(frmSupportedDevices)},
                {"&Information...", GetType(InfoDialog)}, {"&Contact Support...", GetType(Contact_Form)}, {"&About...", GetType(NewAboutForm)}}
            For Each top As ToolStripMenuItem In menu.Items
                For Each item As ToolStripMenuItem In top.DropDownItems
                    If Not expected.ContainsKey(item.Text) Then Continue For
                    Dim opened As Form = Nothing
                    Using closer As New Timer With {.Interval = 300}
                        AddHandler closer.Tick, Sub()
                                                    opened = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot main AndAlso f.Modal)
                                                    If opened IsNot Nothing Then
                                                        closer.Stop()
                                                        opened.Close()
                                                    End If
                                                End Sub
                        closer.Start()
                        item.PerformClick()
                    End Using
                    Assert.IsType(expected(item.Text), opened)
                    expected.Remove(item.Text)
                Next
            Next
            Assert.Empty(expected)
        End Using
    End Sub

End Class
