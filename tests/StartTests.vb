Public Class StartTests
    Inherits FormFixture

    Public Sub New()
        MyBase.New(licensed:=False)
        Start()
    End Sub

    <Fact>
    Public Sub StartWritesTheDefaultsOfBothControllersAndKeepsTheFormLocked()
        ' The driver's description is stored as its unnamed value.
        Assert.Equal("IxreVex Focuser", Value(""))
        Assert.Equal({"1000", "5000", "10", "50", "3", "False"},
                     {Value("Preset1"), Value("LastPos"), Value("Steps"), Value("FSpeed"), Value("Freq"), Value("DC1Connected")})
        ' DC2's defaults carry the "2" suffix.
        Assert.Equal({"4000", "5000", "0", "0", "False"},
                     {Value("Preset42"), Value("NewPos2"), Value("Slewmode2"), Value("RevDirs2"), Value("DC2Moving")})
        Assert.True(Form.rdoDC1.Checked)
        Assert.False(Form.Focus_In.Enabled Or Form.btnGoto.Enabled Or Form.txtSteps.Enabled Or Form.btnsve.Enabled)
    End Sub

    <Fact>
    Public Sub StartKeepsStoredValues()
        ' The form is restarted so that start meets a stored value, and it keeps that value
        ' instead of writing the default 1000.
        Form.Close()
        Store.WriteValue(DriverId, "Preset1", "1234")
        Start()
        Assert.Equal("1234", Value("Preset1"))
    End Sub

    <Fact>
    Public Sub ConnectWithoutLicenceFindsNoControllerAndStaysLocked()
        ' Without a licence the form reports that no controller was found and unlocks nothing.
        Dim shown = Messages(Sub() Connect())
        Assert.Equal({"No IxreVex Controller Detected."}, shown)
        Assert.Equal("False", Value("DC1Connected"))
        Assert.False(Form.Focus_In.Enabled)
        Assert.True(Form.rdoDC1.Enabled)
    End Sub

    <Fact>
    Public Sub AlwaysOnTopFollowsTheCheckBox()
        Form.chk_Top.Checked = True
        Assert.True(Form.TopMost)
        Form.chk_Top.Checked = False
        Assert.False(Form.TopMost)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Form.btnExit.PerformClick()
        Application.DoEvents()
        Assert.True(Form.IsDisposed)
    End Sub
End Class
