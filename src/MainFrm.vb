' Monitors and controls a cryostat over CAN: the main window polls three nodes in the background
' and shows the cached values, and double-clicks and menu items write set-points once control is
' unlocked. On load, the SDO table is built, wrapped in a CanVarReader, and handed to a
' BackgroundWorker. The worker loops over the nodes, refreshes each node's online state and caches
' its SDO values. A UI timer then redraws labels and valve images from that cache. The shared
' flags SetPointsAllowed and DoneWithFirstReadOfSDOs gate, respectively, every write action and
' any drawing before the first full polling pass.
Imports System.ComponentModel
Imports System.Threading

Public Class Mainfrm


#Region " Ivars "
    ''' <summary>
    ''' Gates every write action: each double-click and control handler checks it, and
    ''' RefreshSetControlAccess mirrors it onto the menu items and link label.
    ''' </summary>
    Public SetPointsAllowed As Boolean = False
    ''' <summary>
    ''' Set once the correct password has been entered; after that, Allow Control toggles
    ''' SetPointsAllowed without asking again.
    ''' </summary>
    Public PasswordGiven As Boolean = False
    Public Const HIVACGAUGE_NODE_ID As Integer = 13
    Public Const CRYO_NODE_ID As Integer = 2
    Public Const COMPRESSOR_NODE_ID As Integer = 4

    ''' <summary>
    ''' Polled in order by the background worker; it is filled only by LoadCanVarList, so a node
    ''' missing from it is never refreshed and stays at whatever Online state it started with.
    ''' </summary>
    Public NodeList As New List(Of CANNod)
    Public HivacNode As New CANNod(HIVACGAUGE_NODE_ID, False)
    Public CryoNode As New CANNod(CRYO_NODE_ID, False)
    Public CompressorNode As New CANNod(COMPRESSOR_NODE_ID, False)
    Public CanList As New CanVarList       ' Holds all of our serial data objects
    Public CanReader As CanVarReader
    ''' <summary>
    ''' Written by the worker thread after its first pass over all nodes; RefreshDisplay draws
    ''' nothing until it is True, so labels stay blank rather than showing uncached values.
    ''' </summary>
    Public DoneWithFirstReadOfSDOs As Boolean = False

#End Region

#Region " Can Var List "
    ''' <summary>
    ''' Builds the node list and the named SDO table that the reader, display and handlers look up
    ''' by string key, so a name used elsewhere must match an entry added here.
    ''' </summary>
    Private Sub LoadCanVarList()
        ' Add nodes to list

        NodeList.Add(HivacNode)
        NodeList.Add(CryoNode)
        NodeList.Add(CompressorNode)


        ' Add SDOs to list
        CanList.Clear()
        ' The vent, flush and case valves are subindices 2 to 4 of &H6210, the same object as the
        ' HiVac valve entries.
        CanList.Add("CRYO_HE_VENT_VALVE", CRYO_NODE_ID, &H6210, 2, TCanType.U8, TCanAttr.RW)
        CanList.Add("CRYO_FLUSH_VALVE", CRYO_NODE_ID, &H6210, 3, TCanType.U8, TCanAttr.RW)
        CanList.Add("CRYO_CASE_VALVE", CRYO_NODE_ID, &H6210, 4, TCanType.U8, TCanAttr.RW)
        CanList.Add("HEARTBEAT_TIMEOUT_SET", CRYO_NODE_ID, &H6001, 2, TCanType.S32, TCanAttr.RW)
        CanList.Add("CIRC_PUMP_SWITCH", CRYO_NODE_ID, &H6212, 1, TCanType.U8, TCanAttr.RW)
        CanList.Add("HIVAC_PRESSURE", HIVACGAUGE_NODE_ID, &H6000, 1, TCanType.F32, TCanAttr.RO)
        CanList.Add("HIVACGAUGE_NODE_STATE", HIVACGAUGE_NODE_ID, &H2001, 6, TCanType.U8, TCanAttr.RO)
        ' This entry and CRYO_HIVAC_VALVE_OPEN_CLOSE point at the same index and subindex, so a
        ' value written through OPEN_CLOSE is what STATUS reads back.
        CanList.Add("CRYO_HIVAC_VALVE_STATUS", CRYO_NODE_ID, &H6210, 5, TCanType.U8, TCanAttr.RW)
        CanList.Add("CRYO_HIVAC_VALVE_OPEN_CLOSE", CRYO_NODE_ID, &H6210, 5, TCanType.U8, TCanAttr.RW)
        CanList.Add("CRYOPUMP_HEATER_VOLTS", CRYO_NODE_ID, &H6202, 3, TCanType.F32, TCanAttr.RO)
        CanList.Add("CRYOPUMP_HEATER_POWER", CRYO_NODE_ID, &H6202, 4, TCanType.F32, TCanAttr.RW)
        CanList.Add("CHAMBER_BLOCK_TEMP", CRYO_NODE_ID, &H6061, 2, TCanType.F32, TCanAttr.RO)
        CanList.Add("CHAMBER_BACKUP_TEMP", CRYO_NODE_ID, &H6062, 2, TCanType.F32, TCanAttr.RO)
        CanList.Add("SWITCH_THERM_TEMP", CRYO_NODE_ID, &H6065, 2, TCanType.F32, TCanAttr.RO)
        CanList.Add("SECOND_STAGE_TEMP", CRYO_NODE_ID, &H6066, 2, TCanType.F32, TCanAttr.RO)
        CanList.Add("FIRST_STAGE_TEMP", CRYO_NODE_ID, &H6067, 2, TCanType.F32, TCanAttr.RO)
        CanList.Add("MAGNET_THERM_TEMP", CRYO_NODE_ID, &H6068, 2, TCanType.F32, TCanAttr.RO)

        CanList.Add("SWITCH_HEATER_POWER", CRYO_NODE_ID, &H6032, 4, TCanType.F32, TCanAttr.RW)
        CanList.Add("CHAMBER_BLOCK_POWER", CRYO_NODE_ID, &H6022, 4, TCanType.F32, TCanAttr.RW)
        CanList.Add("CHAMBER_NECK_POWER", CRYO_NODE_ID, &H6012, 4, TCanType.F32, TCanAttr.RW)

        ' The compressor status value indexes the red/green images in RefreshDisplay, so only 0
        ' and 1 draw a known state.
        CanList.Add("COMPRESSOR_STATUS", COMPRESSOR_NODE_ID, &H6200, 2, TCanType.U8, TCanAttr.RO)
        CanList.Add("COMPRESSOR_CONTROL", COMPRESSOR_NODE_ID, &H6201, 1, TCanType.U8, TCanAttr.RW)
        CanList.Add("COMPRESSOR_CAPSULE_SPEED", COMPRESSOR_NODE_ID, &H6212, 2, TCanType.F32, TCanAttr.RO)
        CanList.Add("COMPRESSOR_HEAD_SPEED", COMPRESSOR_NODE_ID, &H6213, 2, TCanType.F32, TCanAttr.RW)
        CanList.Add("COMPRESSOR_REMOTE_ENABLE", COMPRESSOR_NODE_ID, &H6201, 2, TCanType.U8, TCanAttr.RW)


    End Sub
#End Region

#Region " RefreshDisplay "
    ''' <summary>
    ''' Runs on the UI thread from DisplayTimer and after each toggle. It reads only cached values,
    ''' so it never waits on the bus.
    ''' </summary>
    Public Sub RefreshDisplay()

        ' Update display from cached read values
        If Not DoneWithFirstReadOfSDOs Then Exit Sub
        ' Cryopump Volts
        CryopumpV.Text = String.Format("{0:F2} V", CanReader.GetLastValue("CRYOPUMP_HEATER_VOLTS"))

        ' Cryopump Watts
        CryopumpW.Text = String.Format("{0:F2} W", CanReader.GetLastValue("CRYOPUMP_HEATER_POWER"))
        ' Chamber pressure
        ChamberPressure.Text = String.Format("{0:G4}", CanReader.GetLastValue("HIVAC_PRESSURE"))
        ' Magnet Temp
        MagnetTemp.Text = String.Format("{0:F2} K", CanReader.GetLastValue("MAGNET_THERM_TEMP"))

        ' 2nd Stage
        lblStage2temp.Text = String.Format("{0:F2} K", CanReader.GetLastValue("SECOND_STAGE_TEMP"))
        ' 1st Stage 
        lblStage1Temp.Text = String.Format("{0:F2} K", CanReader.GetLastValue("FIRST_STAGE_TEMP"))

        ' Chamber
        ChamberBlockTemp.Text = String.Format("{0:F2} K", CanReader.GetLastValue("CHAMBER_BLOCK_TEMP"))
        ' F2 fixes two decimals, so a value of 4.2 is shown as "4.20 K".
        ChamberBackUpTemp.Text = String.Format("{0:F2} K", CanReader.GetLastValue("CHAMBER_BACKUP_TEMP"))
        ' Heat Switch
        SwitchTemp.Text = String.Format("{0:F2} K", CanReader.GetLastValue("SWITCH_THERM_TEMP"))
        ' E2 gives scientific notation for small powers, so 0.000123 is shown as "1.23E-004 W".
        SwitchPower.Text = String.Format("{0:E2} W", CanReader.GetLastValue("SWITCH_HEATER_POWER"))
        ' Chamber Power
        ChamberBlockPower.Text = String.Format("{0:E2} W", CanReader.GetLastValue("CHAMBER_BLOCK_POWER"))

        ChamberNeckPower.Text = String.Format("{0:F2} W", CanReader.GetLastValue("CHAMBER_NECK_POWER"))

        HeadSpeed.Text = String.Format("{0:F2} Hz", CanReader.GetLastValue("COMPRESSOR_HEAD_SPEED"))

        CapsuleSpeed.Text = String.Format("{0:F2} Hz", CanReader.GetLastValue("COMPRESSOR_CAPSULE_SPEED"))

        ' Warnings are collected here and joined with commas into a single status line; if there
        ' are none, the label is cleared to an empty string.
        Dim StatusInfo As New Collections.ArrayList

        ' Check for Heartbeat timeout
        If CryoNode.Online Then
            ' 0 and -1 are the two special heartbeat settings reported here; -1 is the value that
            ' RunForeverToolStripMenuItem writes.
            If CanReader.GetLastValue("HEARTBEAT_TIMEOUT_SET") = 0 Then
                StatusInfo.Add("Heartbeat Missing")
            End If
            If CanReader.GetLastValue("HEARTBEAT_TIMEOUT_SET") = -1 Then
                StatusInfo.Add("Hearbeat Set To Forever")
            End If

        End If

        ' Check if HiVac Gauge is Pre-Operational
        If HivacNode.Online Then
            ' A cached node state of 0 is reported as pre-operational; an offline gauge is
            ' reported as offline instead, whatever its cached state.
            If CanReader.GetLastValue("HIVACGAUGE_NODE_STATE") = 0 Then
                StatusInfo.Add("HiVac Gauge Pre-operational")
            End If
        Else
            StatusInfo.Add("HiVac Gauge Offline")
        End If
        ' For example, a missing heartbeat plus an offline gauge gives "Heartbeat Missing, HiVac
        ' Gauge Offline".
        lblStatus.Text = String.Join(", ", StatusInfo.ToArray())

        ' Case valve
        SetValveImage("CRYO_CASE_VALVE", img_Case, New Object() {My.Resources.circ1_horz, My.Resources.circ1_vert})
        ' Flush valve
        SetValveImage("CRYO_FLUSH_VALVE", img_Flush, New Object() {My.Resources.circ1_vert, My.Resources.circ1_horz})
        ' HeVent Valve
        SetValveImage("CRYO_HE_VENT_VALVE", img_HeVent, New Object() {My.Resources.circ1_vert, My.Resources.circ1_horz})
        ' Circ Pump
        SetValveImage("CIRC_PUMP_SWITCH", CircPump, New Object() {My.Resources.pump_stop, My.Resources.pump_go})
        ' HiVac valve
        SetValveImage("CRYO_HIVAC_VALVE_STATUS", img_HiVac, New Object() {My.Resources.circ1_horz, My.Resources.circ1_vert, _
                                                                          My.Resources.circ1_h_go, My.Resources.circ1_v_go})
        ' Compressor
        SetValveImage("COMPRESSOR_STATUS", img_Compressor, New Object() {My.Resources.red_circ, My.Resources.green_circ})
    End Sub
#End Region

#Region " SetValveImage "
    ''' <summary>
    ''' Uses the cached value of the SDO as an index into ImageResources, so each caller lists its
    ''' images in value order: for the case valve, 0 shows horizontal and 1 vertical, while flush
    ''' and vent list them the other way round.
    ''' </summary>
    Private Sub SetValveImage(ByVal SDOName As String, ByVal TheImage As PictureBox, ByVal ImageResources() As Object)
        ' Set the image of the given PictureBox to the value read from the keyed SDO.
        Dim OpenClose As Integer = CanReader.GetLastValue(SDOName)
        ' Any value outside the array bounds gets the question-mark image; for example, the HiVac
        ' valve accepts 0 to 3, so a cached 5 shows a question mark.
        If OpenClose < ImageResources.GetLowerBound(0) Or OpenClose > ImageResources.GetUpperBound(0) Then
            ' Wacko value returned
            TheImage.Image = My.Resources.question_mark
        Else
            TheImage.Image = ImageResources(OpenClose)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Shows or enables the write controls to match SetPointsAllowed; it is called on load and
    ''' whenever that flag changes.
    ''' </summary>
    Private Sub RefreshSetControlAccess()
        CryopumpControlActivate.Visible = Me.SetPointsAllowed
        Me.RunForeverToolStripMenuItem.Enabled = Me.SetPointsAllowed
        AdvancedToolStripMenuItem.Enabled = Me.SetPointsAllowed
        RemoteEnableToolStripMenuItem.Enabled = Me.SetPointsAllowed


    End Sub

#Region " Form Menu "
    ''' <summary>
    ''' Writing -1 sets the heartbeat timeout that RefreshDisplay reports as "forever"; a CAN
    ''' failure is shown in a message box.
    ''' </summary>
    Private Sub RunForeverToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunForeverToolStripMenuItem.Click
        Try
            CanList.NamedItem("HEARTBEAT_TIMEOUT_SET").CanValue = -1
        Catch ex As CANException
            MsgBox("CAN Error: " & ex.Message, MsgBoxStyle.OkOnly, "CryoMon Error")
        End Try
    End Sub

    ''' <summary>
    ''' Writes 1 to the compressor's remote-enable entry; the menu item is enabled only while
    ''' set-points are allowed.
    ''' </summary>
    Private Sub RemoteEnableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoteEnableToolStripMenuItem.Click
        Try
            CanList.NamedItem("COMPRESSOR_REMOTE_ENABLE").CanValue = 1
        Catch ex As CANException
            MsgBox("CAN Error: " & ex.Message, MsgBoxStyle.OkOnly, "CryoMon Error")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the Allow Control check mark in step with SetPointsAllowed each time the Controls menu
    ''' is clicked.
    ''' </summary>
    Private Sub ControlsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlsToolStripMenuItem.Click

        AllowControlToolStripMenuItem.Checked = SetPointsAllowed
   
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also reapplies TopMost from the always-on-top item before any input box is shown.
    ''' </summary>
    Private Sub AllowControlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllowControlToolStripMenuItem.Click
        Me.TopMost = AlwayOnTopToolStripMenuItem.Checked
        If PasswordGiven Then
            ' Already entered -- toggle control state
            SetPointsAllowed = Not SetPointsAllowed
            RefreshSetControlAccess()
        Else
            ' The input box opens at the mouse position.
            Dim MyPassword As String = InputBox("Enter Password", , , MousePosition.X, MousePosition.Y)
            ' Only an exact match unlocks control and records that the password was given; any
            ' later click skips this prompt.
            If MyPassword = "PASSWORD_PLACEHOLDER" Then
                SetPointsAllowed = True
                PasswordGiven = True
                RefreshSetControlAccess()

            ElseIf MyPassword <> "" Then
                ' A blank entry, which is what InputBox returns on Cancel, closes without a
                ' message.
                MsgBox("Sorry, Incorrect Password")
            End If
        End If
    End Sub
#End Region

#Region " CAn Background Worker "
    ''' <summary>
    ''' Runs on a worker thread until cancelled, polling each node and then resting 500 ms between
    ''' passes.
    ''' </summary>
    Private Sub CANBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles CANBackgroundWorker.DoWork

        Do
            ' Loop thru the nodes
            For Each TheNode As CANNod In NodeList
                ' Cancellation is checked only before each node, so stopping can wait for one
                ' node's full SDO sweep and for the 500 ms sleep.
                If CANBackgroundWorker.CancellationPending Then
                    ' Exit Do leaves both the For Each and the outer Do loop.
                    Exit Do
                End If
                Try
                    ' Online status is refreshed before reading, and offline nodes are skipped
                    ' entirely, so their cached values keep their last reading.
                    TheNode.RefreshOnlineStatus()
                    If TheNode.Online Then
                        ' For each SDO cache the value into the list
                        For Each SDOKey As String In CanReader.SDOKeys()
                            Try
                                If CanReader.ReadIntoCache(SDOKey, TheNode.NodeID) Then Thread.Sleep(20)

                            Catch ex As CANException
                            End Try
                        Next

                    End If

                Catch ex2 As Exception
                End Try

            Next
            ' Set after the first complete pass, which lets RefreshDisplay start drawing.
            DoneWithFirstReadOfSDOs = True
            Thread.Sleep(500)
        Loop

        ' Marks the run as cancelled, since the loop exits only through CancellationPending.
        e.Cancel = True
    End Sub
#End Region

#Region " File Menu "

#End Region

    ''' <summary>
    ''' Applies the always-on-top check state directly to the form.
    ''' </summary>
    Private Sub AlwayOnTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwayOnTopToolStripMenuItem.Click

        Me.TopMost = AlwayOnTopToolStripMenuItem.Checked

    End Sub


    ''' <summary>
    ''' Stops the display timer first, so RefreshDisplay does not run while the worker winds down.
    ''' </summary>
    Private Sub Mainfrm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stop polling
        DisplayTimer.Enabled = False
        ' Stop background worker
        CANBackgroundWorker.CancelAsync()
        ' Pumps UI messages while waiting, so the form stays responsive until the worker reports
        ' that it is no longer busy.
        Do
            Application.DoEvents()
        Loop Until Not CANBackgroundWorker.IsBusy()
    End Sub

    ''' <summary>
    ''' Order matters here: the table must be filled before the reader is built, and the reader must
    ''' exist before the worker starts and the timer begins calling RefreshDisplay.
    ''' </summary>
    Private Sub Mainfrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.CryoMon

        ' Kick off CAN processing
        Dim CAN As QdCan = QdCan.Instance()
        ' Sets numberOfAttempts to 1 on the shared CAN instance before any polling starts.
        CAN.numberOfAttempts = 1

        ' Set up CAN list for what we want to do
        Call LoadCanVarList()

        ' Create new CAN variable reader object with the list
        CanReader = New CanVarReader(CanList)

        ' Start CAN list 
        Call Me.CANBackgroundWorker.RunWorkerAsync(CanReader)

        ' The timer may fire before the first pass finishes; RefreshDisplay returns early until
        ' DoneWithFirstReadOfSDOs is set.
        Me.DisplayTimer.Enabled = True

        RefreshSetControlAccess()

    End Sub

    ''' <summary>
    ''' Each tick redraws from the cache; the timer does not trigger any bus reads.
    ''' </summary>
    Private Sub DisplayTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayTimer.Tick
        RefreshDisplay()
    End Sub

#Region " Double Click Events "
    ''' <summary>
    ''' The pump, vent and flush images share one toggle routine keyed by SDO name.
    ''' </summary>
    Private Sub CircPump_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CircPump.DoubleClick
        ActuateToggleControl("CIRC_PUMP_SWITCH")
    End Sub


    Private Sub img_HeVent_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles img_HeVent.DoubleClick
        ActuateToggleControl("CRYO_HE_VENT_VALVE")
    End Sub

    Private Sub img_Flush_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles img_Flush.DoubleClick
        ActuateToggleControl("CRYO_FLUSH_VALVE")
    End Sub

    ''' <summary>
    ''' Opening the case valve asks for confirmation, with Cancel as the default button; closing it
    ''' needs no confirmation.
    ''' </summary>
    Private Sub img_Case_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles img_Case.DoubleClick
        ' Open Case Valve - warn if it is currently closed
        Dim SDOName As String = "CRYO_CASE_VALVE"
        If Me.SetPointsAllowed Then
            Try
                ' The live CanValue decides the direction: 0 means closed, and any other value is
                ' treated as open and is closed.
                If CanList.NamedItem(SDOName).CanValue = 0 Then
                    ' Warn it may vent cryostat before opening case
                    If MsgBox("This may vent cryostat vacuum!  Continue?", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, "Open Case Valve") = MsgBoxResult.Ok Then
                        CanList.NamedItem(SDOName).CanValue = 1
                    End If
                Else
                    CanList.NamedItem(SDOName).CanValue = 0
                End If
                ' Re-reads the entry into the cache and redraws, so the image changes without
                ' waiting for the next worker pass.
                CanReader.ReadIntoCache(SDOName, 0)
                RefreshDisplay()
            Catch ex As CANException
                ' Log error
            End Try
        Else
            ShowAllowControlSettingDisabledMsgBox()
        End If
    End Sub


    ''' <summary>
    ''' Reads the status entry and writes the opposite value through OPEN_CLOSE; values other than 0
    ''' or 1 leave the valve unchanged.
    ''' </summary>
    Private Sub img_HiVac_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles img_HiVac.DoubleClick
        If Me.SetPointsAllowed = True Then
            Try
                Dim V As Object = CanList.NamedItem("CRYO_HIVAC_VALVE_STATUS").CanValue
                If V = 0 Then
                    CanList.NamedItem("CRYO_HIVAC_VALVE_OPEN_CLOSE").CanValue = 1
                ElseIf V = 1 Then
                    CanList.NamedItem("CRYO_HIVAC_VALVE_OPEN_CLOSE").CanValue = 0
                End If
            Catch ex As CANException
                ' Log error
            End Try
        Else
            ShowAllowControlSettingDisabledMsgBox()
        End If
    End Sub

    ''' <summary>
    ''' This handler only writes 0 through OPEN_CLOSE; it never opens the valve.
    ''' </summary>
    Private Sub toolStripMenuItemCloseHiVacValve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextMenuHighVacValve.Click
        If Me.SetPointsAllowed = True Then
            Try
                CanList.NamedItem("CRYO_HIVAC_VALVE_OPEN_CLOSE").CanValue = 0
            Catch ex As CANException
                ' Log error
            End Try
        Else
            ShowAllowControlSettingDisabledMsgBox()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the named entry: a live value of 0 becomes 1, and any other value becomes 0. It then
    ''' refreshes the cache and redraws the form.
    ''' </summary>
    Private Sub ActuateToggleControl(ByVal SDOName As String)
        ' Toggle the state of the named valve open/close
        If Me.SetPointsAllowed Then
            Try
                ' For example, a pump switch that reads 1 is written 0 and then shows the
                ' pump_stop image.
                If CanList.NamedItem(SDOName).CanValue = 0 Then
                    CanList.NamedItem(SDOName).CanValue = 1
                Else
                    CanList.NamedItem(SDOName).CanValue = 0
                End If
                CanReader.ReadIntoCache(SDOName, 0)
                RefreshDisplay()
            Catch ex As CANException
                ' Log error
            End Try
        Else
            ShowAllowControlSettingDisabledMsgBox()
        End If
    End Sub

    ''' <summary>
    ''' The shared message for write actions attempted while SetPointsAllowed is False.
    ''' </summary>
    Private Sub ShowAllowControlSettingDisabledMsgBox()
       MsgBox("The 'Allow Control' setting is disabled.",, "CryoMon")

    End Sub
#End Region

#Region " Cryo Form Control CallBacks "
    ''' <summary>
    ''' Fills the power field with the live heater power before showing the dialog; on a CAN error
    ''' the field is left blank.
    ''' </summary>
    Private Sub CryopumpControlActivate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles CryopumpControlActivate.LinkClicked
        Try
            My.Forms.CryopumpControlfrm.txtCryopumpPower.Text = CStr(CanList.NamedItem("CRYOPUMP_HEATER_POWER").CanValue)
        Catch ex As CANException
            My.Forms.CryopumpControlfrm.txtCryopumpPower.Text = ""
        End Try
        ShowFormAtCursor(My.Forms.CryopumpControlfrm)
    End Sub
    ''' <summary>
    ''' Setting StartPosition to Manual makes the form use the Location set here (10 px below and
    ''' right of the cursor); Show(Me) opens it without blocking, owned by this window.
    ''' </summary>
    Private Sub ShowFormAtCursor(ByVal TheForm As Form)
        TheForm.MaximizeBox = False
        TheForm.ShowInTaskbar = False
        TheForm.Location = New System.Drawing.Point(MousePosition.X + 10, MousePosition.Y + 10)
        TheForm.StartPosition = FormStartPosition.Manual
        TheForm.Visible = False
        TheForm.Show(Me)
    End Sub
    ''' <summary>
    ''' Reads the compressor status and writes the opposite command; a status other than 0 or 1 is
    ''' reported as disconnected or powered off.
    ''' </summary>
    Private Sub img_Compressor_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles img_Compressor.DoubleClick

        If Me.SetPointsAllowed = True Then
            Try
                Dim V As Object = CanList.NamedItem("COMPRESSOR_STATUS").CanValue
                If V = 0 Then
                    CanList.NamedItem("COMPRESSOR_CONTROL").CanValue = 1

                ElseIf V = 1 Then
                    CanList.NamedItem("COMPRESSOR_CONTROL").CanValue = 0
              

                Else
                    MsgBox("Compressor is disconnected or powered off.")

                End If
             
            Catch ex As CANException
                ' Log error
            End Try
        Else
            ShowAllowControlSettingDisabledMsgBox()
        End If
    End Sub

    ''' <summary>
    ''' The heartbeat dialog opens beside the cursor like the cryopump dialog, but no value is
    ''' loaded into it first.
    ''' </summary>
    Private Sub SetHeartbeatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetHeartbeatToolStripMenuItem.Click
        ShowFormAtCursor(My.Forms.HeartBeatFrm)

    End Sub

#End Region

    ''' <summary>
    ''' Passes the form and three flags to Utils.PrintForm.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Utils.PrintForm(Me, True, False, True)

    End Sub

    ''' <summary>
    ''' Only the cryo node is sent the operational command; a CAN failure shows a message asking the
    ''' user to check that it is online.
    ''' </summary>
    Private Sub SetOperationalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetOperationalToolStripMenuItem.Click
        Try
            ' Put cryostat controller into operational state.  Will also start transmitting heartbeats, causing all
            '   other cryostat nodes (actuator!) to be put into their operational state.
            QdCan.Instance().SetOperational(CRYO_NODE_ID)
        Catch ex As CANException
            MsgBox("Failed to set Cryostat Controller operational. Check to make sure it is online.", MsgBoxStyle.OkOnly, "CryoMon Error")
        End Try
    End Sub
End Class
