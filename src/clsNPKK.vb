Public Class clsNPKK
  ''' <summary>
  ''' A new instance already holds an empty document of type "CSD". Head, Body and Head.Kapitel
  ''' exist, so the Setze_ methods can write into them without further setup.
  ''' </summary>
  Public Dok As New DokNPKK With {.type = "CSD"}

  Public Sub New()
  End Sub

#Region "Setzfunktionen"
  ''' <summary>
  ''' Schreibt die Kapiteldaten in die Struktur
  ''' </summary>
  ''' <param name="Nummer">Kapitelnummer (2-stellig)</param>
  ''' <param name="Titel">Kapiteltitel</param>
  ''' <param name="Sprache">Zweistellige Codierung für die Dokumentsprache</param>
  ''' <param name="Versionsjahr">Jahr des zugehörigen Verzeichnisses</param>
  ''' <param name="Ausgabejahr">Jahr der Kapitelausgabe</param>
  Public Sub Setze_Kapitel(Nummer As Integer, Titel As String, Sprache As String, Versionsjahr As Integer, Ausgabejahr As Integer)
    ' Numbers are stored as plain decimal text without padding. Chapter 5 becomes "5", not "05",
    ' even though a two-digit number is expected.
    With Dok.Head.Kapitel
      .Nummer = Nummer.ToString
      .Titel = Titel
      .Sprache = Sprache
      .Versionsjahr = Versionsjahr.ToString
      .Ausgabejahr = Ausgabejahr.ToString
    End With
  End Sub

  ''' <summary>
  ''' Fügt eine Kommentarzeile hinzu.
  ''' </summary>
  ''' <param name="Nummer">Nummer des Kommentars (eindeutig). Kann 0 sein</param>
  ''' <param name="Text">Text des Kommentars</param>
  ''' <param name="VertragsRelevant">Ist der Kommentar vertragsrelevant?</param>
  Public Sub Setze_NPKApplication_Text(Nummer As Integer, Text As String, VertragsRelevant As Boolean)
    ' The Comment element is created only with the first row, so a chapter without comment rows is
    ' written without it.
    If Dok.Head.NPKApplication Is Nothing Then
      Dok.Head.NPKApplication = New DokNPKK.E_Head.E_Comment
    End If
    Dim Ele As Integer
    With Dok.Head.NPKApplication
      If .Zeilen Is Nothing Then
        ' Rows are appended one at a time, so the order of calls is the order of the R elements in
        ' the XML.
        Array.Resize(.Zeilen, 1)
        Ele = 0
      Else
        Array.Resize(.Zeilen, .Zeilen.Length + 1)
        Ele = .Zeilen.Length - 1
      End If
      .Zeilen(Ele) = New DokNPKK.E_Head.E_Comment.E_CommentRow
      With .Zeilen(Ele)
        ' Nummer is not checked for uniqueness here. A duplicate number simply adds another row.
        .Nummer = Nummer.ToString
        .Text = Text
        ' Only "1" marks a contract-relevant row. Nothing leaves the C attribute out instead of
        ' writing "0".
        If VertragsRelevant = True Then
          .VertragsRelevant = "1"
        Else
          .VertragsRelevant = Nothing
        End If
      End With
    End With
  End Sub

  ''' <summary>
  ''' Ergänzt die VAB. Eine Variante wird in exkludierte und inkludierte Positionen aufgeteilt.
  ''' </summary>
  ''' <param name="Variante">Nummer der Variante</param>
  ''' <param name="Required">Zur Variante erforderliche Positionen (Array). Wird Nothing oder ein leeres Array übergeben, wird die Angabe ignoriert.</param>
  ''' <param name="Disallowed">Zur Variante unzulässige Positionen (Array). Wird Nothing oder ein leeres Array übergeben, wird die Angabe ignoriert.</param>
  Public Sub Setze_VBA(Variante As Integer, Required As String(), Disallowed As String())
    Dim Incl$ = ""
    Dim Excl$ = ""
    ' Each entry passes through Val, so only its leading numeric part is kept: {"010", "120a"}
    ' gives "10,120", and "x" gives "0". Nothing or an empty array runs no iterations and leaves
    ' the list empty.
    For i As Integer = 0 To If(Required Is Nothing, -1, Required.Length - 1)
      If i > 0 Then
        Incl &= ","
      End If
      Incl &= Val(Required(i))
    Next
    For i As Integer = 0 To If(Disallowed Is Nothing, -1, Disallowed.Length - 1)
      If i > 0 Then
        Excl &= ","
      End If
      Excl &= Val(Disallowed(i))
    Next
    ' With both lists empty, VAB is not created or changed, so a chapter without variant rules has
    ' no VAB element.
    If String.IsNullOrEmpty(Incl) And String.IsNullOrEmpty(Excl) Then Exit Sub

    If Dok.Head.VAB Is Nothing Then
      Dok.Head.VAB = New DokNPKK.E_Head.E_VAB
    End If
    With Dok.Head.VAB
      ' Only variants 1 and 2 are stored, as E_VAB has attributes for those two alone. An empty
      ' list leaves any earlier value of that attribute in place.
      If Variante = 1 Then
        If Not String.IsNullOrEmpty(Incl) Then
          .Var1_inkl = Incl
        End If
        If Not String.IsNullOrEmpty(Excl) Then
          .Var1_exkl = Excl
        End If
      ElseIf Variante = 2 Then
        ' Variant 2 is compared with what variant 1 already holds, so variant 1 must be set first,
        ' or the full list is always written. The comparison is exact text: V1e "110,120" with
        ' Required {"110","120"} gives V2i "=V1e", but {"120","110"} does not.
        If Not String.IsNullOrEmpty(Incl) Then
          Dim V1e = .Var1_exkl
          If Not String.IsNullOrEmpty(V1e) AndAlso Incl = V1e Then
            .Var2_inkl = "=V1e"
          Else
            .Var2_inkl = Incl
          End If
        End If
        ' Same shorthand in the other direction: an exclusion list equal to V1i is written as
        ' "=V1i".
        If Not String.IsNullOrEmpty(Excl) Then
          Dim V1i = .Var1_inkl
          If Not String.IsNullOrEmpty(V1i) AndAlso Excl = V1i Then
            .Var2_exkl = "=V1i"
          Else
            .Var2_exkl = Excl
          End If
        End If
      Else
        Stop
      End If
    End With
  End Sub

  ''' <summary>
  ''' Ergänzt eine Position.
  ''' </summary>
  ''' <param name="Nummer">Nummer der Position</param>
  ''' <param name="Suchtitel">Suchtitel der Position</param>
  ''' <param name="SuchtitelÄnderbar">Suchtitel ist zur Differenzierung austauschbar.</param>
  ''' <param name="Text">Beschreibungstext</param>
  ''' <param name="WPos">Kennzeichnung einer Einkalkulations-Position</param>
  ''' <param name="Mengeneinheit">Mengeneinheit</param>
  ''' <param name="Hinweistext">Hinweistext der Position. Wird Nothing oder ein leerer String übergeben, wird die Angabe ignoriert.</param>
  ''' <param name="PubCode">Publikationscode. Wird Nothing oder ein leerer String übergeben, wird die Angabe ignoriert.</param>
  ''' <param name="PNInfo">Publikationsnetz - Code. Wird Nothing oder ein leerer String übergeben, wird die Angabe ignoriert.</param>
  ''' <param name="BlickfangID">Blickfang-ID</param>
  Public Sub Setze_Position(Nummer As Integer, Suchtitel As String, SuchtitelÄnderbar As Boolean, Text As String, WPos As String,
                            Mengeneinheit As String, Hinweistext As String, PubCode As String, PNInfo As String, BlickfangID As String)

    Dim Ele As Integer
    With Dok.Body
      If .Position Is Nothing Then
        Array.Resize(.Position, 1)
        Ele = 0
      Else
        Array.Resize(.Position, .Position.Length + 1)
        Ele = .Position.Length - 1
      End If
      .Position(Ele) = New DokNPKK.E_Body.E_Pos
      With .Position(Ele)
        .Nummer = Nummer.ToString
        .Suchtitel = Suchtitel
        ' Sc is written only as "1". False leaves the attribute out.
        If SuchtitelÄnderbar = True Then
          .SuchtitelÄnderbar = "1"
        End If
        .Text = Text
        .WPos = WPos
        .Mengeneinheit = Mengeneinheit
        .Hinweistext = Hinweistext
        ' A PubCode whose numeric value is 1, such as "1" or "01", is not written. Any other
        ' non-empty code is kept as passed, including text for which Val gives 0.
        If Not String.IsNullOrEmpty(PubCode) AndAlso Val(PubCode) <> 1 Then
          .PubCode = PubCode
        End If
        ' InfoCode and DrawingID are copied as passed. Nothing omits the attribute in the XML.
        .InfoCode = PNInfo
        .DrawingID = BlickfangID
      End With
    End With
  End Sub

  ''' <summary>
  ''' Ergänzt eine Variable. Variablen werden der letzten Position zugeordnet.
  ''' </summary>
  ''' <param name="Nummer">Nummer der Variable</param>
  ''' <param name="Text">Text der Variable</param>
  ''' <param name="Eintrag">Nummer der Standardauswahl. 0 wird als nicht vorhanden interpretiert.</param>
  ''' <param name="Alternativgruppe">Gruppennummer des Alternativblocks, wenn die Variable in einem steht. Wird Nothing oder ein leerer String übergeben, wird die Angabe ignoriert.</param>
  ''' <param name="PubCode">Firmenspezifisches Schlüsselfeld. Wird Nothing oder ein leerer String übergeben, wird die Angabe ignoriert.</param>
  Public Sub Setze_Variable(Nummer As Integer, Text As String, Eintrag As Integer, Alternativgruppe As String, PubCode As String)
    ' Variables always go to the last position added, so Setze_Position must be called before its
    ' variables. With no position yet, Position is Nothing and this throws a
    ' NullReferenceException.
    Dim Ele As Integer
    With Dok.Body
      With .Position(.Position.Length - 1)
        If .Variable Is Nothing Then
          Array.Resize(.Variable, 1)
          Ele = 0
        Else
          Array.Resize(.Variable, .Variable.Length + 1)
          Ele = .Variable.Length - 1
        End If
        .Variable(Ele) = New DokNPKK.E_Body.E_Pos.E_Var
        With .Variable(Ele)
          .Nummer = Nummer.ToString
          .Text = Text
          ' Zero and negative values leave the E attribute out, meaning no default selection.
          If Eintrag > 0 Then
            .Eintrag = Eintrag.ToString
          End If
          .Alternativgruppe = Alternativgruppe
          If Not String.IsNullOrEmpty(PubCode) AndAlso Val(PubCode) <> 1 Then
            .PubCode = PubCode
          End If
        End With
      End With
    End With
  End Sub
#End Region

#Region "Dok I"
  ''' <summary>
  ''' Gibt das Dokument als XML-String zurück
  ''' </summary>
  Public Function Dok_as_String() As String
    ' An empty string means serialization failed. The error itself is not passed on.
    Return Dok_Serialize(Dok)
  End Function

  ''' <summary>
  ''' Setzt das Dokument aus dem übergebenen XML-String
  ''' </summary>
  ''' <param name="xml">XML-String</param>
  ''' <returns>Ergebnis</returns>
  Public Function Dok_set_String(xml As String) As Boolean
    ' On failure Dok is replaced by Nothing rather than kept. Later Setze_ calls then throw until
    ' a valid document is loaded.
    Return Dok_Deserialize(Dok, xml)
  End Function

  Private Function Dok_Serialize(X As DokNPKK) As String
    Dim B = Dok_Serialize_Dok(X, GetType(DokNPKK))
    If B Is Nothing Then
      Return ""
    Else
      Return System.Text.Encoding.UTF8.GetString(B)
    End If
  End Function

  ''' <summary>
  ''' Any exception during serialization is swallowed and reported as Nothing. Finally closes the
  ''' stream on both paths.
  ''' </summary>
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

  Private Function Dok_Deserialize(ByRef X As DokNPKK, XString As String) As Boolean
    ' The text is re-encoded as UTF-8 bytes so that XmlSerializer can read it from a stream.
    Dim Bytes = System.Text.Encoding.UTF8.GetBytes(XString)
    Dim Y As Object = Nothing
    If Dok_Deserialize_Dok(Y, GetType(DokNPKK), Bytes) Then
      ' Y holds a DokNPKK here because the serializer was built for that type.
      X = Y
      Return True
    End If
    X = Nothing
    Return False
  End Function

  ''' <summary>
  ''' Returns False for any exception, such as malformed XML or a root element other than LANLAVIK. X is
  ''' then left unchanged.
  ''' </summary>
  Private Function Dok_Deserialize_Dok(ByRef X As Object, XType As System.Type, Bytes As Byte()) As Boolean
    Dim ms As System.IO.MemoryStream = Nothing
    Try
      Dim E As New System.Xml.Serialization.XmlSerializer(XType)
      ms = New System.IO.MemoryStream(Bytes)
      X = E.Deserialize(ms)
      Return True
    Catch ex As Exception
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
  ''' Both document kinds use the root element LANLAVIK. Only the type attribute tells them apart, and
  ''' loading does not check it.
  ''' </summary>
  <Xml.Serialization.XmlRoot("LANLAVIK")>
  Public Class DokNPKK
    <Xml.Serialization.XmlAttribute()> Public type As String
    ''' <summary>
    ''' Kopfdaten
    ''' </summary>
    Public Head As New E_Head
    ''' <summary>
    ''' Positionen als Liste
    ''' </summary>
    Public Body As New E_Body

    ''' <summary>
    ''' Kopfdaten
    ''' </summary>
    Public Class E_Head
      ''' <summary>
      ''' Kopfdaten zum Kapitel und zur Sprache
      ''' </summary>
      <Xml.Serialization.XmlElement("Worksection")>
      Public Kapitel As New E_Chapter
      ''' <summary>
      ''' Kommentar zum Kapitel
      ''' </summary>
      <Xml.Serialization.XmlElement("Comment")>
      Public NPKApplication As E_Comment
      ''' <summary>
      ''' Verwendete Mengeneinheiten
      ''' </summary>
      <Xml.Serialization.XmlElement("Units")>
      Public Mengeneinheiten As E_Units
      ''' <summary>
      ''' Variantenabgrenzungsblatt
      ''' </summary>
      <Xml.Serialization.XmlElement("VAB")>
      Public VAB As E_VAB


      ''' <summary>
      ''' Kopfdaten zum Kapitel und zur Sprache
      ''' </summary>
      Public Class E_Chapter
        ''' <summary>
        ''' Kapitelnummer
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="Number")>
        Public Nummer As String
        ''' <summary>
        ''' Kapiteltitel
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="Title")>
        Public Titel As String
        ''' <summary>
        ''' Dokumentsprache
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="Language")>
        Public Sprache As String
        ''' <summary>
        ''' Jahr des zugehörigen Verzeichnisses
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
      ''' Kommentar zum Kapitel
      ''' </summary>
      Public Class E_Comment
        ''' <summary>
        ''' Rows are written as repeated R elements directly inside Comment, with no wrapper. A
        ''' Nothing array writes none.
        ''' </summary>
        <Xml.Serialization.XmlElement("R")>
        Public Zeilen As E_CommentRow()
        ''' <summary>
        ''' Zeile im Kapitelkommentar
        ''' </summary>
        Public Class E_CommentRow
          ''' <summary>
          ''' Laufende Nummer
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="N")>
          Public Nummer As String
          ''' <summary>
          ''' Text
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="T")>
          Public Text As String
          ''' <summary>
          ''' Vertragsrelevanzkennzeichen
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="C")>
          Public VertragsRelevant As String
        End Class
      End Class

      ''' <summary>
      ''' Verwendete Mengeneinheiten
      ''' </summary>
      Public Class E_Units
        ''' <summary>
        ''' Einheiten
        ''' </summary>
        <Xml.Serialization.XmlElement("U")>
        Public Einheiten As E_Unit()
        ''' <summary>
        ''' Verwendete Mengeneinheit
        ''' </summary>
        Public Class E_Unit
          ''' <summary>
          ''' Einheitencode
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="C")>
          Public Code As String
          ''' <summary>
          ''' Text
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="T")>
          Public Text As String
        End Class
      End Class

      ''' <summary>
      ''' Variant rules hold comma-separated position numbers as built by Setze_VBA. V2i and V2e may
      ''' instead hold the reference codes "=V1e" and "=V1i".
      ''' </summary>
      Public Class E_VAB
        ''' <summary>
        ''' Mit dieser Variante zusätzlich erforderliche Positionsnummern
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="V1i")>
        Public Var1_inkl As String
        ''' <summary>
        ''' Mit dieser Variante ausgeschlossene Positionsnummern
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="V1e")>
        Public Var1_exkl As String
        ''' <summary>
        ''' Alternativ für V1i: Code "=V1e", wenn V2i = V1e ist
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="V2i")>
        Public Var2_inkl As String
        ''' <summary>
        ''' Alternativ für V1e: Code "=V1i", wenn V2e = V1i ist
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="V2e")>
        Public Var2_exkl As String
      End Class
    End Class

    ''' <summary>
    ''' Positionen als Liste
    ''' </summary>
    Public Class E_Body
      ''' <summary>
      ''' Positionsliste
      ''' </summary>
      <Xml.Serialization.XmlElement("I")>
      Public Position As E_Pos()
      ''' <summary>
      ''' Standardposition im Kapitel
      ''' </summary>
      Public Class E_Pos
        ''' <summary>
        ''' Positionsnummer
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="N")>
        Public Nummer As String
        ''' <summary>
        ''' Suchtitel der Position
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="S")>
        Public Suchtitel As String
        ''' <summary>
        ''' Suchtitel ist zur Differenzierung austauschbar
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="Sc")>
        Public SuchtitelÄnderbar As String
        ''' <summary>
        ''' Positionstext
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="T")>
        Public Text As String
        ''' <summary>
        ''' Kennzeichnung einer Einkalkulations-Position: "[+/-]" ergibt sonst Kennzeichnung eines Rechenansatzes
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="R")>
        Public WPos As String
        ''' <summary>
        ''' Mengeneinheit
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="M")>
        Public Mengeneinheit As String
        ''' <summary>
        ''' Hinweistext
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="H")>
        Public Hinweistext As String
        ''' <summary>
        ''' Publikationscode
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="P")>
        Public PubCode As String
        ''' <summary>
        ''' Publikationsnetz - Code
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="I")>
        Public InfoCode As String
        ''' <summary>
        ''' Blickfang-ID
        ''' </summary>
        <Xml.Serialization.XmlAttribute(AttributeName:="D")>
        Public DrawingID As String
        ''' <summary>
        ''' Variablenliste der Position
        ''' </summary>
        <Xml.Serialization.XmlElement("V")>
        Public Variable As E_Var()
        ''' <summary>
        ''' Variable in der letzten Position
        ''' </summary>
        Public Class E_Var
          ''' <summary>
          ''' Variablennummer
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="N")>
          Public Nummer As String
          ''' <summary>
          ''' Text der Variablen
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="T")>
          Public Text As String
          ''' <summary>
          ''' Standardauswahl
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="E")>
          Public Eintrag As String
          ''' <summary>
          ''' Gruppennummer des Alternativblocks
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="A")>
          Public Alternativgruppe As String
          ''' <summary>
          ''' Firmenspezifisches Schlüsselfeld
          ''' </summary>
          <Xml.Serialization.XmlAttribute(AttributeName:="P")>
          Public PubCode As String
        End Class
      End Class
    End Class
  End Class
End Class
