''' <summary>
''' Checks how the connected form saves its settings in the profile and sends speed and frequency to
''' the controller. A settings report starts with 90, followed by the frequency and then the speed.
''' DC2's settings go to keys ending in "2", while the DC1 keys keep their start defaults. Values
''' that another program writes while the form runs, such as NewPos and the Ascom flags, are picked
''' up without any click.
''' </summary>
Public Class SettingsTests
    Inherits FormFixture

    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub FocusSpeedReleaseShowsSavesAndSendsTheSpeed()
        Connect()
        Form.TrackBar1.Value = 80
        ' The speed is taken when the bar is released.
        Mouse(Form.TrackBar1, "OnMouseUp")
        Assert.Equal({"80", "80"}, {Form.txtFSpeed.Text, Value("FSpeed")})
        ' Command 90, then the default frequency 3, then speed 80.
        Assert.Equal(New Byte() {90, 3, 80, 0, 0, 0, 0, 0}, LastReport())
    End Sub

    <Fact>
    Public Sub MotorFrequencyReleaseSavesAndSendsTheFrequency()
        Connect()
        Form.trkFreq.Value = 5
        Mouse(Form.trkFreq, "OnMouseUp")
        Assert.Equal("5", Value("Freq"))
        ' Frequency 5 is sent with the default speed 50.
        Assert.Equal(New Byte() {90, 5, 50, 0, 0, 0, 0, 0}, LastReport())
    End Sub

    <Fact>
    Public Sub SwapDirectionsSavesRevDirsOfTheConnectedController()
        Connect(dc2:=True)
        Form.chkSwap.Checked = True
        ' Only the connected DC2's RevDirs2 changes.
        Assert.Equal({"1", "0"}, {Value("RevDirs2"), Value("RevDirs")})
        Form.chkSwap.Checked = False
        Assert.Equal("0", Value("RevDirs2"))
    End Sub

    <Fact>
    Public Sub ModeSavesSlewmodeAndStepsUnlessTheStepCountIsOutOfRange()
        Connect()
        Form.txtSteps.Text = "40"
        Form.rdoStep.Checked = True
        Assert.Equal({"1", "40"}, {Value("Slewmode"), Value("Steps")})
        Form.txtSteps.Text = "0"
        ' A step count of 0 passes the steps box but not the mode change, which shows two messages
        ' and leaves Slewmode at 1.
        Assert.Equal(2, Messages(Sub() Form.rdoCont.Checked = True).Count)
        Assert.Equal("1", Value("Slewmode"))
    End Sub

    <Fact>
    Public Sub StepCountBoxSavesNumbersFrom0To255()
        Connect(dc2:=True)
        Form.txtSteps.Text = "255"
        ' Steps2 takes the new count, and DC1's Steps keeps its default 10.
        Assert.Equal({"255", "10"}, {Value("Steps2"), Value("Steps")})
        For Each steps In {"256", "x"}
            Assert.Equal({"Ensure value in steps field is a numeric value between 1 and 255."},
                         Messages(Sub() Form.txtSteps.Text = steps))
        Next
        Assert.Equal("255", Value("Steps2"))
    End Sub

    <Fact>
    Public Sub PresetBoxesSaveNumbersFrom0To65535()
        Connect()
        Form.txtP2.Text = "2500"
        Form.txtP4.Text = "0"
        Assert.Equal({"2500", "0"}, {Value("Preset2"), Value("Preset4")})
        For Each preset In {"65536", "x"}
            ' Out-of-range or non-numeric text gives one message and keeps the last saved 2500.
            Assert.Single(Messages(Sub() Form.txtP2.Text = preset))
        Next
        Assert.Equal("2500", Value("Preset2"))
    End Sub

    <Fact>
    Public Sub PresetBoxesOfDC2SaveTheDC2Keys()
        Connect(dc2:=True)
        Form.txtP1.Text = "1500"
        Form.txtP3.Text = "3500"
        ' The "2" suffix follows the preset number, as in Preset12 and Preset32, and Preset1 keeps
        ' its 1000.
        Assert.Equal({"1500", "3500", "1000"}, {Value("Preset12"), Value("Preset32"), Value("Preset1")})
    End Sub

    <Fact>
    Public Sub SaveSendsSpeedAndFrequencyAndStoresTheFormsSettings()
        Connect()
        ' These values are written behind the form's back, and Save overwrites them with what the
        ' form shows.
        For Each name In {"Preset1", "Preset4", "RevDirs", "Steps", "Slewmode"}
            Store.WriteValue(DriverId, name, "1")
        Next
        Form.btnsve.PerformClick()
        Assert.Equal(New Byte() {90, 3, 50, 0, 0, 0, 0, 0}, LastReport())
        Assert.Equal({"1000", "4000", "0", "10", "0"},
                     {Value("Preset1"), Value("Preset4"), Value("RevDirs"), Value("Steps"), Value("Slewmode")})
    End Sub

    <Fact>
    Public Sub AscomResetClearsTheFlagsOfBothControllers()
        For Each name In {"DC1Ascom", "DC2Ascom", "DC1Connected", "DC2Connected"}
            Store.WriteValue(DriverId, name, "True")
        Next
        ' Reset works without connecting and clears the flags of both controllers.
        Form.btnReset.PerformClick()
        Assert.Equal({"False", "False", "False", "False"},
                     {Value("DC1Ascom"), Value("DC2Ascom"), Value("DC1Connected"), Value("DC2Connected")})
    End Sub

    <Fact>
    Public Sub AscomLedFollowsTheConnectedControllersFlag()
        Connect(dc2:=True)
        Store.WriteValue(DriverId, "DC1Ascom", "True")
        ' DC1Ascom is ignored while DC2 is connected, so WaitFor runs out its three seconds.
        Assert.False(WaitFor(Function() Form.LEDAscom.FillColor = Color.Green))
        Store.WriteValue(DriverId, "DC2Ascom", "True")
        Assert.True(WaitFor(Function() Form.LEDAscom.FillColor = Color.Green))
        Store.WriteValue(DriverId, "DC2Ascom", "False")
        Assert.True(WaitFor(Function() Form.LEDAscom.FillColor = Color.Red))
    End Sub

    <Fact>
    Public Sub NewPosFromAnotherProgramIsMovedTo()
        Connect()
        Store.WriteValue(DriverId, "NewPos", "5300")
        Assert.True(WaitFor(Function() Form.txtCurrent.Text = "5300"))
        ' 5000 to 5300 is 300 outward: 1 × 256 + 44, with command 82.
        Assert.Equal(New Byte() {82, 1, 44, 3, 50, 0, 0, 0}, LastReport())
        Assert.Equal({"5300", "5300"}, {Value("LastPos"), Value("NewPos")})
        Assert.Equal("5000", Value("LastPos2"))
    End Sub
End Class
