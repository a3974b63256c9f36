Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts Form1 as the program does, on an empty profile store, and drives it through its controls.
''' The controller answers through the AHid stand-in, whose licence only these tests grant.
''' </summary>
Public MustInherit Class FormFixture
    Implements IDisposable

    Protected Const DriverId As String = "ASCOM.IxreVex.Focuser"

    <DllImport("AHid.dll")>
    Private Shared Sub AHid_TestLicense(granted As Integer)
    End Sub

    <DllImport("AHid.dll")>
    Private Shared Sub AHid_TestLastReport(report As Byte())
    End Sub

    ''' <summary>1 makes the controller take reports and never answer; each test starts with 0.</summary>
    <DllImport("AHid.dll")>
    Protected Shared Sub AHid_TestSilent(silent As Integer)
    End Sub

    <DllImport("AHid.dll")>
    Private Shared Function AHid_Deregister(intf As IntPtr) As Integer
    End Function

    Protected ReadOnly Store As New ASCOM.Utilities.Profile With {.DeviceType = "Focuser"}
    Protected Form As FendeDex.Form1

    Shared Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "FendeDex.Tests"))
    End Sub

    Protected Sub New(Optional licensed As Boolean = True)
        Dim folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ASCOM")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        AHid_TestLicense(If(licensed, 1, 0))
        AHid_TestSilent(0)
    End Sub

    Protected Sub Start()
        Form = New FendeDex.Form1()
        Form.Show()
        Application.DoEvents()
    End Sub

    Protected Sub Connect(Optional dc2 As Boolean = False)
        If dc2 Then Form.rdoDC2.Checked = True
        Form.btnConnect.PerformClick()
    End Sub

    ''' <summary>Gives back the form's output pipe, so that each report it writes fails as to an unplugged controller.</summary>
    Protected Sub Unplug()
        AHid_Deregister(Form._OBS_OUT_PIPE)
    End Sub

    Protected Function Value(name As String) As String
        Return Store.GetValue(DriverId, name)
    End Function

    Protected Function LastReport() As Byte()
        Dim report(7) As Byte
        AHid_TestLastReport(report)
        Return report
    End Function

    ''' <summary>Raises a mouse event on a control as a click on it would.</summary>
    Protected Shared Sub Mouse(control As Control, handler As String)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(control, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>Runs the action and closes each message box it shows; returns their texts.</summary>
    Protected Shared Function Messages(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick,
                Sub()
                    For Each open In Application.OpenForms.Cast(Of Form)().ToList()
                        Dim text = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If text IsNot Nothing Then
                            texts.Add(CStr(text.GetValue(open)))
                            open.Close()
                        End If
                    Next
                End Sub
            closer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>Lets the form run until the condition holds, for at most three seconds.</summary>
    Protected Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim watch = Stopwatch.StartNew()
        Do Until condition() OrElse watch.ElapsedMilliseconds > 3000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form Is Nothing Then Return
        If Form.btnConnect.Text = "Connected" Then Form.btnConnect.PerformClick()
        Form.Close()
        Form.Dispose()
        Application.DoEvents()
    End Sub
End Class
