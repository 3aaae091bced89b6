''' <summary>
''' The catalogue (.cc1) and licence (.cl1) formats, through makecab (CMD), advpack.dll and 7-Zip's
''' stand-ins.
''' </summary>
Public Class DateiformateTests
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so each test gets its own folder
    ''' from NeuerOrdner.
    ''' </summary>
    Private ReadOnly Ordner As String = NeuerOrdner()

    ''' <summary>
    ''' Taking the fixture makes xUnit create the shared StandIn once for the class before any test
    ''' runs; the argument is not kept.
    ''' </summary>
    Public Sub New(standIn As StandIn)
    End Sub

    <Fact>
    Public Sub Katalogdatei_liest_zurueck_was_gespeichert_wurde()
        Dim katalog As New clsLANLAVIKFileCatalogue
        Dim datei As String = Path.Combine(Ordner, "LANLAVIK20de_ws111.cc1")
        ' A non-ASCII letter, an ampersand and a bare LF must all survive Save and Load unchanged.
        Dim text As String = "<LANLAVIK type=""CSD"">Äpfel & Birnen" & vbLf & "</LANLAVIK>"
        Assert.Equal(0, katalog.LANLAVIKFileCat_Save(datei, text))
        ' Whatever text is stored, the saved file starts with this four-byte ASCII header.
        Assert.Equal("CC1 ", Encoding.ASCII.GetString(File.ReadAllBytes(datei), 0, 4))
        Assert.Equal(text, katalog.LANLAVIKFileCat_Load(datei))
        ' A missing catalogue loads as an empty string rather than throwing.
        Assert.Equal("", katalog.LANLAVIKFileCat_Load(Path.Combine(Ordner, "fehlt.cc1")))
    End Sub

    <Fact>
    Public Sub Lizenzdatei_liest_zurueck_was_gespeichert_wurde()
        Dim lizenz As New clsLANLAVIKFileLicence
        Dim datei As String = Path.Combine(Ordner, "CRBlic_csd.cl1")
        Dim text As String = "ws1" & vbTab & "1" & vbLf & "de" & vbTab & "2020" & vbTab & "111"
        Assert.Equal(0, lizenz.LANLAVIKFileLic_Save(datei, text))
        Dim bytes() As Byte = File.ReadAllBytes(datei)
        ' Only the first two bytes of the licence file are fixed, so only they are compared.
        Assert.Equal(New Byte() {67, 67}, bytes.Take(2).ToArray())
        Assert.Equal(text, lizenz.LANLAVIKFileLic_Load(datei))
        Assert.False(New vbxZipFile7z().ExtractFile(Path.Combine(Ordner, "fehlt.cl1"), "f", Ordner))
    End Sub

    <Fact>
    Public Sub Kabinett_mit_zwei_Dateien_gibt_beide_unter_ihrem_Namen_zurueck()
        Dim a As String = Path.Combine(Ordner, "a.txt"), b As String = Path.Combine(Ordner, "b.txt")
        File.WriteAllText(a, "erste Datei")
        File.WriteAllText(b, "zweite Datei")
        Dim cab As New vbxCabFile
        Dim kabinett As String = Path.Combine(Ordner, "zwei.cab")
        ' Sources and entry names are tab-separated lists paired by position, so a.txt is stored
        ' as "eins" and b.txt as "zwei".
        Assert.True(cab.MakeCab(kabinett, a & vbTab & b, "eins" & vbTab & "zwei"))
        Dim ziel As String = Path.Combine(Ordner, "aus")
        Directory.CreateDirectory(ziel)
        ' Extracting in reverse order shows that each entry is found by its name, not by its
        ' position.
        Assert.True(cab.ExtractFile(kabinett, "zwei", ziel))
        Assert.True(cab.ExtractFile(kabinett, "eins", ziel))
        Assert.Equal("erste Datei", File.ReadAllText(Path.Combine(ziel, "eins")))
        Assert.Equal("zweite Datei", File.ReadAllText(Path.Combine(ziel, "zwei")))
        Assert.False(cab.ExtractFile(kabinett, "drei", ziel))
        ' A source file that does not exist makes MakeCab return False.
        Assert.False(cab.MakeCab(Path.Combine(Ordner, "fehlt.cab"), Path.Combine(Ordner, "fehlt.txt"), "f"))
    End Sub

End Class
