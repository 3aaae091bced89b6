''' <summary>
''' Reads an XML document with root licenceunlockinfo into a DokLUI tree holding licence,
''' workstation, customer, shop contact and rights-of-use data. Dok_from_String is the public entry
''' point: it converts the string to UTF-8 bytes, deserializes them with XmlSerializer into a new
''' object and, on success, replaces Dok. On any failure Dok becomes Nothing, so callers must check
''' the returned Boolean before using Dok. Either way, the empty DokLUI from the constructor is
''' replaced. The private serialize helpers mirror the other document class and return an empty
''' string when writing fails.
''' </summary>
Public Class clsLUI
    ' #### Klasse DokLUI
    Public Dok As DokLUI           ' Dokument LUI
    Public Sub New()
        Dok = New DokLUI
    End Sub
    ''' <summary>
    ''' After a failed parse, Dok is Nothing, not the previous document. A later successful call
    ''' assigns a new object again.
    ''' </summary>
    Public Function Dok_from_String(ByVal xmlLUI As String) As Boolean
        If Not Dok_Deserialize(Dok, xmlLUI) Then
            Dok = Nothing
            Return False
        End If
        Return True
    End Function

    ' #### Vom XML Serialisieren --->
    Private Function Dok_Serialize(ByVal X As DokLUI) As String
        Dim Bytes() As Byte
        Bytes = Dok_Serialize_Dok(X, GetType(DokLUI))
        If Bytes Is Nothing Then Return ""
        Return System.Text.Encoding.UTF8.GetString(Bytes)
    End Function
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
    Private Function Dok_Deserialize(ByRef X As DokLUI, ByVal XString As String) As Boolean
        Dim Bytes() As Byte
        Bytes = System.Text.Encoding.UTF8.GetBytes(XString)
        Dim O As Object = Nothing
        If Dok_Deserialize_Dok(O, GetType(DokLUI), Bytes) Then
            X = O
            Return True
        Else
            X = Nothing
            Return False
        End If
    End Function
    ''' <summary>
    ''' Any exception, such as malformed XML or a wrong root name, returns False. In that case X is
    ''' not assigned, and the caller's O stays Nothing.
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

    <System.Xml.Serialization.XmlRoot("licenceunlockinfo")> Public Class DokLUI  ' Dokument Export/Import

        <System.Xml.Serialization.XmlAttribute()> Public version As String

        <System.Xml.Serialization.XmlElement("licence")> Public Lizenz As E_Lizenz
        <System.Xml.Serialization.XmlElement("customer")> Public Anwender As E_Anwender
        <System.Xml.Serialization.XmlElement("crbshopping")> Public LANLAVIKShop As E_LANLAVIKShop
        ''' <summary>
        ''' Each rightofuse element repeats directly under the root, with no wrapper, and maps to
        ''' one array entry.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("rightofuse")> Public Lizenzrechte() As E_Lizenzrechte

        Public Class E_Lizenz
            <System.Xml.Serialization.XmlAttribute("nr")> Public Nummer As String
            <System.Xml.Serialization.XmlElement("name")> Public Lizenzname As String
            <System.Xml.Serialization.XmlElement("type")> Public Lizenztyp As String
            ''' <summary>
            ''' Workstation counts are kept as raw text. Any comparison between max and used needs a
            ''' conversion by the caller.
            ''' </summary>
            <System.Xml.Serialization.XmlElement("workstationsmax")> Public WSmax As String
            <System.Xml.Serialization.XmlElement("workstationsused")> Public WSused As String
            <System.Xml.Serialization.XmlElement("workstation")> Public WS As E_WS
            Public Class E_WS
                <System.Xml.Serialization.XmlAttribute("nr")> Public WS_Nummer As String
                ''' <summary>
                ''' The workstation name is the element's text, while its number is an attribute.
                ''' For example, &lt;workstation nr="2"&gt;PC&lt;/workstation&gt; gives WS_Nummer
                ''' "2" and WS_Name "PC".
                ''' </summary>
                <System.Xml.Serialization.XmlText()> Public WS_Name As String
            End Class
        End Class

        Public Class E_Anwender
            ''' <summary>
            ''' Despite the field name, this maps the nr attribute, so it holds the customer number
            ''' text.
            ''' </summary>
            <System.Xml.Serialization.XmlAttribute("nr")> Public Name As String
            <System.Xml.Serialization.XmlElement("firstname")> Public Vorname As String
            <System.Xml.Serialization.XmlElement("lastname")> Public Nachname As String
            <System.Xml.Serialization.XmlElement("address")> Public Adresse As String
            <System.Xml.Serialization.XmlElement("country")> Public CodeLand As String
            <System.Xml.Serialization.XmlElement("postalcode")> Public PLZ As String
            <System.Xml.Serialization.XmlElement("city")> Public Ortschaft As String
        End Class

        Public Class E_LANLAVIKShop
            <System.Xml.Serialization.XmlElement("homeurl")> Public URI_Home As String
            <System.Xml.Serialization.XmlElement("mycrburl")> Public URI_MyLANLAVIK As String
            <System.Xml.Serialization.XmlElement("phonenr")> Public Telefon As String
            <System.Xml.Serialization.XmlElement("faxnr")> Public Telefax As String
            <System.Xml.Serialization.XmlElement("shopwebserviceurl")> Public URI_Webservice As String
        End Class

        Public Class E_Lizenzrechte
            <System.Xml.Serialization.XmlElement("product")> Public Produkt As String
            <System.Xml.Serialization.XmlElement("chapter")> Public Kapitelnummer As String
            <System.Xml.Serialization.XmlElement("language")> Public Sprachcode As String
            <System.Xml.Serialization.XmlElement("versions")> Public Versionen As E_Versionen
            Public Class E_Versionen
                ''' <summary>
                ''' Start and end come from attributes, and each year child element adds one entry
                ''' to Versionsjahre.
                ''' </summary>
                <System.Xml.Serialization.XmlAttribute("start")> Public JahrStart As String
                <System.Xml.Serialization.XmlAttribute("end")> Public JahrEnde As String
                <System.Xml.Serialization.XmlElement("year")> Public Versionsjahre() As String
            End Class
            ''' <summary>
            ''' Validity dates and the right flags below are kept as unparsed strings, so
            ''' interpreting them is left to the caller.
            ''' </summary>
            <System.Xml.Serialization.XmlElement("validfrom")> Public GültigVon As String
            <System.Xml.Serialization.XmlElement("validuntil")> Public GültigBis As String
            <System.Xml.Serialization.XmlElement("righttoread")> Public Leserecht As String
            <System.Xml.Serialization.XmlElement("righttouse")> Public Vollrecht As String
            <System.Xml.Serialization.XmlElement("statistic")> Public Statistik As String
        End Class

    End Class
End Class
