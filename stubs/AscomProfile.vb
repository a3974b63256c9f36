' Stand-in for the ASCOM Platform's profile (ASCOM.Utilities.Profile and the older
' ASCOM.Helper.Profile), which no package registry serves. Both keep one store per device type and
' driver ID: a text file of "name=value" lines under the user's application-data folder. Every
' GetValue reads the file afresh and every WriteValue stores at once, so another program (the ASCOM
' focuser driver) can share the values; names are case-insensitive and a value never written reads "".
Namespace Global.ASCOM.Utilities

    Public Class Profile

        Public Property DeviceType As String

        Private Function StorePath(driverId As String) As String
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                   "ASCOM", "Profile", DeviceType, driverId & ".txt")
        End Function

        Private Function ReadStore(driverId As String) As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim path = StorePath(driverId)
            If IO.File.Exists(path) Then
                For Each line In IO.File.ReadAllLines(path)
                    Dim cut = line.IndexOf("="c)
                    If cut >= 0 Then values(line.Substring(0, cut)) = line.Substring(cut + 1)
                Next
            End If
            Return values
        End Function

        Public Function GetValue(driverId As String, name As String) As String
            Dim value As String = Nothing
            Return If(ReadStore(driverId).TryGetValue(name, value), value, "")
        End Function

        ' The store is written to a new file that then takes the old one's place, so a reader in
        ' another process never sees it half written.
        Public Sub WriteValue(driverId As String, name As String, value As String)
            Dim values = ReadStore(driverId)
            values(name) = value
            Dim path = StorePath(driverId)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            Dim fresh = path & "." & Process.GetCurrentProcess().Id & ".new"
            IO.File.WriteAllLines(fresh, values.Select(Function(pair) pair.Key & "=" & pair.Value))
            If IO.File.Exists(path) Then
                IO.File.Replace(fresh, path, Nothing)
            Else
                IO.File.Move(fresh, path)
            End If
        End Sub

        Friend Function Exists(driverId As String) As Boolean
            Return IO.File.Exists(StorePath(driverId))
        End Function
    End Class

End Namespace

Namespace Global.ASCOM.Helper

    Public Class Profile
        Inherits Global.ASCOM.Utilities.Profile

        Public Property DeviceTypeV As String
            Get
                Return DeviceType
            End Get
            Set(value As String)
                DeviceType = value
            End Set
        End Property

        Public Function IsRegistered(driverId As String) As Boolean
            Return Exists(driverId)
        End Function

        ' The description is the driver's unnamed value.
        Public Sub Register(driverId As String, description As String)
            WriteValue(driverId, "", description)
        End Sub

        ' Each value lives in the driver's own store, so a subkey holds nothing that is read.
        Public Sub CreateSubKey(driverId As String, name As String)
        End Sub
    End Class

End Namespace
