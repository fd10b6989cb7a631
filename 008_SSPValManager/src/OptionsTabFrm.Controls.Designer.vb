Partial Class OptionsTabFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpInterfaces As System.Windows.Forms.GroupBox
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents grpESSPKey As System.Windows.Forms.GroupBox
    Friend WithEvents grpCCTKeys As System.Windows.Forms.GroupBox
    Friend WithEvents grpBezelColor As System.Windows.Forms.GroupBox
    Friend WithEvents grpCardPin As System.Windows.Forms.GroupBox
    Friend WithEvents grpOptionControls As System.Windows.Forms.GroupBox
    Friend WithEvents tlpCCTKey As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpCCTKeys As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvInterfaces As System.Windows.Forms.DataGridView
    Friend WithEvents dgvOptions As System.Windows.Forms.DataGridView
    Friend WithEvents InhibitFlipContextStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OptionHelpToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents tlpCardPin As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtCardPin As System.Windows.Forms.TextBox
    Friend WithEvents btnSetPin As System.Windows.Forms.Button
    Friend WithEvents tlpControlButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents btnApplyChanges As System.Windows.Forms.Button
    Friend WithEvents txtESSPKey0 As System.Windows.Forms.TextBox
    Friend WithEvents txtESSPKey1 As System.Windows.Forms.TextBox
    Friend WithEvents txtESSPKey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtESSPKey3 As System.Windows.Forms.TextBox
    Friend WithEvents txtESSPKey4 As System.Windows.Forms.TextBox
    Friend WithEvents txtESSPKey5 As System.Windows.Forms.TextBox
    Friend WithEvents txtESSPKey6 As System.Windows.Forms.TextBox
    Friend WithEvents lblESSPKey As System.Windows.Forms.Label
    Friend WithEvents txtDESKey0 As System.Windows.Forms.TextBox
    Friend WithEvents txtDESKey1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDESKey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDESKey3 As System.Windows.Forms.TextBox
    Friend WithEvents txtDESKey4 As System.Windows.Forms.TextBox
    Friend WithEvents txtDESKey5 As System.Windows.Forms.TextBox
    Friend WithEvents txtDESKey7 As System.Windows.Forms.TextBox
    Friend WithEvents txtDESKey6 As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultBNVKey0 As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultBNVKey1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultBNVKey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserBNVKey1 As System.Windows.Forms.TextBox
End Class
