Public Class ConnectTests
    Inherits FormFixture

    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub ConnectDC1ShowsTheFirmwareAndLoadsTheStoredDC1Settings()
        ' These are written before Connect, so connecting loads them instead of the defaults the
        ' form wrote at start.
        Store.WriteValue(DriverId, "Preset3", "3300")
        Store.WriteValue(DriverId, "LastPos", "4321")
        Store.WriteValue(DriverId, "Slewmode", "1")
        Store.WriteValue(DriverId, "RevDirs", "1")
        Store.WriteValue(DriverId, "FSpeed", "70")
        Store.WriteValue(DriverId, "Freq", "4")
        Connect()
        Assert.Equal("Connected", Form.btnConnect.Text)
        Assert.Equal({"2", "1", "7"}, {Form.lblFW1.Text, Form.lblFW2.Text, Form.lblFW3.Text})
        Assert.Equal({"3300", "4321", "70"}, {Form.txtP3.Text, Form.txtCurrent.Text, Form.txtFSpeed.Text})
        ' Slewmode 1 selects step mode and RevDirs 1 checks the swap box.
        Assert.True(Form.rdoStep.Checked And Form.chkSwap.Checked)
        Assert.Equal(4, Form.trkFreq.Value)
        Assert.True(Form.Focus_In.Enabled And Form.btnGoto.Enabled And Form.tmr_ascom.Enabled)
        ' The controller choice stays locked while connected.
        Assert.False(Form.rdoDC1.Enabled Or Form.rdoDC2.Enabled)
        Assert.Equal("True", Value("DC1Connected"))
    End Sub

    <Fact>
    Public Sub ConnectDC2ReadsAndWritesOnlyTheDC2Keys()
        Store.WriteValue(DriverId, "LastPos2", "2222")
        Store.WriteValue(DriverId, "Steps2", "25")
        Connect(dc2:=True)
        Assert.Equal({"2222", "25"}, {Form.txtCurrent.Text, Form.txtSteps.Text})
        Assert.Equal({"True", "False"}, {Value("DC2Connected"), Value("DC1Connected")})
        ' The DC1 keys keep the defaults written at start, so connecting DC2 touches none of them.
        Assert.Equal({"5000", "10"}, {Value("LastPos"), Value("Steps")})
    End Sub

    <Fact>
    Public Sub ControllerThatNeverAnswersIsDisconnectedAgain()
        AHid_TestSilent(1)
        ' The unanswered controller yields exactly one message, and the form falls back to its
        ' disconnected state.
        Assert.Equal({"Error communicating with device."}, Messages(Sub() Connect()))
        Assert.Equal({"Connect", "False"}, {Form.btnConnect.Text, Value("DC1Connected")})
        Assert.False(Form.Focus_In.Enabled Or Form.tmr_ascom.Enabled)
        Assert.True(Form.rdoDC1.Enabled)
    End Sub

    <Fact>
    Public Sub SecondClickDisconnectsAndLocksTheForm()
        Connect()
        ' A second click on the same button disconnects.
        Form.btnConnect.PerformClick()
        Assert.Equal("Connect", Form.btnConnect.Text)
        Assert.Equal("False", Value("DC1Connected"))
        Assert.False(Form.Focus_In.Enabled Or Form.txtP1.Enabled Or Form.tmr_ascom.Enabled)
        Assert.True(Form.rdoDC1.Enabled And Form.rdoDC2.Enabled)
        ' Both pipes were given back, so the controller can be connected again.
        Connect()
        Assert.Equal("Connected", Form.btnConnect.Text)
    End Sub
End Class
