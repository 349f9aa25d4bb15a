Imports System.Globalization

Namespace TranslationLib
    ''' <summary>One offered language and its table: key=text lines, the same in the resources and in the
    ''' files of the language folder.</summary>
    Public Class clsSprache
        Public Property EnglishName As String
        Public Property SprachName As String
        Public Property Tabelle As String
    End Class

    ''' <summary>The offered languages.</summary>
    Public Class clsSprachen
        Inherits List(Of clsSprache)

        Public Overloads Function IndexOf(ByVal englishName As String, ByVal ignoreCase As Boolean) As Integer
            Return FindIndex(Function(s) String.Compare(s.EnglishName, englishName, ignoreCase) = 0)
        End Function

        Public Overloads Sub Add(ByVal englishName As String, ByVal sprachName As String, ByVal tabelle As String)
            Add(New clsSprache With {.EnglishName = englishName, .SprachName = sprachName, .Tabelle = tabelle})
        End Sub
    End Class

    Public Class clsÜbersetzen
        Public ReadOnly Sprachen As New clsSprachen
        Private texte As New Dictionary(Of String, String)
        Private _aktuelleSprache As String

        ''' <summary>Offers each language table in ordner whose file name fits suchmuster ("" takes every
        ''' file); the file name without its extension is the language's English name.</summary>
        Public Sub New(ByVal ordner As String, ByVal suchmuster As String)
            If Not Directory.Exists(ordner) Then Return
            If suchmuster = "" Then suchmuster = "*"
            For Each datei As String In Directory.GetFiles(ordner, suchmuster)
                Dim name As String = Path.GetFileNameWithoutExtension(datei)
                Sprachen.Add(name, name, File.ReadAllText(datei))
            Next
        End Sub

        Public ReadOnly Property AktuelleSprache As String
            Get
                Return _aktuelleSprache
            End Get
        End Property

        ''' <summary>The English name to start in: the saved one where offered, else the system's language
        ''' where offered, else English.</summary>
        Public Function ÜberprüfeSprache(ByVal gespeichert As String) As String
            Dim i As Integer = Sprachen.IndexOf(gespeichert, True)
            If i = -1 Then
                Dim system As CultureInfo = CultureInfo.CurrentUICulture
                If Not system.IsNeutralCulture Then system = system.Parent
                i = Sprachen.IndexOf(system.EnglishName, True)
            End If
            If i = -1 Then Return "English"
            Return Sprachen(i).EnglishName
        End Function

        Public Sub Load(ByVal englishName As String)
            texte = New Dictionary(Of String, String)
            For Each zeile As String In Sprachen(Sprachen.IndexOf(englishName, True)).Tabelle.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim i As Integer = zeile.IndexOf("="c)
                If i > 0 Then texte(zeile.Substring(0, i)) = zeile.Substring(i + 1)
            Next
            _aktuelleSprache = englishName
        End Sub

        ''' <summary>The loaded text for key; a key the table lacks is given back as it is.</summary>
        Public Function Übersetze(ByVal key As String) As String
            Dim text As String = Nothing
            If texte.TryGetValue(key, text) Then Return text
            Return key
        End Function

        ''' <summary>Sets the Text of control, and of every control inside it, whose Tag names a key of the
        ''' loaded table.</summary>
        Public Sub ÜbersetzeControl(ByVal control As Control)
            Dim key As String = TryCast(control.Tag, String)
            If key IsNot Nothing AndAlso texte.ContainsKey(key) Then control.Text = texte(key)
            For Each inner As Control In control.Controls
                ÜbersetzeControl(inner)
            Next
        End Sub
    End Class
End Namespace
