Public Class clsNPKKV
  ''' <summary>
  ''' A new instance holds an empty directory document of type "CSD Divisions". This value separates
  ''' it from a chapter document under the same LANLAVIK root.
  ''' </summary>
  Public Dok As New DokNPKKV With {.type = "CSD Divisions"}

  Public Sub New()
  End Sub

#Region "Setzfunktionen"
  ''' <summary>
  ''' Schreibt die Kopfdaten des Verzeichnisses in die Struktur
  ''' </summary>
  ''' <param name="Titel">Kapiteltitel</param>
  ''' <param name="Sprache">Zweistellige Codierung für die Dokumentsprache</param>
  ''' <param name="Versionsjahr">Jahr des Kostengerüstes</param>
  ''' <param name="Ausgabejahr">Jahr der Kapitelausgabe</param>
  Public Sub Setze_Verzeichnis(Titel As String, Sprache As String, Versionsjahr As Integer, Ausgabejahr As Integer)
    With Dok.Head
      .Titel = Titel
      .Sprache = Sprache
      .Versionsjahr = Versionsjahr.ToString
      .Ausgabejahr = Ausgabejahr.ToString
    End With
  End Sub

  ''' <summary>
  ''' Fügt eine Gliederung, ggf. mit Unterabschnitt hinzu.
  ''' </summary>
  ''' <param name="Nummer">Nummer der Gliederung. Beispiel: 100</param>
  ''' <param name="Text">Text der Gliederung</param>
  Public Sub Setze_Gliederung(Nummer As Integer, Text As String)
    ' The Divisions element is created with the first entry, so a directory without divisions
    ' leaves it out.
    If Dok.Body.Gliederungen Is Nothing Then
      Dok.Body.Gliederungen = New DokNPKKV.E_Body.E_G
    End If
    ' Numbers divisible by 100, such as 100, 200 or 0, start a new division. Any other number
    ' becomes a subdivision of the most recently added division, whatever its number. After 100, a
    ' call with 210 lands under 100, so calls must follow catalogue order.
    If Nummer Mod 100 = 0 Then
      With Dok.Body.Gliederungen
        Dim Ele As Integer
        If .Gliederung Is Nothing Then
          Array.Resize(.Gliederung, 1)
          Ele = 0
        Else
          Array.Resize(.Gliederung, .Gliederung.Length + 1)
          Ele = .Gliederung.Length - 1
        End If
        .Gliederung(Ele) = New DokNPKKV.E_Body.E_G.E_Gld
        With .Gliederung(Ele)
          .Nummer = Nummer.ToString
          .Text = Text
        End With
      End With
    Else
      ' A subdivision before any division finds Gliederung as Nothing and throws a
      ' NullReferenceException.
      With Dok.Body.Gliederungen.Gliederung(Dok.Body.Gliederungen.Gliederung.Length - 1)
        Dim Ele As Integer
        If .UnterGliederung Is Nothing Then
          Array.Resize(.UnterGliederung, 1)
          Ele = 0
        Else
          Array.Resize(.UnterGliederung, .UnterGliederung.Length + 1)
          Ele = .UnterGliederung.Length - 1
        End If
        .UnterGliederung(Ele) = New DokNPKKV.E_Body.E_G.E_Gld.E_UGld
        With .UnterGliederung(Ele)
          .Nummer = Nummer.ToString
          .Text = Text
        End With
      End With
    End If
  End Sub

  ''' <summary>
  ''' Fügt ein Kapitel zur Liste hinzu.
  ''' </summary>
  ''' <param name="Nummer">Kapitelnummer</param>
  ''' <param name="Text">Kapiteltext</param>
  ''' <param name="Ausgabejahr">Ausgabejahr des Kapitels</param>
  Public Sub Setze_Kapitel(Nummer As Integer, Text As String, Ausgabejahr As Integer)
    ' Chapters are kept in call order in a flat list, independent of the divisions. Numbers are
    ' not checked for duplicates.
    If Dok.Body.KapitelListe Is Nothing Then
      Dok.Body.KapitelListe = New DokNPKKV.E_Body.E_WS
    End If
    With Dok.Body.KapitelListe
      Dim Ele As Integer
      If .Kapitel Is Nothing Then
        Array.Resize(.Kapitel, 1)
        Ele = 0
      Else
        Array.Resize(.Kapitel, .Kapitel.Length + 1)
        Ele = .Kapitel.Length - 1
      End If
      .Kapitel(Ele) = New DokNPKKV.E_Body.E_WS.E_Kapitel
      With .Kapitel(Ele)
        .Nummer = Nummer.ToString
        .Text = Text
        .Ausgabejahr = Ausgabejahr.ToString
      End With
    End With
  End Sub
#End Region

#Region "Dok I"
  ''' <summary>
  ''' Gibt das Dokument als XML-String zurück
  ''' </summary>
  Public Function Dok_as_String() As String
    Return Dok_Serialize(Dok)
  End Function

  ''' <summary>
  ''' Setzt das Dokument aus dem übergebenen XML-String
  ''' </summary>
  ''' <param name="xml">XML-String</param>
  ''' <returns>Ergebnis</returns>
  Public Function Dok_set_String(xml As String) As Boolean
    ' On failure Dok becomes Nothing, so the Setze_ methods throw until a valid document is
    ' loaded.
    Return Dok_Deserialize(Dok, xml)
  End Function

  Private Function Dok_Serialize(X As DokNPKKV) As String
    Dim B = Dok_Serialize_Dok(X, GetType(DokNPKKV))
    If B Is Nothing Then
      ' An empty string means serialization failed.
      Return ""
    Else
      Return System.Text.Encoding.UTF8.GetString(B)
    End If
  End Function

  Private Function Dok_Serialize_Dok(X As Object, XType As System.Type) As Byte()
    Dim ms As System.IO.MemoryStream = Nothing
    Try
      Dim E As New System.Xml.Serialization.XmlSerializer(XType)
      ms = New System.IO.MemoryStream()
      E.Serialize(ms, X)
      Dok_Serialize_Dok = ms.ToArray
    Catch ex As Exception
      Dok_Serialize_Dok = Nothing
    Finally
      If ms IsNot Nothing Then
        ms.Close()
        ms.Dispose()
      End If
    End Try
  End Function

  Private Function Dok_Deserialize(ByRef X As DokNPKKV, XString As String) As Boolean
    Dim Bytes = System.Text.Encoding.UTF8.GetBytes(XString)
    Dim Y As Object = Nothing
    If Dok_Deserialize_Dok(Y, GetType(DokNPKKV), Bytes) Then
      X = Y
      Return True
    End If
    X = Nothing
    Return False
  End Function

  Private Function Dok_Deserialize_Dok(ByRef X As Object, XType As System.Type, Bytes As Byte()) As Boolean
    Dim ms As System.IO.MemoryStream = Nothing
    Try
      Dim E As New System.Xml.Serialization.XmlSerializer(XType)
      ms = New System.IO.MemoryStream(Bytes)
      X = E.Deserialize(ms)
      Return True
    Catch ex As Exception
      ' Any exception, malformed XML included, gives False without further detail.
      Return False
    Finally
      If ms IsNot Nothing Then
        ms.Close()
        ms.Dispose()
      End If
    End Try
  End Function
#End Region
  ''' <summary>
  ''' Shares the root name LANLAVIK with the chapter document, and loading does not check the type
  ''' attribute.
  ''' </summary>
  <Xml.Serialization.XmlRoot("LANLAVIK")>
  Public Class DokNPKKV
    <Xml.Serialization.XmlAttribute()> Public type As String
    ''' <summary>
    ''' Kopfdaten
    ''' </summary>
    Public Head As New E_Head
    ''' <summary>
    ''' Gliederungen und Kapitel
    ''' </summary>
    Public Body As New E_Body
    ''' <summary>
    ''' Kopfdaten
    ''' </summary>
    Public Class E_Head
      ''' <summary>
      ''' Titel des Verzeichnisses
      ''' </summary>
      <Xml.Serialization.XmlAttribute(AttributeName:="Title")>
      Public Titel As String
      ''' <summary>
      ''' Dokumentsprache
      ''' </summary>
      <Xml.Serialization.XmlAttribute(AttributeName:="Language")>
      Public Sprache As String
      ''' <summary>
      ''' Jahr des Kostengerüstes
      ''' </summary>
      <Xml.Serialization.XmlAttribute(AttributeName:="Version")>
      Public Versionsjahr As String
      ''' <summary>
      ''' Jahr der Kapitelausgabe
      ''' </summary>
      <Xml.Serialization.XmlAttribute(AttributeName:="Release")>
      Public Ausgabejahr As String
    End Class
    ''' <summary>
    ''' Gliederungen und Kapitel
    ''' </summary>
    Public Class E_Body
      ''' <summary>
      ''' Detaillierung
      ''' </summary>
      <Xml.Serialization.XmlElement("Divisions")>
      Public Gliederungen As E_G
      ''' <summary>
      ''' Kapitelliste
      ''' </summary>
      <Xml.Serialization.XmlElement("Worksections")>
      Public KapitelListe As E_WS
      ''' <summary>
      ''' Gliederung im Verzeichnis
      ''' </summary>
      Public Class E_G
        ''' <summary>
        ''' Divisions are written as repeated D elements, each holding its subdivisions as nested SD
        ''' elements.
        ''' </summary>
        <Xml.Serialization.XmlElement("D")>
        Public Gliederung As E_Gld()
        ''' <summary>
        ''' Gliederung einer Detaillierung
        ''' </summary>
        Public Class E_Gld
          ''' <summary>
          ''' Nummer
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="N")>
          Public Nummer As String
          ''' <summary>
          ''' Text
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="T")>
          Public Text As String
          ''' <summary>
          ''' Optionale Gliederung einer darüberliegenden Gliederungsnummer
          ''' </summary>
          <Xml.Serialization.XmlElement("SD")>
          Public UnterGliederung As E_UGld()
          ''' <summary>
          ''' Untergliederung
          ''' </summary>
          Public Class E_UGld
            ''' <summary>
            ''' Nummer
            ''' </summary>
            <Xml.Serialization.XmlAttribute(AttributeName:="N")>
            Public Nummer As String
            ''' <summary>
            ''' Text
            ''' </summary>
            <Xml.Serialization.XmlAttribute(AttributeName:="T")>
            Public Text As String
          End Class
        End Class
      End Class
      ''' <summary>
      ''' Kapitelliste im Verzeichnis
      ''' </summary>
      Public Class E_WS
        <Xml.Serialization.XmlElement("WS")>
        Public Kapitel As E_Kapitel()
        ''' <summary>
        ''' Kapitel im Verzeichnis
        ''' </summary>
        Public Class E_Kapitel
          ''' <summary>
          ''' Kapitelnummer
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="N")>
          Public Nummer As String
          ''' <summary>
          ''' Kapiteltext
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="T")>
          Public Text As String
          ''' <summary>
          ''' Ausgabejahr des Kapitels
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="R")>
          Public Ausgabejahr As String
        End Class
      End Class
    End Class

  End Class
End Class
