<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandsTabReForm
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
    Me.pnlCommandEntry = New System.Windows.Forms.Panel()
    Me.tlpCommandEntry = New System.Windows.Forms.TableLayoutPanel()
    Me.lblLength = New System.Windows.Forms.Label()
    Me.txtPacketData3 = New System.Windows.Forms.TextBox()
    Me.cmsPacketHelper = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.OneByteValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.TwoByteValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.FourByteValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.EightByteValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.CurrencyValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CountryCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ChannelInhibitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.SetOptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.BezelColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    Me.ClearParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.txtPacketData9 = New System.Windows.Forms.TextBox()
    Me.txtPacketData10 = New System.Windows.Forms.TextBox()
    Me.txtPacketData7 = New System.Windows.Forms.TextBox()
    Me.txtPacketData8 = New System.Windows.Forms.TextBox()
    Me.txtLength = New System.Windows.Forms.TextBox()
    Me.txtPacketData11 = New System.Windows.Forms.TextBox()
    Me.txtPacketData12 = New System.Windows.Forms.TextBox()
    Me.txtPacketData6 = New System.Windows.Forms.TextBox()
    Me.txtPacketData2 = New System.Windows.Forms.TextBox()
    Me.txtPacketData1 = New System.Windows.Forms.TextBox()
    Me.txtPacketData0 = New System.Windows.Forms.TextBox()
    Me.txtPacketData5 = New System.Windows.Forms.TextBox()
    Me.txtPacketData4 = New System.Windows.Forms.TextBox()
    Me.lblCommandByte = New System.Windows.Forms.Label()
    Me.lblPacketData = New System.Windows.Forms.Label()
    Me.txtCommandByte = New System.Windows.Forms.TextBox()
    Me.txtPacketData13 = New System.Windows.Forms.TextBox()
    Me.txtPacketData14 = New System.Windows.Forms.TextBox()
    Me.dgvCommandList = New System.Windows.Forms.DataGridView()
    Me.rtbLog = New System.Windows.Forms.RichTextBox()
    Me.cmsLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.SaveLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ClearLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.chkForceEncryption = New System.Windows.Forms.CheckBox()
    Me.lblConvertNote = New System.Windows.Forms.Label()
    Me.txtUserString = New System.Windows.Forms.TextBox()
    Me.btnSendCommand = New System.Windows.Forms.Button()
    Me.lbl_OptionsCommandSubs = New System.Windows.Forms.Label()
    Me.cmbFilter = New System.Windows.Forms.ComboBox()
    Me.saveFileDialog = New System.Windows.Forms.SaveFileDialog()
    Me.cmsCommandList = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.dgcolCommandName = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.dgvcolCommandHeader = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.tlpMain.SuspendLayout()
    Me.pnlCommandEntry.SuspendLayout()
    Me.tlpCommandEntry.SuspendLayout()
    Me.cmsPacketHelper.SuspendLayout()
    CType(Me.dgvCommandList, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.cmsLog.SuspendLayout()
    Me.cmsCommandList.SuspendLayout()
    Me.SuspendLayout()
    '
    'tlpMain
    '
    Me.tlpMain.ColumnCount = 6
    Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.992474!))
    Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.02799!))
    Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.075462!))
    Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 21.15064!))
    Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.75343!))
    Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
    Me.tlpMain.Controls.Add(Me.pnlCommandEntry, 3, 1)
    Me.tlpMain.Controls.Add(Me.dgvCommandList, 1, 4)
    Me.tlpMain.Controls.Add(Me.rtbLog, 3, 7)
    Me.tlpMain.Controls.Add(Me.chkForceEncryption, 3, 8)
    Me.tlpMain.Controls.Add(Me.lblConvertNote, 3, 6)
    Me.tlpMain.Controls.Add(Me.txtUserString, 3, 5)
    Me.tlpMain.Controls.Add(Me.btnSendCommand, 1, 8)
    Me.tlpMain.Controls.Add(Me.lbl_OptionsCommandSubs, 1, 2)
    Me.tlpMain.Controls.Add(Me.cmbFilter, 1, 3)
    Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tlpMain.Location = New System.Drawing.Point(0, 0)
    Me.tlpMain.Name = "tlpMain"
    Me.tlpMain.RowCount = 10
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.433156!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.433156!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 2.866312!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.836902!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.598937!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.8543!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.573457!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 63.59629!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.807491!))
    Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
    Me.tlpMain.Size = New System.Drawing.Size(742, 567)
    Me.tlpMain.TabIndex = 0
    '
    'pnlCommandEntry
    '
    Me.tlpMain.SetColumnSpan(Me.pnlCommandEntry, 2)
    Me.pnlCommandEntry.Controls.Add(Me.tlpCommandEntry)
    Me.pnlCommandEntry.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlCommandEntry.Location = New System.Drawing.Point(265, 11)
    Me.pnlCommandEntry.Name = "pnlCommandEntry"
    Me.tlpMain.SetRowSpan(Me.pnlCommandEntry, 4)
    Me.pnlCommandEntry.Size = New System.Drawing.Size(386, 93)
    Me.pnlCommandEntry.TabIndex = 7
    '
    'tlpCommandEntry
    '
    Me.tlpCommandEntry.ColumnCount = 15
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
    Me.tlpCommandEntry.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.tlpCommandEntry.Controls.Add(Me.lblLength, 6, 0)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData3, 3, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData9, 9, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData10, 10, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData7, 7, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData8, 8, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtLength, 6, 1)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData11, 11, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData12, 12, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData6, 6, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData2, 2, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData1, 1, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData0, 0, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData5, 5, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData4, 4, 3)
    Me.tlpCommandEntry.Controls.Add(Me.lblCommandByte, 0, 0)
    Me.tlpCommandEntry.Controls.Add(Me.lblPacketData, 0, 2)
    Me.tlpCommandEntry.Controls.Add(Me.txtCommandByte, 0, 1)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData13, 13, 3)
    Me.tlpCommandEntry.Controls.Add(Me.txtPacketData14, 14, 3)
    Me.tlpCommandEntry.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tlpCommandEntry.Location = New System.Drawing.Point(0, 0)
    Me.tlpCommandEntry.Name = "tlpCommandEntry"
    Me.tlpCommandEntry.RowCount = 4
    Me.tlpCommandEntry.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
    Me.tlpCommandEntry.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
    Me.tlpCommandEntry.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
    Me.tlpCommandEntry.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
    Me.tlpCommandEntry.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.tlpCommandEntry.Size = New System.Drawing.Size(386, 93)
    Me.tlpCommandEntry.TabIndex = 1
    '
    'lblLength
    '
    Me.lblLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblLength.AutoSize = True
    Me.tlpCommandEntry.SetColumnSpan(Me.lblLength, 4)
    Me.lblLength.Location = New System.Drawing.Point(153, 5)
    Me.lblLength.Name = "lblLength"
    Me.lblLength.Size = New System.Drawing.Size(92, 13)
    Me.lblLength.TabIndex = 18
    Me.lblLength.Text = "Length (Decimal)"
    Me.lblLength.Visible = False
    '
    'txtPacketData3
    '
    Me.txtPacketData3.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData3.Location = New System.Drawing.Point(78, 66)
    Me.txtPacketData3.MaxLength = 2
    Me.txtPacketData3.Name = "txtPacketData3"
    Me.txtPacketData3.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData3.TabIndex = 6
    Me.txtPacketData3.Tag = "4"
    '
    'cmsPacketHelper
    '
    Me.cmsPacketHelper.ImageScalingSize = New System.Drawing.Size(20, 20)
    Me.cmsPacketHelper.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OneByteValueToolStripMenuItem, Me.TwoByteValueToolStripMenuItem, Me.FourByteValueToolStripMenuItem, Me.EightByteValueToolStripMenuItem, Me.ToolStripSeparator1, Me.CurrencyValueToolStripMenuItem, Me.CountryCodeToolStripMenuItem, Me.ChannelInhibitToolStripMenuItem, Me.ToolStripSeparator2, Me.SetOptionToolStripMenuItem, Me.BezelColourToolStripMenuItem, Me.ToolStripSeparator3, Me.ClearParametersToolStripMenuItem})
    Me.cmsPacketHelper.Name = "cmsPacketHelper"
    Me.cmsPacketHelper.Size = New System.Drawing.Size(180, 242)
    '
    'OneByteValueToolStripMenuItem
    '
    Me.OneByteValueToolStripMenuItem.Name = "OneByteValueToolStripMenuItem"
    Me.OneByteValueToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.OneByteValueToolStripMenuItem.Text = "1-Byte Value"
    '
    'TwoByteValueToolStripMenuItem
    '
    Me.TwoByteValueToolStripMenuItem.Name = "TwoByteValueToolStripMenuItem"
    Me.TwoByteValueToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.TwoByteValueToolStripMenuItem.Text = "2-Byte Value"
    '
    'FourByteValueToolStripMenuItem
    '
    Me.FourByteValueToolStripMenuItem.Name = "FourByteValueToolStripMenuItem"
    Me.FourByteValueToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.FourByteValueToolStripMenuItem.Text = "4-Byte Value"
    '
    'EightByteValueToolStripMenuItem
    '
    Me.EightByteValueToolStripMenuItem.Name = "EightByteValueToolStripMenuItem"
    Me.EightByteValueToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.EightByteValueToolStripMenuItem.Text = "8-Byte Value"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(176, 6)
    '
    'CurrencyValueToolStripMenuItem
    '
    Me.CurrencyValueToolStripMenuItem.Name = "CurrencyValueToolStripMenuItem"
    Me.CurrencyValueToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.CurrencyValueToolStripMenuItem.Text = "Currency Value"
    '
    'CountryCodeToolStripMenuItem
    '
    Me.CountryCodeToolStripMenuItem.Name = "CountryCodeToolStripMenuItem"
    Me.CountryCodeToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.CountryCodeToolStripMenuItem.Text = "Country Code"
    '
    'ChannelInhibitToolStripMenuItem
    '
    Me.ChannelInhibitToolStripMenuItem.Name = "ChannelInhibitToolStripMenuItem"
    Me.ChannelInhibitToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.ChannelInhibitToolStripMenuItem.Text = "Set Channel Inhibits"
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    Me.ToolStripSeparator2.Size = New System.Drawing.Size(176, 6)
    '
    'SetOptionToolStripMenuItem
    '
    Me.SetOptionToolStripMenuItem.Name = "SetOptionToolStripMenuItem"
    Me.SetOptionToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.SetOptionToolStripMenuItem.Text = "Set Option"
    '
    'BezelColourToolStripMenuItem
    '
    Me.BezelColourToolStripMenuItem.Name = "BezelColourToolStripMenuItem"
    Me.BezelColourToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.BezelColourToolStripMenuItem.Text = "NV200 Bezel Colour"
    '
    'ToolStripSeparator3
    '
    Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
    Me.ToolStripSeparator3.Size = New System.Drawing.Size(176, 6)
    '
    'ClearParametersToolStripMenuItem
    '
    Me.ClearParametersToolStripMenuItem.Name = "ClearParametersToolStripMenuItem"
    Me.ClearParametersToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.ClearParametersToolStripMenuItem.Text = "Clear Parameters"
    '
    'txtPacketData9
    '
    Me.txtPacketData9.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData9.Location = New System.Drawing.Point(228, 66)
    Me.txtPacketData9.MaxLength = 2
    Me.txtPacketData9.Name = "txtPacketData9"
    Me.txtPacketData9.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData9.TabIndex = 12
    Me.txtPacketData9.Tag = "10"
    '
    'txtPacketData10
    '
    Me.txtPacketData10.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData10.Location = New System.Drawing.Point(253, 66)
    Me.txtPacketData10.MaxLength = 2
    Me.txtPacketData10.Name = "txtPacketData10"
    Me.txtPacketData10.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData10.TabIndex = 13
    Me.txtPacketData10.Tag = "11"
    '
    'txtPacketData7
    '
    Me.txtPacketData7.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData7.Location = New System.Drawing.Point(178, 66)
    Me.txtPacketData7.MaxLength = 2
    Me.txtPacketData7.Name = "txtPacketData7"
    Me.txtPacketData7.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData7.TabIndex = 10
    Me.txtPacketData7.Tag = "8"
    '
    'txtPacketData8
    '
    Me.txtPacketData8.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData8.Location = New System.Drawing.Point(203, 66)
    Me.txtPacketData8.MaxLength = 2
    Me.txtPacketData8.Name = "txtPacketData8"
    Me.txtPacketData8.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData8.TabIndex = 11
    Me.txtPacketData8.Tag = "9"
    '
    'txtLength
    '
    Me.tlpCommandEntry.SetColumnSpan(Me.txtLength, 2)
    Me.txtLength.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtLength.Location = New System.Drawing.Point(153, 21)
    Me.txtLength.MaxLength = 3
    Me.txtLength.Name = "txtLength"
    Me.txtLength.Size = New System.Drawing.Size(38, 22)
    Me.txtLength.TabIndex = 2
    Me.txtLength.Tag = "15"
    Me.txtLength.Text = "0"
    Me.txtLength.Visible = False
    '
    'txtPacketData11
    '
    Me.txtPacketData11.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData11.Location = New System.Drawing.Point(278, 66)
    Me.txtPacketData11.MaxLength = 2
    Me.txtPacketData11.Name = "txtPacketData11"
    Me.txtPacketData11.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData11.TabIndex = 14
    Me.txtPacketData11.Tag = "12"
    '
    'txtPacketData12
    '
    Me.txtPacketData12.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData12.Location = New System.Drawing.Point(303, 66)
    Me.txtPacketData12.MaxLength = 2
    Me.txtPacketData12.Name = "txtPacketData12"
    Me.txtPacketData12.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData12.TabIndex = 15
    Me.txtPacketData12.Tag = "13"
    '
    'txtPacketData6
    '
    Me.txtPacketData6.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData6.Location = New System.Drawing.Point(153, 66)
    Me.txtPacketData6.MaxLength = 2
    Me.txtPacketData6.Name = "txtPacketData6"
    Me.txtPacketData6.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData6.TabIndex = 9
    Me.txtPacketData6.Tag = "7"
    '
    'txtPacketData2
    '
    Me.txtPacketData2.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData2.Location = New System.Drawing.Point(53, 66)
    Me.txtPacketData2.MaxLength = 2
    Me.txtPacketData2.Name = "txtPacketData2"
    Me.txtPacketData2.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData2.TabIndex = 5
    Me.txtPacketData2.Tag = "3"
    '
    'txtPacketData1
    '
    Me.txtPacketData1.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData1.Location = New System.Drawing.Point(28, 66)
    Me.txtPacketData1.MaxLength = 2
    Me.txtPacketData1.Name = "txtPacketData1"
    Me.txtPacketData1.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData1.TabIndex = 4
    Me.txtPacketData1.Tag = "2"
    '
    'txtPacketData0
    '
    Me.txtPacketData0.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData0.Location = New System.Drawing.Point(3, 66)
    Me.txtPacketData0.MaxLength = 2
    Me.txtPacketData0.Name = "txtPacketData0"
    Me.txtPacketData0.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData0.TabIndex = 3
    Me.txtPacketData0.Tag = "1"
    '
    'txtPacketData5
    '
    Me.txtPacketData5.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData5.Location = New System.Drawing.Point(128, 66)
    Me.txtPacketData5.MaxLength = 2
    Me.txtPacketData5.Name = "txtPacketData5"
    Me.txtPacketData5.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData5.TabIndex = 8
    Me.txtPacketData5.Tag = "6"
    '
    'txtPacketData4
    '
    Me.txtPacketData4.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData4.Location = New System.Drawing.Point(103, 66)
    Me.txtPacketData4.MaxLength = 2
    Me.txtPacketData4.Name = "txtPacketData4"
    Me.txtPacketData4.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData4.TabIndex = 7
    Me.txtPacketData4.Tag = "5"
    '
    'lblCommandByte
    '
    Me.lblCommandByte.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblCommandByte.AutoSize = True
    Me.tlpCommandEntry.SetColumnSpan(Me.lblCommandByte, 5)
    Me.lblCommandByte.Location = New System.Drawing.Point(3, 5)
    Me.lblCommandByte.Name = "lblCommandByte"
    Me.lblCommandByte.Size = New System.Drawing.Size(87, 13)
    Me.lblCommandByte.TabIndex = 0
    Me.lblCommandByte.Text = "Command (Hex)"
    '
    'lblPacketData
    '
    Me.lblPacketData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblPacketData.AutoSize = True
    Me.tlpCommandEntry.SetColumnSpan(Me.lblPacketData, 5)
    Me.lblPacketData.Location = New System.Drawing.Point(3, 50)
    Me.lblPacketData.Name = "lblPacketData"
    Me.lblPacketData.Size = New System.Drawing.Size(95, 13)
    Me.lblPacketData.TabIndex = 1
    Me.lblPacketData.Text = "Packet Data (Hex)"
    '
    'txtCommandByte
    '
    Me.txtCommandByte.Location = New System.Drawing.Point(3, 21)
    Me.txtCommandByte.MaxLength = 2
    Me.txtCommandByte.Name = "txtCommandByte"
    Me.txtCommandByte.Size = New System.Drawing.Size(19, 22)
    Me.txtCommandByte.TabIndex = 1
    Me.txtCommandByte.Tag = "X"
    '
    'txtPacketData13
    '
    Me.txtPacketData13.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData13.Location = New System.Drawing.Point(328, 66)
    Me.txtPacketData13.MaxLength = 2
    Me.txtPacketData13.Name = "txtPacketData13"
    Me.txtPacketData13.Size = New System.Drawing.Size(19, 22)
    Me.txtPacketData13.TabIndex = 16
    Me.txtPacketData13.Tag = "14"
    '
    'txtPacketData14
    '
    Me.txtPacketData14.ContextMenuStrip = Me.cmsPacketHelper
    Me.txtPacketData14.Location = New System.Drawing.Point(353, 66)
    Me.txtPacketData14.MaxLength = 2
    Me.txtPacketData14.Name = "txtPacketData14"
    Me.txtPacketData14.Size = New System.Drawing.Size(20, 22)
    Me.txtPacketData14.TabIndex = 17
    Me.txtPacketData14.Tag = "15"
    '
    'dgvCommandList
    '
    Me.dgvCommandList.AllowUserToAddRows = False
    Me.dgvCommandList.AllowUserToDeleteRows = False
    Me.dgvCommandList.AllowUserToResizeColumns = False
    Me.dgvCommandList.AllowUserToResizeRows = False
    Me.dgvCommandList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgvCommandList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgcolCommandName, Me.dgvcolCommandHeader})
    Me.dgvCommandList.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCommandList.GridColor = System.Drawing.SystemColors.ControlLight
    Me.dgvCommandList.Location = New System.Drawing.Point(22, 62)
    Me.dgvCommandList.MultiSelect = False
    Me.dgvCommandList.Name = "dgvCommandList"
    Me.dgvCommandList.RowHeadersVisible = False
    Me.tlpMain.SetRowSpan(Me.dgvCommandList, 4)
    Me.dgvCommandList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.dgvCommandList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgvCommandList.Size = New System.Drawing.Size(230, 455)
    Me.dgvCommandList.TabIndex = 20
    Me.dgvCommandList.VirtualMode = True
    '
    'rtbLog
    '
    Me.tlpMain.SetColumnSpan(Me.rtbLog, 2)
    Me.rtbLog.ContextMenuStrip = Me.cmsLog
    Me.rtbLog.Dock = System.Windows.Forms.DockStyle.Fill
    Me.rtbLog.Location = New System.Drawing.Point(265, 168)
    Me.rtbLog.Name = "rtbLog"
    Me.rtbLog.Size = New System.Drawing.Size(386, 349)
    Me.rtbLog.TabIndex = 21
    Me.rtbLog.Text = ""
    '
    'cmsLog
    '
    Me.cmsLog.ImageScalingSize = New System.Drawing.Size(20, 20)
    Me.cmsLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveLogToolStripMenuItem, Me.ClearLogToolStripMenuItem})
    Me.cmsLog.Name = "cmsLog"
    Me.cmsLog.Size = New System.Drawing.Size(131, 48)
    '
    'SaveLogToolStripMenuItem
    '
    Me.SaveLogToolStripMenuItem.Name = "SaveLogToolStripMenuItem"
    Me.SaveLogToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
    Me.SaveLogToolStripMenuItem.Text = "Save Log..."
    '
    'ClearLogToolStripMenuItem
    '
    Me.ClearLogToolStripMenuItem.Name = "ClearLogToolStripMenuItem"
    Me.ClearLogToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
    Me.ClearLogToolStripMenuItem.Text = "Clear Log"
    '
    'chkForceEncryption
    '
    Me.chkForceEncryption.AutoSize = True
    Me.chkForceEncryption.Dock = System.Windows.Forms.DockStyle.Fill
    Me.chkForceEncryption.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkForceEncryption.Location = New System.Drawing.Point(265, 523)
    Me.chkForceEncryption.Name = "chkForceEncryption"
    Me.chkForceEncryption.Size = New System.Drawing.Size(132, 32)
    Me.chkForceEncryption.TabIndex = 19
    Me.chkForceEncryption.Text = "Send Data Packets Via Encryption"
    Me.chkForceEncryption.UseVisualStyleBackColor = True
    '
    'lblConvertNote
    '
    Me.lblConvertNote.AutoSize = True
    Me.tlpMain.SetColumnSpan(Me.lblConvertNote, 2)
    Me.lblConvertNote.Location = New System.Drawing.Point(265, 134)
    Me.lblConvertNote.Name = "lblConvertNote"
    Me.lblConvertNote.Size = New System.Drawing.Size(360, 26)
    Me.lblConvertNote.TabIndex = 9
    Me.lblConvertNote.Text = "Note: Right click an empty text box to expand a menu for converting non-hex value" & _
        "s into hex values."
    '
    'txtUserString
    '
    Me.tlpMain.SetColumnSpan(Me.txtUserString, 2)
    Me.txtUserString.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtUserString.Location = New System.Drawing.Point(265, 110)
    Me.txtUserString.MaxLength = 50
    Me.txtUserString.Name = "txtUserString"
    Me.txtUserString.Size = New System.Drawing.Size(340, 22)
    Me.txtUserString.TabIndex = 22
    Me.txtUserString.Text = "Insert Barcode/QR Value ..."
    Me.txtUserString.Visible = False
    '
    'btnSendCommand
    '
    Me.btnSendCommand.Dock = System.Windows.Forms.DockStyle.Fill
    Me.btnSendCommand.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnSendCommand.Location = New System.Drawing.Point(22, 523)
    Me.btnSendCommand.Name = "btnSendCommand"
    Me.btnSendCommand.Size = New System.Drawing.Size(230, 32)
    Me.btnSendCommand.TabIndex = 18
    Me.btnSendCommand.Text = "Send Command"
    Me.btnSendCommand.UseVisualStyleBackColor = True
    '
    'lbl_OptionsCommandSubs
    '
    Me.lbl_OptionsCommandSubs.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.lbl_OptionsCommandSubs.AutoSize = True
    Me.lbl_OptionsCommandSubs.Location = New System.Drawing.Point(22, 17)
    Me.lbl_OptionsCommandSubs.Name = "lbl_OptionsCommandSubs"
    Me.lbl_OptionsCommandSubs.Size = New System.Drawing.Size(76, 13)
    Me.lbl_OptionsCommandSubs.TabIndex = 24
    Me.lbl_OptionsCommandSubs.Text = "Filter By Type:"
    Me.lbl_OptionsCommandSubs.Visible = False
    '
    'cmbFilter
    '
    Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbFilter.FormattingEnabled = True
    Me.cmbFilter.Location = New System.Drawing.Point(22, 35)
    Me.cmbFilter.MaxDropDownItems = 12
    Me.cmbFilter.Name = "cmbFilter"
    Me.cmbFilter.Size = New System.Drawing.Size(202, 21)
    Me.cmbFilter.TabIndex = 0
    '
    'saveFileDialog
    '
    Me.saveFileDialog.DefaultExt = "txt"
    Me.saveFileDialog.Filter = "Text Files|*.txt"
    '
    'cmsCommandList
    '
    Me.cmsCommandList.ImageScalingSize = New System.Drawing.Size(20, 20)
    Me.cmsCommandList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshToolStripMenuItem})
    Me.cmsCommandList.Name = "cmsCommandList"
    Me.cmsCommandList.Size = New System.Drawing.Size(114, 26)
    '
    'RefreshToolStripMenuItem
    '
    Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
    Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
    Me.RefreshToolStripMenuItem.Text = "Refresh"
    '
    'DataGridViewTextBoxColumn1
    '
    Me.DataGridViewTextBoxColumn1.DataPropertyName = "Name"
    Me.DataGridViewTextBoxColumn1.HeaderText = "Command"
    Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
    Me.DataGridViewTextBoxColumn1.ReadOnly = True
    Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    Me.DataGridViewTextBoxColumn1.Width = 170
    '
    'DataGridViewTextBoxColumn2
    '
    Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.DataGridViewTextBoxColumn2.DataPropertyName = "CommandHeader"
    Me.DataGridViewTextBoxColumn2.HeaderText = "Header"
    Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
    Me.DataGridViewTextBoxColumn2.ReadOnly = True
    Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'dgcolCommandName
    '
    Me.dgcolCommandName.DataPropertyName = "Name"
    Me.dgcolCommandName.HeaderText = "Command"
    Me.dgcolCommandName.Name = "dgcolCommandName"
    Me.dgcolCommandName.ReadOnly = True
    Me.dgcolCommandName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgcolCommandName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    Me.dgcolCommandName.Width = 170
    '
    'dgvcolCommandHeader
    '
    Me.dgvcolCommandHeader.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.dgvcolCommandHeader.DataPropertyName = "CommandHeader"
    Me.dgvcolCommandHeader.HeaderText = "Header"
    Me.dgvcolCommandHeader.Name = "dgvcolCommandHeader"
    Me.dgvcolCommandHeader.ReadOnly = True
    Me.dgvcolCommandHeader.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvcolCommandHeader.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'CommandsTabReForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(742, 567)
    Me.Controls.Add(Me.tlpMain)
    Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.Name = "CommandsTabReForm"
    Me.Text = "CommandsTabReForm"
    Me.tlpMain.ResumeLayout(False)
    Me.tlpMain.PerformLayout()
    Me.pnlCommandEntry.ResumeLayout(False)
    Me.tlpCommandEntry.ResumeLayout(False)
    Me.tlpCommandEntry.PerformLayout()
    Me.cmsPacketHelper.ResumeLayout(False)
    CType(Me.dgvCommandList, System.ComponentModel.ISupportInitialize).EndInit()
    Me.cmsLog.ResumeLayout(False)
    Me.cmsCommandList.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents chkForceEncryption As System.Windows.Forms.CheckBox
  Friend WithEvents cmbFilter As System.Windows.Forms.ComboBox
  Friend WithEvents rtbLog As System.Windows.Forms.RichTextBox
  Friend WithEvents cmsPacketHelper As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents cmsLog As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents OneByteValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents TwoByteValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents FourByteValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents CountryCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SaveLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents EightByteValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ChannelInhibitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents SetOptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents BezelColourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents dgvCommandList As System.Windows.Forms.DataGridView
  Friend WithEvents saveFileDialog As System.Windows.Forms.SaveFileDialog
  Friend WithEvents CurrencyValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ClearParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ClearLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents lblConvertNote As System.Windows.Forms.Label
  Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents cmsCommandList As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents btnSendCommand As System.Windows.Forms.Button
  Friend WithEvents txtUserString As System.Windows.Forms.TextBox
  Friend WithEvents lbl_OptionsCommandSubs As System.Windows.Forms.Label
  Friend WithEvents pnlCommandEntry As System.Windows.Forms.Panel
  Friend WithEvents tlpCommandEntry As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents lblLength As System.Windows.Forms.Label
  Friend WithEvents txtPacketData3 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData9 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData10 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData7 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData8 As System.Windows.Forms.TextBox
  Friend WithEvents txtLength As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData11 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData12 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData6 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData2 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData1 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData0 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData5 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData4 As System.Windows.Forms.TextBox
  Friend WithEvents lblCommandByte As System.Windows.Forms.Label
  Friend WithEvents lblPacketData As System.Windows.Forms.Label
  Friend WithEvents txtCommandByte As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData13 As System.Windows.Forms.TextBox
  Friend WithEvents txtPacketData14 As System.Windows.Forms.TextBox
  Friend WithEvents dgcolCommandName As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents dgvcolCommandHeader As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
