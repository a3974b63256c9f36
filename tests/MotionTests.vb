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
        Assert.Equal(New Byte() {84, 60, 2, 1, 0, 0, 0, 0}, LastReport())
        Mouse(Form.Focus_In, "OnMouseUp")
        Assert.Equal(New Byte() {184, 0, 0, 0, 0, 0, 0, 0}, LastReport())
        Mouse(Form.Focus_Out, "OnMouseDown")
        Assert.Equal(New Byte() {86, 60, 2, 1, 0, 0, 0, 0}, LastReport())
        Mouse(Form.Focus_Out, "OnMouseUp")
        Assert.Equal(186, LastReport()(0))
        Assert.Equal("5000", Value("LastPos"))
    End Sub

    <Fact>
    Public Sub StepFocusMovesByTheStepsAndSavesThePosition()
        Store.WriteValue(DriverId, "Slewmode", "1")
        Store.WriteValue(DriverId, "Steps", "25")
        Connect()
        Mouse(Form.Focus_In, "OnMouseDown")
        Assert.Equal(199, LastReport()(0))
        Mouse(Form.Focus_In, "OnMouseUp")
        Assert.Equal(New Byte() {80, 0, 25, 3, 50, 0, 0, 0}, LastReport())
        Assert.Equal({"4975", "4975", "4975"}, {Form.txtCurrent.Text, Value("LastPos"), Value("NewPos")})
        Mouse(Form.Focus_Out, "OnMouseUp")
        Assert.Equal(New Byte() {82, 0, 25, 3, 50, 0, 0, 0}, LastReport())
        Assert.Equal({"5000", "5000"}, {Form.txtCurrent.Text, Value("LastPos")})
        Assert.Equal("False", Value("DC1Moving"))
    End Sub

    <Fact>
    Public Sub SlewSendsTheDistanceAsHighAndLowByteInItsDirection()
        Connect()
        Form.txtNewPos.Text = "4200"
        Form.btnGoto.PerformClick()
        Assert.Equal(New Byte() {80, 3, 32, 3, 50, 0, 0, 0}, LastReport())
        Assert.Equal({"4200", "4200", "4200"}, {Form.txtCurrent.Text, Value("LastPos"), Value("NewPos")})
        Form.txtNewPos.Text = "4300"
        Form.btnGoto.PerformClick()
        Assert.Equal(New Byte() {82, 0, 100, 3, 50, 0, 0, 0}, LastReport())
        Assert.True(Form.Focus_In.Enabled)
    End Sub

    <Fact>
    Public Sub SlewRejectsTextThatIsNotAPositionAndMovesNothing()
        Connect()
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
        Assert.Equal(New Byte() {82, 3, 232, 3, 50, 0, 0, 0}, LastReport())
        Assert.Equal({"6000", "6000"}, {Form.txtCurrent.Text, Value("LastPos")})
    End Sub

    <Fact>
    Public Sub PresetThatIsNotAPositionShowsItsMessage()
        Connect()
        Messages(Sub() Form.txtP1.Text = "abc")
        Messages(Sub() Form.txtP4.Text = "70000")
        Assert.Equal({"Please enter a numeric value between 0 and 65535) for preset 1"},
                     Messages(Sub() Form.btnP1.PerformClick()))
        Assert.Equal({"Please enter a numeric value between 0 and 65535 for Preset 4"},
                     Messages(Sub() Form.btnP4.PerformClick()))
        Assert.Equal(199, LastReport()(0))
    End Sub

    <Fact>
    Public Sub SetRedefinesThePositionWithoutMoving()
        Connect()
        Form.txtCurrent.Text = "1234"
        Form.btnSet.PerformClick()
        Assert.Equal({"1234", "1234"}, {Value("LastPos"), Value("NewPos")})
        For Each position In {"0", "abc"}
            Form.txtCurrent.Text = position
            Assert.Equal({"Current Position must be a numeric value between 1 and 65535."},
                         Messages(Sub() Form.btnSet.PerformClick()))
        Next
        Assert.Equal("1234", Value("LastPos"))
        Assert.Equal(199, LastReport()(0))
    End Sub
End Class
