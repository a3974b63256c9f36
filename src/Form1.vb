' Runs a Windows Forms control panel for one of two USB HID focuser controllers, talking to the
' hardware through the native AHid library and keeping every setting in an ASCOM Focuser profile.
' When the window is created, WndProc loads and initialises AHid. After that, each
' AHID_DATARECEIVED message is routed to Dlg_OnDataReceived, which reads an 8-byte input report
' and sets RespCode. Each command is built in BufferOut by fillbuffer, sent with AHid_Write
' through _OBS_OUT_PIPE and cleared by emptybuffer. Handlers that need an answer reset RespCode
' first, then pump messages with Application.DoEvents until the reply code arrives. The controller
' field picks which set of profile keys is used, and a timer treats a NewPos that differs from
' LastPos as a request for moveto.
Imports System.Runtime.InteropServices

Public Class Form1


    ''' <summary>
    ''' LoadAHidDll uses this to load the AHid.dll that matches the process bitness from a subfolder
    ''' before any AHid function is first called. Windows then reuses the module already loaded
    ''' under that name for the DllImport declarations below.
    ''' </summary>
    Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As IntPtr

    'AHID.DLL DECLARATIONS
    <DllImport("AHid.dll", EntryPoint:="AHid_Init", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Init(ByVal Wnd As IntPtr, ByVal Parm1() As Byte) As Integer
    End Function

    ''' <summary>
    ''' Fills Intf with a handle for one report pipe. The form keeps two such handles: one
    ''' registered for output reports, one for input reports, both with the same vendor and product
    ''' ID. btnConnect_Click passes Mi as -1 and ReportSize as 8.
    ''' </summary>
    <DllImport("AHid.dll", EntryPoint:="AHid_Register", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Register(ByRef Intf As IntPtr, ByVal Vid As UInteger, ByVal Pid As UInteger, ByVal Mi As Integer, ByVal ReportID As Byte, ByVal ReportSize As Byte, ByVal ReportType As Byte) As Integer 'Byref as is pointer to the interface
    End Function

    ''' <summary>
    ''' btnConnect_Click calls this on both handles, both on disconnect and when a connect attempt
    ''' fails, and sets each handle to 0 afterwards.
    ''' </summary>
    <DllImport("AHid.dll", EntryPoint:="AHid_Deregister", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Deregister(ByVal Intf As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Every caller passes _repSize1 (8) as BytesToWrite, so only BufferOut(0) to BufferOut(7)
    ''' reach the device, although BufferOut has ten elements. The result is kept in _write1 and
    ''' compared with AHID_OK by the waiting loops.
    ''' </summary>
    <DllImport("AHid.dll", EntryPoint:="AHid_Write", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Write(ByVal Intf As IntPtr, ByVal Buffer() As Byte, ByVal BytesToWrite As UInteger, ByRef BytesWritten As UInteger) As Integer
    End Function

    ''' <summary>
    ''' Called from Dlg_OnDataReceived once WndProc sees AHID_DATARECEIVED, reading into a local
    ''' array sized for the report.
    ''' </summary>
    <DllImport("AHid.dll", EntryPoint:="AHid_Read", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Read(ByVal Intf As IntPtr, ByVal Buffer() As Byte, ByVal BytesToRead As UInteger, ByRef BytesRead As UInteger) As Integer
    End Function

    <DllImport("AHid.dll", EntryPoint:="AHid_Request", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Request(ByVal Intf As IntPtr) As Integer
    End Function

    <DllImport("AHid.dll", EntryPoint:="AHid_Attached", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Attached(ByVal Intf As IntPtr, ByVal Wparam As UInteger, ByVal Lparam As UInteger) As Integer
    End Function

    ''' <summary>
    ''' btnConnect_Click treats AHID_OK as a device being present for the registered IDs and any
    ''' other value as no device.
    ''' </summary>
    <DllImport("AHid.dll", EntryPoint:="AHid_Find", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Find(ByVal Intf As IntPtr) As Integer
    End Function

    <DllImport("AHid.dll", EntryPoint:="AHid_Info", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function AHid_Info() As Integer
    End Function


    'AHId windows messages
    Private Const WM_CREATE = 1
    ''' <summary>
    ''' WM_CREATE and WM_DEVICECHANGE are standard Windows message numbers. AHID_DATARECEIVED is the
    ''' message WndProc treats as the notice that an input report has arrived.
    ''' </summary>
    Private Const WM_DEVICECHANGE As Integer = &H219
    Private Const AHID_DATARECEIVED = &H465
    'AHId report type
    Private Const AHID_REP_TYPE_INT_IN = 0
    ''' <summary>
    ''' Report types for AHid_Register: INT_OUT for the command pipe, INT_IN for the reply pipe.
    ''' </summary>
    Private Const AHID_REP_TYPE_INT_OUT = 1
    Private Const AHID_REP_TYPE_FEATURE = 2

    'AHId error codes
    Private Const AHID_OK = 0
    ''' <summary>
    ''' Result codes of the AHid functions. The code compares results only with AHID_OK.
    ''' </summary>
    Private Const AHID_DEVICE_ATTACHED = 1
    Private Const AHID_DEVICE_REMOVED = 2
    Private Const AHID_NOT_LISTED = 3
    Private Const AHID_IO_ERROR = 4
    Private Const AHID_NOT_INITIALIZED = 5
    Private Const AHID_LICENSE_ERROR = 6
    Private Const AHID_OTHER_ERROR = 7
    Private Const AHID_WRONG_PARAMETER = 8


    '
    'AHID INTERFACE
    '

    Public _OBS_OUT_PIPE As IntPtr
    ''' <summary>
    ''' Fields ending in 1 describe the output-report pipe held in _OBS_OUT_PIPE. _connected1 and
    ''' _attached1 follow AHid_Find's result during connect and are cleared on disconnect.
    ''' </summary>
    Public _vid1 As UInteger
    Public _pid1 As UInteger
    Public _repSize1 As Byte
    Public _repID1 As Byte
    Public _register1 As Integer
    Public _deregister1 As Integer
    Public _write1 As Integer
    Public _connected1 As Boolean
    Public _attached1 As Boolean
    Public _outputCount1 As Integer



    ''' <summary>
    ''' Fields ending in 2 describe the input-report pipe held in _OBS_IN_PIPE. _inputCount2 counts
    ''' reports read successfully.
    ''' </summary>
    Public _vid2 As UInteger
    Public _pid2 As UInteger
    Public _repSize2 As Byte
    Public _repID2 As Byte
    Public _register2 As Integer
    Public _deregister2 As Integer
    Public _read2 As Integer
    Public _connected2 As Boolean
    Public _attached2 As Boolean
    Public _inputCount2 As Integer

    ''' <summary>
    ''' Handle for the input pipe. AHid_Register fills it, and it is set to 0 after each
    ''' AHid_Deregister, so a later connect starts without a stale handle.
    ''' </summary>
    Public _OBS_IN_PIPE As IntPtr

    ''' <summary>
    ''' Holds a copy of the last report read. Only elements 0 to _repSize2 - 1 are written.
    ''' </summary>
    Private BufferIn(9) As Byte

    ''' <summary>
    ''' The shared command buffer. fillbuffer writes bytes 0 to 5, AHid_Write sends bytes 0 to 7,
    ''' and emptybuffer zeroes them after each send, so no command inherits bytes from the one
    ''' before.
    ''' </summary>
    Private BufferOut(9) As Byte
    ''' <summary>
    ''' Hand-off between Dlg_OnDataReceived and the handlers that wait for a reply: 199 answers the
    ''' connect handshake and 33 ends a stepped or positioned move. Waiters set it to 0 before
    ''' writing so that a code left over from an earlier reply cannot end the wait early.
    ''' </summary>
    Public RespCode As Byte
    ''' <summary>
    ''' Decides which branch btnConnect_Click takes, so the same button both connects and
    ''' disconnects.
    ''' </summary>
    Private isconnected As Boolean = False
    ''' <summary>
    ''' 1 or 2, set by btnConnect_Click from rdoDC1. Every profile read or write uses the plain key
    ''' for controller 1 and the key with a trailing 2 otherwise, for example Preset1 versus
    ''' Preset12, or LastPos versus LastPos2.
    ''' </summary>
    Private Shared controller As Integer
    ''' <summary>
    ''' Both controllers use vendor ID 1240. btnConnect_Click rewrites these on each click, with the
    ''' product ID chosen by the radio buttons.
    ''' </summary>
    Private Shared VendorID As Long = 1240
    Private Shared ProductID As Long = &HFAC2

    ''' <summary>
    ''' True until the end of Form1_Load. While it is True, the slew-mode handlers skip their
    ''' step-count warnings.
    ''' </summary>
    Private isLoading As Boolean = True
    Private AppName As String = "IxreVex 2019"

    '
    'ASCOM PROPERTIES
    '
    Private Shared s_csDriverID As String = "ASCOM.IxreVex.Focuser"
    Private Shared s_csDriverDescription As String = "IxreVex Focuser"


    ''' <summary>
    ''' Enabled only after a successful handshake in btnConnect_Click. DisableFormControls switches
    ''' the same controls off in Form1_Load and on disconnect, so motion and settings controls are
    ''' usable only while connected.
    ''' </summary>
    Private Sub EnableFormControls()

        Focus_In.Enabled = True
        Focus_Out.Enabled = True
        btnGoto.Enabled = True
        btnP1.Enabled = True
        btnP2.Enabled = True
        btnP3.Enabled = True
        btnP4.Enabled = True
        trkFreq.Enabled = True
        TrackBar1.Enabled = True
        btnSet.Enabled = True
        rdoCont.Enabled = True
        rdoStep.Enabled = True
        chkSwap.Enabled = True
        txtSteps.Enabled = True

        txtFSpeed.Enabled = True

        txtCurrent.Enabled = True
        txtP1.Enabled = True
        txtP2.Enabled = True
        txtP3.Enabled = True
        txtP4.Enabled = True
        txtNewPos.Enabled = True
        btnsve.Enabled = True
    End Sub

    Private Sub DisableFormControls()
        Focus_In.Enabled = False
        Focus_Out.Enabled = False
        btnGoto.Enabled = False
        btnP1.Enabled = False
        btnP2.Enabled = False
        btnP3.Enabled = False
        btnP4.Enabled = False
        trkFreq.Enabled = False
        TrackBar1.Enabled = False
        btnSet.Enabled = False
        rdoCont.Enabled = False
        rdoStep.Enabled = False
        chkSwap.Enabled = False
        txtSteps.Enabled = False
        txtFSpeed.Enabled = False
        txtCurrent.Enabled = False
        txtP1.Enabled = False
        txtP2.Enabled = False
        txtP3.Enabled = False
        txtP4.Enabled = False
        txtNewPos.Enabled = False
        btnsve.Enabled = False

    End Sub


    ''' <summary>
    ''' The button is hidden while a connect attempt runs and shown again when the attempt ends.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
       Me.Close()
    End Sub

    ''' <summary>
    ''' Disables the controls, selects controller 1, registers the driver ID if needed, then writes
    ''' a default for each setting key that has no value. This lets later CByte and CInt reads of
    ''' Freq, FSpeed and the positions find numbers. The defaults are the same for both controllers:
    ''' speed 50, frequency 3, presets 1000 to 4000, positions 5000, steps 10, continuous slew mode
    ''' and no swap.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        isLoading = True
        DisableFormControls()


        ' This is only the initial choice. btnConnect_Click reads the radio buttons again on every
        ' click.
        rdoDC1.Checked = True


        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile
        ' DeviceTypeV is set before any other call so the profile reads and writes Focuser driver
        ' entries. Every handler below does the same on its own new Profile object.
        AP.DeviceTypeV = "Focuser"
        If (Not (AP.IsRegistered(s_csDriverID))) Then
            AP.Register(s_csDriverID, s_csDriverDescription)
        End If


        'initialise ASCOM properties
        If AP.GetValue(s_csDriverID, "LastController") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "LastController")
            AP.WriteValue(s_csDriverID, "LastController", "1")
        End If

        If AP.GetValue(s_csDriverID, "DC1Ascom") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "DC1Ascom")
            AP.WriteValue(s_csDriverID, "DC1Ascom", "False")
        End If

        If AP.GetValue(s_csDriverID, "DC2Ascom") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "DC2Ascom")
            AP.WriteValue(s_csDriverID, "DC2Ascom", "False")
        End If

        If AP.GetValue(s_csDriverID, "DC1Connected") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "DC1Connected")
            AP.WriteValue(s_csDriverID, "DC1Connected", "False")
        End If
        If AP.GetValue(s_csDriverID, "DC2Connected") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "DC2Connected")
            AP.WriteValue(s_csDriverID, "DC2Connected", "False")
        End If

        If AP.GetValue(s_csDriverID, "IsMoving") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "IsMoving")
            AP.WriteValue(s_csDriverID, "IsMoving", "0")
        End If
        If AP.GetValue(s_csDriverID, "FSpeed") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "FSpeed")
            AP.WriteValue(s_csDriverID, "FSpeed", "50")
        End If
        If AP.GetValue(s_csDriverID, "Freq") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Freq")
            AP.WriteValue(s_csDriverID, "Freq", "3")
        End If
        If AP.GetValue(s_csDriverID, "RevDirs") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "RevDirs")
            AP.WriteValue(s_csDriverID, "RevDirs", "0")
        End If
        If AP.GetValue(s_csDriverID, "Preset1") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Preset1")
            AP.WriteValue(s_csDriverID, "Preset1", "1000")
        End If
        If AP.GetValue(s_csDriverID, "Preset2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Preset2")
            AP.WriteValue(s_csDriverID, "Preset2", "2000")
        End If
        If AP.GetValue(s_csDriverID, "Preset3") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Preset3")
            AP.WriteValue(s_csDriverID, "Preset3", "3000")
        End If

        If AP.GetValue(s_csDriverID, "Preset4") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Preset4")
            AP.WriteValue(s_csDriverID, "Preset4", "4000")
        End If

        ' LastPos and NewPos start equal, so tmr_ascom_Tick finds no pending move when it first
        ' runs.
        If AP.GetValue(s_csDriverID, "LastPos") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "LastPos")
            AP.WriteValue(s_csDriverID, "LastPos", "5000")
        End If

        If AP.GetValue(s_csDriverID, "NewPos") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "NewPos")
            AP.WriteValue(s_csDriverID, "NewPos", "5000")
        End If

        If AP.GetValue(s_csDriverID, "Slewmode") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Slewmode")
            AP.WriteValue(s_csDriverID, "Slewmode", "0")
        End If
        If AP.GetValue(s_csDriverID, "Steps") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Steps")
            AP.WriteValue(s_csDriverID, "Steps", "10")
        End If
        ' DC1Moving and DC2Moving are set to "True" before a stepped or positioned move and back
        ' to "False" once it ends, so the profile records when a move is under way.
        If AP.GetValue(s_csDriverID, "DC1Moving") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "DC1Moving")
            AP.WriteValue(s_csDriverID, "DC1Moving", "False")
        End If


        If AP.GetValue(s_csDriverID, "IsMoving2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "IsMoving2")
            AP.WriteValue(s_csDriverID, "IsMoving2", "0")
        End If

        If AP.GetValue(s_csDriverID, "FSpeed2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "FSpeed2")
            AP.WriteValue(s_csDriverID, "FSpeed2", "50")
        End If
        If AP.GetValue(s_csDriverID, "Freq2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Freq2")
            AP.WriteValue(s_csDriverID, "Freq2", "3")
        End If
        If AP.GetValue(s_csDriverID, "RevDirs2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "RevDirs2")
            AP.WriteValue(s_csDriverID, "RevDirs2", "0")
        End If
        If AP.GetValue(s_csDriverID, "Preset12") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Preset12")
            AP.WriteValue(s_csDriverID, "Preset12", "1000")
        End If
        If AP.GetValue(s_csDriverID, "Preset22") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Preset22")
            AP.WriteValue(s_csDriverID, "Preset22", "2000")
        End If
        If AP.GetValue(s_csDriverID, "Preset32") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Preset32")
            AP.WriteValue(s_csDriverID, "Preset32", "3000")
        End If
        If AP.GetValue(s_csDriverID, "Preset42") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Preset42")
            AP.WriteValue(s_csDriverID, "Preset42", "4000")
        End If

        If AP.GetValue(s_csDriverID, "LastPos2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "LastPos2")
            AP.WriteValue(s_csDriverID, "LastPos2", "5000")
        End If

        If AP.GetValue(s_csDriverID, "NewPos2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "NewPos2")
            AP.WriteValue(s_csDriverID, "NewPos2", "5000")
        End If

        If AP.GetValue(s_csDriverID, "Slewmode2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Slewmode2")
            AP.WriteValue(s_csDriverID, "Slewmode2", "0")
        End If
        If AP.GetValue(s_csDriverID, "Steps2") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "Steps2")
            AP.WriteValue(s_csDriverID, "Steps2", "10")
        End If
        If AP.GetValue(s_csDriverID, "DC2Moving") = Nothing Then
            AP.CreateSubKey(s_csDriverID, "DC2Moving")
            AP.WriteValue(s_csDriverID, "DC2Moving", "False")
        End If



        ' From here on, the slew-mode handlers check the step count again and warn about bad
        ' values.
        isLoading = False

    End Sub

    ''' <summary>
    ''' Toggles the connection. On connect, it registers both pipes, checks each with AHid_Find,
    ''' sends handshake 199 and waits up to five seconds for the reply, then enables the controls,
    ''' loads the settings and starts the timer. On disconnect, it deregisters both pipes, writes
    ''' the Connected flag False and stops the timer.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click


        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile
        AP.DeviceTypeV = "Focuser"

        btnExit.Visible = False

        ' The two controllers differ only in product ID, so the radio button alone decides which
        ' device the pipes open.
        If rdoDC1.Checked Then
            controller = 1
            VendorID = 1240
            ProductID = &HFAC2
        Else
            controller = 2
            VendorID = 1240
            ProductID = &HF53A
        End If

        If isconnected = False Then

            ' DoEvents repaints the button text before the registration calls run.
            btnConnect.Text = "Connecting"
            Application.DoEvents()
            Threading.Thread.Sleep(50)

            Dim i As Integer

            'Register input report
            _outputCount1 = 0
            _vid1 = VendorID
            _pid1 = ProductID
            _repID1 = 0
            _repSize1 = 8


            'Register output report 
            _register1 = AHid_Register(_OBS_OUT_PIPE, _vid1, _pid1, -1, _repID1, _repSize1, AHID_REP_TYPE_INT_OUT)
            'Find devices connected 
            i = AHid_Find(_OBS_OUT_PIPE)
            ' Any result other than AHID_OK drops this pipe's registration and zeroes its handle.
            If i = AHID_OK Then
                _connected1 = True
                _attached1 = True
            Else
                _connected1 = False
                _attached1 = False
                'Close connection
                AHid_Deregister(_OBS_OUT_PIPE)
                _OBS_OUT_PIPE = 0
            End If

            ' Same sequence for the input pipe that Dlg_OnDataReceived reads. The handshake reply
            ' can arrive only through this pipe.
            _inputCount2 = 0
            _vid2 = VendorID
            _pid2 = ProductID
            _repID2 = 0
            _repSize2 = 8


            'Register input report 
            _register2 = AHid_Register(_OBS_IN_PIPE, _vid2, _pid2, -1, _repID2, _repSize2, AHID_REP_TYPE_INT_IN)
            'Find devices connected 
            i = AHid_Find(_OBS_IN_PIPE)
            If i = AHID_OK Then
                _connected2 = True
                _attached2 = True
            Else
                _connected2 = False
                _attached2 = False
                'Close connection
                AHid_Deregister(_OBS_IN_PIPE)
                _OBS_IN_PIPE = 0
            End If

            ' Commands go out on one pipe and replies come back on the other, so if either pipe is
            ' missing, both are deregistered and the form stays disconnected, with the Connected
            ' flag for the chosen controller written False.
            If _connected1 = False Or _connected2 = False Then
                MessageBox.Show("No IxreVex Controller Detected.", AppName, MessageBoxButtons.OK)
                AHid_Deregister(_OBS_OUT_PIPE)
                _OBS_OUT_PIPE = 0
                AHid_Deregister(_OBS_IN_PIPE)
                _OBS_IN_PIPE = 0
                btnConnect.Text = "Connect"
                isconnected = False
                btnExit.Visible = True
                rdoDC1.Enabled = True
                rdoDC2.Enabled = True
                If (controller = 1) Then
                    AP.WriteValue(s_csDriverID, "DC1Connected", "False")
                Else
                    AP.WriteValue(s_csDriverID, "DC2Connected", "False")
                End If
                Exit Sub
            End If

            btnConnect.Text = "Connected"
            isconnected = True
            ' Cleared before the handshake write so that only a fresh 199 from Dlg_OnDataReceived
            ' ends the wait below.
            RespCode = 0

            Dim written As UInteger

            ' Handshake command 199 with bytes 1 to 5 zero. The reply carries three more bytes,
            ' which Dlg_OnDataReceived shows in lblFW1 to lblFW3.
            fillbuffer(199)
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()
            ' DoEvents keeps the message pump running so AHID_DATARECEIVED can reach WndProc and
            ' set RespCode. Without it this loop would spin forever. The device answers 199 at
            ' once, so a controller that has not answered within five seconds is disconnected again.
            Dim waited As Stopwatch = Stopwatch.StartNew()
            Do Until RespCode = 199 Or waited.ElapsedMilliseconds > 5000
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            If RespCode <> 199 Then
                ' isconnected is already True at this point, so this call runs the Else branch
                ' below. That branch deregisters both pipes, writes the Connected flag False,
                ' stops the timer and disables the controls before the error is shown.
                btnConnect_Click(sender, e)
                MessageBox.Show("Error communicating with device.", AppName, MessageBoxButtons.OK)
                Exit Sub
            End If


            ' loadformcontrols sets the preset, step and swap controls, which fires their change
            ' handlers, and those write the same values back to the profile.
            EnableFormControls()
            loadformcontrols()
            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "DC1Connected", "True")
            Else
                AP.WriteValue(s_csDriverID, "DC2Connected", "True")
            End If
            ' The timer polls the profile only while connected. The disconnect branch stops it
            ' again.
            tmr_ascom.Start()
            btnExit.Visible = True
            ' The controller choice is locked while connected, so controller, and with it the set
            ' of profile keys, cannot change while pipes are open.
            rdoDC1.Enabled = False
            rdoDC2.Enabled = False


        Else

            Application.DoEvents()
            btnConnect.Text = "Connect"
            isconnected = False

            ' Flags and handles are cleared together with deregistration, so the next connect
            ' starts from zero handles.
            _connected2 = False
            _attached2 = False

            AHid_Deregister(_OBS_IN_PIPE)
            _OBS_IN_PIPE = 0

            _connected1 = False
            _attached1 = False

            AHid_Deregister(_OBS_OUT_PIPE)
            _OBS_OUT_PIPE = 0

            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "DC1Connected", "False")
            Else
                AP.WriteValue(s_csDriverID, "DC2Connected", "False")
            End If
            btnExit.Visible = True
            rdoDC1.Enabled = True
            rdoDC2.Enabled = True
            tmr_ascom.Stop()
            DisableFormControls()


        End If


    End Sub

    ''' <summary>
    ''' Zeroes exactly the eight bytes that AHid_Write sends. BufferOut(8) and BufferOut(9) are
    ''' never touched.
    ''' </summary>
    Private Sub emptybuffer()
        BufferOut(0) = 0
        BufferOut(1) = 0
        BufferOut(2) = 0
        BufferOut(3) = 0
        BufferOut(4) = 0
        BufferOut(5) = 0
        BufferOut(6) = 0
        BufferOut(7) = 0
    End Sub

    ''' <summary>
    ''' Copies the chosen controller's profile values into the controls. A value is applied only if
    ''' it passes a check: numeric for the text boxes, "0" or "1" for slew mode and swap, 1 to 100
    ''' for speed. A bad stored value therefore leaves the control as it was, except for frequency,
    ''' which falls back to 3.
    ''' </summary>
    Private Sub loadformcontrols()

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile
        AP.DeviceTypeV = "Focuser"

        Dim Result As String
        If controller = 1 Then

            Result = AP.GetValue(s_csDriverID, "Steps")
            ' A stored value that is not a number keeps the text box's previous text.
            If IsNumeric(Result) Then
                txtSteps.Text = Result
            End If

        Else

            Result = AP.GetValue(s_csDriverID, "Steps2")
            If IsNumeric(Result) Then
                txtSteps.Text = Result
            End If

        End If

        If controller = 1 Then

            Result = AP.GetValue(s_csDriverID, "Preset1")
            If IsNumeric(Result) Then
                txtP1.Text = Result
            End If

        Else

            Result = AP.GetValue(s_csDriverID, "Preset12")
            If IsNumeric(Result) Then
                txtP1.Text = Result
            End If

        End If


        If controller = 1 Then

            Result = AP.GetValue(s_csDriverID, "Preset2")
            If IsNumeric(Result) Then
                txtP2.Text = Result
            End If

        Else

            Result = AP.GetValue(s_csDriverID, "Preset22")
            If IsNumeric(Result) Then
                txtP2.Text = Result
            End If

        End If

        If controller = 1 Then

            Result = AP.GetValue(s_csDriverID, "Preset3")
            If IsNumeric(Result) Then
                txtP3.Text = Result
            End If

        Else

            Result = AP.GetValue(s_csDriverID, "Preset32")
            If IsNumeric(Result) Then
                txtP3.Text = Result
            End If

        End If

        If controller = 1 Then

            Result = AP.GetValue(s_csDriverID, "Preset4")
            If IsNumeric(Result) Then
                txtP4.Text = Result
            End If

        Else

            Result = AP.GetValue(s_csDriverID, "Preset42")
            If IsNumeric(Result) Then
                txtP4.Text = Result
            End If

        End If
        If controller = 1 Then

            Result = AP.GetValue(s_csDriverID, "LastPos")
            If IsNumeric(Result) Then
                txtCurrent.Text = Result
            End If

        Else

            Result = AP.GetValue(s_csDriverID, "LastPos2")
            If IsNumeric(Result) Then
                txtCurrent.Text = Result
            End If

        End If

        If controller = 1 Then
            Result = AP.GetValue(s_csDriverID, "Slewmode")
            ' "0" checks rdoCont (continuous) and "1" checks rdoStep (stepped). Changing the radio
            ' buttons fires the slew-mode handlers, which write Slewmode and Steps again.
            If Result = "1" Or Result = "0" Then
                Select Case Result
                    Case "0"
                        Me.rdoCont.Checked = True
                    Case "1"
                        Me.rdoStep.Checked = True
                End Select
            End If
        Else
            Result = AP.GetValue(s_csDriverID, "Slewmode2")
            If Result = "1" Or Result = "0" Then
                Select Case Result
                    Case "0"
                        Me.rdoCont.Checked = True
                    Case "1"
                        Me.rdoStep.Checked = True
                End Select
            End If
        End If

        If controller = 1 Then
            Result = AP.GetValue(s_csDriverID, "RevDirs")
            If Result = "1" Or Result = "0" Then
                Select Case Result
                    Case "0"
                        Me.chkSwap.Checked = False
                    Case "1"
                        Me.chkSwap.Checked = True
                End Select
            End If
        Else
            Result = AP.GetValue(s_csDriverID, "RevDirs2")
            If Result = "1" Or Result = "0" Then
                Select Case Result
                    Case "0"
                        Me.chkSwap.Checked = False
                    Case "1"
                        Me.chkSwap.Checked = True
                End Select
            End If
        End If

        If controller = 1 Then

            Result = AP.GetValue(s_csDriverID, "FSpeed")
            If IsNumeric(Result) Then
                Dim FocusSpeedSetting As Integer = CInt(Result)
                ' Values outside 1 to 100 are skipped, leaving TrackBar1 and txtFSpeed unchanged.
                If FocusSpeedSetting > 0 And FocusSpeedSetting <= 100 Then
                    TrackBar1.Value = FocusSpeedSetting
                    txtFSpeed.Text = TrackBar1.Value.ToString
                End If
            End If

        Else
            Result = AP.GetValue(s_csDriverID, "FSpeed2")
            If IsNumeric(Result) Then
                Dim FocusSpeedSetting As Integer = CInt(Result)
                If FocusSpeedSetting > 0 And FocusSpeedSetting <= 100 Then
                    TrackBar1.Value = FocusSpeedSetting
                    txtFSpeed.Text = TrackBar1.Value.ToString
                End If

            End If

        End If

        If controller = 1 Then
            Result = AP.GetValue(s_csDriverID, "Freq")
            If IsNumeric(Result) Then
                Dim FrequencySetting As Integer = CInt(Result)
                ' Numbers 1 to 5 are kept; any other number, for example a stored 7, puts trkFreq
                ' at 3. Non-numeric text leaves the bar unchanged.
                Select Case FrequencySetting
                    Case 5
                        trkFreq.Value = 5
                    Case 4
                        trkFreq.Value = 4
                    Case 3
                        trkFreq.Value = 3
                    Case 2
                        trkFreq.Value = 2
                    Case 1
                        trkFreq.Value = 1
                    Case Else
                        trkFreq.Value = 3
                End Select
            End If
        Else
            Result = AP.GetValue(s_csDriverID, "Freq2")
            If IsNumeric(Result) Then
                Dim FrequencySetting As Integer = CInt(Result)
                Select Case FrequencySetting
                    Case 5
                        trkFreq.Value = 5
                    Case 4
                        trkFreq.Value = 4
                    Case 3
                        trkFreq.Value = 3
                    Case 2
                        trkFreq.Value = 2
                    Case 1
                        trkFreq.Value = 1
                    Case Else
                        trkFreq.Value = 3
                End Select
            End If

        End If

    End Sub
    ''' <summary>
    ''' In continuous mode, pressing the in button sends command 84 and the matching MouseUp sends
    ''' 184 to stop. In stepped mode nothing is sent on press, and the whole step happens on
    ''' release.
    ''' </summary>
    Private Sub Focus_In_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Focus_In.MouseDown

        Dim freq As Byte
        Dim fspeed As Byte
        Dim swap As Byte

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile
        AP.DeviceTypeV = "Focuser"

        If controller = 1 Then
            ' CByte throws if the stored value is not a number from 0 to 255. Form1_Load's
            ' defaults of 3 and 50 meet that.
            freq = CByte(AP.GetValue(s_csDriverID, "Freq"))
            fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed"))
        Else
            freq = CByte(AP.GetValue(s_csDriverID, "Freq2"))
            fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed2"))
        End If

        ' Every motion command carries the chkSwap state to the device as 0 or 1.
        If chkSwap.Checked Then
            swap = 1
        Else
            swap = 0
        End If

        Dim written As UInteger

        If rdoCont.Checked = True Then
            ' Continuous start commands wait for no reply, so RespCode is only cleared here.
            RespCode = 0
            ' Continuous layout: byte 1 speed, byte 2 frequency, byte 3 swap. Stepped and
            ' positioned commands use a different order, with frequency in byte 3, speed in byte 4
            ' and swap in byte 5.
            fillbuffer(84, fspeed, freq, swap) 'CONTINUOUS FOCUS IN
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()
        End If

    End Sub
    ''' <summary>
    ''' Mirrors Focus_In_MouseDown with start code 86.
    ''' </summary>
    Private Sub Focus_Out_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Focus_Out.MouseDown

        Dim freq As Byte
        Dim fspeed As Byte
        Dim swap As Byte

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile
        AP.DeviceTypeV = "Focuser"

        If controller = 1 Then
            freq = CByte(AP.GetValue(s_csDriverID, "Freq"))
            fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed"))
        Else
            freq = CByte(AP.GetValue(s_csDriverID, "Freq2"))
            fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed2"))
        End If

        If chkSwap.Checked Then
            swap = 1
        Else
            swap = 0
        End If

        Dim written As UInteger
        If rdoCont.Checked = True Then
            RespCode = 0
            fillbuffer(86, fspeed, freq, swap) 'CONTINUOUS FOCUS OUT
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()
        End If

    End Sub

    ''' <summary>
    ''' In continuous mode, releasing the button sends 184 to stop the move begun by MouseDown; no
    ''' reply is awaited and the position is not changed. In stepped mode, it sends command 80 with
    ''' the step count, waits for reply 33, lowers txtCurrent by the step count and saves the result
    ''' as both LastPos and NewPos.
    ''' </summary>
    Private Sub Focus_In_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Focus_In.MouseUp

        Dim written As UInteger
        Dim freq As Byte
        Dim fspeed As Byte
        Dim swap As Byte
        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile

        If rdoCont.Checked = True Then
            RespCode = 0
            fillbuffer(184)
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()
            Exit Sub
        Else

            ' The step count goes into one byte, so it is checked before anything changes.
            If Not IsNumeric(txtSteps.Text) OrElse CInt(txtSteps.Text) < 0 OrElse CInt(txtSteps.Text) > 255 Then
                MessageBox.Show("Ensure value in steps field is a numeric value between 1 and 255.", AppName, MessageBoxButtons.OK)
                Exit Sub
            End If
            ' The timer is stopped during the move so that DoEvents in the wait loop cannot run
            ' tmr_ascom_Tick and start another move. The in button stays disabled for the same
            ' span.
            tmr_ascom.Stop()
            Focus_In.Enabled = False

            AP.DeviceTypeV = "Focuser"
            If controller = 1 Then
                freq = CByte(AP.GetValue(s_csDriverID, "Freq"))
                fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed"))
            Else
                freq = CByte(AP.GetValue(s_csDriverID, "Freq2"))
                fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed2"))
            End If

            If chkSwap.Checked Then
                swap = 1
            Else
                swap = 0
            End If
            ' The Moving flag goes True before the write and back to False after the profile
            ' positions are updated.
            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "DC1Moving", "True")
            Else
                AP.WriteValue(s_csDriverID, "DC2Moving", "True")
            End If
            RespCode = 0
            ' Bytes sent: 80, high step byte 0, low step byte from txtSteps, frequency, speed,
            ' swap. moveto sends a two-byte distance with the same codes, and a step count up to
            ' 255 needs only the low byte.
            fillbuffer(80, 0, Val(Me.txtSteps.Text), freq, fspeed, swap)
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()
            ' A command that could not be written, as to an unplugged controller, gets no reply.
            Do Until RespCode = 33 Or _write1 <> AHID_OK
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop

            ' For example, current 5000 with 10 steps gives 4990. CInt throws if Current Position
            ' holds text that is not numeric.
            If _write1 <> AHID_OK Then
                MessageBox.Show("Error communicating with device.", AppName, MessageBoxButtons.OK)
            Else
                txtCurrent.Text = CStr(CInt(txtCurrent.Text) - CInt(txtSteps.Text))
            End If
           ' Saving the same value as LastPos and NewPos keeps tmr_ascom_Tick from treating the
           ' new position as a pending request. After a failed write, the unchanged text is what
           ' gets saved.
           If controller = 1 Then
                AP.WriteValue(s_csDriverID, "LastPos", Me.txtCurrent.Text)
                AP.WriteValue(s_csDriverID, "NewPos", Me.txtCurrent.Text)
            Else
                AP.WriteValue(s_csDriverID, "LastPos2", Me.txtCurrent.Text)
                AP.WriteValue(s_csDriverID, "NewPos2", Me.txtCurrent.Text)
            End If
            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "DC1Moving", "False")
            Else
                AP.WriteValue(s_csDriverID, "DC2Moving", "False")
            End If
            Focus_In.Enabled = True
            tmr_ascom.Start()

        End If

    End Sub

    ''' <summary>
    ''' Mirrors Focus_In_MouseUp: 186 stops a continuous move, and stepped mode sends 82 and raises
    ''' the position.
    ''' </summary>
    Private Sub Focus_Out_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Focus_Out.MouseUp

        Dim written As UInteger
        Dim freq As Byte
        Dim fspeed As Byte
        Dim swap As Byte

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile

        If rdoCont.Checked = True Then
            RespCode = 0
            fillbuffer(186)
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()
            Exit Sub
        Else

            ' The same 0 to 255 check runs before the out button is disabled or the timer stopped,
            ' so a rejected value changes nothing.
            If Not IsNumeric(txtSteps.Text) OrElse CInt(txtSteps.Text) < 0 OrElse CInt(txtSteps.Text) > 255 Then
                MessageBox.Show("Ensure value in steps field is a numeric value between 1 and 255.", AppName, MessageBoxButtons.OK)
                Exit Sub
            End If
            Focus_Out.Enabled = False
            tmr_ascom.Stop()


            AP.DeviceTypeV = "Focuser"
            If controller = 1 Then
                freq = CByte(AP.GetValue(s_csDriverID, "Freq"))
                fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed"))
            Else
                freq = CByte(AP.GetValue(s_csDriverID, "Freq2"))
                fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed2"))
            End If

            If chkSwap.Checked Then
                swap = 1
            Else
                swap = 0
            End If
            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "DC1Moving", "True")
            Else
                AP.WriteValue(s_csDriverID, "DC2Moving", "True")
            End If
            RespCode = 0
            fillbuffer(82, 0, Val(Me.txtSteps.Text), freq, fspeed, swap)
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()
            Do Until RespCode = 33 Or _write1 <> AHID_OK
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop

            If _write1 <> AHID_OK Then
                MessageBox.Show("Error communicating with device.", AppName, MessageBoxButtons.OK)
            Else
                ' For example, current 5000 with 10 steps gives 5010. CInt throws if either box
                ' holds text that is not numeric.
                txtCurrent.Text = CStr(CInt(txtCurrent.Text) + CInt(txtSteps.Text))
            End If
            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "LastPos", Me.txtCurrent.Text)
                AP.WriteValue(s_csDriverID, "NewPos", Me.txtCurrent.Text)
            Else
                AP.WriteValue(s_csDriverID, "LastPos2", Me.txtCurrent.Text)
                AP.WriteValue(s_csDriverID, "NewPos2", Me.txtCurrent.Text)
            End If


            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "DC1Moving", "False")
            Else
                AP.WriteValue(s_csDriverID, "DC2Moving", "False")
            End If
            Focus_Out.Enabled = True
            tmr_ascom.Start()

        End If

    End Sub

    ''' <summary>
    ''' Writes a command code and up to five parameter bytes into BufferOut(0) to BufferOut(5);
    ''' omitted parameters become 0. The result is always True. Each sender calls this, then
    ''' AHid_Write, then emptybuffer, in that order.
    ''' </summary>
    Private Function fillbuffer(ByVal b1 As Byte, Optional ByVal b2 As Byte = 0, Optional ByVal b3 As Byte = 0, Optional ByVal b4 As Byte = 0, Optional ByVal b5 As Byte = 0, Optional ByVal b6 As Byte = 0) As Boolean

        BufferOut(0) = b1
        BufferOut(1) = b2
        BufferOut(2) = b3
        BufferOut(3) = b4
        BufferOut(4) = b5
        BufferOut(5) = b6

        Return (True)

    End Function


    ''' <summary>
    ''' Drives the focuser to an absolute position. It takes the signed difference from the position
    ''' in txtCurrent and picks 80 when the target is lower or 82 when it is higher. It splits the
    ''' distance into high and low bytes, sends it, and waits for reply 33 before saving the result.
    ''' A zero difference sends nothing and only restarts the timer.
    ''' </summary>
    Private Sub moveto(ByVal newpos As Integer)

        Dim command As Integer
        Dim distance As Integer
        Dim hb As Byte
        Dim lb As Byte
        Dim dir As Integer
        Dim fspeed As Byte
        Dim freq As Byte
        Dim swap As Byte
        Dim written As UInteger
        Dim currentPosition As Integer

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile

        ' Stopping the timer keeps tmr_ascom_Tick from calling moveto again while the wait loop
        ' below pumps messages.
        tmr_ascom.Stop()
        AP.DeviceTypeV = "Focuser"
        If controller = 1 Then
            freq = CByte(AP.GetValue(s_csDriverID, "Freq"))
            fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed"))
        Else
            freq = CByte(AP.GetValue(s_csDriverID, "Freq2"))
            fspeed = CByte(AP.GetValue(s_csDriverID, "FSpeed2"))
        End If
        If chkSwap.Checked Then
            swap = 1
        Else
            swap = 0
        End If

        ' Val returns 0 for text that does not start with a number, so a blank current position
        ' counts as 0.
        currentPosition = CInt(Val(txtCurrent.Text))
        ' dir is newpos minus current: positive means outward (82), negative inward (80). For
        ' example, current 5000 and target 3000 give -2000, so command 80 with distance 2000 is
        ' sent.
        dir = (-1 * (currentPosition - newpos))

        distance = Math.Abs(dir)
        ' The distance goes to the device as two bytes, high then low. For example, 1000 gives hb
        ' = Int(1000 / 256) = 3 and lb = 1000 - 768 = 232, and 3 * 256 + 232 = 1000. Both byte
        ' assignments throw if a part exceeds 255.
        hb = Int(distance / 256)
        lb = distance - (256 * hb)
        If distance < 256 Then
            hb = 0
            lb = distance
        End If

        If dir <> 0 Then

            If dir < 0 Then
                command = 80
            End If
            If dir > 0 Then
                command = 82
            End If
            Try
                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "DC1Moving", "True")
                Else
                    AP.WriteValue(s_csDriverID, "DC2Moving", "True")
                End If
                RespCode = 0
                ' Same layout as a stepped move: code, high byte, low byte, frequency, speed,
                ' swap.
                fillbuffer(CByte(command), hb, lb, freq, fspeed, swap)
                _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
                emptybuffer()

                ' The text box shows the target at once, but LastPos and NewPos go to the profile
                ' only after the device replies 33, or the command could not be written.
                txtCurrent.Text = CStr(newpos)

                Threading.Thread.Sleep(50)
                Do Until RespCode = 33 Or _write1 <> AHID_OK
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                Loop
                ' Nothing moved if the command could not be written, so the old position stays.
                If _write1 <> AHID_OK Then
                    ' For example, with current 5000, target 6000 and a failed write, the box
                    ' returns to 5000 and that value is saved.
                    txtCurrent.Text = CStr(currentPosition)
                    MessageBox.Show("Error communicating with device.", AppName, MessageBoxButtons.OK)
                End If


                ' On success the target is saved as both LastPos and NewPos; on failure the
                ' restored old position is saved. Either way tmr_ascom_Tick then sees no pending
                ' move.
                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "LastPos", Me.txtCurrent.Text)
                    AP.WriteValue(s_csDriverID, "NewPos", Me.txtCurrent.Text)
                Else
                    AP.WriteValue(s_csDriverID, "LastPos2", Me.txtCurrent.Text)
                    AP.WriteValue(s_csDriverID, "NewPos2", Me.txtCurrent.Text)
                End If

                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "DC1Moving", "False")
                Else
                    AP.WriteValue(s_csDriverID, "DC2Moving", "False")
                End If
                tmr_ascom.Start()
            Catch ex As Exception
                MessageBox.Show("Error communicating with device.", AppName, MessageBoxButtons.OK)
            End Try

        Else
            ' Already at the target, so no command is sent and the timer just resumes.
            tmr_ascom.Start()
        End If

    End Sub


    ''' <summary>
    ''' Moves to preset 1 after checking that it is numeric and within 0 to 65535, the range of
    ''' moveto's two-byte distance. The in and out buttons are disabled during the move and enabled
    ''' again once moveto returns. A rejected value exits before either happens.
    ''' </summary>
    Private Sub btnP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP1.Click

        If IsNumeric(txtP1.Text) Then
            Dim RequestedPosition As Integer = Convert.ToInt32(txtP1.Text)
            If RequestedPosition < 0 Or RequestedPosition > 65535 Then
                MessageBox.Show("Please enter a numeric value between 0 and 65535 for Preset 1", AppName, MessageBoxButtons.OK)
                Exit Sub
            Else
                Dim currentposition As Integer = Convert.ToInt32(txtCurrent.Text)
                Focus_In.Enabled = False
                Focus_Out.Enabled = False
                moveto(RequestedPosition)

            End If
        Else
            ' Reached when txtP1 is not numeric; nothing is sent.
            MessageBox.Show("Please enter a numeric value between 0 and 65535) for preset 1", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        Focus_In.Enabled = True
        Focus_Out.Enabled = True

    End Sub


    ''' <summary>
    ''' Same as btnP1_Click, using preset 2 from txtP2.
    ''' </summary>
    Private Sub btnP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP2.Click

        If IsNumeric(txtP2.Text) Then
            Dim RequestedPosition As Integer = Convert.ToInt32(txtP2.Text)
            If RequestedPosition < 0 Or RequestedPosition > 65535 Then
                MessageBox.Show("Please enter a numeric value between 0 and 65535 for Preset 2", AppName, MessageBoxButtons.OK)
                Exit Sub
            Else
                Dim currentposition As Integer = Convert.ToInt32(txtCurrent.Text)
                Focus_In.Enabled = False
                Focus_Out.Enabled = False
                moveto(RequestedPosition)

            End If
        Else
            MessageBox.Show("Please enter a numeric value between 0 and 65535) for preset 2", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        Focus_In.Enabled = True
        Focus_Out.Enabled = True

    End Sub

    ''' <summary>
    ''' Same as btnP1_Click, using preset 3 from txtP3.
    ''' </summary>
    Private Sub btnP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP3.Click

        If IsNumeric(txtP3.Text) Then
            Dim RequestedPosition As Integer = Convert.ToInt32(txtP3.Text)
            If RequestedPosition < 0 Or RequestedPosition > 65535 Then
                MessageBox.Show("Please enter a numeric value between 0 and 65535 for Preset 3", AppName, MessageBoxButtons.OK)
                Exit Sub
            Else
                Dim currentposition As Integer = Convert.ToInt32(txtCurrent.Text)
                Focus_In.Enabled = False
                Focus_Out.Enabled = False
                moveto(RequestedPosition)

            End If
        Else
            MessageBox.Show("Please enter a numeric value between 0 and 65535) for preset 3", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        Focus_In.Enabled = True
        Focus_Out.Enabled = True

    End Sub


    ''' <summary>
    ''' Same as btnP1_Click, using preset 4 from txtP4.
    ''' </summary>
    Private Sub btnP4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP4.Click

        If IsNumeric(txtP4.Text) Then
            Dim RequestedPosition As Integer = Convert.ToInt32(txtP4.Text)
            If RequestedPosition < 0 Or RequestedPosition > 65535 Then
                MessageBox.Show("Please enter a numeric value between 0 and 65535 for Preset 4", AppName, MessageBoxButtons.OK)
                Exit Sub
            Else
                Dim currentposition As Integer = Convert.ToInt32(txtCurrent.Text)
                Focus_In.Enabled = False
                Focus_Out.Enabled = False
                moveto(RequestedPosition)

            End If
        Else
            MessageBox.Show("Please enter a numeric value between 0 and 65535) for preset 4", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        Focus_In.Enabled = True
        Focus_Out.Enabled = True

    End Sub

    ''' <summary>
    ''' On release, saves the new frequency for the current controller and sends settings command 90
    ''' with frequency in byte 1 and speed from TrackBar1 in byte 2, so the device and the profile
    ''' change together. No reply is awaited.
    ''' </summary>
    Private Sub trkFreq_MouseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles trkFreq.MouseUp

        Dim written As UInteger

        Try

            ' Set up the ASCOM Profile object
            Dim AP As New ASCOM.Helper.Profile
            AP.DeviceTypeV = "Focuser"
            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "Freq", trkFreq.Value.ToString)
            Else
                AP.WriteValue(s_csDriverID, "Freq2", trkFreq.Value.ToString)
            End If

            ' CByte throws on values over 255. The frequency values 1 to 5 and speed values 1 to
            ' 100 that loadformcontrols accepts fit.
            fillbuffer(90, CByte(trkFreq.Value), CByte(TrackBar1.Value))
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()

        Catch ex As Exception
            MessageBox.Show("Error writing value.", AppName, MessageBoxButtons.OK)
        End Try

    End Sub


    ''' <summary>
    ''' Stores the swap state as "1" or "0" under RevDirs for the current controller. The device
    ''' receives the state through the swap byte of later motion commands, since command 90 does not
    ''' carry it.
    ''' </summary>
    Private Sub chkSwap_CheckedChanged(sender As Object) Handles chkSwap.CheckedChanged

        If chkSwap.Checked = True Then
            Try
                ' Set up the ASCOM Profile object
                Dim AP As New ASCOM.Helper.Profile

                AP.DeviceTypeV = "Focuser"
                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "RevDirs", "1")
                Else
                    AP.WriteValue(s_csDriverID, "RevDirs2", "1")
                End If

            Catch ex As Exception
                MessageBox.Show("Error writing value.", AppName, MessageBoxButtons.OK)
            End Try
        Else
            Try
                ' Set up the ASCOM Profile object
                Dim AP As New ASCOM.Helper.Profile

                AP.DeviceTypeV = "Focuser"
                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "RevDirs", "0")
                Else
                    AP.WriteValue(s_csDriverID, "RevDirs2", "0")
                End If


            Catch ex As Exception
                MessageBox.Show("Error writing value.", AppName, MessageBoxButtons.OK)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Runs when rdoCont is checked and when it is unchecked, writing Slewmode 0 or 1 to match and
    ''' saving the step count. rdoStep_CheckedChanged does the same from the other side, so one
    ''' change writes the same values twice. After Form1_Load, a step count that is not a number
    ''' from 1 to 255 stops the save with a warning.
    ''' </summary>
    Private Sub rdoCont_CheckedChanged(sender As Object) Handles rdoCont.CheckedChanged

        'Need to check if steps value is numeric and at least 1

        If Not IsNumeric(txtSteps.Text) And Not isLoading Then
            MessageBox.Show("Ensure value in steps field is a numeric value between 1 and 255.", "IxreVex", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Val converts the text for the range check: "12" passes and "300" fails.
        If (Val(txtSteps.Text) < 1 Or Val(txtSteps.Text) > 255) And Not isLoading Then
            MessageBox.Show("Ensure value in steps field is a numeric value between 1 and 255.", "IxreVex", MessageBoxButtons.OK)
            Exit Sub
        End If

        If rdoCont.Checked Then
            Try
                ' Set up the ASCOM Profile object
                Dim AP As New ASCOM.Helper.Profile

                AP.DeviceTypeV = "Focuser"
                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "Slewmode", "0")
                    AP.WriteValue(s_csDriverID, "Steps", txtSteps.Text)

                Else
                    AP.WriteValue(s_csDriverID, "Slewmode2", "0")
                    AP.WriteValue(s_csDriverID, "Steps2", txtSteps.Text)
                End If

            Catch ex As Exception
                MessageBox.Show("Error communicating with device.", "IxreVex", MessageBoxButtons.OK)
            End Try
        Else
            Try
                ' Set up the ASCOM Profile object
                Dim AP As New ASCOM.Helper.Profile
                AP.DeviceTypeV = "Focuser"

                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "Slewmode", "1")
                    AP.WriteValue(s_csDriverID, "Steps", txtSteps.Text)
                Else
                    AP.WriteValue(s_csDriverID, "Slewmode2", "1")
                    AP.WriteValue(s_csDriverID, "Steps2", txtSteps.Text)
                End If


            Catch ex As Exception
                MessageBox.Show("Error communicating with device.", "IxreVex", MessageBoxButtons.OK)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Mirror of rdoCont_CheckedChanged: rdoStep checked writes Slewmode 1, and unchecked writes 0.
    ''' </summary>
    Private Sub rdoStep_CheckedChanged(sender As Object) Handles rdoStep.CheckedChanged

        'Need to check if steps value is numeric and at least 1

        If Not IsNumeric(txtSteps.Text) And Not isLoading Then
            MessageBox.Show("Ensure value in steps field is a numeric value between 1 and 255.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If (Val(txtSteps.Text) < 1 Or Val(txtSteps.Text) > 255) And Not isLoading Then
            MessageBox.Show("Ensure value in steps field is a numeric value between 1 and 255.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If rdoStep.Checked Then
            Try
                ' Set up the ASCOM Profile object
                Dim AP As New ASCOM.Helper.Profile
                AP.DeviceTypeV = "Focuser"

                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "Slewmode", "1")
                    AP.WriteValue(s_csDriverID, "Steps", txtSteps.Text)
                Else
                    AP.WriteValue(s_csDriverID, "Slewmode2", "1")
                    AP.WriteValue(s_csDriverID, "Steps2", txtSteps.Text)
                End If


            Catch ex As Exception
                MessageBox.Show("Error communicating with device.", AppName, MessageBoxButtons.OK)
            End Try
        Else

            Try
                ' Set up the ASCOM Profile object
                Dim AP As New ASCOM.Helper.Profile

                AP.DeviceTypeV = "Focuser"
                If controller = 1 Then
                    AP.WriteValue(s_csDriverID, "Slewmode", "0")
                    AP.WriteValue(s_csDriverID, "Steps", txtSteps.Text)
                Else
                    AP.WriteValue(s_csDriverID, "Slewmode2", "0")
                    AP.WriteValue(s_csDriverID, "Steps2", txtSteps.Text)
                End If


            Catch ex As Exception
                MessageBox.Show("Error communicating with device.", AppName, MessageBoxButtons.OK)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Sets the current position without moving. The typed value, checked to lie within 1 to 65535,
    ''' goes to both LastPos and NewPos, so tmr_ascom_Tick sees no difference and sends nothing.
    ''' </summary>
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click

        If Not IsNumeric(txtCurrent.Text) Then
            MessageBox.Show("Current Position must be a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim newpos As Integer = Val(txtCurrent.Text)
        If newpos < 1 Or newpos > 65535 Then
            MessageBox.Show("Current Position must be a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        Try

            ' Set up the ASCOM Profile object
            Dim AP As New ASCOM.Helper.Profile

            AP.DeviceTypeV = "Focuser"
            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "LastPos", Me.txtCurrent.Text)
                AP.WriteValue(s_csDriverID, "NewPos", Me.txtCurrent.Text)
            Else
                AP.WriteValue(s_csDriverID, "LastPos2", Me.txtCurrent.Text)
                AP.WriteValue(s_csDriverID, "NewPos2", Me.txtCurrent.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Error communicating with device.", AppName, MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the step count on each edit that is a number from 0 to 255. Any other text shows a
    ''' warning and leaves the stored count as it was, so emptying the box to retype a value also
    ''' shows the warning.
    ''' </summary>
    Private Sub txtSteps_TextChanged(sender As Object, e As EventArgs) Handles txtSteps.TextChanged

        If Not IsNumeric(txtSteps.Text) Then
            MessageBox.Show("Ensure value in steps field is a numeric value between 1 and 255.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If CInt(txtSteps.Text) < 0 Or CInt(txtSteps.Text) > 255 Then
            MessageBox.Show("Ensure value in steps field is a numeric value between 1 and 255.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile

        AP.DeviceTypeV = "Focuser"
        If controller = 1 Then
            AP.WriteValue(s_csDriverID, "Steps", txtSteps.Text)
        Else
            AP.WriteValue(s_csDriverID, "Steps2", txtSteps.Text)
        End If

    End Sub

    ''' <summary>
    ''' Saves preset 1 on each edit that is numeric and within 0 to 65535. Other text shows a
    ''' warning and leaves the stored preset unchanged.
    ''' </summary>
    Private Sub txtP1_TextChanged(sender As Object, e As EventArgs) Handles txtP1.TextChanged

        If Not IsNumeric(txtP1.Text) Then
            MessageBox.Show("Ensure value in preset field is a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If CInt(txtP1.Text) < 0 Or CInt(txtP1.Text) > 65535 Then
            MessageBox.Show("Ensure value in preset field is a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile

        AP.DeviceTypeV = "Focuser"
        If controller = 1 Then
            AP.WriteValue(s_csDriverID, "Preset1", txtP1.Text)
        Else
            AP.WriteValue(s_csDriverID, "Preset12", txtP1.Text)
        End If

    End Sub


    ''' <summary>
    ''' Same as txtP1_TextChanged for preset 2, stored under Preset2 or Preset22.
    ''' </summary>
    Private Sub txtP2_TextChanged(sender As Object, e As EventArgs) Handles txtP2.TextChanged

        If Not IsNumeric(txtP2.Text) Then
            MessageBox.Show("Ensure value in preset field is a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If CInt(txtP2.Text) < 0 Or CInt(txtP2.Text) > 65535 Then
            MessageBox.Show("Ensure value in preset field is a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile

        AP.DeviceTypeV = "Focuser"
        If controller = 1 Then
            AP.WriteValue(s_csDriverID, "Preset2", txtP2.Text)

        Else
            AP.WriteValue(s_csDriverID, "Preset22", txtP2.Text)


        End If

    End Sub

    ''' <summary>
    ''' Same as txtP1_TextChanged for preset 3, stored under Preset3 or Preset32.
    ''' </summary>
    Private Sub txtP3_TextChanged(sender As Object, e As EventArgs) Handles txtP3.TextChanged

        If Not IsNumeric(txtP3.Text) Then
            MessageBox.Show("Ensure value in preset field is a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If CInt(txtP3.Text) < 0 Or CInt(txtP3.Text) > 65535 Then
            MessageBox.Show("Ensure value in preset field is a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile

        AP.DeviceTypeV = "Focuser"
        If controller = 1 Then
            AP.WriteValue(s_csDriverID, "Preset3", txtP3.Text)
        Else
            AP.WriteValue(s_csDriverID, "Preset32", txtP3.Text)
        End If

    End Sub

    ''' <summary>
    ''' Same as txtP1_TextChanged for preset 4, stored under Preset4 or Preset42.
    ''' </summary>
    Private Sub txtP4_TextChanged(sender As Object, e As EventArgs) Handles txtP4.TextChanged

        If Not IsNumeric(txtP4.Text) Then
            MessageBox.Show("Ensure value in preset field is a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If CInt(txtP4.Text) < 0 Or CInt(txtP4.Text) > 65535 Then
            MessageBox.Show("Ensure value in preset field is a numeric value between 1 and 65535.", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Helper.Profile

        AP.DeviceTypeV = "Focuser"

        If controller = 1 Then
            AP.WriteValue(s_csDriverID, "Preset4", txtP4.Text)
        Else
            AP.WriteValue(s_csDriverID, "Preset42", txtP4.Text)
        End If


    End Sub

    ''' <summary>
    ''' Polls the profile while connected. It shows LEDAscom green when the current controller's
    ''' Ascom flag reads "True" and red otherwise, then treats a NewPos that differs from LastPos as
    ''' a move request. For example, LastPos 5000 and NewPos 5200 store 5200 in both keys and call
    ''' moveto(5200); if txtCurrent still reads 5000, that sends command 82 with distance 200.
    ''' </summary>
    Private Sub tmr_ascom_Tick(sender As Object, e As EventArgs) Handles tmr_ascom.Tick

        ' Set up the ASCOM Profile object
        Dim AP As New ASCOM.Utilities.Profile
        ' Uses ASCOM.Utilities.Profile, as btnsve_Click and btnReset_Click do, with the same
        ' driver ID and Focuser device type as the ASCOM.Helper.Profile calls elsewhere.
        AP.DeviceType = "Focuser"
        If controller = 1 Then
            If AP.GetValue(s_csDriverID, "DC1Ascom") = "True" Then
                LEDAscom.FillColor = Color.Green
            Else
                LEDAscom.FillColor = Color.Red
            End If
        ElseIf AP.GetValue(s_csDriverID, "DC2Ascom") = "True" Then
            LEDAscom.FillColor = Color.Green
        Else
            LEDAscom.FillColor = Color.Red
        End If

        Dim lastpos As Integer
        Dim newpos As Integer

        If controller = 1 Then
            ' The stored string is converted to Integer on assignment. A value that is not numeric
            ' throws here.
            lastpos = AP.GetValue(s_csDriverID, "LastPos")
            newpos = AP.GetValue(s_csDriverID, "NewPos")
        Else
            lastpos = AP.GetValue(s_csDriverID, "LastPos2")
            newpos = AP.GetValue(s_csDriverID, "NewPos2")
        End If

        ' Equal values mean there is nothing to do. btnSet_Click, moveto and the step handlers all
        ' leave the two keys equal after their own updates.
        If lastpos <> newpos Then
            If controller = 1 Then
                ' Both keys are rewritten before moveto so that a later tick does not repeat the
                ' request. moveto also stops the timer while it runs.
                AP.WriteValue(s_csDriverID, "Lastpos", CStr(newpos))
                AP.WriteValue(s_csDriverID, "NewPos", CStr(newpos))
            Else
                AP.WriteValue(s_csDriverID, "Lastpos2", CStr(newpos))
                AP.WriteValue(s_csDriverID, "NewPos2", CStr(newpos))
            End If
            moveto(newpos)

        End If


    End Sub
    Private Sub trkFreq_MouseUp(sender As Object, e As MouseEventArgs) Handles trkFreq.MouseUp

    End Sub

    ''' <summary>
    ''' Moves to the position typed in txtNewPos, with the same 0 to 65535 check as the preset
    ''' buttons. The in and out buttons are disabled only around the moveto call.
    ''' </summary>
    Private Sub btnGoto_Click(sender As Object, e As EventArgs) Handles btnGoto.Click

        If IsNumeric(txtNewPos.Text) Then
            Dim RequestedPosition As Integer = Convert.ToInt32(txtNewPos.Text)
            If RequestedPosition < 0 Or RequestedPosition > 65535 Then
                MessageBox.Show("Please enter a numeric value between 0 and 65535", AppName, MessageBoxButtons.OK)
                Exit Sub
            Else
                Focus_In.Enabled = False
                Focus_Out.Enabled = False
                moveto(RequestedPosition)
                Focus_In.Enabled = True
                Focus_Out.Enabled = True
            End If
        Else
            MessageBox.Show("Please enter a numeric value between 0 and 65535)", AppName, MessageBoxButtons.OK)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Sends settings command 90 with the current frequency and speed, then writes presets, swap,
    ''' step count and slew mode to the current controller's keys. Text fields are written only when
    ''' numeric, so a blank field keeps its stored value. Freq and FSpeed are not written here;
    ''' trkFreq_MouseUp and TrackBar1_MouseUp save those.
    ''' </summary>
    Private Sub btnsve_Click(sender As Object, e As EventArgs) Handles btnsve.Click

        Dim written As UInteger

        fillbuffer(90, CByte(trkFreq.Value), CByte(TrackBar1.Value))
        _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
        emptybuffer()

        Dim AP As New ASCOM.Utilities.Profile
        AP.DeviceType = "Focuser"

        If controller = 1 Then


            If IsNumeric(txtP1.Text) Then

                AP.WriteValue(s_csDriverID, "Preset1", txtP1.Text)

            End If

            If IsNumeric(txtP2.Text) Then

                AP.WriteValue(s_csDriverID, "Preset2", txtP2.Text)


            End If

            If IsNumeric(txtP3.Text) Then

                AP.WriteValue(s_csDriverID, "Preset3", txtP3.Text)

            End If

            If IsNumeric(txtP4.Text) Then

                AP.WriteValue(s_csDriverID, "Preset4", txtP4.Text)


            End If


            If Me.chkSwap.Checked Then

                AP.WriteValue(s_csDriverID, "RevDirs", "1")
            Else
                AP.WriteValue(s_csDriverID, "RevDirs", "0")

            End If

            If IsNumeric(txtSteps.Text) Then
                AP.WriteValue(s_csDriverID, "Steps", txtSteps.Text)
            End If

            If Me.rdoStep.Checked Then

                AP.WriteValue(s_csDriverID, "Slewmode", "1")

            Else
                AP.WriteValue(s_csDriverID, "Slewmode", "0")

            End If
        Else


            If IsNumeric(txtP1.Text) Then

                AP.WriteValue(s_csDriverID, "Preset12", txtP1.Text)

            End If

            If IsNumeric(txtP2.Text) Then

                AP.WriteValue(s_csDriverID, "Preset22", txtP2.Text)


            End If

            If IsNumeric(txtP3.Text) Then

                AP.WriteValue(s_csDriverID, "Preset32", txtP3.Text)

            End If

            If IsNumeric(txtP4.Text) Then

                AP.WriteValue(s_csDriverID, "Preset42", txtP4.Text)


            End If


            If Me.chkSwap.Checked Then

                AP.WriteValue(s_csDriverID, "RevDirs2", "1")
            Else
                AP.WriteValue(s_csDriverID, "RevDirs2", "0")

            End If

            If IsNumeric(txtSteps.Text) Then
                AP.WriteValue(s_csDriverID, "Steps2", txtSteps.Text)
            End If

            If Me.rdoStep.Checked Then

                AP.WriteValue(s_csDriverID, "Slewmode2", "1")

            Else
                AP.WriteValue(s_csDriverID, "Slewmode2", "0")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the Ascom and Connected flags of both controllers as "False" without touching the
    ''' pipes or isconnected. The next timer tick then shows LEDAscom red.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        Dim AP As New ASCOM.Utilities.Profile
        AP.DeviceType = "Focuser"
        AP.WriteValue(s_csDriverID, "DC1Ascom", "False")
        AP.WriteValue(s_csDriverID, "DC2Ascom", "False")
        AP.WriteValue(s_csDriverID, "DC1Connected", "False")
        AP.WriteValue(s_csDriverID, "DC2Connected", "False")
    End Sub

    ''' <summary>
    ''' Shows the speed in txtFSpeed, saves it as FSpeed for the current controller, and sends the
    ''' same command 90 with frequency and speed that trkFreq_MouseUp sends.
    ''' </summary>
    Private Sub TrackBar1_MouseUp(sender As Object, e As MouseEventArgs) Handles TrackBar1.MouseUp
        txtFSpeed.Text = TrackBar1.Value.ToString
        Dim written As UInteger

        Try

            ' Set up the ASCOM Profile object
            Dim AP As New ASCOM.Helper.Profile
            AP.DeviceTypeV = "Focuser"
            If controller = 1 Then
                AP.WriteValue(s_csDriverID, "FSpeed", txtFSpeed.Text)
            Else
                AP.WriteValue(s_csDriverID, "FSpeed2", txtFSpeed.Text)
            End If
            fillbuffer(90, CByte(trkFreq.Value), CByte(TrackBar1.Value))
            _write1 = AHid_Write(_OBS_OUT_PIPE, BufferOut, _repSize1, written)
            emptybuffer()

        Catch ex As Exception
            MessageBox.Show("Error writing value.", "IxreVex", MessageBoxButtons.OK)
        End Try

    End Sub


    ''' <summary>
    ''' Keeps the window above others while the box is checked.
    ''' </summary>
    Private Sub chk_Top_CheckedChanged(sender As Object) Handles chk_Top.CheckedChanged
        If chk_Top.Checked Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Loads AHid.dll from the x64 or x86 folder under the program folder, matching the process
    ''' bitness. A failed load raises a Win32Exception built from the last Windows error.
    ''' </summary>
    Private Sub LoadAHidDll()

        Dim dllPath As String = IO.Path.Combine(Application.StartupPath, If(Environment.Is64BitProcess, "x64\", "x86\"), "AHid.dll")

        If LoadLibrary(dllPath) = Nothing Then
            Throw New System.ComponentModel.Win32Exception()
        End If
    End Sub

    ''' <summary>
    ''' Runs on WM_CREATE. It loads the library, then calls AHid_Init with this window's handle, the
    ''' window whose WndProc watches for AHID_DATARECEIVED, together with the ASCII bytes of sn. If
    ''' AHid_Init throws, a message is shown and the application exits. LoadAHidDll runs before the
    ''' Try, so its exception propagates out of WndProc.
    ''' </summary>
    Protected Sub Dlg_OnCreate(ByRef m As System.Windows.Forms.Message)
        'INIT FUNCTION
        'Respone codes
        Dim AHid_Init_AHid_OK As Byte
        Dim sn As String
        'function call, actually two calls
        'Parameter 1
        'Supply apps window HWND 
        'form1.handle is window handle of window in which notification will be done
        'Parameter 2
        'With parameter 2 application can inform the dll what VID to look for. 
        'If appliaction is not designed to handle vendor ids by itself it can pass serial number instead
        'Both parameter 2 and paramter 3 (not used in HID_Register) are optional.
        '
        sn = "AHID_LICENSE_SIGNATURE_PLACEHOLDER"
        AHid_Init_AHid_OK = 99 ' this variable will be changed to return value from function call
        'by feeding it value 99 we can make sure that previous calls are not interfering with loading
        LoadAHidDll()
        Try
            AHid_Init_AHid_OK = AHid_Init(m.HWnd, System.Text.Encoding.ASCII.GetBytes(sn)) 'AHid_Init will change value of variable
            'if call is succesful
        Catch
            MessageBox.Show("An important application component could not be found!", "Error!", MessageBoxButtons.OK)
            Application.Exit()
        End Try

    End Sub

    Protected Sub Dlg_OnDeviceChange(ByRef m As System.Windows.Forms.Message)
    End Sub

    ''' <summary>
    ''' Reads one _repSize2-byte report from the input pipe and copies it into BufferIn. Byte 1 is
    ''' the reply code: 199 is the handshake answer, whose bytes 2 to 4 go to lblFW1 to lblFW3, and
    ''' 33 marks a finished move. Setting RespCode releases the wait loops in btnConnect_Click, the
    ''' step handlers and moveto, which reach this handler through Application.DoEvents.
    ''' </summary>
    Protected Sub Dlg_OnDataReceived(ByRef m As System.Windows.Forms.Message)

        ' Nine elements, one more than the eight bytes read.
        Dim Report(8) As Byte
        Dim BytesReadFromBuffer As UInteger
        Dim AHid_Read_Ret_Value As Integer

        '
        'Read specific input buffer and compare based on vendor ID and product ID
        '
        '        
        'Call read function and pass handle to specific buffer - _OBS_IN_PIPE
        'variable BytesReadFromBuffer will be changed by function call
        '
        'Make shure you have registered _OBS_IN_PIPE to device with proper parameters

        AHid_Read_Ret_Value = AHid_Read(_OBS_IN_PIPE, Report, _repSize2, BytesReadFromBuffer)

        'retun value should be 0 if func is succesful
        If AHid_Read_Ret_Value = AHID_OK Then

            ' With 8-byte reports this copies indexes 0 to 7. BufferIn(8) and BufferIn(9) are
            ' never written.
            For i = 0 To _repSize2 - 1
                BufferIn(i) = Report(i)
            Next

            _inputCount2 += 1
            If BufferIn(1) = 199 Then
                Me.lblFW1.Text = CStr(BufferIn(2))
                Me.lblFW2.Text = CStr(BufferIn(3))
                Me.lblFW3.Text = CStr(BufferIn(4))
                RespCode = 199
            End If

            If BufferIn(1) = 33 Then
                RespCode = 33
            End If

        End If
    End Sub

    ''' <summary>
    ''' Dispatches the three messages to their handlers before MyBase.WndProc, so the default
    ''' processing still runs for every message, WM_CREATE included.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_CREATE Then
            Me.Dlg_OnCreate(m)
        End If
        If m.Msg = WM_DEVICECHANGE Then
            Me.Dlg_OnDeviceChange(m)
        End If
        If m.Msg = AHID_DATARECEIVED Then
            Me.Dlg_OnDataReceived(m)
        End If
        MyBase.WndProc(m)
    End Sub
End Class
