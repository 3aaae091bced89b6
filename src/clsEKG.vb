''' <summary>
''' Collects a classification in memory and writes it as XML under the root LANLAVIK. The calls
''' below fill the head data, units, references and entries.
''' </summary>
Public Class clsEKG
    ''' <summary>
    ''' Dok holds the whole document: the Setze_ and registration calls write into it, and
    ''' Dok_as_String serializes it. The constructor sets the type attribute to "CCE", so the root
    ''' element always carries type="CCE" unless a caller overwrites the public field.
    ''' </summary>
    Public Dok As DokEKG           ' Dokument EKG
    Public Sub New()
        Dok = New DokEKG
        Dok.type = "CCE"
    End Sub
    ''' <summary>
    ''' Fills the single Gliederung object that the E_Head constructor already created, so no null
    ''' check is needed. The years are stored as text because they become XML attributes; for
    ''' example, 2021 becomes Version="2021". A second call overwrites the earlier values.
    ''' </summary>
    Public Sub Setze_Gliederung(ByVal Titel As String, ByVal Abkürzung As String, ByVal Sprache As String, ByVal Versionsjahr As Integer, ByVal Ausgabejahr As Integer)
        With Me.Dok.Head.Gliederung
            .Titel = Titel
            .Abkürzung = Abkürzung
            .Sprache = Sprache
            .Versionsjahr = Versionsjahr.ToString
            .Ausgabejahr = Ausgabejahr.ToString
        End With
    End Sub
    Public Sub Setze_Position(ByVal Code As String, ByVal Text As String, ByVal Suchtitel As String, ByVal HinweistextKosten As String, ByVal Mengeneinheit As String, ByVal HinweistextMenge As String, ByVal Bezugsgrösse As String, ByVal VerweisBKP As String)
        Dim Ind As Integer
        With Me.Dok.Body
            If .Position Is Nothing Then
                ReDim .Position(0)
                Ind = 0
            Else
                ReDim Preserve .Position(.Position.Length)
                Ind = .Position.Length - 1
            End If
            .Position(Ind) = New DokEKG.E_Body.E_Pos
            With .Position(Ind)
                .Code = Code
                .Text = Text
                .Suchtitel = Suchtitel
                .HinweistextKosten = HinweistextKosten
                .Mengeneinheit = Mengeneinheit
                .HinweistextMenge = HinweistextMenge
                .Bezugsgrösse = Bezugsgrösse
                .VerweisBKP = VerweisBKP
            End With
        End With
    End Sub
    ''' <summary>
    ''' Registers a unit in the head list once per code and returns that code. The search is linear
    ''' and the first registration wins, so a later call with the same code but a different Text or
    ''' uneceCode leaves the stored entry unchanged. "%" returns at once and is never added to the
    ''' list.
    ''' </summary>
    Public Function Mengeneinheit(ByVal Code As String, ByVal Text As String, ByVal uneceCode As String) As String
        Dim L As Integer
        Dim In1 As Integer
        If Code = "%" Then Return Code
        With Me.Dok.Head
            ' Created only on first use. If no unit is ever registered the field stays Nothing,
            ' and XmlSerializer then writes no Units element.
            If .Mengeneinheiten Is Nothing Then .Mengeneinheiten = New DokEKG.E_Head.E_Mengeneinheiten
            With .Mengeneinheiten
                L = 0
                If Not .Mengeneinheit Is Nothing Then
                    L = .Mengeneinheit.Length()
                    For In1 = 0 To L - 1
                        If .Mengeneinheit(In1).Code = Code Then Return Code
                    Next
                End If
                ' Adds one slot after the existing ones. With 2 units, L becomes 3 and the new
                ' unit lands at index 2. With no array yet, L becomes 1, and ReDim Preserve
                ' creates a one-element array.
                L = L + 1
                ReDim Preserve .Mengeneinheit(L - 1)
                .Mengeneinheit(L - 1) = New DokEKG.E_Head.E_Mengeneinheiten.E_Mengeneinheit
                With .Mengeneinheit(L - 1)
                    .Code = Code
                    .Text = Text
                    .uneceCode = uneceCode
                End With
            End With
        End With
        Return Code
    End Function
    ''' <summary>
    ''' Same once-per-code registration as Mengeneinheit, for the References list, but without the
    ''' "%" shortcut. The first Text given for a code is the one kept.
    ''' </summary>
    Public Function Bezugsgrösse(ByVal Code As String, ByVal Text As String) As String
        Dim L As Integer
        Dim In1 As Integer
        With Me.Dok.Head
            If .Bezugsgrössen Is Nothing Then .Bezugsgrössen = New DokEKG.E_Head.E_Bezugsgrössen
            With .Bezugsgrössen
                L = 0
                If Not .Bezugsgrösse Is Nothing Then
                    L = .Bezugsgrösse.Length()
                    For In1 = 0 To L - 1
                        If .Bezugsgrösse(In1).Code = Code Then Return Code
                    Next
                End If
                L = L + 1
                ReDim Preserve .Bezugsgrösse(L - 1)
                .Bezugsgrösse(L - 1) = New DokEKG.E_Head.E_Bezugsgrössen.E_Bezugsgrösse
                With .Bezugsgrösse(L - 1)
                    .Code = Code
                    .Text = Text
                End With
            End With
        End With
        Return Code
    End Function
    ''' <summary>
    ''' Returns an empty string when serialization throws, because Dok_Serialize turns a Nothing
    ''' byte array into "".
    ''' </summary>
    Public Function Dok_as_String() As String
        Return (Dok_Serialize(Me.Dok))
    End Function
    ' #### Klasse DokEKG
    <System.Xml.Serialization.XmlRoot("LANLAVIK")> Public Class DokEKG  ' Dokument Export/Import
        <System.Xml.Serialization.XmlAttribute()> Public type As String ' Dokumenttyp
        Public Head As E_Head
        Public Body As E_Body
        ''' <summary>
        ''' Head and Body are created up front so that Setze_Gliederung and Setze_Position can write
        ''' into them directly.
        ''' </summary>
        Public Sub New()
            Head = New E_Head
            Body = New E_Body
        End Sub
        Public Class E_Head
            <System.Xml.Serialization.XmlElement("Classification")> Public Gliederung As E_Gliederung
            <System.Xml.Serialization.XmlElement("Units")> Public Mengeneinheiten As E_Mengeneinheiten
            <System.Xml.Serialization.XmlElement("References")> Public Bezugsgrössen As E_Bezugsgrössen
            ''' <summary>
            ''' Only Gliederung is created here. Units and References stay Nothing until the first
            ''' registration, so empty lists are left out of the XML.
            ''' </summary>
            Public Sub New()
                Gliederung = New E_Gliederung
            End Sub
            Public Class E_Gliederung ' Angaben zur Gliederung
                <System.Xml.Serialization.XmlAttribute("Abbr")> Public Abkürzung As String    'Abkürzung der Nomenklatur
                <System.Xml.Serialization.XmlAttribute("Title")> Public Titel As String    'Titel der Nomenklatur
                <System.Xml.Serialization.XmlAttribute("Language")> Public Sprache As String    'Sprachcode z.B. DE
                <System.Xml.Serialization.XmlAttribute("Version")> Public Versionsjahr As String
                <System.Xml.Serialization.XmlAttribute("Release")> Public Ausgabejahr As String
            End Class
            Public Class E_Mengeneinheiten ' Liste der benötigten Einheiten
                <System.Xml.Serialization.XmlElement("Unit")> Public Mengeneinheit() As E_Mengeneinheit
                Public Class E_Mengeneinheit
                    <System.Xml.Serialization.XmlAttribute("C")> Public Code As String
                    <System.Xml.Serialization.XmlAttribute("T")> Public Text As String
                    <System.Xml.Serialization.XmlAttribute("U")> Public uneceCode As String
                End Class
            End Class
            Public Class E_Bezugsgrössen ' Liste der benötigten Bezugsgrössen
                <System.Xml.Serialization.XmlElement("Reference")> Public Bezugsgrösse() As E_Bezugsgrösse
                Public Class E_Bezugsgrösse
                    <System.Xml.Serialization.XmlAttribute("C")> Public Code As String
                    <System.Xml.Serialization.XmlAttribute("T")> Public Text As String
                End Class
            End Class
        End Class
        Public Class E_Body
            <System.Xml.Serialization.XmlElement("I")> Public Position() As E_Pos
            Public Class E_Pos
                <System.Xml.Serialization.XmlAttribute("C")> Public Code As String
                <System.Xml.Serialization.XmlAttribute("T")> Public Text As String
                <System.Xml.Serialization.XmlAttribute("S")> Public Suchtitel As String
                <System.Xml.Serialization.XmlAttribute("H")> Public HinweistextKosten As String
                ''' <summary>
                ''' Holds only the unit code. The unit's text and uneceCode live once in the head
                ''' Units list.
                ''' </summary>
                <System.Xml.Serialization.XmlAttribute("U")> Public Mengeneinheit As String
                <System.Xml.Serialization.XmlAttribute("Q")> Public HinweistextMenge As String
                <System.Xml.Serialization.XmlAttribute("R")> Public Bezugsgrösse As String
                <System.Xml.Serialization.XmlAttribute("D")> Public VerweisBKP As String
            End Class
        End Class
    End Class
    ' #### Vom XML Serialisieren --->
    Private Function Dok_Serialize(ByVal X As DokEKG) As String
        ' Turns the UTF-8 bytes produced by the serializer back into a string. A failed
        ' serialization comes back as "".
        Dim Bytes() As Byte
        Bytes = Dok_Serialize_Dok(X, GetType(DokEKG))
        If Bytes Is Nothing Then Return ""
        Return System.Text.Encoding.UTF8.GetString(Bytes)
    End Function
    ''' <summary>
    ''' Any exception from building the serializer or writing the object yields Nothing instead of
    ''' propagating. The Finally block closes the stream on both paths.
    ''' </summary>
    Private Function Dok_Serialize_Dok(ByVal X As Object, ByVal XType As Type) As Byte()
        Dim M As System.IO.MemoryStream = Nothing
        Try
            Dim S As System.Xml.Serialization.XmlSerializer
            S = New System.Xml.Serialization.XmlSerializer(XType)
            M = New System.IO.MemoryStream
            S.Serialize(M, X)
            Return M.ToArray
        Catch ex As Exception
            Return Nothing
        Finally
            If Not M Is Nothing Then M.Close() : M.Dispose() : M = Nothing
        End Try
    End Function
    ' #### Vom XML Deserialisieren --->
    Private Function Dok_Deserialize(ByRef X As DokEKG, ByVal XString As String) As Boolean
        Dim Bytes() As Byte
        Bytes = System.Text.Encoding.UTF8.GetBytes(XString)
        Dim O As Object = Nothing
        If Dok_Deserialize_Dok(O, GetType(DokEKG), Bytes) Then
            X = O
            Return True
        Else
            X = Nothing
            Return False
        End If
    End Function
    ''' <summary>
    ''' X is assigned only if Deserialize returns normally. Malformed XML, or a root element other
    ''' than the one XType declares, ends in the Catch and returns False.
    ''' </summary>
    Private Function Dok_Deserialize_Dok(ByRef X As Object, ByVal XType As Type, ByVal Bytes() As Byte) As Boolean
        Dim M As System.IO.MemoryStream = Nothing
        Try
            Dim S As System.Xml.Serialization.XmlSerializer
            S = New System.Xml.Serialization.XmlSerializer(XType)
            M = New System.IO.MemoryStream(Bytes)
            X = S.Deserialize(M)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not M Is Nothing Then M.Close() : M.Dispose() : M = Nothing
        End Try
    End Function
    ' <--- 
End Class
