<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: AssemblyFixture(GetType(WelteRel.Tests.StandIn))>

''' <summary>
''' Shared by the tests: temp folders, today's check string, a console run of WelteRel.exe as a
''' calling program makes it, and the licence files that Register would write.
''' </summary>
Public Module Umgebung

    Public ReadOnly Programmordner As String = AppDomain.CurrentDomain.BaseDirectory

    Public Function NeuerOrdner() As String
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "welterel-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        Return ordner
    End Function

    ''' <summary>
    ''' The 30 characters ConsoleApplication.ParX_testen expects today: at 5 the last digit of the
    ''' month, at 17 that of the year, at 26 that of the day.
    ''' </summary>
    Public Function Pruefstring() As String
        Dim datum As String = Today.ToString("s")
        Dim zeichen() As Char = New String("0"c, 30).ToCharArray()
        zeichen(4) = datum(6) : zeichen(16) = datum(3) : zeichen(25) = datum(9)
        Return New String(zeichen)
    End Function

    ''' <summary>
    ''' Writes the parameter file (CR LF lines) and runs WelteRel.exe in console mode with it.
    ''' Returns the text of fileError, or Nothing where none was written.
    ''' </summary>
    Public Function Konsole(ordner As String, zeilen As IEnumerable(Of String), Optional pruef As String = Nothing) As String
        Dim parameterdatei As String = Path.Combine(ordner, "par.txt")
        Dim fehlerdatei As String = Path.Combine(ordner, "fileError.txt")
        File.WriteAllText(parameterdatei, String.Join(vbCrLf, zeilen.Concat({"fileError = " & fehlerdatei})) & vbCrLf)
        Dim start As New ProcessStartInfo("mono", $"""{Path.Combine(Programmordner, "WelteRel.exe")}"" ""{parameterdatei}"" {If(pruef, Pruefstring())}") With {.UseShellExecute = False}
        Using p As Process = Process.Start(start)
            Assert.True(p.WaitForExit(120000), "WelteRel.exe did not end")
        End Using
        Return If(File.Exists(fehlerdatei), File.ReadAllText(fehlerdatei), Nothing)
    End Function

    ''' <summary>
    ''' A licence unlock document as the licence service hands it out, for one workstation.
    ''' </summary>
    Public Function LUI(workstation As String, ParamArray rechte() As String) As String
        Return $"<licenceunlockinfo version=""1""><licence nr=""L-1""><name>Test</name><workstation nr=""{workstation}"">PC</workstation></licence>" &
               String.Concat(rechte) & "</licenceunlockinfo>"
    End Function

    Public Function Recht(produkt As String, sprache As String, kapitel As String, ParamArray jahre() As Integer) As String
        Return $"<rightofuse><product>{produkt}</product>" & If(kapitel Is Nothing, "", $"<chapter>{kapitel}</chapter>") &
               $"<language>{sprache}</language><versions>" & String.Concat(jahre.Select(Function(j) $"<year>{j}</year>")) &
               "</versions><validfrom>2020-02-25</validfrom><validuntil>2021-02-28</validuntil><righttoread>true</righttoread><righttouse>false</righttouse><statistic>true</statistic></rightofuse>"
    End Function

    ''' <summary>
    ''' Saves CRBlui1.cl1 and CRBsig1.cl1 in the folder, as Register does after a granted licence.
    ''' </summary>
    Public Sub LizenzdateienSchreiben(ordner As String, workstation As String)
        Dim lizenz As New clsLANLAVIKFileLicence
        Assert.Equal(0, lizenz.LANLAVIKFileLic_Save(Path.Combine(ordner, "CRBlui1.cl1"), LUI(workstation, Recht("NPK", "de", "111", 2020))))
        Assert.Equal(0, lizenz.LANLAVIKFileLic_Save(Path.Combine(ordner, "CRBsig1.cl1"), "<signature>x</signature>"))
    End Sub

    Public Sub Dialog(an As Boolean)
        WelteRel.My.MyProject.Application.ProgramWithDialogue = an
    End Sub

End Module

''' <summary>
''' The service stand-in from stubs/, started once for the test run on a free port with a store the
''' tests write, and reached through http_proxy as the program reaches it.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Public ReadOnly Store As String = NeuerOrdner()
    Private ReadOnly Prozess As Process

    Public Sub New()
        Dim start As New ProcessStartInfo("mono", $"""{Path.Combine(Programmordner, "ServiceStandIn.exe")}"" 0 ""{Store}"" 1800") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Prozess = Process.Start(start)
        Dim port As String = Prozess.StandardOutput.ReadLine()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Environment.SetEnvironmentVariable("PATH", Programmordner & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
    End Sub

    ''' <summary>
    ''' Stores a file in the stand-in's catalogue store, e.g. "downloadBKP/Deutsch_2020.xml".
    ''' </summary>
    Public Sub Ablegen(name As String, inhalt As String)
        Ablegen(name, Encoding.UTF8.GetBytes(inhalt))
    End Sub

    Public Sub Ablegen(name As String, inhalt As Byte())
        Dim datei As String = Path.Combine(Store, name)
        Directory.CreateDirectory(Path.GetDirectoryName(datei))
        File.WriteAllBytes(datei, inhalt)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Prozess.HasExited Then Prozess.Kill()
        Directory.Delete(Store, True)
    End Sub

End Class
