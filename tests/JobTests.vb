Imports VLCryoMon.My

''' <summary>
''' One test a job of shared/JOBS.md, through the main window as the program joins it, on the
''' sample cryostat of the cancomm stand-in.
''' </summary>
Public Class JobTests
    Inherits WithStandIn

    ''' <summary>
    ''' Exact text of the dialog a double-click raises while controls are not allowed; Answer
    ''' returns all dialog text, so any extra text would fail the comparison.
    ''' </summary>
    Private Const Disabled As String = "The 'Allow Control' setting is disabled."

    <Fact>
    Public Sub StartOpensTheWindowAndPollsTheNodes()
        ' OpenMain returns only after the first poll pass and a display refresh, so the values
        ' below come from the sample cryostat, not from the form's starting text.
        Dim F As Mainfrm = OpenMain()
        Assert.Equal("VL CryoMon", F.Text)
        Assert.NotNull(F.Icon)
        Assert.True(F.CANBackgroundWorker.IsBusy)
        ' The window keeps its nodes in this order, 13, 2 then 4, and each one answered the first
        ' TestNode poll.
        Assert.Equal(New Integer() {13, 2, 4}, F.NodeList.Select(Function(N) N.NodeID).ToArray())
        Assert.True(F.NodeList.All(Function(N) N.Online))
        Assert.Equal("4.75 V", F.CryopumpV.Text)
    End Sub

    <Fact>
    Public Sub ReadingsShowInTheirFormats()
        Dim F As Mainfrm = OpenMain()
        ' Most readings show two decimals and a unit; the pressure shows as a bare exponent, and
        ' the switch and block powers as a three-digit exponent, so 0.00123 W reads 1.23E-003 W.
        Assert.Equal({"4.75 V", "1.13 W", "2.3E-07", "4.05 K", "41.70 K", "3.92 K", "4.21 K", "4.19 K", "16.30 K", _
                      "1.23E-003 W", "4.56E-002 W", "0.28 W", "1.20 Hz", "47.50 Hz"}, _
                     {F.CryopumpV.Text, F.CryopumpW.Text, F.ChamberPressure.Text, F.MagnetTemp.Text, F.lblStage1Temp.Text, _
                      F.lblStage2temp.Text, F.ChamberBlockTemp.Text, F.ChamberBackUpTemp.Text, F.SwitchTemp.Text, _
                      F.SwitchPower.Text, F.ChamberBlockPower.Text, F.ChamberNeckPower.Text, F.HeadSpeed.Text, F.CapsuleSpeed.Text})
    End Sub

    <Fact>
    Public Sub StatePicturesFollowTheirVariables()
        Dim F As Mainfrm = OpenMain()
        ' Assert.Same can tell pictures apart only because the Ui module swaps in
        ' SameObjectResources, which returns one object per name even while the art is blank.
        Assert.Same(Resources.circ1_horz, F.img_Case.Image)
        Assert.Same(Resources.circ1_vert, F.img_Flush.Image)
        Assert.Same(Resources.circ1_vert, F.img_HeVent.Image)
        Assert.Same(Resources.pump_stop, F.CircPump.Image)
        Assert.Same(Resources.circ1_horz, F.img_HiVac.Image)
        Assert.Same(Resources.green_circ, F.img_Compressor.Image)
        ' SetHeld writes the node, re-reads the value into the cache and refreshes, so the
        ' pictures change at once rather than after the worker's next pass.
        SetHeld(F, "CRYO_CASE_VALVE", 1)
        SetHeld(F, "CRYO_FLUSH_VALVE", 1)
        SetHeld(F, "CIRC_PUMP_SWITCH", 1)
        SetHeld(F, "CRYO_HIVAC_VALVE_STATUS", 3)
        Assert.Same(Resources.circ1_vert, F.img_Case.Image)
        Assert.Same(Resources.circ1_horz, F.img_Flush.Image)
        Assert.Same(Resources.pump_go, F.CircPump.Image)
        Assert.Same(Resources.circ1_v_go, F.img_HiVac.Image)
        SetHeld(F, "CRYO_HIVAC_VALVE_STATUS", 4)
        SetHeld(F, "COMPRESSOR_STATUS", 2)
        ' HiVac status 4 and compressor status 2 both show the question mark rather than a state
        ' picture.
        Assert.Same(Resources.question_mark, F.img_HiVac.Image)
        Assert.Same(Resources.question_mark, F.img_Compressor.Image)
    End Sub

    <Fact>
    Public Sub StatusWarningsShowOnTheWindow()
        Dim F As Mainfrm = OpenMain()
        Assert.Equal("", F.lblStatus.Text)
        SetHeld(F, "HEARTBEAT_TIMEOUT_SET", 0)
        SetHeld(F, "HIVACGAUGE_NODE_STATE", 0)
        ' Warnings are joined by a comma and a space, the heartbeat one first: timeout 0 gives the
        ' missing text and -1 the forever text.
        Assert.Equal("Heartbeat Missing, HiVac Gauge Pre-operational", F.lblStatus.Text)
        SetHeld(F, "HEARTBEAT_TIMEOUT_SET", -1)
        Assert.Equal("Hearbeat Set To Forever, HiVac Gauge Pre-operational", F.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub HiVacGaugeOfflineWhenNode13IsAbsent()
        ' The node is dropped before the window opens, so its first poll already finds node 13
        ' gone.
        StandIn.LoadWithout(13)
        Dim F As Mainfrm = OpenMain()
        Assert.Equal("HiVac Gauge Offline", F.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub AllowControlsAsksForThePasswordAndToggles()
        Dim F As Mainfrm = OpenMain()
        ' A wrong password yields a second dialog after the prompt; an empty entry yields only the
        ' prompt's text, and neither allows controls.
        Assert.Contains("Incorrect Password", Answer(AddressOf F.AllowControlToolStripMenuItem.PerformClick, "OK", "guess"))
        Assert.Equal("Enter Password", Answer(AddressOf F.AllowControlToolStripMenuItem.PerformClick, "OK", ""))
        Assert.False(F.SetPointsAllowed)
        Assert.False(F.AdvancedToolStripMenuItem.Enabled)
        ' With the right password the prompt's text appears, and set points, the cryopump link and
        ' the Advanced menu all turn on.
        Assert.Contains("Enter Password", Answer(AddressOf F.AllowControlToolStripMenuItem.PerformClick, "OK", "PASSWORD_PLACEHOLDER"))
        Assert.True(F.SetPointsAllowed)
        Assert.True(F.CryopumpControlActivate.Visible)
        Assert.True(F.AdvancedToolStripMenuItem.Enabled)
        F.ControlsToolStripMenuItem.PerformClick()
        Assert.True(F.AllowControlToolStripMenuItem.Checked)
        ' Once allowed, clicking Allow Control opens no dialog and turns control off again.
        Assert.Null(Answer(AddressOf F.AllowControlToolStripMenuItem.PerformClick, "OK"))
        F.ControlsToolStripMenuItem.PerformClick()
        Assert.False(F.SetPointsAllowed)
        Assert.False(F.AllowControlToolStripMenuItem.Checked)
        Assert.False(F.CryopumpControlActivate.Visible)
        ' This click runs without Answer, so a modal dialog would block the test: turning control
        ' back on after the right password asks nothing.
        F.AllowControlToolStripMenuItem.PerformClick()
        Assert.True(F.SetPointsAllowed)
    End Sub

    <Fact>
    Public Sub AlwaysOnTopTogglesTopMost()
        Dim F As Mainfrm = OpenMain()
        F.AlwayOnTopToolStripMenuItem.PerformClick()
        Assert.True(F.TopMost)
        F.AlwayOnTopToolStripMenuItem.PerformClick()
        Assert.False(F.TopMost)
    End Sub

    <Fact>
    Public Sub DoubleClickTogglesPumpVentAndFlushOnceAllowed()
        Dim F As Mainfrm = OpenMain()
        ' Before controls are allowed a double-click only shows the message; the pump switch stays
        ' 0.
        Assert.Equal(Disabled, Answer(Sub() DoubleClick(F.CircPump), "OK"))
        Assert.Equal(0, Held(F, "CIRC_PUMP_SWITCH"))
        F = OpenAllowed()
        ' Each double-click flips its valve or pump variable between 0 and 1, writing to the node
        ' at once.
        DoubleClick(F.CircPump)
        DoubleClick(F.img_HeVent)
        DoubleClick(F.img_Flush)
        Assert.Equal(1, Held(F, "CIRC_PUMP_SWITCH"))
        Assert.Equal(1, Held(F, "CRYO_HE_VENT_VALVE"))
        Assert.Equal(1, Held(F, "CRYO_FLUSH_VALVE"))
        Assert.Same(Resources.pump_go, F.CircPump.Image)
        ' For the He vent and flush valves, 1 shows the horizontal picture and 0 the vertical one;
        ' the case valve maps them the other way round.
        Assert.Same(Resources.circ1_horz, F.img_HeVent.Image)
        DoubleClick(F.img_Flush)
        Assert.Equal(0, Held(F, "CRYO_FLUSH_VALVE"))
        Assert.Same(Resources.circ1_vert, F.img_Flush.Image)
    End Sub

    <Fact>
    Public Sub OpeningTheCaseValveAsksFirst()
        Dim F As Mainfrm = OpenAllowed()
        ' Opening the case valve asks first; Cancel writes nothing, OK writes 1, and closing it
        ' again asks nothing.
        Assert.Contains("This may vent cryostat vacuum!", Answer(Sub() DoubleClick(F.img_Case), "Cancel"))
        Assert.Equal(0, Held(F, "CRYO_CASE_VALVE"))
        Answer(Sub() DoubleClick(F.img_Case), "OK")
        Assert.Equal(1, Held(F, "CRYO_CASE_VALVE"))
        Assert.Same(Resources.circ1_vert, F.img_Case.Image)
        Assert.Null(Answer(Sub() DoubleClick(F.img_Case), "OK"))
        Assert.Equal(0, Held(F, "CRYO_CASE_VALVE"))
    End Sub

    <Fact>
    Public Sub HiVacValveOpensClosesAndCloseAlwaysCloses()
        Dim F As Mainfrm = OpenAllowed()
        ' From status 0 a double-click leaves the status at 1 and from 1 at 0; at status 2 the
        ' status stays 2.
        DoubleClick(F.img_HiVac)
        Assert.Equal(1, Held(F, "CRYO_HIVAC_VALVE_STATUS"))
        DoubleClick(F.img_HiVac)
        Assert.Equal(0, Held(F, "CRYO_HIVAC_VALVE_STATUS"))
        SetHeld(F, "CRYO_HIVAC_VALVE_STATUS", 2)
        DoubleClick(F.img_HiVac)
        Assert.Equal(2, Held(F, "CRYO_HIVAC_VALVE_STATUS"))
        ' The context menu's close writes 0 to the open/close variable even at status 2.
        Raise(F.contextMenuHighVacValve, "OnClick", EventArgs.Empty)
        Assert.Equal(0, Held(F, "CRYO_HIVAC_VALVE_OPEN_CLOSE"))
    End Sub

    <Fact>
    Public Sub CompressorStartsStopsOrSaysItIsDisconnected()
        Dim F As Mainfrm = OpenAllowed()
        ' With the sample's status a double-click writes 0 to the compressor control; status 0
        ' makes it write 1, and status 7 gives the disconnected message instead.
        DoubleClick(F.img_Compressor)
        Assert.Equal(0, Held(F, "COMPRESSOR_CONTROL"))
        SetHeld(F, "COMPRESSOR_STATUS", 0)
        DoubleClick(F.img_Compressor)
        Assert.Equal(1, Held(F, "COMPRESSOR_CONTROL"))
        SetHeld(F, "COMPRESSOR_STATUS", 7)
        Assert.Equal("Compressor is disconnected or powered off.", Answer(Sub() DoubleClick(F.img_Compressor), "OK"))
    End Sub

    <Fact>
    Public Sub CryopumpSetLinkWritesTheHeaterPower()
        Dim F As Mainfrm = OpenAllowed()
        ' Raising OnLinkClicked acts as a mouse click; the form then opens 10 pixels right of and
        ' below the pointer, prefilled with the displayed 1.13.
        Raise(F.CryopumpControlActivate, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(F.CryopumpControlActivate.Links(0)))
        Dim Pump As CryopumpControlfrm = MyProject.Forms.CryopumpControlfrm
        Assert.True(Pump.Visible)
        Assert.Equal(New Drawing.Point(Control.MousePosition.X + 10, Control.MousePosition.Y + 10), Pump.Location)
        Assert.Equal(1.13F, CSng(Pump.txtCryopumpPower.Text))
        Pump.txtCryopumpPower.Text = "warm"
        ' Text that is not a number shows the message, writes nothing and leaves the form open; a
        ' successful Set closes and disposes it.
        Assert.Equal("Heater power must be a number.", Answer(AddressOf Pump.btnSet.PerformClick, "OK"))
        Assert.Equal(1.13F, Held(F, "CRYOPUMP_HEATER_POWER"))
        Pump.txtCryopumpPower.Text = "2.5"
        Pump.btnSet.PerformClick()
        Assert.Equal(2.5F, Held(F, "CRYOPUMP_HEATER_POWER"))
        Assert.True(Pump.IsDisposed)
    End Sub

    <Fact>
    Public Sub SetHartbeatWritesTheTimeout()
        Dim F As Mainfrm = OpenAllowed()
        F.SetHeartbeatToolStripMenuItem.PerformClick()
        Dim Beat As HeartBeatFrm = MyProject.Forms.HeartBeatFrm
        Assert.True(Beat.Visible)
        ' 2.5 fails Integer.TryParse, so the sample's 3000 stays on the node.
        Beat.txtHeartBeat.Text = "2.5"
        Assert.Equal("Heartbeat timeout must be a whole number.", Answer(AddressOf Beat.btnSet.PerformClick, "OK"))
        Assert.Equal(3000, Held(F, "HEARTBEAT_TIMEOUT_SET"))
        Beat.txtHeartBeat.Text = "1500"
        Beat.btnSet.PerformClick()
        Assert.Equal(1500, Held(F, "HEARTBEAT_TIMEOUT_SET"))
    End Sub

    <Fact>
    Public Sub RunForeverWritesMinusOneOrShowsTheCanError()
        Dim F As Mainfrm = OpenAllowed()
        F.RunForeverToolStripMenuItem.PerformClick()
        Assert.Equal(-1, Held(F, "HEARTBEAT_TIMEOUT_SET"))
        ' Node 2 is removed after the window is open, so the write fails and the CAN error is
        ' shown.
        StandIn.LoadWithout(2)
        Assert.StartsWith("CAN Error: WriteSDO returned error", Answer(AddressOf F.RunForeverToolStripMenuItem.PerformClick, "OK"))
    End Sub

    <Fact>
    Public Sub SetOperationalSaysSoWhenNode2IsAbsent()
        Dim F As Mainfrm = OpenAllowed()
        ' With node 2 present, setting it operational opens no dialog; without it a failure
        ' message is shown.
        Assert.Null(Answer(AddressOf F.SetOperationalToolStripMenuItem.PerformClick, "OK"))
        StandIn.LoadWithout(2)
        Assert.Equal("Failed to set Cryostat Controller operational. Check to make sure it is online.", _
                     Answer(AddressOf F.SetOperationalToolStripMenuItem.PerformClick, "OK"))
    End Sub

    <Fact>
    Public Sub RemoteEnableWritesOne()
        Dim F As Mainfrm = OpenAllowed()
        F.RemoteEnableToolStripMenuItem.PerformClick()
        Assert.Equal(1, Held(F, "COMPRESSOR_REMOTE_ENABLE"))
    End Sub

    <Fact>
    Public Sub PrintGivesALandscapePageWithTheWindow()
        ' The test expects the default printer to write PDF files into HOME/PDF and takes the
        ' newest one as the printed page.
        Dim F As Mainfrm = OpenMain()
        Dim Folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        IO.Directory.CreateDirectory(Folder)
        Dim Before As Integer = IO.Directory.GetFiles(Folder, "*.pdf").Length
        Utils.PrintForm(F, False, False, True)
        Assert.True(WaitFor(Function() IO.Directory.GetFiles(Folder, "*.pdf").Length > Before))
        Dim Page As String = IO.Directory.GetFiles(Folder, "*.pdf").OrderBy(Function(P) IO.File.GetLastWriteTime(P)).Last()
        Threading.Thread.Sleep(1000)
        Dim Size As Match = Regex.Match(Run("pdfinfo", Page), "Page size:\s+([\d.]+) x ([\d.]+)")
        ' A landscape page is wider than tall; pdfimages must then list at least one image, the
        ' window's picture.
        Assert.True(CDbl(Size.Groups(1).Value) > CDbl(Size.Groups(2).Value))
        Assert.Contains(" image ", Run("pdfimages", "-list " & Page))
    End Sub

    Private Shared Function Run(ByVal Program As String, ByVal Arguments As String) As String
        Dim P As Process = Process.Start(New ProcessStartInfo(Program, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Standard output is read to the end before waiting, so a full pipe cannot leave the
        ' process blocked.
        Dim Output As String = P.StandardOutput.ReadToEnd()
        P.WaitForExit()
        Return Output
    End Function

    <Fact>
    Public Sub ExitStopsTimerAndWorker()
        Dim F As Mainfrm = OpenMain()
        F.ExitToolStripMenuItem.PerformClick()
        Assert.False(F.DisplayTimer.Enabled)
        Assert.False(F.CANBackgroundWorker.IsBusy)
        Assert.True(F.IsDisposed)
    End Sub
End Class
