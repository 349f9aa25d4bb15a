Namespace SettingsLib
    ''' <summary>Settings kept from one run to the next in a text file, one key=value line each.</summary>
    Public Class SettingsFile
        ''' <summary>
        ''' One value per key; a key that appears on several lines keeps the text of its last line.
        ''' </summary>
        Private ReadOnly values As New Dictionary(Of String, String)

        Public Sub New(ByVal path As String)
            ' With no file the dictionary stays empty, so every getter returns its default.
            If Not File.Exists(path) Then Return
            For Each line As String In File.ReadAllLines(path)
                ' The split is at the first "=", so a value may contain "=" but a key cannot; a
                ' line with no "=", or one that starts with "=", is skipped.
                Dim i As Integer = line.IndexOf("="c)
                If i > 0 Then values(line.Substring(0, i)) = line.Substring(i + 1)
            Next
        End Sub

        Public Function GetString(ByVal key As String, ByVal defaultValue As String) As String
            Dim value As String = Nothing
            If values.TryGetValue(key, value) Then Return value
            Return defaultValue
        End Function

        Public Function GetBoolean(ByVal key As String, ByVal defaultValue As Boolean) As Boolean
            ' The default goes through text: False becomes "False", which Boolean.Parse reads
            ' back; stored text that Boolean.Parse cannot read raises FormatException.
            Return Boolean.Parse(GetString(key, defaultValue.ToString()))
        End Function

        Public Function GetInteger(ByVal key As String, ByVal defaultValue As Integer) As Integer
            ' As with booleans, a default of 5 becomes "5" and parses back to 5; stored text that
            ' is not an integer raises FormatException.
            Return Integer.Parse(GetString(key, defaultValue.ToString()))
        End Function

        Public Sub PutString(ByVal key As String, ByVal value As String)
            ' Putting a value changes only memory; nothing reaches disk until Save.
            values(key) = value
        End Sub

        Public Sub PutBoolean(ByVal key As String, ByVal value As Boolean)
            PutString(key, value.ToString())
        End Sub

        Public Sub PutInteger(ByVal key As String, ByVal value As Integer)
            PutString(key, value.ToString())
        End Sub

        Public Sub Save(ByVal path As String)
            Dim lines As New List(Of String)
            For Each pair As KeyValuePair(Of String, String) In values
                lines.Add(pair.Key & "=" & pair.Value)
            Next
            ' WriteAllLines replaces the whole file, so keys that were removed from memory are
            ' gone from disk.
            File.WriteAllLines(path, lines)
        End Sub
    End Class
End Namespace
