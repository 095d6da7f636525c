<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Mainfrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Mainfrm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllowControlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlwayOnTopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunForeverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetHeartbeatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetOperationalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoteEnableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.CapsuleSpeed = New System.Windows.Forms.Label()
        Me.HeadSpeed = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChamberNeckPower = New System.Windows.Forms.Label()
        Me.ChamberPressure = New System.Windows.Forms.Label()
        Me.lblStage1Temp = New System.Windows.Forms.Label()
        Me.lblStage2temp = New System.Windows.Forms.Label()
        Me.SwitchPower = New System.Windows.Forms.Label()
        Me.SwitchTemp = New System.Windows.Forms.Label()
        Me.ChamberBlockPower = New System.Windows.Forms.Label()
        Me.ChamberBackUpTemp = New System.Windows.Forms.Label()
        Me.ChamberBlockTemp = New System.Windows.Forms.Label()
        Me.MagnetTemp = New System.Windows.Forms.Label()
        Me.CryopumpControlActivate = New System.Windows.Forms.LinkLabel()
        Me.CryopumpW = New System.Windows.Forms.Label()
        Me.CryopumpV = New System.Windows.Forms.Label()
        Me.img_Compressor = New System.Windows.Forms.PictureBox()
        Me.img_HiVac = New System.Windows.Forms.PictureBox()
        Me.contextMenuHighVacValve = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.img_Case = New System.Windows.Forms.PictureBox()
        Me.img_HeVent = New System.Windows.Forms.PictureBox()
        Me.img_Flush = New System.Windows.Forms.PictureBox()
        Me.CircPump = New System.Windows.Forms.PictureBox()
        Me.CANBackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.DisplayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.img_Compressor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_HiVac, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuHighVacValve.SuspendLayout()
        CType(Me.img_Case, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_HeVent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_Flush, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CircPump, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ControlsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(683, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.PrintToolStripMenuItem.Text = "Print..."
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ControlsToolStripMenuItem
        '
        Me.ControlsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllowControlToolStripMenuItem, Me.AlwayOnTopToolStripMenuItem, Me.AdvancedToolStripMenuItem})
        Me.ControlsToolStripMenuItem.Name = "ControlsToolStripMenuItem"
        Me.ControlsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ControlsToolStripMenuItem.Text = "Controls"
        '
        'AllowControlToolStripMenuItem
        '
        Me.AllowControlToolStripMenuItem.Name = "AllowControlToolStripMenuItem"
        Me.AllowControlToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.AllowControlToolStripMenuItem.Text = "Allow Controls"
        '
        'AlwayOnTopToolStripMenuItem
        '
        Me.AlwayOnTopToolStripMenuItem.CheckOnClick = True
        Me.AlwayOnTopToolStripMenuItem.Name = "AlwayOnTopToolStripMenuItem"
        Me.AlwayOnTopToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.AlwayOnTopToolStripMenuItem.Text = "Alway On Top"
        '
        'AdvancedToolStripMenuItem
        '
        Me.AdvancedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RunForeverToolStripMenuItem, Me.SetHeartbeatToolStripMenuItem, Me.SetOperationalToolStripMenuItem, Me.RemoteEnableToolStripMenuItem})
        Me.AdvancedToolStripMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.AdvancedToolStripMenuItem.Text = "Advanced"
        '
        'RunForeverToolStripMenuItem
        '
        Me.RunForeverToolStripMenuItem.Name = "RunForeverToolStripMenuItem"
        Me.RunForeverToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.RunForeverToolStripMenuItem.Text = "Cryostat Controller - Run Foreve"
        '
        'SetHeartbeatToolStripMenuItem
        '
        Me.SetHeartbeatToolStripMenuItem.Name = "SetHeartbeatToolStripMenuItem"
        Me.SetHeartbeatToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.SetHeartbeatToolStripMenuItem.Text = "Cryostat Controller - Set Hartbeat"
        '
        'SetOperationalToolStripMenuItem
        '
        Me.SetOperationalToolStripMenuItem.Name = "SetOperationalToolStripMenuItem"
        Me.SetOperationalToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.SetOperationalToolStripMenuItem.Text = "Cryostat Controller - Set Operational"
        '
        'RemoteEnableToolStripMenuItem
        '
        Me.RemoteEnableToolStripMenuItem.Name = "RemoteEnableToolStripMenuItem"
        Me.RemoteEnableToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.RemoteEnableToolStripMenuItem.Text = "Compressor Controller - Remote Enable"
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Controls.Add(Me.lblStatus)
        Me.Panel1.Controls.Add(Me.CapsuleSpeed)
        Me.Panel1.Controls.Add(Me.HeadSpeed)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ChamberNeckPower)
        Me.Panel1.Controls.Add(Me.ChamberPressure)
        Me.Panel1.Controls.Add(Me.lblStage1Temp)
        Me.Panel1.Controls.Add(Me.lblStage2temp)
        Me.Panel1.Controls.Add(Me.SwitchPower)
        Me.Panel1.Controls.Add(Me.SwitchTemp)
        Me.Panel1.Controls.Add(Me.ChamberBlockPower)
        Me.Panel1.Controls.Add(Me.ChamberBackUpTemp)
        Me.Panel1.Controls.Add(Me.ChamberBlockTemp)
        Me.Panel1.Controls.Add(Me.MagnetTemp)
        Me.Panel1.Controls.Add(Me.CryopumpControlActivate)
        Me.Panel1.Controls.Add(Me.CryopumpW)
        Me.Panel1.Controls.Add(Me.CryopumpV)
        Me.Panel1.Controls.Add(Me.img_Compressor)
        Me.Panel1.Controls.Add(Me.img_HiVac)
        Me.Panel1.Controls.Add(Me.img_Case)
        Me.Panel1.Controls.Add(Me.img_HeVent)
        Me.Panel1.Controls.Add(Me.img_Flush)
        Me.Panel1.Controls.Add(Me.CircPump)
        Me.Panel1.Location = New System.Drawing.Point(1, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(682, 606)
        Me.Panel1.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(400, 6)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 24
        '
        'CapsuleSpeed
        '
        Me.CapsuleSpeed.AutoSize = True
        Me.CapsuleSpeed.BackColor = System.Drawing.Color.Transparent
        Me.CapsuleSpeed.Location = New System.Drawing.Point(588, 503)
        Me.CapsuleSpeed.Name = "CapsuleSpeed"
        Me.CapsuleSpeed.Size = New System.Drawing.Size(50, 13)
        Me.CapsuleSpeed.TabIndex = 23
        Me.CapsuleSpeed.Text = "00.00 Hz"
        '
        'HeadSpeed
        '
        Me.HeadSpeed.AutoSize = True
        Me.HeadSpeed.BackColor = System.Drawing.Color.Transparent
        Me.HeadSpeed.Location = New System.Drawing.Point(588, 487)
        Me.HeadSpeed.Name = "HeadSpeed"
        Me.HeadSpeed.Size = New System.Drawing.Size(50, 13)
        Me.HeadSpeed.TabIndex = 22
        Me.HeadSpeed.Text = "00.00 Hz"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(494, 503)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Capsule Speed"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(494, 487)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Head Speed "
        '
        'ChamberNeckPower
        '
        Me.ChamberNeckPower.AutoSize = True
        Me.ChamberNeckPower.BackColor = System.Drawing.Color.Transparent
        Me.ChamberNeckPower.Location = New System.Drawing.Point(11, 220)
        Me.ChamberNeckPower.Name = "ChamberNeckPower"
        Me.ChamberNeckPower.Size = New System.Drawing.Size(48, 13)
        Me.ChamberNeckPower.TabIndex = 19
        Me.ChamberNeckPower.Text = "00.00 W"
        Me.ToolTip1.SetToolTip(Me.ChamberNeckPower, "Neck")
        '
        'ChamberPressure
        '
        Me.ChamberPressure.BackColor = System.Drawing.Color.Transparent
        Me.ChamberPressure.Location = New System.Drawing.Point(12, 54)
        Me.ChamberPressure.Name = "ChamberPressure"
        Me.ChamberPressure.Size = New System.Drawing.Size(57, 19)
        Me.ChamberPressure.TabIndex = 17
        Me.ChamberPressure.Text = "...."
        Me.ChamberPressure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.ChamberPressure, "Chamber Pressure")
        '
        'lblStage1Temp
        '
        Me.lblStage1Temp.AutoSize = True
        Me.lblStage1Temp.BackColor = System.Drawing.Color.Transparent
        Me.lblStage1Temp.Location = New System.Drawing.Point(264, 484)
        Me.lblStage1Temp.Name = "lblStage1Temp"
        Me.lblStage1Temp.Size = New System.Drawing.Size(44, 13)
        Me.lblStage1Temp.TabIndex = 16
        Me.lblStage1Temp.Text = "00.00 K"
        Me.ToolTip1.SetToolTip(Me.lblStage1Temp, "1st Stage")
        '
        'lblStage2temp
        '
        Me.lblStage2temp.AutoSize = True
        Me.lblStage2temp.BackColor = System.Drawing.Color.Transparent
        Me.lblStage2temp.Location = New System.Drawing.Point(264, 445)
        Me.lblStage2temp.Name = "lblStage2temp"
        Me.lblStage2temp.Size = New System.Drawing.Size(44, 13)
        Me.lblStage2temp.TabIndex = 15
        Me.lblStage2temp.Text = "00.00 K"
        Me.ToolTip1.SetToolTip(Me.lblStage2temp, "2nd Stage")
        '
        'SwitchPower
        '
        Me.SwitchPower.AutoSize = True
        Me.SwitchPower.BackColor = System.Drawing.Color.Transparent
        Me.SwitchPower.Location = New System.Drawing.Point(314, 410)
        Me.SwitchPower.Name = "SwitchPower"
        Me.SwitchPower.Size = New System.Drawing.Size(48, 13)
        Me.SwitchPower.TabIndex = 14
        Me.SwitchPower.Text = "00.00 W"
        Me.ToolTip1.SetToolTip(Me.SwitchPower, "Switch")
        '
        'SwitchTemp
        '
        Me.SwitchTemp.AutoSize = True
        Me.SwitchTemp.BackColor = System.Drawing.Color.Transparent
        Me.SwitchTemp.Location = New System.Drawing.Point(264, 410)
        Me.SwitchTemp.Name = "SwitchTemp"
        Me.SwitchTemp.Size = New System.Drawing.Size(44, 13)
        Me.SwitchTemp.TabIndex = 13
        Me.SwitchTemp.Text = "00.00 K"
        Me.ToolTip1.SetToolTip(Me.SwitchTemp, "Switch")
        '
        'ChamberBlockPower
        '
        Me.ChamberBlockPower.AutoSize = True
        Me.ChamberBlockPower.BackColor = System.Drawing.Color.Transparent
        Me.ChamberBlockPower.Location = New System.Drawing.Point(314, 371)
        Me.ChamberBlockPower.Name = "ChamberBlockPower"
        Me.ChamberBlockPower.Size = New System.Drawing.Size(48, 13)
        Me.ChamberBlockPower.TabIndex = 12
        Me.ChamberBlockPower.Text = "00.00 W"
        Me.ToolTip1.SetToolTip(Me.ChamberBlockPower, "Block")
        '
        'ChamberBackUpTemp
        '
        Me.ChamberBackUpTemp.AutoSize = True
        Me.ChamberBackUpTemp.BackColor = System.Drawing.Color.Transparent
        Me.ChamberBackUpTemp.Location = New System.Drawing.Point(264, 384)
        Me.ChamberBackUpTemp.Name = "ChamberBackUpTemp"
        Me.ChamberBackUpTemp.Size = New System.Drawing.Size(44, 13)
        Me.ChamberBackUpTemp.TabIndex = 11
        Me.ChamberBackUpTemp.Text = "00.00 K"
        Me.ToolTip1.SetToolTip(Me.ChamberBackUpTemp, "BackUp")
        '
        'ChamberBlockTemp
        '
        Me.ChamberBlockTemp.AutoSize = True
        Me.ChamberBlockTemp.BackColor = System.Drawing.Color.Transparent
        Me.ChamberBlockTemp.Location = New System.Drawing.Point(264, 371)
        Me.ChamberBlockTemp.Name = "ChamberBlockTemp"
        Me.ChamberBlockTemp.Size = New System.Drawing.Size(44, 13)
        Me.ChamberBlockTemp.TabIndex = 10
        Me.ChamberBlockTemp.Text = "00.00 K"
        Me.ToolTip1.SetToolTip(Me.ChamberBlockTemp, "Block")
        '
        'MagnetTemp
        '
        Me.MagnetTemp.AutoSize = True
        Me.MagnetTemp.BackColor = System.Drawing.Color.Transparent
        Me.MagnetTemp.Location = New System.Drawing.Point(264, 322)
        Me.MagnetTemp.Name = "MagnetTemp"
        Me.MagnetTemp.Size = New System.Drawing.Size(44, 13)
        Me.MagnetTemp.TabIndex = 9
        Me.MagnetTemp.Text = "00.00 K"
        Me.ToolTip1.SetToolTip(Me.MagnetTemp, "Magnet")
        '
        'CryopumpControlActivate
        '
        Me.CryopumpControlActivate.AutoSize = True
        Me.CryopumpControlActivate.BackColor = System.Drawing.Color.Transparent
        Me.CryopumpControlActivate.Location = New System.Drawing.Point(308, 267)
        Me.CryopumpControlActivate.Name = "CryopumpControlActivate"
        Me.CryopumpControlActivate.Size = New System.Drawing.Size(21, 13)
        Me.CryopumpControlActivate.TabIndex = 8
        Me.CryopumpControlActivate.TabStop = True
        Me.CryopumpControlActivate.Text = "set"
        '
        'CryopumpW
        '
        Me.CryopumpW.AutoSize = True
        Me.CryopumpW.BackColor = System.Drawing.Color.Transparent
        Me.CryopumpW.Location = New System.Drawing.Point(308, 254)
        Me.CryopumpW.Name = "CryopumpW"
        Me.CryopumpW.Size = New System.Drawing.Size(48, 13)
        Me.CryopumpW.TabIndex = 7
        Me.CryopumpW.Text = "00.00 W"
        Me.CryopumpW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.CryopumpW, "Cryopump Regeneration Heater")
        '
        'CryopumpV
        '
        Me.CryopumpV.AutoSize = True
        Me.CryopumpV.BackColor = System.Drawing.Color.Transparent
        Me.CryopumpV.Location = New System.Drawing.Point(308, 241)
        Me.CryopumpV.Name = "CryopumpV"
        Me.CryopumpV.Size = New System.Drawing.Size(44, 13)
        Me.CryopumpV.TabIndex = 6
        Me.CryopumpV.Text = "00.00 V"
        Me.CryopumpV.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.CryopumpV, "Cryopump Regeneration Heater")
        '
        'img_Compressor
        '
        Me.img_Compressor.Image = My.Resources.Resources.open_circ
        Me.img_Compressor.Location = New System.Drawing.Point(497, 547)
        Me.img_Compressor.Name = "img_Compressor"
        Me.img_Compressor.Size = New System.Drawing.Size(22, 23)
        Me.img_Compressor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img_Compressor.TabIndex = 5
        Me.img_Compressor.TabStop = False
        Me.ToolTip1.SetToolTip(Me.img_Compressor, "Compressor")
        '
        'img_HiVac
        '
        Me.img_HiVac.ContextMenuStrip = Me.contextMenuHighVacValve
        Me.img_HiVac.Image = My.Resources.Resources.circ1_horz
        Me.img_HiVac.Location = New System.Drawing.Point(223, 105)
        Me.img_HiVac.Name = "img_HiVac"
        Me.img_HiVac.Size = New System.Drawing.Size(22, 23)
        Me.img_HiVac.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img_HiVac.TabIndex = 4
        Me.img_HiVac.TabStop = False
        Me.ToolTip1.SetToolTip(Me.img_HiVac, "High Vacuum Valve")
        '
        'contextMenuHighVacValve
        '
        Me.contextMenuHighVacValve.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem})
        Me.contextMenuHighVacValve.Name = "ContextMenuStrip1"
        Me.contextMenuHighVacValve.Size = New System.Drawing.Size(101, 26)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'img_Case
        '
        Me.img_Case.Image = My.Resources.Resources.circ1_horz
        Me.img_Case.Location = New System.Drawing.Point(45, 105)
        Me.img_Case.Name = "img_Case"
        Me.img_Case.Size = New System.Drawing.Size(22, 23)
        Me.img_Case.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img_Case.TabIndex = 3
        Me.img_Case.TabStop = False
        Me.ToolTip1.SetToolTip(Me.img_Case, "Case Valve")
        '
        'img_HeVent
        '
        Me.img_HeVent.Image = My.Resources.Resources.circ1_vert
        Me.img_HeVent.Location = New System.Drawing.Point(223, 38)
        Me.img_HeVent.Name = "img_HeVent"
        Me.img_HeVent.Size = New System.Drawing.Size(22, 23)
        Me.img_HeVent.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img_HeVent.TabIndex = 2
        Me.img_HeVent.TabStop = False
        Me.ToolTip1.SetToolTip(Me.img_HeVent, "Helium Vent Valve")
        '
        'img_Flush
        '
        Me.img_Flush.Image = My.Resources.Resources.circ1_vert
        Me.img_Flush.Location = New System.Drawing.Point(222, 6)
        Me.img_Flush.Name = "img_Flush"
        Me.img_Flush.Size = New System.Drawing.Size(22, 23)
        Me.img_Flush.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img_Flush.TabIndex = 1
        Me.img_Flush.TabStop = False
        Me.ToolTip1.SetToolTip(Me.img_Flush, "Flush Valve")
        '
        'CircPump
        '
        Me.CircPump.Image = My.Resources.Resources.pump_stop
        Me.CircPump.Location = New System.Drawing.Point(311, 1)
        Me.CircPump.Name = "CircPump"
        Me.CircPump.Size = New System.Drawing.Size(23, 35)
        Me.CircPump.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.CircPump.TabIndex = 0
        Me.CircPump.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CircPump, "Chamber Pump ")
        '
        'CANBackgroundWorker
        '
        Me.CANBackgroundWorker.WorkerSupportsCancellation = True
        '
        'DisplayTimer
        '
        Me.DisplayTimer.Interval = 500
        '
        'Mainfrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(683, 632)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Mainfrm"
        Me.Text = "VL CryoMon"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.img_Compressor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_HiVac, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuHighVacValve.ResumeLayout(False)
        CType(Me.img_Case, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_HeVent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_Flush, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CircPump, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllowControlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwayOnTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunForeverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetHeartbeatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetOperationalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents img_HiVac As System.Windows.Forms.PictureBox
    Friend WithEvents img_Case As System.Windows.Forms.PictureBox
    Friend WithEvents img_HeVent As System.Windows.Forms.PictureBox
    Friend WithEvents img_Flush As System.Windows.Forms.PictureBox
    Friend WithEvents CircPump As System.Windows.Forms.PictureBox
    Friend WithEvents img_Compressor As System.Windows.Forms.PictureBox
    Friend WithEvents MagnetTemp As System.Windows.Forms.Label
    Friend WithEvents CryopumpControlActivate As System.Windows.Forms.LinkLabel
    Friend WithEvents CryopumpW As System.Windows.Forms.Label
    Friend WithEvents CryopumpV As System.Windows.Forms.Label
    Friend WithEvents lblStage1Temp As System.Windows.Forms.Label
    Friend WithEvents lblStage2temp As System.Windows.Forms.Label
    Friend WithEvents SwitchPower As System.Windows.Forms.Label
    Friend WithEvents SwitchTemp As System.Windows.Forms.Label
    Friend WithEvents ChamberBlockPower As System.Windows.Forms.Label
    Friend WithEvents ChamberBackUpTemp As System.Windows.Forms.Label
    Friend WithEvents ChamberBlockTemp As System.Windows.Forms.Label
    Friend WithEvents CANBackgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents DisplayTimer As System.Windows.Forms.Timer
    Friend WithEvents ChamberPressure As System.Windows.Forms.Label
    Friend WithEvents contextMenuHighVacValve As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChamberNeckPower As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CapsuleSpeed As System.Windows.Forms.Label
    Friend WithEvents HeadSpeed As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RemoteEnableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblStatus As System.Windows.Forms.Label

End Class
