' Builds a machine key by XOR-folding the hardware address bytes of every non-tunnel network
' interface into a 64-bit value, then checks a 14-hex-digit code against that key. testCode
' returns -1 for a missing, malformed or non-matching code, otherwise a small number carried in
' the code's low byte.
Imports System.Net.NetworkInformation

Public Class Licensing
	Public Shared Function calculateUniqueID() As String
		Dim key As ULong = 0
		Dim b32() As Byte, w64 As ULong
		For Each item In NetworkInterface.GetAllNetworkInterfaces
			If item.NetworkInterfaceType = NetworkInterfaceType.Tunnel Then Continue For
			b32 = item.GetPhysicalAddress.GetAddressBytes
			w64 = 0
			For j = 0 To b32.Length - 1
				w64 += b32(j) * CULng(255 ^ (j Mod 7))
			Next
			key = key Xor w64
			key = key Xor (&HAB0000F30001UL)
		Next
		Return Hex(key)
	End Function
	Public Shared Function testCode(ByVal code As String) As Integer
		If code Is Nothing OrElse code.Length <> 14 Then Return -1
		Dim key As ULong, w56 As ULong
		Try
			key = ULong.Parse(calculateUniqueID, System.Globalization.NumberStyles.HexNumber)
			w56 = ULong.Parse(code, System.Globalization.NumberStyles.HexNumber)
		Catch ex As Exception
			Return -1
		End Try
		Dim b8 As Byte = w56 And &HFF
		w56 >>= 8
		If b8 <= 128 Then w56 = w56 Xor (&HFFFFFFFFFFFFUL)
		If ((w56 Xor key) = (&HAF6E9BC1FAF8UL)) Then
			' b8 << 1 stays a Byte, so its top bit is dropped and the result is bits 1 to 6 of b8:
			' 200 becomes 144, then 36.
			Return (b8 << 1) >> 2
		End If
		Return -1
	End Function
End Class
