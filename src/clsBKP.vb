' Collects classification metadata and a growing list of coded items into a DokBKP tree, then
' turns that tree into a UTF-8 XML string through XmlSerializer. A caller creates the object,
' calls Setze_Gliederung once and Setze_Position once per item, then calls Dok_as_String. The
' serialize and deserialize helpers pass the data through byte arrays in a MemoryStream. They
' report failure by returning Nothing, an empty string or False rather than by throwing.
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Serialization

''' <summary>
''' Builds one classification document in memory and writes it as XML under the root element
''' LANLAVIK.
''' </summary>
Public Class clsBKP

    Public Dok As DokBKP

    Public Sub New()

        Dok = New DokBKP
        ' The type attribute is fixed at construction, so every document serialized from this
        ' object carries it unless Dok is replaced.
        Dok.type = "BCC"

    End Sub

    ''' <summary>
    ''' Overwrites the single Classification element; the integer years are stored as text because
    ''' the XML attributes are strings, e.g. 5 becomes "5".
    ''' </summary>
    Public Sub Setze_Gliederung(ByVal Titel As String, ByVal Abkürzung As String, ByVal Sprache As String, ByVal Versionsjahr As Integer, ByVal Ausgabejahr As Integer)

        With Dok.Head.Gliederung
            .Titel = Titel
            .Abkürzung = Abkürzung
            .Sprache = Sprache
            .Versionsjahr = Versionsjahr.ToString
            .Ausgabejahr = Ausgabejahr.ToString
        End With

    End Sub

    Public Sub Setze_Position(ByVal Code As String, ByVal Text As String, ByVal Suchtitel As String, ByVal HinweistextKosten As String)

        With Dok.Body

            Dim Ndx As Integer

            ' Position starts as Nothing, so the first call creates a one-element array; later
            ' calls grow it by one with Preserve, e.g. length 3 becomes 4 and the new item goes at
            ' index 3, copying the array each time.
            If .Position Is Nothing Then
                ReDim .Position(0)
                Ndx = 0
            Else
                ReDim Preserve .Position(.Position.Length)
                Ndx = .Position.Length - 1
            End If

            .Position(Ndx) = New DokBKP.E_Body.E_Pos

            With .Position(Ndx)
                .Code = Code
                .Text = Text
                .Suchtitel = Suchtitel
                .HinweistextKosten = HinweistextKosten
            End With

        End With

    End Sub

    Public Function Dok_as_String() As String

        Return Dok_Serialize(Dok)

    End Function

    Private Function Dok_Serialize(ByVal X As DokBKP) As String
        Dim XBytes() As Byte
        XBytes = Dok_Serialize_Dok(X, GetType(DokBKP))
        ' A serialization failure gives Nothing below, which this method turns into an empty
        ' string, so an empty result means failure.
        If XBytes Is Nothing Then Return ""
        Return System.Text.Encoding.UTF8.GetString(XBytes)
    End Function
    Private Function Dok_Serialize_Dok(ByVal X As Object, ByVal XType As Type) As Byte()
        Dim hXMLserial As XmlSerializer
        Dim msResult As System.IO.MemoryStream = Nothing
        Try
            hXMLserial = New XmlSerializer(XType)
            msResult = New System.IO.MemoryStream
            ' ToArray copies the whole stream content regardless of the current position, so no
            ' rewind is needed after Serialize.
            hXMLserial.Serialize(msResult, X)
            Return msResult.ToArray
        Catch ex As Exception
            Return Nothing
        Finally
            If Not msResult Is Nothing Then
                msResult.Close()
                msResult.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reverses Dok_Serialize by turning the string back into UTF-8 bytes and parsing them; on
    ''' failure X is set to Nothing and False is returned, so callers must check the result before
    ''' using X.
    ''' </summary>
    Private Function Dok_Deserialize(ByRef X As DokBKP, ByVal XString As String) As Boolean
        Dim Bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(XString)
        Dim XAsObject As Object = Nothing
        If Dok_Deserialize_Dok(XAsObject, GetType(DokBKP), Bytes) Then
            X = CType(XAsObject, DokBKP)
            Return True
        Else
            X = Nothing
            Return False
        End If
    End Function
    Private Function Dok_Deserialize_Dok(ByRef X As Object, ByVal XType As Type, ByVal Bytes() As Byte) As Boolean
        Dim hXMLserial As XmlSerializer
        Dim msResult As System.IO.MemoryStream = Nothing
        Try
            hXMLserial = New XmlSerializer(XType)
            msResult = New System.IO.MemoryStream(Bytes)
            X = hXMLserial.Deserialize(msResult)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not msResult Is Nothing Then
                msResult.Close()
                msResult.Dispose()
            End If
        End Try
    End Function

    <XmlRoot("LANLAVIK")> Public Class DokBKP
        <XmlAttribute()> Public type As String
        Public Head As New E_Head
        Public Body As New E_Body
        Public Class E_Head
            <XmlElement("Classification")> Public Gliederung As New E_Gliederung
            Public Class E_Gliederung
                <XmlAttribute("Abbr")> Public Abkürzung As String
                <XmlAttribute("Title")> Public Titel As String
                <XmlAttribute("Language")> Public Sprache As String
                <XmlAttribute("Version")> Public Versionsjahr As String
                <XmlAttribute("Release")> Public Ausgabejahr As String
            End Class
        End Class
        Public Class E_Body
            <XmlElement("I")> Public Position() As E_Pos
            Public Class E_Pos
                <XmlAttribute("C")> Public Code As String
                <XmlAttribute("T")> Public Text As String
                <XmlAttribute("S")> Public Suchtitel As String
                <XmlAttribute("H")> Public HinweistextKosten As String
            End Class
        End Class
    End Class
    
End Class
