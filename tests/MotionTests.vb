Public Class MotionTests
    Inherits FormFixture

    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub ContinuousFocusSendsSpeedFrequencyAndSwapWhilePressed()
        Store.WriteValue(DriverId, "FSpeed", "60")
        Store.WriteValue(DriverId, "Freq", "2")
        Connect()
        Form.chkSwap.Checked = True
        Mouse(Form.Focus_In, "OnMouseDown")
        ' Continuous mode sends 84 inward, followed by speed, frequency and swap flag, as soon as
        ' the button is pressed.
        Assert.Equal(New Byte() {84, 60, 2, 1, 0, 0, 0, 0}, LastReport())
        Mouse(Form.Focus_In, "OnMouseUp")
        ' Release sends the press's command plus 100: 84 gives 184, and 86 gives 186 below.
        Assert.Equal(New Byte() {184, 0, 0, 0, 0, 0, 0, 0}, LastReport())
        Mouse(Form.Focus_Out, "OnMouseDown")
        Assert.Equal(New Byte() {86, 60, 2, 1, 0, 0, 0, 0}, LastReport())
        Mouse(Form.Focus_Out, "OnMouseUp")
        Assert.Equal(186, LastReport()(0))
        ' Continuous moves leave the saved position untouched.
        Assert.Equal("5000", Value("LastPos"))
    End Sub

    <Fact>
    Public Sub StepFocusMovesByTheStepsAndSavesThePosition()
        Store.WriteValue(DriverId, "Slewmode", "1")
        Store.WriteValue(DriverId, "Steps", "25")
        Connect()
        Mouse(Form.Focus_In, "OnMouseDown")
        ' In step mode a press sends nothing, and the move goes out on release.
        Assert.Equal(199, LastReport()(0))
        Mouse(Form.Focus_In, "OnMouseUp")
        Assert.Equal(New Byte() {80, 0, 25, 3, 50, 0, 0, 0}, LastReport())
        ' Inward subtracts the 25 steps: 5000 - 25 = 4975, both shown and saved.
        Assert.Equal({"4975", "4975", "4975"}, {Form.txtCurrent.Text, Value("LastPos"), Value("NewPos")})
        Mouse(Form.Focus_Out, "OnMouseUp")
        Assert.Equal(New Byte() {82, 0, 25, 3, 50, 0, 0, 0}, LastReport())
        Assert.Equal({"5000", "5000"}, {Form.txtCurrent.Text, Value("LastPos")})
        Assert.Equal("False", Value("DC1Moving"))
        ' Messages closes the box that the steps field raises for 300.
        Messages(Sub() Form.txtSteps.Text = "300")
        For Each button In {Form.Focus_In, Form.Focus_Out}
            Assert.Equal({"Ensure value in steps field is a numeric value between 1 and 255."},
                         Messages(Sub() Mouse(button, "OnMouseUp")))
        Next
        ' Neither refused release sent anything, so Focus_Out's 82 is still the last report.
        Assert.Equal(82, LastReport()(0))
        Assert.True(Form.Focus_In.Enabled And Form.Focus_Out.Enabled And Form.tmr_ascom.Enabled)
        Assert.Equal({"5000", "False"}, {Value("LastPos"), Value("DC1Moving")})
    End Sub

    <Fact>
    Public Sub SlewSendsTheDistanceAsHighAndLowByteInItsDirection()
        Connect()
        Form.txtNewPos.Text = "4200"
        Form.btnGoto.PerformClick()
        ' 5000 to 4200 is 800 inward, and 800 = 3 × 256 + 32, so bytes 3 and 32 follow command 80.
        Assert.Equal(New Byte() {80, 3, 32, 3, 50, 0, 0, 0}, LastReport())
        Assert.Equal({"4200", "4200", "4200"}, {Form.txtCurrent.Text, Value("LastPos"), Value("NewPos")})
        Form.txtNewPos.Text = "4300"
        Form.btnGoto.PerformClick()
        ' 4200 to 4300 is 100 outward: high byte 0, low byte 100, command 82.
        Assert.Equal(New Byte() {82, 0, 100, 3, 50, 0, 0, 0}, LastReport())
        Assert.True(Form.Focus_In.Enabled)
        ' A slew to where the focuser stands moves nothing, and the profile is still polled.
        Form.btnGoto.PerformClick()
        Assert.True(Form.tmr_ascom.Enabled)
    End Sub

    <Fact>
    Public Sub MovesToAnUnpluggedControllerShowTheErrorAndKeepThePosition()
        Store.WriteValue(DriverId, "Slewmode", "1")
        Connect()
        ' From here each report fails as it would with an unplugged controller.
        Unplug()
        Form.txtNewPos.Text = "4200"
        For Each move As Action In {Sub() Form.btnGoto.PerformClick(), Sub() Mouse(Form.Focus_In, "OnMouseUp"),
                                    Sub() Mouse(Form.Focus_Out, "OnMouseUp")}
            Assert.Equal({"Error communicating with device."}, Messages(move))
        Next
        Assert.Equal({"5000", "5000", "False"}, {Form.txtCurrent.Text, Value("LastPos"), Value("DC1Moving")})
        Assert.True(Form.Focus_In.Enabled And Form.Focus_Out.Enabled And Form.tmr_ascom.Enabled)
    End Sub

    <Fact>
    Public Sub SlewRejectsTextThatIsNotAPositionAndMovesNothing()
        Connect()
        ' Non-numeric, above 65535 and negative targets each give one message and send nothing.
        For Each target In {"abc", "70000", "-1"}
            Form.txtNewPos.Text = target
            Assert.Single(Messages(Sub() Form.btnGoto.PerformClick()))
        Next
        Assert.Equal(199, LastReport()(0))
        Assert.Equal({"5000", "5000"}, {Form.txtCurrent.Text, Value("LastPos")})
    End Sub

    <Fact>
    Public Sub PresetMovesToItsPosition()
        Store.WriteValue(DriverId, "Preset3", "6000")
        Connect()
        Form.btnP3.PerformClick()
        ' 5000 to 6000 is 1000 outward: 3 × 256 + 232.
        Assert.Equal(New Byte() {82, 3, 232, 3, 50, 0, 0, 0}, LastReport())
        Assert.Equal({"6000", "6000"}, {Form.txtCurrent.Text, Value("LastPos")})
        ' While a preset move waits for its reply, no Focus button can send a second command.
        Dim focusDuringMove As New List(Of Boolean)
        ' The probe ticks only while the click lets messages run, so Distinct equal to {False}
        ' needs at least one sample and none with a Focus button enabled.
        Using probe As New Timer With {.Interval = 1}
            AddHandler probe.Tick, Sub() focusDuringMove.Add(Form.Focus_In.Enabled Or Form.Focus_Out.Enabled)
            probe.Start()
            Form.btnP4.PerformClick()
        End Using
        Assert.Equal({False}, focusDuringMove.Distinct())
        ' The move ends at preset 4's default of 4000.
        Assert.Equal("4000", Value("LastPos"))
    End Sub

    <Fact>
    Public Sub PresetThatIsNotAPositionShowsItsMessage()
        Connect()
        Messages(Sub() Form.txtP1.Text = "abc")
        Messages(Sub() Form.txtP4.Text = "70000")
        ' Presets 1 and 4 are refused with differently worded texts, matched exactly as the form
        ' shows them.
        Assert.Equal({"Please enter a numeric value between 0 and 65535) for preset 1"},
                     Messages(Sub() Form.btnP1.PerformClick()))
        Assert.True(Form.Focus_In.Enabled And Form.Focus_Out.Enabled)
        Assert.Equal({"Please enter a numeric value between 0 and 65535 for Preset 4"},
                     Messages(Sub() Form.btnP4.PerformClick()))
        Assert.True(Form.Focus_In.Enabled And Form.Focus_Out.Enabled)
        Assert.Equal(199, LastReport()(0))
    End Sub

    <Fact>
    Public Sub SetRedefinesThePositionWithoutMoving()
        Connect()
        Form.txtCurrent.Text = "1234"
        ' Set saves the typed position as both LastPos and NewPos and sends no report.
        Form.btnSet.PerformClick()
        Assert.Equal({"1234", "1234"}, {Value("LastPos"), Value("NewPos")})
        ' Zero and non-numeric positions are refused, and 1234 is kept.
        For Each position In {"0", "abc"}
            Form.txtCurrent.Text = position
            Assert.Equal({"Current Position must be a numeric value between 1 and 65535."},
                         Messages(Sub() Form.btnSet.PerformClick()))
        Next
        Assert.Equal("1234", Value("LastPos"))
        Assert.Equal(199, LastReport()(0))
    End Sub
End Class
