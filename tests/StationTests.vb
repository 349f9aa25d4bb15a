Imports System.Net.Sockets
Imports System.Text

''' <summary>SerialConnect against the station stand-in that stubs/with-stubs puts on /dev/ttyUSB0
''' (TX-74C232), behind the licence check, as frmPager calls it.</summary>
Public Class StationTests
    Private Shared Function Settings(ByVal station As PagerStationTyp, ByVal port As String) As ConnectSettings
        ' The expected log lines RPTDLY,1 and RID,4711 come from repeater True and system ID 4711.
        Return New ConnectSettings With {.COM = port, .station = station, .repeater = True, .systemID = 4711}
    End Function

    <Fact>
    Public Sub ResetSetsUpStationAndClientGetsItsReply()
        Dim serial As New SerialConnect()
        Try
            serial.Reset(Settings(PagerStationTyp.TX74C232, "/dev/ttyUSB0"))
            ' The log in the temp folder is named after the port device.
            Dim log = File.ReadAllText(Path.Combine(Path.GetTempPath(), "station-ttyUSB0.log"))
            Assert.Contains("RESET" & vbLf & "RPTDLY,1" & vbLf & "RID,4711" & vbLf, log)

            ' After Reset, the station answers clients on local port 58623.
            Using client As New TcpClient("127.0.0.1", 58623)
                Dim stream = client.GetStream()
                Dim command = Encoding.ASCII.GetBytes("PAGE,12" & vbCrLf)
                stream.Write(command, 0, command.Length)
                stream.ReadTimeout = 5000
                Dim reply As New StringBuilder()
                Dim buffer(255) As Byte
                ' A single Read may return only part of the reply, so reading continues until a
                ' line feed arrives; the 5000 ms timeout makes a missing reply throw instead of
                ' waiting forever.
                While Not reply.ToString().Contains(vbLf)
                    reply.Append(Encoding.ASCII.GetString(buffer, 0, stream.Read(buffer, 0, buffer.Length)))
                End While
                Assert.Equal("OK PAGE,12" & vbCrLf, reply.ToString())
            End Using
        Finally
            ' Disconnecting in Finally frees the port for the next test.
            serial.disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub WrongStationAndMissingPortFail()
        Dim serial As New SerialConnect()
        Try
            ' A TX-OEM request on the port that carries a TX-74C232 station raises
            ' NoStationException.
            Assert.Throws(Of NoStationException)(Sub() serial.Reset(Settings(PagerStationTyp.OEMTX, "/dev/ttyUSB0")))
            ' ThrowsAny also accepts exceptions derived from IOException, for a port device that
            ' does not exist.
            Assert.ThrowsAny(Of IOException)(Sub() serial.Reset(Settings(PagerStationTyp.TX74C232, "/dev/ttyUSB9")))
        Finally
            serial.disconnect()
        End Try
    End Sub
End Class
