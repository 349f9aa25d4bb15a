' Bridges a pager station on a serial port to one local TCP client at a time. Reset opens the port
' at 9600 8N1, sends RESET, waits up to 10 seconds for the station's ready line, sets repeater
' delay and system ID, then listens on loopback. Each accepted client gets a relay session, and
' the next accept is queued only after it ends.
Imports System.Net.Sockets
Imports System.Net

Public Class SerialConnect
	Dim serial As IO.Ports.SerialPort
	Dim listener As New TcpListener(IPAddress.Loopback, 58623)
	Dim clientConnected As Boolean
	Public Sub Reset(ByVal settings As ConnectSettings)
		' Reset waits here until a running relay session ends, so the port is not replaced while
		' accept uses it.
		While clientConnected : Threading.Thread.Sleep(100) : End While
		disconnect()
		serial = New IO.Ports.SerialPort(settings.COM, 9600, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
		Try
			SerialPortTester.SerialPortFixer.Execute(settings.COM)
			serial.Open()
		Catch ex As Exception
			serial = Nothing
			Throw ex
		End Try
		serial.Write("RESET" & vbCrLf)
		Dim startTime = Now
		serial.ReadTimeout = 3000
		Dim line As String, target As String
		If settings.station = PagerStationTyp.TX74C232 Then
			target = "Ready"
		Else
			target = "RePage"
		End If
		Try
			Do
				line = serial.ReadLine
				If line.Trim.StartsWith(target) Then Exit Do
			Loop While Now.Subtract(startTime).TotalSeconds < 10
		Catch ex As TimeoutException
			' A read timeout sets startTime to the zero date, so the check below sees far more
			' than 10 seconds and reports no station.
			startTime = Nothing
		End Try
		If (Now.Subtract(startTime).TotalSeconds >= 10) Then
			Throw New NoStationException
		End If
		If settings.station = PagerStationTyp.TX74C232 Then
			Threading.Thread.Sleep(100)
			If settings.repeater Then
				serial.Write("RPTDLY,1" & vbCrLf)
			Else
				serial.Write("RPTDLY,0" & vbCrLf)
			End If
		End If
		Threading.Thread.Sleep(800)
		' The pauses and discards drop the station's replies to the setup commands before any
		' client connects.
		serial.DiscardInBuffer()
		serial.Write("RID," & CStr(settings.systemID) & vbCrLf)
		Threading.Thread.Sleep(1200)
		serial.DiscardInBuffer()
		listener.Start()
		listener.BeginAcceptTcpClient(New AsyncCallback(AddressOf accept), serial)
	End Sub
	Public Sub disconnect()
		listener.Stop()
		If serial Is Nothing Then Exit Sub
		serial.Close()
	End Sub
	Private Sub accept(ByVal ar As IAsyncResult)
		If serial Is Nothing Then Exit Sub
		' The static buffer is shared by every call, which works only because sessions run one
		' after another.
		Static buffer(4096) As Byte
		clientConnected = True
		Dim client As TcpClient = Nothing
		Try
			client = listener.EndAcceptTcpClient(ar)
			serial.DiscardInBuffer()

			Dim startTime = Now
			Dim stream = client.GetStream
			' Waits up to 5 seconds for the client's first data; a silent client is closed.
			Do
				Threading.Thread.Sleep(10)
				If stream.DataAvailable Then Exit Do
			Loop While (Now.Subtract(startTime).TotalSeconds < 5)
			If stream.DataAvailable Then
				Dim size As Integer = stream.Read(buffer, 0, buffer.Length)
				serial.Write(buffer, 0, size)
				Try
					Do
						Threading.Thread.Sleep(10)
						size = If(serial.BytesToRead > 0, serial.Read(buffer, 0, serial.BytesToRead), 0)
						stream.Write(buffer, 0, size)
						If stream.DataAvailable Then
							size = stream.Read(buffer, 0, buffer.Length)
							serial.Write(buffer, 0, size)
						End If
					Loop While (Now.Subtract(startTime).TotalSeconds < 60)
					client.Close()
				Catch ex As IO.IOException
					client.Close()
				End Try
			Else
				client.Close()
			End If
		Catch ex As Exception
			clientConnected = False
			' After disconnect stops the listener its socket is no longer bound, so no new accept
			' is queued.
			If Not listener.Server.IsBound Then Exit Sub
		Finally
			' Closes the client also when the session ends with an error other than IOException.
			If client IsNot Nothing Then client.Close()
		End Try
		clientConnected = False
		listener.BeginAcceptTcpClient(New AsyncCallback(AddressOf accept), serial)
	End Sub
End Class
Class NoStationException : Inherits Exception : End Class
Public Class ConnectSettings
	Public COM As String
	Public station As PagerStationTyp
	Public repeater As Boolean
	Public systemID As Integer
End Class
Public Enum PagerStationTyp
	TX74C232 = 0
	OEMTX = 1
End Enum
