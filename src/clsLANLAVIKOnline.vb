' Downloads catalogue data from a partner web service and saves each catalogue as a file. It also
' handles workstation licensing through a second licence service. Each Download_ method checks
' language and year, calls the service, and walks the returned node tree recursively into a
' builder held in a field (npkkv, npkk, bkp or ekg). It then serialises the builder, strips line
' breaks and indentation with p_XMLFilestringNotStructured, and saves the result through
' mLANLAVIKFileCatalogue. Register stores the unlock-info and signature files that Connect later
' loads to log in the one shared partner service object, and Disconnect logs it out.
' Create_NPKLizenzierung merges all stored unlock-info files into two tab-separated licence lists.
' Results are 0 for success and 1, -1, -2, -3 or 99 otherwise, with a message in ErrorTitle and
' ErrorText where one is set.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

''' <summary>
''' Wraps the partner and licence services. Each download builds an XML document, flattens it and
''' saves it through clsLANLAVIKFileCatalogue. Failures leave their text in ErrorTitle and ErrorText.
''' </summary>
Public Class clsLANLAVIKOnline

    ''' <summary>
    ''' Holds a licence service object only while Register, Unregister or RegisteredWorkstations
    ''' runs. Each of them creates a new instance and sets the field back to Nothing in its Finally
    ''' block.
    ''' </summary>
    Private mLANLAVIKLicence As ch.crbonline.connect.LicenceService
    ''' <summary>
    ''' One partner service instance is used for the whole lifetime of this object. The login in
    ''' Connect, every download and the logout in Disconnect all go through it, so they share the
    ''' cookie container set in the constructor.
    ''' </summary>
    Private mLANLAVIKOnline As ch.crbonline.crbpartner.PartnerService10
    ''' <summary>
    ''' File helper that loads and saves the unlock-info, signature and licence list files for
    ''' Register, Connect and Create_NPKLizenzierung.
    ''' </summary>
    Private mLANLAVIKFileLicence As New clsLANLAVIKFileLicence
    ''' <summary>
    ''' File helper that writes every downloaded catalogue. It is the only writer of the plain and
    ''' the ".bin" catalogue files; the readable "(xml)" copies are written directly with
    ''' File.WriteAllText.
    ''' </summary>
    Private mLANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
    ''' <summary>
    ''' Builder for one NPK chapter. Download_NPKKapitel replaces it, and the recursive position
    ''' walkers all write into this same instance.
    ''' </summary>
    Private npkk As clsNPKK
    ''' <summary>
    ''' Builder for the chapter directory. Download_NPKKapitelVerzeichnis replaces it, and it stays
    ''' in place afterwards, so Liste_NPKKapitel_in_Verzeichnis reads the most recently downloaded
    ''' directory.
    ''' </summary>
    Private npkkv As clsNPKKV
    ''' <summary>
    ''' Builder for a BKP, SKP or MKP download. Download_BKP replaces it, and Download_BKP_Position
    ''' fills it.
    ''' </summary>
    Private bkp As clsBKP
    ''' <summary>
    ''' Shared by Download_EKG and Download_eBKP. Whichever of them ran last leaves its builder
    ''' here.
    ''' </summary>
    Private ekg As clsEKG

    ''' <summary>
    ''' Date format for the validity columns of the licence lists, e.g. 25 February 2020 is written
    ''' as "2020-02-25".
    ''' </summary>
    Const mFormat_Datum$ = "yyyy-MM-dd"
    ''' <summary>
    ''' Read in the constructor and in each licence call. When True, the service objects send the
    ''' current user's default credentials.
    ''' </summary>
    Dim mUseDefaultCredentials As Boolean = False

    Sub New()
        mLANLAVIKOnline = New ch.crbonline.crbpartner.PartnerService10
        ' Gives the SOAP client a cookie store. Cookies set by the server, such as a session set
        ' at login, are then sent with later calls on this object.
        mLANLAVIKOnline.CookieContainer = New CookieContainer
        ' The timeout is 3,000,000 milliseconds, which is 50 minutes per service call, leaving
        ' room for large catalogue downloads.
        mLANLAVIKOnline.Timeout = 3000000 'Millisekunden
        mUseDefaultCredentials = False
        If mUseDefaultCredentials Then mLANLAVIKOnline.UseDefaultCredentials = True
    End Sub

    Public Property ErrorTitle As String
    Public Property [ErrorText] As String

    ''' <summary>
    '''  NPK-Kapitelverzeichnis definierter Laufzeitversion [LANLAVIK08csd.cc1] ...
    ''' </summary>
    Default Public ReadOnly Property NPKKapitelVerzeichnis_DateiPfad(Sprache$, Versionsjahr%, LANLAVIKFolder$) As String
        Get
            ' Only builds the expected file path in LANLAVIKFolder; calling this default property
            ' neither downloads nor checks the file.
            Return Download_NPKKapitelVerzeichnis_Datei(Sprache, Versionsjahr, LANLAVIKFolder)
        End Get
    End Property
    Private ReadOnly Property Download_NPKKapitelVerzeichnis_Datei(Sprache$, Versionsjahr%, LANLAVIKFolder$) As String
        Get
            ' Example: year 2011 and "DE" give "LANLAVIK11de_csd.cc1" in LANLAVIKFolder. This only builds
            ' the path; nothing is downloaded.
            Dim filename$ = "LANLAVIK" & (Versionsjahr Mod 100).ToString("00") & Sprache.ToLower & "_csd.cc1"
            Return System.IO.Path.Combine(LANLAVIKFolder, filename)
        End Get
    End Property


    ''' <summary>
    ''' Einlesen des NPK-Kapitelverzeichnisses und anschliessende Auswertung 
    ''' </summary>
    ''' <param name="Versionsjahr">  2004 = LANLAVIK04 ... 2011 = LANLAVIK11 ... </param>
    ''' <returns>  0 : OK
    '''            1 : FEHLER </returns>
    Public Function Download_NPKKapitelVerzeichnis(Sprache$, Versionsjahr%, LANLAVIKFolder$, Optional MitXMLDatei As Boolean = True) As Integer

        ' This local constant hides the ErrorTitle property inside the method, which is why the
        ' assignments below use Me.ErrorTitle to reach the property.
        Const ErrorTitle$ = "Fehler Download NPK-Kapitelverzeichnis"
        Const SubFolderName$ = "CC1"

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch

        Dim pathFile$, Filename$
        Dim xx As ch.crbonline.crbpartner.NPKGliederungStructure
        Dim xxx As ch.crbonline.crbpartner.NPKGliederung

        ' Maps the language code to the service enumeration. Only "de", "fr", "it" and "en" are
        ' accepted; anything else sets the error text and returns 1 before the service is called.
        Select Case Sprache
            Case "de"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return 1
        End Select

        ' Accepts years 1989 to 2088 inclusive. A year outside that range returns -1, while a bad
        ' language returns 1, so callers can tell the two cases apart.
        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
            Return -1
        End If


        ' One service call returns the whole directory tree. Nothing is treated as a failed
        ' download and returns 1 without touching npkkv.
        xx = mLANLAVIKOnline.downloadNPKGliederung(SprComboKt, Versionsjahr)
        If xx Is Nothing Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = "Problem beim Download."
            Return 1
        End If
        ' A new builder is created only after a successful download, so a failed call leaves the
        ' previous directory in npkkv.
        npkkv = New clsNPKKV
        npkkv.Setze_Verzeichnis(xx.title, Sprache.ToLower, xx.version, xx.releaseYear)
        ' Top-level nodes must be group nodes. Any other node type stops in the debugger in
        ' dialogue mode and is otherwise skipped without a trace.
        For Each xxx In xx.subNodes
            If TypeOf xxx Is ch.crbonline.crbpartner.NPKGliederung Then
                Call p_Download_NPKKapitelverzeichnis_X00(xxx)
            Else
                If My.Application.ProgramWithDialogue Then Debugger.Break()
            End If
        Next xxx
        ' Serialise first, then flatten, so the plain and the ".bin" file both hold the same
        ' single-line-per-element text.
        Dim XMLString As String = npkkv.Dok_as_String()
        XMLString = p_XMLFilestringNotStructured(XMLString)

        ' Without dialogue, the catalogue is saved once under its plain name in LANLAVIKFolder, and
        ' MitXMLDatei is not read. With dialogue, an optional readable XML copy is written. The
        ' catalogue then goes to the CC1 subfolder with ".bin" appended, e.g.
        ' "CC1\LANLAVIK11de_csd.cc1.bin".
        If Not My.Application.ProgramWithDialogue Then
            ' The year is already validated, so the path helper cannot fail here.
            pathFile = Download_NPKKapitelVerzeichnis_Datei(Sprache, Versionsjahr, LANLAVIKFolder)
            mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)
            Return 0
        End If

        If MitXMLDatei Then
            Filename = System.IO.Path.GetFileName(Download_NPKKapitelVerzeichnis_Datei(Sprache, Versionsjahr, LANLAVIKFolder))
            ' Readable copy, e.g. "(xml)LANLAVIK11de_csd.cc1.xml".
            System.IO.File.WriteAllText(System.IO.Path.Combine(LANLAVIKFolder, "(xml)" & Filename & ".xml"), XMLString)
        End If

        ' The CC1 subfolder is combined but not created here; creating it, if needed, is left to
        ' LANLAVIKFileCat_Save.
        Dim Folder As String = System.IO.Path.Combine(LANLAVIKFolder, SubFolderName)
        pathFile = Download_NPKKapitelVerzeichnis_Datei(Sprache, Versionsjahr, Folder)
        pathFile &= ".bin"
        mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)

        Return 0

    End Function
    ''' <summary>
    ''' Walks one group level recursively. A child whose number ends in 0 is treated as a further
    ''' group and recursed into, and any other child is written as a chapter. For example, child 110
    ''' recurses and child 113 becomes chapter 113 with its title and release year. CInt throws if a
    ''' number is not numeric.
    ''' </summary>
    Private Sub p_Download_NPKKapitelverzeichnis_X00(x As ch.crbonline.crbpartner.NPKGliederung)

        npkkv.Setze_Gliederung(x.number, x.title)

        Dim xx As ch.crbonline.crbpartner.NPKGliederung
        For Each xx In x.subNodes
            If TypeOf xx Is ch.crbonline.crbpartner.NPKGliederung Then
                If CInt(xx.number) Mod 10 = 0 Then
                    Call p_Download_NPKKapitelverzeichnis_X00(xx)
                Else
                    npkkv.Setze_Kapitel(xx.number, xx.title, xx.releaseYear)
                End If
            Else
                If My.Application.ProgramWithDialogue Then Debugger.Break()
            End If
        Next xx

    End Sub

    ''' <summary>
    ''' Die im NPK-Kapitelverzeichnis enthaltenen NPK-Kapitel
    ''' </summary>
    ReadOnly Property Liste_NPKKapitel_in_Verzeichnis As Integer()
        Get

            ' Reads the chapter list built by the last directory download; npkkv must have been
            ' set by Download_NPKKapitelVerzeichnis first.
            Dim kv As clsNPKKV.DokNPKKV.E_Body.E_WS
            Dim vv%(), nr%, Idx_vv%, Idx_kv%

            kv = npkkv.Dok.Body.KapitelListe
            ' Sizes the result for every listed chapter, then fills only the ones that pass the
            ' range test.
            ReDim vv(kv.Kapitel.Length - 1)

            Idx_vv = 0

            For Idx_kv = 0 To kv.Kapitel.Length - 1
                nr = kv.Kapitel(Idx_kv).Nummer
                ' Keeps only numbers 100 to 799, the same range that Download_NPKKapitel accepts,
                ' so each returned number can be passed to it.
                If nr >= 100 And nr <= 799 Then
                    vv(Idx_vv) = nr
                    Idx_vv += 1
                End If
            Next Idx_kv

            ' Shrinks the array to the entries kept. If none matched, Idx_vv is 0, and ReDim
            ' Preserve vv(-1) yields an empty array rather than Nothing.
            ReDim Preserve vv(Idx_vv - 1)

            Return vv

        End Get
    End Property


    ''' <summary>
    ''' Public path helper for a chapter file; it builds the name only and does not download.
    ''' </summary>
    Public ReadOnly Property NPKKapitel_DateiPfad(Kapitelnummer%, Sprache$, Versionsjahr%, LANLAVIKFolder$) As String
        Get
            Return Download_NPKKapitel_Datei(Kapitelnummer, Sprache, Versionsjahr, LANLAVIKFolder)
        End Get
    End Property
    Private ReadOnly Property Download_NPKKapitel_Datei(Kapitelnummer%, Sprache$, Versionsjahr%, LANLAVIKFolder$) As String
        Get
            ' Example: chapter 113, year 2011, "de" give "LANLAVIK11de_ws113.cc1".
            Dim FileName$ = "LANLAVIK" & (Versionsjahr Mod 100).ToString("00") & Sprache.ToLower & "_ws" & Kapitelnummer.ToString("000") & ".cc1"
            Return System.IO.Path.Combine(LANLAVIKFolder, FileName)
        End Get
    End Property

    ''' <summary>
    ''' Einlesen eines NPK-Kapitels und anschliessende Auswertung 
    ''' </summary>
    ''' <param name="Sprache">  de = Deutsch ...    LANLAVIK-Sprache  </param>
    ''' <param name="Versionsjahr">  2004 = LANLAVIK04 ... 2011 = LANLAVIK11 ... </param>
    ''' <returns>  0 : OK
    '''            1 : FEHLER </returns>
    Function Download_NPKKapitel(Kapitelnummer%, Sprache$, Versionsjahr%, LANLAVIKFolder$, Optional MitXMLDatei As Boolean = True) As Integer

        Const ErrorTitle$ = "Fehler Download NPK-Kapitel"
        Const SubFolderName$ = "CC1"

        ' The chapter range is checked before the language, so a bad chapter number is reported
        ' even when the language is also wrong.
        If Kapitelnummer < 100 Or Kapitelnummer > 799 Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ungültige Kapitelnummer ({Kapitelnummer})"
            Return -1
        End If

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch

        Dim xx As ch.crbonline.crbpartner.NPKChapter
        Dim pathFile$, Filename$

        Select Case Sprache
            Case "de"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return -1
        End Select

        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
            Return -1
        End If

        ' The service takes the chapter number as a string. A Nothing result returns 1, and npkk
        ' keeps the previous chapter.
        xx = mLANLAVIKOnline.downloadNPK(Kapitelnummer.ToString, SprComboKt, Versionsjahr)
        If xx Is Nothing Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = "Problem beim Download."
            Return 1
        End If

        npkk = New clsNPKK
        ' The language is passed here exactly as given, while file names lowercase it.
        npkk.Setze_Kapitel(Kapitelnummer, xx.title, Sprache, xx.version, xx.releaseYear)

        ' Only the first application title is processed, and only when the array is present and
        ' non-empty. Its subtree is written before any positions.
        If Not xx.application Is Nothing AndAlso xx.application.Length > 0 Then Call p_Download_NPKKapitel_NPKApp(CType(xx.application(0), ch.crbonline.crbpartner.NPKApplicationTitle))
        ' Positions are written depth-first, with parent before children, so their order in npkk
        ' follows the tree order returned by the service.
        Call p_Download_NPKKapitel_Position_000_000(xx)

        Dim XMLString As String = npkk.Dok_as_String()
        ' The flattened string is used for every file written below.
        XMLString = p_XMLFilestringNotStructured(XMLString)

        If Not My.Application.ProgramWithDialogue Then
            pathFile = Download_NPKKapitel_Datei(Kapitelnummer, Sprache, Versionsjahr, LANLAVIKFolder)
            mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)
            Return 0
        End If

        If MitXMLDatei Then
            Filename = System.IO.Path.GetFileName(Download_NPKKapitel_Datei(Kapitelnummer, Sprache, Versionsjahr, LANLAVIKFolder))
            System.IO.File.WriteAllText(System.IO.Path.Combine(LANLAVIKFolder, "(xml)" & Filename & ".xml"), XMLString)
        End If

        Dim Folder As String = System.IO.Path.Combine(LANLAVIKFolder, SubFolderName)
        pathFile = Download_NPKKapitel_Datei(Kapitelnummer, Sprache, Versionsjahr, Folder)
        pathFile &= ".bin"
        mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)

        Return 0

    End Function
    ''' <summary>
    ''' Writes this title's text and then, in order, each child. Nested titles recurse; other
    ''' children are written as plain application texts, so the whole subtree comes out in
    ''' pre-order.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_NPKApp(na As ch.crbonline.crbpartner.NPKApplicationTitle)

        npkk.Setze_NPKApplication_Text(na.number, na.description, na.contractRelevant)

        Dim a As ch.crbonline.crbpartner.NPKApplication

        For Each a In na.subNodes
            If TypeOf a Is ch.crbonline.crbpartner.NPKApplicationTitle Then
                Call p_Download_NPKKapitel_NPKApp(CType(a, ch.crbonline.crbpartner.NPKApplicationTitle))
            Else
                npkk.Setze_NPKApplication_Text(a.number, a.description, a.contractRelevant)
            End If
        Next a

    End Sub
    ''' <summary>
    ''' Chapter level: every direct child must be a section. Other node types stop in the debugger
    ''' only in dialogue mode and are otherwise skipped.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Position_000_000(x As ch.crbonline.crbpartner.NPKChapter)
        Dim ix As Integer
        With x
            For ix = 0 To .subNodes.Length - 1
                If TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSection Then
                    Call p_Download_NPKKapitel_Position_X00_000(.subNodes(ix))
                Else
                    If My.Application.ProgramWithDialogue Then Debugger.Break()
                End If
            Next ix
        End With

    End Sub
    ''' <summary>
    ''' Section level. The section is written first, then each child is dispatched by its type. The
    ''' argument titleReadOnly = 0 passes True when the service value is 0. The two Nothing
    ''' arguments leave the repeat range and the unit empty.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Position_X00_000(x As ch.crbonline.crbpartner.NPKSection)

        Dim ix As Integer
        With x

            npkk.Setze_Position(.number, .title, .titleReadOnly = 0, .description, Nothing, Nothing, .hint, .publicationCode, .prodNormCode, .drawingID)
            For ix = 0 To .subNodes.Length - 1
                If TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubSection Then
                    Call p_Download_NPKKapitel_Position_XX0_000(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubPositionGroup Then
                    Call p_Download_NPKKapitel_Position_XXX_X00(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubPositionSubGroup Then
                    Call p_Download_NPKKapitel_Position_XXX_XX0(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKRepeatPosition Then
                    Call p_Download_NPKKapitel_Position_XXX_WPos(.subNodes(ix))
                Else
                    If My.Application.ProgramWithDialogue Then Debugger.Break()
                End If
            Next ix

        End With

    End Sub
    ''' <summary>
    ''' Sub-section level. It writes itself and then accepts positions, groups, subgroups and repeat
    ''' positions as children. Unlike the section level, it also routes NPKPosition nodes.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Position_XX0_000(x As ch.crbonline.crbpartner.NPKSubSection)

        Dim ix As Integer
        With x

            npkk.Setze_Position(.number, .title, .titleReadOnly = 0, .description, Nothing, Nothing, .hint, .publicationCode, .prodNormCode, .drawingID)
            For ix = 0 To .subNodes.Length - 1
                If TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKPosition Then
                    Call p_Download_NPKKapitel_Position_XXX_000(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubPositionGroup Then
                    Call p_Download_NPKKapitel_Position_XXX_X00(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubPositionSubGroup Then
                    Call p_Download_NPKKapitel_Position_XXX_XX0(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKRepeatPosition Then
                    Call p_Download_NPKKapitel_Position_XXX_WPos(.subNodes(ix))
                Else
                    If My.Application.ProgramWithDialogue Then Debugger.Break()
                End If
            Next ix

        End With

    End Sub
    ''' <summary>
    ''' Position level. It writes itself, then handles groups, subgroups, subpositions and repeat
    ''' positions below it.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Position_XXX_000(x As ch.crbonline.crbpartner.NPKPosition)

        Dim ix As Integer
        With x
            npkk.Setze_Position(.number, .title, .titleReadOnly = 0, .description, Nothing, Nothing, .hint, .publicationCode, .prodNormCode, .drawingID)
            For ix = 0 To .subNodes.Length - 1
                If TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubPositionGroup Then
                    Call p_Download_NPKKapitel_Position_XXX_X00(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubPositionSubGroup Then
                    Call p_Download_NPKKapitel_Position_XXX_XX0(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubposition Then
                    Call p_Download_NPKKapitel_Position_XXX_XXX(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKRepeatPosition Then
                    Call p_Download_NPKKapitel_Position_XXX_WPos(.subNodes(ix))
                Else
                    If My.Application.ProgramWithDialogue Then Debugger.Break()
                End If
            Next ix
        End With

    End Sub
    ''' <summary>
    ''' Group level. The group's variables are written right after the group itself and before any
    ''' children, so they sit between the group and its first child. subNodes may be Nothing here
    ''' and is checked.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Position_XXX_X00(x As ch.crbonline.crbpartner.NPKSubPositionGroup)

        Dim ix As Integer
        With x
            npkk.Setze_Position(.number, .title, .titleReadOnly = 0, .description, Nothing, Nothing, .hint, .publicationCode, .prodNormCode, .drawingID)
            If Not .variables Is Nothing Then Call p_Download_NPKKapitel_Position_XXX_Var(.variables, .number)
            If Not .subNodes Is Nothing Then
                For ix = 0 To .subNodes.Length - 1
                    If TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubPositionSubGroup Then
                        Call p_Download_NPKKapitel_Position_XXX_XX0(.subNodes(ix))
                    ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubposition Then
                        Call p_Download_NPKKapitel_Position_XXX_XXX(.subNodes(ix))
                    ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKRepeatPosition Then
                        Call p_Download_NPKKapitel_Position_XXX_WPos(.subNodes(ix))
                    Else
                        If My.Application.ProgramWithDialogue Then Debugger.Break()
                    End If
                Next ix
            End If
        End With

    End Sub
    ''' <summary>
    ''' Subgroup level. It writes variables the same way as groups, then accepts only subpositions
    ''' and repeat positions.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Position_XXX_XX0(x As ch.crbonline.crbpartner.NPKSubPositionSubGroup)

        Dim ix As Integer
        With x
            npkk.Setze_Position(.number, .title, .titleReadOnly = 0, .description, Nothing, Nothing, .hint, .publicationCode, .prodNormCode, .drawingID)
            If Not .variables Is Nothing Then Call p_Download_NPKKapitel_Position_XXX_Var(.variables, .number)
            For ix = 0 To .subNodes.Length - 1
                If TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKSubposition Then
                    Call p_Download_NPKKapitel_Position_XXX_XXX(.subNodes(ix))
                ElseIf TypeOf .subNodes(ix) Is ch.crbonline.crbpartner.NPKRepeatPosition Then
                    Call p_Download_NPKKapitel_Position_XXX_WPos(.subNodes(ix))
                Else
                    If My.Application.ProgramWithDialogue Then Debugger.Break()
                End If
            Next ix
        End With

    End Sub
    ''' <summary>
    ''' Detailposition 3x3x3 ex 410.2.200 ....
    ''' </summary>
    ''' <param name="x"></param>
    Private Sub p_Download_NPKKapitel_Position_XXX_XXX(x As ch.crbonline.crbpartner.NPKSubposition)

        Dim ix As Integer
        With x
            ' Leaf level: the only walker that passes a unit to Setze_Position.
            npkk.Setze_Position(.number, .title, .titleReadOnly = 0, .description, Nothing, .unit, .hint, .publicationCode, .prodNormCode, .drawingID)
            If Not .variables Is Nothing Then Call p_Download_NPKKapitel_Position_XXX_Var(.variables, .number)
            ' Subpositions are expected to have no children. Any child only stops the debugger in
            ' dialogue mode and is never written.
            If Not .subNodes Is Nothing Then
                For ix = 0 To .subNodes.Length - 1
                    If My.Application.ProgramWithDialogue Then Debugger.Break()
                Next ix
            End If
        End With

    End Sub
    ''' <summary>
    ''' A repeat position stores only its number and a range text. The range is the last three
    ''' digits of untilPosition, then of template, joined by a comma. For example, 113240 and 113200
    ''' give "240,200". CInt throws on a non-numeric value.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Position_XXX_WPos(x As ch.crbonline.crbpartner.NPKRepeatPosition)

        Dim WVon_Bis$
        With x
            WVon_Bis = (CStr(CInt(.untilPosition) Mod 1000) & "," & CStr(CInt(.template) Mod 1000))
            npkk.Setze_Position(.number, Nothing, False, Nothing, WVon_Bis, Nothing, Nothing, Nothing, Nothing, Nothing)
        End With

    End Sub
    ''' <summary>
    ''' Writes each variable of a position in array order and then handles its lists of required and
    ''' disallowed nodes.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Position_XXX_Var(vv() As ch.crbonline.crbpartner.NPKVariable, Positionsnummer%)

        'Postion 200
        '  variables for code: XXX.1: {1=BEDARFSART Bedarfsart:(P, F)}
        '                      XXX.2: {2=PLANUNGSGRAD Planungsgrad:(E, R)}
        '                      XXX.4: {4=AUFTRAGSART Auftragsart:(1, 2, 3)}

        If vv Is Nothing Then Exit Sub

        Dim ix%
        For ix = 0 To vv.Length - 1
            With vv(ix)
                npkk.Setze_Variable(.number, .description, .entryStart, .group, .publicationCode)
                '===================================================================================================
                ' 1. Vorbehandlung Vorgänger-Knoten
                If (Not .requiredNodes Is Nothing AndAlso .requiredNodes.Length > 0) Or
                   (Not .disallowedNodes Is Nothing AndAlso .disallowedNodes.Length > 0) Then

                    ' Node lists are stored only for variables 1 and 2 of position 200. Everywhere
                    ' else they stop the debugger in dialogue mode and are otherwise dropped,
                    ' while the variable itself is still written above.
                    If Positionsnummer = 200 And (CInt(.number) = 1 Or CInt(.number) = 2) Then
                        npkk.Setze_VBA(.number, .requiredNodes, .disallowedNodes)
                    Else
                        If My.Application.ProgramWithDialogue Then Debugger.Break()
                    End If

                End If
                '===================================================================================================
            End With
        Next ix

    End Sub
    ''' <summary>
    ''' Collects the distinct drawing IDs of the current chapter, downloads each into a fresh
    ''' temporary folder and deletes that folder again in Finally. Any exception is caught and
    ''' ignored, and the cleanup still runs.
    ''' </summary>
    Private Sub p_Download_NPKKapitel_Blickfangzeichnungen()

        Dim ImageFolder$ = Nothing

        Try

            Dim ix%, ie%

            Dim y As Boolean, len%, ct%, dids$(), id$, iy%
            len = npkk.Dok.Body.Position.Length
            ct = 0
            ' Sized to the position count, which is the most distinct IDs there can be. The linear
            ' search keeps each ID once, in the order it was first seen.
            ReDim dids(len - 1)
            For ix = 0 To len - 1
                id = npkk.Dok.Body.Position(ix).DrawingID
                If Not String.IsNullOrEmpty(id) Then
                    y = False
                    For iy = 0 To ct - 1
                        If dids(iy) = id Then
                            y = True
                            Exit For
                        End If
                    Next iy
                    If Not y Then
                        dids(ct) = id
                        ct += 1
                    End If
                End If
            Next ix
            ' With no drawing IDs, Return exits before ImageFolder is set, so the cleanup in
            ' Finally finds an empty path and does nothing.
            If ct = 0 Then Return 'keine Blickfangzeichnungen vorhanden
            Debugger.Break() 'wenn erreicht, dann hat es Blickfangzeichnungen ...

            'Temp-Image-Directory
            ImageFolder = System.IO.Path.GetTempFileName()
            File.Delete(ImageFolder)
            System.IO.Directory.CreateDirectory(ImageFolder)

            For ie = 0 To ct - 1
                Call Download_Blickfangzeichnung(dids(ie), ImageFolder)
            Next ie

            Debugger.Break() 'nur Hinweis auf Ende

        Catch ex As Exception
        Finally
            ' Deletes the folder recursively, so every image and error file written into it is
            ' removed when the method ends.
            If Not String.IsNullOrEmpty(ImageFolder) AndAlso System.IO.Directory.Exists(ImageFolder) Then Directory.Delete(ImageFolder, True)
        End Try

    End Sub

    ''' <summary>
    ''' Requests a single drawing. An empty result writes error file 1, and a Nothing entry writes
    ''' error file 2. Otherwise the MIME type decides between TIFF handling and writing the raw
    ''' PostScript bytes; any other type only stops the debugger.
    ''' </summary>
    Sub Download_Blickfangzeichnung(DrawingID$, ImageFolder$)

        Dim DrawingIDs$() = {DrawingID}

        Dim v() As ch.crbonline.crbpartner.Drawing = mLANLAVIKOnline.downloadDrawing(DrawingIDs)

        If v.Length = 0 Then
            Call Speichere_Blickfangzeichnung_error(DrawingID, ImageFolder, 1)
            Exit Sub
        End If

        Dim d As ch.crbonline.crbpartner.Drawing = v(0)
        If d Is Nothing Then
            Call Speichere_Blickfangzeichnung_error(DrawingID, ImageFolder, 2)
            Exit Sub
        End If

        Select Case d.mimeType
            Case "image/tiff"
                Dim pathTif$ = System.IO.Path.Combine(ImageFolder, d.number & ".tif")
                ' d.number comes from the response, so both the plain .tif path and the
                ' "agd"-prefixed path that the save routine actually writes are checked to resolve
                ' inside ImageFolder.
                If Not p_LiegtInOrdner(ImageFolder, pathTif) OrElse
                   Not p_LiegtInOrdner(ImageFolder, System.IO.Path.Combine(ImageFolder, "agd" & System.IO.Path.GetFileName(pathTif))) Then
                    Call Speichere_Blickfangzeichnung_error(DrawingID, ImageFolder, 2)
                    Exit Sub
                End If
                Call Speichere_Blickfangzeichnung_tiff(pathTif, d.imgData)
            Case "application/postscript"
                Debugger.Break()
                Dim pathEps$ = System.IO.Path.Combine(ImageFolder, d.number & ".eps")
                If Not p_LiegtInOrdner(ImageFolder, pathEps) Then
                    Call Speichere_Blickfangzeichnung_error(DrawingID, ImageFolder, 2)
                    Exit Sub
                End If
                Call Speichere_Blickfangzeichnung_eps(pathEps, d.imgData)
            Case Else
                Debugger.Break()
        End Select

    End Sub
    ''' <summary>
    ''' Decodes the TIFF bytes into a bitmap and saves it as a TIFF under an "agd" prefix. It then
    ''' writes a JPEG preview whose longer side is 96 pixels.
    ''' </summary>
    Private Sub Speichere_Blickfangzeichnung_tiff(pathFile$, Bytes() As Byte)

        Dim Hoehe%
        Dim fms As New MemoryStream(Bytes)
        Dim Bild As New System.Drawing.Bitmap(fms)

        'Tiff-Datei hinzufügen ...
        pathFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(pathFile), "agd" & System.IO.Path.GetFileName(pathFile))
        Bild.Save(pathFile, System.Drawing.Imaging.ImageFormat.Tiff)

        Dim h% = 96
        Dim Breite As Integer
        ' Keeps the aspect ratio. The / operator divides as Double and the result is rounded to
        ' Integer. For example, a 400 x 300 image gives width 96 and height 96 / 400 * 300 = 72,
        ' and a 300 x 400 image gives 72 x 96.
        If Bild.Width >= Bild.Height Then
            Breite = h
            Hoehe = h / Bild.Width * Bild.Height
        Else
            Hoehe = h
            Breite = h / Bild.Height * Bild.Width
        End If
        Dim sz As New System.Drawing.Size(Breite, Hoehe)
        Dim Vorschaubild As New System.Drawing.Bitmap(Bild, sz)

        ' Example: "agd5.tif" becomes "agd5.jpg.bin", and the JPEG data is stored under that name.
        Dim f$ = System.IO.Path.ChangeExtension(pathFile, "jpg") & ".bin"
        Vorschaubild.Save(f, System.Drawing.Imaging.ImageFormat.Jpeg)
        Vorschaubild.Dispose()
        Bild.Dispose()
        fms.Dispose()

    End Sub
    Private Sub Speichere_Blickfangzeichnung_eps(pathFile$, Bytes() As Byte)

        System.IO.File.WriteAllBytes(pathFile, Bytes)

    End Sub
    ''' <summary>
    ''' Writes a short marker file named "error&lt;code&gt;_&lt;DrawingID&gt;.txt". Code 1 means the
    ''' drawing is missing, and any other code means it is faulty. Nothing is written if the name
    ''' would resolve outside ImageFolder.
    ''' </summary>
    Private Sub Speichere_Blickfangzeichnung_error(DrawingID$, ImageFolder$, ErrorCode%)

        Dim Text$
        If ErrorCode = 1 Then
            Text = "Blickfangzeichnung fehlt."
        Else
            Text = "Blickfangzeichnung fehlerhaft."
        End If
        Dim f$ = System.IO.Path.Combine(ImageFolder, "error" & ErrorCode.ToString & "_" & DrawingID & ".txt")
        If Not p_LiegtInOrdner(ImageFolder, f) Then Exit Sub
        System.IO.File.WriteAllText(f, Text)

    End Sub

    ''' <summary>
    ''' Returns True only if pathFile's full path lies under Ordner. An empty Ordner means the
    ''' current directory. GetFullPath resolves ".." first, and the appended separator stops
    ''' "C:\img" from matching "C:\img2\a". The comparison ignores case.
    ''' </summary>
    Private Function p_LiegtInOrdner(Ordner$, pathFile$) As Boolean
        Dim Basis$ = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(Ordner), ".", Ordner))
        If Not Basis.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then Basis &= System.IO.Path.DirectorySeparatorChar
        Dim Voll$ = System.IO.Path.GetFullPath(pathFile)
        Return Voll.StartsWith(Basis, StringComparison.OrdinalIgnoreCase)
    End Function


    ''' <summary>
    ''' Erzeugen der Lizenzdateien aus den NPK-LUI-Dateien ....
    ''' </summary>
    Function Create_NPKLizenzierung(pathLANLAVIKFolder$) As Integer


        ' The two output files: chapter rights go to the csd list and all other products to the
        ' cla list.
        Dim CsdLicFile$ = System.IO.Path.Combine(pathLANLAVIKFolder, "CRBlic_csd.cl1")
        Dim ClaLicFile$ = System.IO.Path.Combine(pathLANLAVIKFolder, "CRBlic_cla.cl1")

        'Alle XML-Dateien ...
        Dim LizData As String, vv$(), v$()
        Dim XMLDoc As String
        ' Index 0 of each list holds "0" until the end, when the header replaces it. For this
        ' reason the duplicate searches in the helper functions start at index 1.
        ReDim v(0)
        v(0) = "0" ' => Platzhalter für zu gehende Anz. Admin-Einträge, die später eingesetzt wird ..
        ReDim vv(0)
        vv(0) = "0" ' => Platzhalter für zu gehende Anz. Admin-Einträge, die später eingesetzt wird ..
        ' Reads every "CRBlui*.cl1" file in the folder, the names Register writes. Any early
        ' return below ends the method before either licence file is written.
        For Each FileLUI As String In System.IO.Directory.GetFiles(pathLANLAVIKFolder, "CRBlui*.cl1")

            XMLDoc = mLANLAVIKFileLicence.LANLAVIKFileLic_Load(FileLUI)
            ' An empty or unreadable file returns -1.
            If String.IsNullOrEmpty(XMLDoc) Then Return -1

            ' A String compared with Nothing in VB equals an empty string, so the first file sets
            ' LizData. Every later file must carry the same workstation ID, otherwise the method
            ' returns -2.
            If LizData = Nothing Then
                LizData = p_GetWorkstationID(XMLDoc)
                If String.IsNullOrEmpty(LizData) Then Return -2
            Else
                If LizData <> p_GetWorkstationID(XMLDoc) Then Return -2
            End If

            Dim doc As New clsLUI
            ' A file that does not parse into the unlock-info document returns -3.
            If Not doc.Dok_from_String(XMLDoc) Then Return -3

            With doc.Dok
                For Each Rechte In .Lizenzrechte
                    With Rechte
                        ' Rights for product "NPK" are expanded per chapter and year into vv;
                        ' every other product goes into v. The helpers' return codes are ignored,
                        ' so a rejected entry is simply left out.
                        Select Case .Produkt
                            Case "NPK"
                                Call p_Download_NPKLizenzierung_Kapitel(Rechte, vv)
                            Case Else
                                Call p_Download_NPKLizenzierung_Lizenz(Rechte, v)
                        End Select
                    End With
                Next Rechte
            End With

        Next FileLUI


        'Dokument ...
        '==========================================================================================================
        Dim txt$
        ' Sorting is meant to keep the "0" placeholder at index 0 before the header replaces it.
        ' The header is "<workstation ID><tab><count>", where the count excludes the header, e.g.
        ' three chapter lines give "<ID>\t3".
        System.Array.Sort(vv)
        vv(0) = LizData & vbTab & (vv.Length - 1).ToString
        If My.Application.ProgramWithDialogue Then IO.File.WriteAllLines(System.IO.Path.Combine(pathLANLAVIKFolder, "(txt)CRBliccsd.cl1.txt"), vv)
        ' Lines are joined with a line feed only. The "(txt)" copy written in dialogue mode uses
        ' WriteAllLines and therefore the platform line ending.
        txt = Join(vv, vbLf)
        mLANLAVIKFileLicence.LANLAVIKFileLic_Save(CsdLicFile, txt)
        '==========================================================================================================

        '==========================================================================================================
        System.Array.Sort(v)
        v(0) = LizData & vbTab & (v.Length - 1).ToString
        If My.Application.ProgramWithDialogue Then IO.File.WriteAllLines(System.IO.Path.Combine(pathLANLAVIKFolder, "(txt)CRBliccla.cl1.txt"), v)
        txt = Join(v, vbLf)
        mLANLAVIKFileLicence.LANLAVIKFileLic_Save(ClaLicFile, txt)
        '==========================================================================================================

        Return 0

    End Function

    ''' <summary>
    ''' Adds one tab-separated line per version year: language, year, chapter, valid from, valid
    ''' until, then 1 or 0 for read, full and statistics rights. For example:
    ''' "de\t2015\t113\t2020-02-25\t2021-02-28\t1\t1\t1".
    ''' </summary>
    Private Function p_Download_NPKLizenzierung_Kapitel(kap As clsLUI.DokLUI.E_Lizenzrechte, ByRef LizRechte$()) As Integer


        '<Lizenzrechte Produkt="NPK" Sprachcode="de" GültigVon="2020-02-25" GültigBis="2021-02-28" Leserecht="true" Vollrecht="true" Statistik="true">
        '   <Kapitelnummer>113</Kapitelnummer>
        '   <Versionen>
        '       <Versionsjahr>2014</Versionsjahr>
        '       <Versionsjahr>2015</Versionsjahr>
        '       .....
        '       <Versionsjahr>2088</Versionsjahr>
        '   </Versionen>
        '</Lizenzrechte>

        Dim Sprachkuerzel$ = kap.Sprachcode.ToLower
        Dim SprachID%
        ' Only "de", "fr" and "it" are accepted here, after lowercasing; other codes return 1 and
        ' add nothing.
        Select Case Sprachkuerzel
            Case "de" : SprachID = 1
            Case "fr" : SprachID = 2
            Case "it" : SprachID = 3
            Case Else : Return 1
        End Select

        Dim Kapitelnummer% = kap.Kapitelnummer
        ' Accepts chapters 100 to 999, a wider range than Download_NPKKapitel allows.
        If Kapitelnummer < 100 Or Kapitelnummer > 999 Then Return 2


        Dim v As String

        For Each v In kap.Versionen.Versionsjahre

            Dim Versionsjahr% = CInt(v)
            ' A year out of range returns 3 in the middle of the loop, and lines already added for
            ' earlier years stay in the list.
            If Versionsjahr < 1989 Or Versionsjahr > 2088 Then Return 3

            Dim GueltigBis$, GueltigVon$
            GueltigVon = CType(kap.GültigVon, Date).ToString(mFormat_Datum)
            GueltigBis = CType(kap.GültigBis, Date).ToString(mFormat_Datum)
            Dim Leserecht$, Vollrecht$, Statistik$
            Leserecht = IIf(kap.Leserecht, "1", "0")
            Vollrecht = IIf(kap.Vollrecht, "1", "0")
            Statistik = IIf(kap.Statistik, "1", "0")
            Dim txt$() = {Sprachkuerzel, CStr(Versionsjahr), Kapitelnummer, GueltigVon, GueltigBis, Leserecht, Vollrecht, Statistik}
            Dim LizInfo$ = Join(txt, vbTab)

            ' The search key is language, year and chapter, each followed by a tab, e.g.
            ' "de\t2015\t113\t". The trailing tabs make every field match exactly, so the first
            ' line stored for that key wins and later duplicates are skipped.
            Dim LizSuch$() = {Sprachkuerzel, vbTab, CStr(Versionsjahr), vbTab, Kapitelnummer, vbTab}
            Dim SchnittmengeSuchtext$ = Join(LizSuch, "")


            'Weitere einbindungen ...
            Dim TestRC As Boolean, ix%, ixLen%
            If LizRechte Is Nothing Then ixLen = 0 Else ixLen = LizRechte.Length
            TestRC = False
            For ix = 1 To ixLen - 1
                If LizRechte(ix).StartsWith(SchnittmengeSuchtext) Then
                    TestRC = True
                    Exit For
                End If
            Next ix
            If Not TestRC Then
                'Lizenzdaten immer eintragen ....
                System.Array.Resize(LizRechte, ixLen + 1)
                LizRechte(ixLen) = LizInfo
            End If

        Next v
        Return 0

    End Function
    ''' <summary>
    ''' Adds one line per version year: product, language and year, then the dates and the three 1/0
    ''' flags. For example: "CC2013\tfr\t2013\t2013-03-01\t2014-02-28\t0\t1\t1". The language is
    ''' used as given, without lowercasing, and "en" is accepted as well.
    ''' </summary>
    Private Function p_Download_NPKLizenzierung_Lizenz(Lizenz As clsLUI.DokLUI.E_Lizenzrechte,
                                                       ByRef LizRechte$()) As Integer


        '<Lizenzrechte Produkt="CC2013" Sprachcode="fr" GültigVon="2013-03-01" GültigBis="2014-02-28" Leserecht="0" Vollrecht="1" Statistik="1">
        '   <Versionen>
        '       <Versionsjahr>2013</Versionsjahr>
        '   </Versionen>
        '</Lizenzrechte>
        '<Lizenzrechte Produkt="NPK" Sprachcode="de" GültigVon="2013-03-01" GültigBis="2014-02-28" Leserecht="0" Vollrecht="1" Statistik="1">
        '   <Versionen>
        '       <Versionsjahr>2013</Versionsjahr>
        '   </Versionen>
        '</Lizenzrechte>

        Dim Sprachkuerzel$ = Lizenz.Sprachcode
        Dim SprachID%
        Select Case Sprachkuerzel
            Case "de" : SprachID = 1
            Case "fr" : SprachID = 2
            Case "it" : SprachID = 3
            Case "en" : SprachID = 4
            Case Else : Return 1
        End Select

        Dim Produktname$ = Lizenz.Produkt


        Dim v As String
        For Each v In Lizenz.Versionen.Versionsjahre

            Dim Versionsjahr% = CInt(v)
            If Versionsjahr < 1989 Or Versionsjahr > 2088 Then Return 3

            Dim TestRC As Boolean, ix%, ixLen%

            Dim SchnittmengeSuchtext$


            ''CC-Lizenzen ...
            Dim txt$() = {Produktname & vbTab & Lizenz.Sprachcode & vbTab & Versionsjahr.ToString}
            ' The key is product, language and year. It has no trailing tab, so a key could also
            ' match a longer year field; the first stored line for a key wins.
            SchnittmengeSuchtext = Join(txt, "")

            Dim GueltigBis$, GueltigVon$
            GueltigVon = CType(Lizenz.GültigVon, Date).ToString(mFormat_Datum)
            GueltigBis = CType(Lizenz.GültigBis, Date).ToString(mFormat_Datum)
            Dim Leserecht$, Vollrecht$, Statistik$
            Leserecht = IIf(Lizenz.Leserecht, "1", "0")
            Vollrecht = IIf(Lizenz.Vollrecht, "1", "0")
            Statistik = IIf(Lizenz.Statistik, "1", "0")

            Dim txt2$() = {SchnittmengeSuchtext, GueltigVon, GueltigBis, Leserecht, Vollrecht, Statistik}
            Dim LizInfo$ = Join(txt2, vbTab)
            ' The list is read afresh for each year, because the previous year may have added a
            ' line.
            If LizRechte Is Nothing Then ixLen = 0 Else ixLen = LizRechte.Length

            TestRC = False
            For ix = 1 To ixLen - 1
                If LizRechte(ix).StartsWith(SchnittmengeSuchtext) Then
                    TestRC = True
                    Exit For
                End If
            Next ix
            If Not TestRC Then
                'Lizenzdaten immer eintragen ....
                System.Array.Resize(LizRechte, ixLen + 1)
                LizRechte(ixLen) = LizInfo
            End If


        Next v
        Return 0

    End Function

    ''' <summary>
    '''  BKP-Kapitelverzeichnis definierter Laufzeitversion [LANLAVIK08bcc?.cc1] ...
    ''' </summary>
    Private ReadOnly Property Download_BKP_Datei(BKPTyp As String, Sprache$, Versionsjahr%, LANLAVIKFolder$) As String
        Get
            Dim filename$
            Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch
            Select Case Sprache
                Case "de"
                    SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
                Case "fr"
                    SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
                Case "it"
                    SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
                Case "en"
                    SprComboKt = ch.crbonline.crbpartner.TLanguage.English
                Case Else
                    Return ""
            End Select

            Select Case BKPTyp
                Case "BKP" : filename = "bcc"
                Case "SKP" : filename = "bch"
                Case "MKP" : filename = "bcm"
                Case Else
                    Return ""
            End Select
            If Versionsjahr = 0 Then
                'Letzte Version ...
                Dim vv%()
                vv = Nothing
                Select Case BKPTyp
                    Case "BKP" : vv = mLANLAVIKOnline.getBKPVersions(SprComboKt)
                    Case "SKP" : vv = mLANLAVIKOnline.getSKPVersions(SprComboKt)
                    Case "MKP" : vv = mLANLAVIKOnline.getMKPVersions(SprComboKt)
                End Select
                If vv Is Nothing OrElse vv.Length = 0 Then Return ""
                Dim jj%
                ' Starting from 0, any positive version replaces it, so the loop ends with the
                ' maximum. For example, {2012, 2017, 2015} gives 2017.
                For jj = 0 To vv.Length - 1
                    If vv(jj) > Versionsjahr Then Versionsjahr = vv(jj)
                Next jj
            End If
            filename = "LANLAVIK" & Sprache.ToLower & "_" & filename & (Versionsjahr Mod 100).ToString("00") & ".cc1"
            Return System.IO.Path.Combine(LANLAVIKFolder, filename)
        End Get
    End Property
    ''' <summary>
    ''' Einlesen eines BKP-Kapitels und anschliessende Auswertung 
    ''' </summary>
    ''' <param name="Sprache">  de = Deutsch ...    LANLAVIK-Sprache  </param>
    ''' <param name="Versionsjahr">  2004 = LANLAVIK04 ... 2011 = LANLAVIK11 ... </param>
    ''' <returns>  0 : OK
    '''            1 : FEHLER </returns>
    Function Download_BKP(BKPTyp As String, Sprache$, Versionsjahr%, LANLAVIKFolder$, Optional MitXMLDatei As Boolean = True) As Integer

        ' The title includes the type, so it is a variable rather than a constant, and it does not
        ' hide the property.
        Dim ErrorTitle$ = "Fehler Download " & BKPTyp

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch

        Dim pathFile$, Filename$
        Dim x As ch.crbonline.crbpartner.BKPStructure
        Dim xVersions%()

        Select Case Sprache
            Case "de"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return -1
        End Select

        ' Year 0 means the latest licensed version: the available versions are fetched and the
        ' highest is taken, and the range check is then repeated. Any other out-of-range year goes
        ' straight to the error text and returns -1.
        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            If Versionsjahr = 0 Then
                'Letzte Version ...
                xVersions = Nothing
                Select Case BKPTyp
                    Case "BKP" : xVersions = mLANLAVIKOnline.getBKPVersions(SprComboKt)
                    Case "SKP" : xVersions = mLANLAVIKOnline.getSKPVersions(SprComboKt)
                    Case "MKP" : xVersions = mLANLAVIKOnline.getMKPVersions(SprComboKt)
                    ' An unknown type returns 1 here without setting ErrorTitle or ErrorText.
                    Case Else : Return 1
                End Select
                ' An empty version list is reported as a missing licence.
                If xVersions Is Nothing OrElse xVersions.Length = 0 Then
                    Me.ErrorTitle = ErrorTitle
                    Me.ErrorText = "Keine Lizenz vorhanden"
                    Return -1
                End If
                Dim jj%
                For jj = 0 To xVersions.Length - 1
                    If xVersions(jj) > Versionsjahr Then Versionsjahr = xVersions(jj)
                Next jj
            End If
            If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
                Return -1
            End If
        End If

        Select Case BKPTyp
            ' From here on Versionsjahr is a concrete year, so the path helper below does not
            ' query the service again.
            Case "BKP" : x = mLANLAVIKOnline.downloadBKP(SprComboKt, Versionsjahr)
            Case "SKP" : x = mLANLAVIKOnline.downloadSKP(SprComboKt, Versionsjahr)
            Case "MKP" : x = mLANLAVIKOnline.downloadMKP(SprComboKt, Versionsjahr)
            Case Else : Return 1
        End Select
        If x Is Nothing Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = "Problem beim Download."
            Return 1
        End If

        bkp = New clsBKP
        ' The version is passed for both of the last two arguments.
        bkp.Setze_Gliederung(x.description, x.title, Sprache, x.version, x.version)

        Dim ixP As Integer
        ' Each top-level node is written recursively, parent before children.
        For ixP = 0 To x.subNodes.Length - 1
            Call Download_BKP_Position(x.subNodes(ixP))
        Next ixP

        Dim XMLString As String = bkp.Dok_as_String()
        XMLString = p_XMLFilestringNotStructured(XMLString)

        If Not My.Application.ProgramWithDialogue Then
            pathFile = Download_BKP_Datei(BKPTyp, Sprache, Versionsjahr, LANLAVIKFolder)
            mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)
            Return 0
        End If

        If MitXMLDatei Then
            Filename = System.IO.Path.GetFileName(Download_BKP_Datei(BKPTyp, Sprache, Versionsjahr, LANLAVIKFolder))
            System.IO.File.WriteAllText(System.IO.Path.Combine(LANLAVIKFolder, "(xml)" & Filename & ".xml"), XMLString)
        End If

        ' Unlike the NPK files, the .bin file goes straight into LANLAVIKFolder, not into a CC1
        ' subfolder.
        pathFile = Download_BKP_Datei(BKPTyp, Sprache, Versionsjahr, LANLAVIKFolder)
        pathFile &= ".bin"
        mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)

        Return 0

    End Function
    ''' <summary>
    ''' Writes the node, then each child in array order. subNodes must be an array; Nothing would
    ''' throw here.
    ''' </summary>
    Private Sub Download_BKP_Position(p As ch.crbonline.crbpartner.BKPNode)

        bkp.Setze_Position(p.number, p.description, p.title, p.hint)

        Dim ix As Integer
        For ix = 0 To p.subNodes.Length - 1
            Call Download_BKP_Position(p.subNodes(ix))
        Next ix

    End Sub


    ''' <summary>
    '''  EKG-Kapitelverzeichnis definierter Laufzeitversion [LANLAVIK08cce.cc1] ...
    ''' </summary>
    Private ReadOnly Property Download_EKG_Datei(Sprache$, Versionsjahr%, LANLAVIKFolder$) As String
        Get
            Dim filename$
            Dim SprComboKt As ch.crbonline.crbpartner.TLanguage
            If Versionsjahr = 0 Then
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
                Select Case Sprache
                    Case "de"
                        SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
                    Case "fr"
                        SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
                    Case "it"
                        SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
                    Case "en"
                        SprComboKt = ch.crbonline.crbpartner.TLanguage.English
                    Case Else
                        Return ""
                End Select
                'Letzte Version ...
                Dim vv%()
                vv = mLANLAVIKOnline.getEKGVersions(SprComboKt)
                If vv Is Nothing OrElse vv.Length = 0 Then Return ""
                Dim jj%
                For jj = 0 To vv.Length - 1
                    If vv(jj) > Versionsjahr Then Versionsjahr = vv(jj)
                Next jj
            End If
            filename = "LANLAVIK" & Sprache.ToLower & "_cce" & (Versionsjahr Mod 100).ToString("00") & ".cc1"
            Return System.IO.Path.Combine(LANLAVIKFolder, filename)
        End Get
    End Property
    ''' <summary>
    ''' Einlesen eines EKG-Kapitels und anschliessende Auswertung 
    ''' </summary>
    ''' <param name="Sprache">  de = Deutsch ...    LANLAVIK-Sprache  </param>
    ''' <param name="Versionsjahr">  2004 = LANLAVIK04 ... 2011 = LANLAVIK11 ... </param>
    ''' <returns>  0 : OK
    '''            1 : FEHLER </returns>
    Function Download_EKG(Sprache$, Versionsjahr%, LANLAVIKFolder$, Optional MitXMLDatei As Boolean = True) As Integer

        Const ErrorTitle$ = "Fehler Download EKG"

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch

        Dim pathFile$, Filename$
        Dim xx As ch.crbonline.crbpartner.EKGStructure
        Dim xVersions%()

        Select Case Sprache
            Case "de"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return -1
        End Select

        ' Same year handling as Download_BKP: 0 resolves to the highest version the service
        ' reports, and the range is then checked again.
        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            If Versionsjahr = 0 Then
                'Letzte Version ...
                xVersions = mLANLAVIKOnline.getEKGVersions(SprComboKt)
                If xVersions Is Nothing OrElse xVersions.Length = 0 Then
                    Me.ErrorTitle = ErrorTitle
                    Me.ErrorText = "Keine Lizenz vorhanden"
                    Return -1
                End If
                Dim jj%
                For jj = 0 To xVersions.Length - 1
                    If xVersions(jj) > Versionsjahr Then Versionsjahr = xVersions(jj)
                Next jj
            End If
            If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
                Return -1
            End If
        End If

        xx = mLANLAVIKOnline.downloadEKG(SprComboKt, Versionsjahr)
        If xx Is Nothing Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = "Problem beim Download."
            Return 1
        End If

        ekg = New clsEKG
        ' Unlike BKP, no description is passed as the first argument.
        ekg.Setze_Gliederung(Nothing, xx.title, Sprache, xx.version, xx.version)

        Dim ixP As Integer
        For ixP = 0 To xx.subNodes.Length - 1
            Call Download_EKG_Position(xx.subNodes(ixP))
        Next ixP

        Dim XMLString As String = ekg.Dok_as_String()
        XMLString = p_XMLFilestringNotStructured(XMLString)

        If Not My.Application.ProgramWithDialogue Then
            pathFile = Download_EKG_Datei(Sprache, Versionsjahr, LANLAVIKFolder)
            mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)
            Return 0
        End If

        If MitXMLDatei Then
            Filename = System.IO.Path.GetFileName(Download_EKG_Datei(Sprache, Versionsjahr, LANLAVIKFolder))
            System.IO.File.WriteAllText(System.IO.Path.Combine(LANLAVIKFolder, "(xml)" & Filename & ".xml"), XMLString)
        End If

        ' Like BKP, the ".bin" file goes directly into LANLAVIKFolder.
        pathFile = Download_EKG_Datei(Sprache, Versionsjahr, LANLAVIKFolder)
        pathFile &= ".bin"
        mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)

        Return 0

    End Function
    Private Sub Download_EKG_Position(p As ch.crbonline.crbpartner.EKGNode)

        ' Only number, title and hint are filled for EKG nodes; the remaining arguments stay
        ' Nothing.
        ekg.Setze_Position(p.number, p.title, Nothing, p.hint, Nothing, Nothing, Nothing, Nothing)

        Dim ix As Integer
        For ix = 0 To p.subNodes.Length - 1
            Call Download_EKG_Position(p.subNodes(ix))
        Next ix

    End Sub


    ''' <summary>
    '''  eBKP-Kapitelverzeichnis definierter Laufzeitversion ...
    ''' </summary>
    Private ReadOnly Property Download_eBKP_Datei(eBKPTyp As String, Sprache$, Versionsjahr%, LANLAVIKFolder$) As String
        Get
            Dim filename$
            Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch
            Select Case Sprache
                Case "de"
                    SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
                Case "fr"
                    SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
                Case "it"
                    SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
                Case "en"
                    SprComboKt = ch.crbonline.crbpartner.TLanguage.English
                Case Else
                    Return ""
            End Select
            Select Case eBKPTyp
                Case "eBKP-H" : filename = "cceb"
                Case "eBKP-T" : filename = "cceu"
                Case Else
                    Return ""
            End Select
            If Versionsjahr = 0 Then
                'Letzte Version ...
                Dim vv%()
                vv = Nothing
                Select Case eBKPTyp
                    Case "eBKP-H" : vv = mLANLAVIKOnline.getEBKPVersions(51, SprComboKt)
                    Case "eBKP-T" : vv = mLANLAVIKOnline.getEBKPVersions(52, SprComboKt)
                End Select
                If vv Is Nothing OrElse vv.Length = 0 Then Return ""
                Dim jj%
                For jj = 0 To (vv.Length - 1)
                    If (vv(jj) > Versionsjahr) Then Versionsjahr = vv(jj)
                Next jj
            End If
            filename = "LANLAVIK" & Sprache.ToLower & "_" & filename & (Versionsjahr Mod 100).ToString("00") & ".cc1"
            Return System.IO.Path.Combine(LANLAVIKFolder, filename)
        End Get
    End Property
    ''' <summary>
    ''' Einlesen eines eBKP-Kapitels und anschliessende Auswertung 
    ''' </summary>
    ''' <param name="Sprache">  de = Deutsch ...    LANLAVIK-Sprache  </param>
    ''' <param name="Versionsjahr">  2004 = LANLAVIK04 ... 2011 = LANLAVIK11 ... </param>
    ''' <returns>  0 : OK
    '''            1 : FEHLER </returns>
    Function Download_eBKP(eBKPTyp As String, Sprache$, Versionsjahr%, LANLAVIKFolder$, Optional MitXMLDatei As Boolean = True) As Integer

        ' Follows the same pattern as Download_BKP, with the two eBKP variants mapped to 51 and 52
        ' in each service call.
        Dim ErrorTitle$ = "Fehler Download " & eBKPTyp

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch
        Dim pathFile$, Filename$
        Dim x As ch.crbonline.crbpartner.eBKP_Structure
        Dim xVersions%()

        Select Case Sprache
            Case "de"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return -1
        End Select

        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            If Versionsjahr = 0 Then
                'Letzte Version ...
                xVersions = Nothing
                Select Case eBKPTyp
                    Case "eBKP-H" : xVersions = mLANLAVIKOnline.getEBKPVersions(51, SprComboKt)
                    Case "eBKP-T" : xVersions = mLANLAVIKOnline.getEBKPVersions(52, SprComboKt)
                    Case Else : Return 1
                End Select
                If xVersions Is Nothing OrElse xVersions.Length = 0 Then
                    Me.ErrorTitle = ErrorTitle
                    Me.ErrorText = "Keine Lizenz vorhanden"
                    Return -1
                End If
                Dim jj%
                For jj = 0 To xVersions.Length - 1
                    If xVersions(jj) > Versionsjahr Then Versionsjahr = xVersions(jj)
                Next jj
            End If
            If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
                Return -1
            End If
        End If

        Select Case eBKPTyp
            Case "eBKP-H" : x = mLANLAVIKOnline.downloadEBKP(51, SprComboKt, Versionsjahr)
            Case "eBKP-T" : x = mLANLAVIKOnline.downloadEBKP(52, SprComboKt, Versionsjahr)
            Case Else : Return 1
        End Select
        If x Is Nothing Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = "Problem beim Download."
            Return 1
        End If

        ' Reuses the ekg field, so this replaces any EKG document built earlier.
        ekg = New clsEKG
        ekg.Setze_Gliederung(x.title, x.abbreviatedTitle, Sprache, x.version, x.version)

        For i = 0 To x.subNodes.Length - 1
            Call Download_eBKP_Position(x.subNodes(i))
        Next

        ' This runs before the dialogue check, so the order log is written in both modes.
        Call eBKP_TesteCodeReihenfolge(ekg, eBKPTyp, Versionsjahr, LANLAVIKFolder)

        Dim XMLString As String = ekg.Dok_as_String()
        XMLString = p_XMLFilestringNotStructured(XMLString)

        If Not My.Application.ProgramWithDialogue Then
            pathFile = Download_eBKP_Datei(eBKPTyp, Sprache, Versionsjahr, LANLAVIKFolder)
            mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)
            Return 0
        End If

        If MitXMLDatei Then
            Filename = System.IO.Path.GetFileName(Download_eBKP_Datei(eBKPTyp, Sprache, Versionsjahr, LANLAVIKFolder))
            System.IO.File.WriteAllText(System.IO.Path.Combine(LANLAVIKFolder, "(xml)" & Filename & ".xml"), XMLString)
        End If

        pathFile = Download_eBKP_Datei(eBKPTyp, Sprache, Versionsjahr, LANLAVIKFolder)
        pathFile &= ".bin"
        mLANLAVIKFileCatalogue.LANLAVIKFileCat_Save(pathFile, XMLString)

        Return 0

    End Function
    Private Sub Download_eBKP_Position(p As ch.crbonline.crbpartner.eBKP_Node)

        ' A node with cost examples, or without any reference quantity, is skipped together with
        ' its whole subtree, because the recursion below is never reached.
        If Not String.IsNullOrEmpty(p.costExamples) Then Exit Sub
        If p.referenceQuantities Is Nothing OrElse p.referenceQuantities.Length = 0 Then Exit Sub

        ' Empty texts are turned into Nothing, so an empty value and a missing value end up the
        ' same in the document.
        Dim CostDefinition$ = p.costDefinition
        If String.IsNullOrEmpty(CostDefinition) Then CostDefinition = Nothing
        Dim Hinweis$ = p.hint
        If String.IsNullOrEmpty(Hinweis) Then Hinweis = Nothing
        ' Only the first reference quantity is used for unit and reference size.
        Dim Einheit$ = ekg.Mengeneinheit(p.referenceQuantities(0).unit,
                                         Nothing, p.referenceQuantities(0).uneceCode)
        Dim Bezugsgröße$
        Dim x As String = p.referenceQuantities(0).unitReferenceShort
        ' Without a short reference, no reference size is stored. Instead the long reference text
        ' is placed before the hint with a blank line between them, e.g. "R" and hint "H" give "R"
        ' LF LF "H", or just "R" when there is no hint.
        If String.IsNullOrEmpty(x) Then
            'Manche Positionen haben keinen BezugsOp ...
            Bezugsgröße = Nothing
            If String.IsNullOrEmpty(Hinweis) Then
                Hinweis = p.referenceQuantities(0).unitReference
            Else
                Hinweis = p.referenceQuantities(0).unitReference & vbLf & vbLf & Hinweis
            End If
        Else
            Bezugsgröße = ekg.Bezugsgrösse(x, p.referenceQuantities(0).unitReference)
        End If
        ' Positions are keyed by levelCode. That is the Code that eBKP_TesteCodeReihenfolge later
        ' reads back in document order.
        ekg.Setze_Position(p.levelCode, p.title,
                           Nothing, CostDefinition, Einheit, Hinweis, Bezugsgröße, Nothing)

        Dim ix As Integer
        For ix = 0 To p.subNodes.Length - 1
            Call Download_eBKP_Position(p.subNodes(ix))
        Next ix
    End Sub

    ''' <summary>
    ''' Checks that position codes, after normalising, come in strictly ascending order. Writes each
    ''' code with its text to "&lt;type&gt;_V'&lt;year&gt;_Log.txt" in LANLAVIKFolder, e.g.
    ''' "eBKP-H_V'2020_Log.txt".
    ''' </summary>
    Private Sub eBKP_TesteCodeReihenfolge(eBKP As clsEKG, eBKPTyp$, Versionsjahr%, LANLAVIKFolder$)

        '-------------------------------------------------------------------------------------------
        ' Zertifizierungs-Test Codesortierung
        '
        Dim x As clsEKG.DokEKG.E_Body
        Dim i As Integer

        Dim Reihenfolge$ = ""
        Dim CodeLastZuvor$ = ""
        Dim CodeOrig$
        Dim ii As Integer, vv$(), v$

        Dim pathFile As String
        Reihenfolge = ""
        CodeLastZuvor = ""
        x = eBKP.Dok.Body
        For i = 0 To x.Position.Length - 1
            CodeOrig = x.Position(i).Code
            ' Codes longer than one character are normalised so that string order matches numeric
            ' order. The first two characters are dropped, the rest is split at dots, each part is
            ' padded to two digits and the third part to three, and the first character is put
            ' back in front. For example, "C 2.10.5" becomes "C0210005". Val of an empty part
            ' gives "00".
            If CodeOrig.Length > 1 Then
                Reihenfolge = Reihenfolge & CodeOrig & vbTab
                vv = Split(Mid(CodeOrig, 3), ".")
                v = ""
                For ii = 0 To UBound(vv)
                    Dim FMT$ = "00"
                    If ii = 2 Then FMT = "000"
                    v = v & Val(vv(ii)).ToString(FMT)
                Next ii
                CodeOrig = Left(CodeOrig, 1) & v
                Reihenfolge = Reihenfolge & CodeOrig
            Else
                ' A one-character code starts a new block in the log after a blank line and is
                ' compared without normalising.
                Reihenfolge = Reihenfolge & vbCrLf & CodeOrig & vbTab
            End If
            Reihenfolge = Reihenfolge & vbTab & x.Position(i).Text & vbCrLf
            ' Equal codes fail too, so codes must strictly increase. On failure, in dialogue mode
            ' only, a message box is shown and Stop breaks into the debugger.
            If CodeOrig <= CodeLastZuvor Then
                If My.Application.ProgramWithDialogue Then MsgBox("A C H T U N G" & vbCrLf & "Reihenfolge stimmt nicht!", MsgBoxStyle.Critical)
                If My.Application.ProgramWithDialogue Then Stop
            End If
            CodeLastZuvor = CodeOrig
        Next i
        pathFile = System.IO.Path.Combine(LANLAVIKFolder, eBKPTyp & "_V'" & Versionsjahr.ToString & "_Log.txt")
        ' The log is written whether or not the order held, and it replaces the previous log for
        ' the same type and year.
        IO.File.WriteAllText(pathFile, Reihenfolge)
        '-------------------------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Validates its inputs the same way as Download_NPKKapitel and then runs a product search for
    ''' the chapter. The result is only tested for Nothing: the method returns 0 or 1, writes no
    ''' file, and MitXMLDatei is not read.
    ''' </summary>
    Public Function Download_PRD_NPKKapitel(Kapitelnummer%, Sprache$, Versionsjahr%, LANLAVIKFolder$, Optional MitXMLDatei As Boolean = True) As Integer

        Const ErrorTitle$ = "Fehler Download PRD"

        If Kapitelnummer < 100 Or Kapitelnummer > 799 Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ungültige Kapitelnummer ({Kapitelnummer})"
            Return -1
        End If

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch

        Dim x As ch.crbonline.crbpartner.ProductInformation
        Select Case Sprache
            Case "de"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en"
                SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return -1
        End Select

        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
            Return -1
        End If

        Dim resultSet$ = ""
        ' resultSet is handed to the search and then passed on to fetch results from offset 0.
        mLANLAVIKOnline.findProductEntries(Kapitelnummer.ToString, Nothing, SprComboKt, False, resultSet)

        Dim resultOffset As Integer = 0
        ' Nothing assigned to an Integer gives 0.
        Dim pageSize As Integer = Nothing
        x = mLANLAVIKOnline.getProductEntryResults(resultSet, resultOffset, pageSize)
        If x Is Nothing Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = "Problem beim Download."
            Return 1
        End If

        Return 0

    End Function



    ''' <summary>
    ''' Downloads four files with fixed names. A missing file shows a message box even outside
    ''' dialogue mode, and the loop carries on with the next file. The method still returns 0 after
    ''' any missing files.
    ''' </summary>
    Public Function Download_FilesOldStyle(Sprache$, Versionsjahr%, LANLAVIKFolder$, Optional MitXMLDatei As Boolean = True) As Integer

        Const ErrorTitle$ = "Fehler Download Files OldStyle"

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch

        Select Case Sprache
            Case "de" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en" : SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return 1
        End Select

        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
            Return -1
        End If

        Dim fn$()
        ' Fixed file names, each written into LANLAVIKFolder under the same name, replacing any
        ' existing file.
        fn = {"ABO3510", "PRD2510", "PRD2520", "PRD2550"}
        Dim v() As Byte, f$, ff$
        For Each f In fn
            v = mLANLAVIKOnline.downloadFile(f, SprComboKt, Versionsjahr)
            If Not v Is Nothing Then
                ff = System.IO.Path.Combine(LANLAVIKFolder, f)
                System.IO.File.WriteAllBytes(ff, v)
            Else
                MsgBox("Die Datei [" & f & "] ist fehlerhaft oder nicht vorhanden.", MsgBoxStyle.Critical)
            End If
        Next f
        Return 0

    End Function

    ''' <summary>
    ''' Downloads every file for language and year into a new subfolder. An existing subfolder
    ''' returns -2 before any download, so a run never mixes with earlier files. The folder is
    ''' created only after the service returns data.
    ''' </summary>
    Public Function Download_AllFilesOldStyle(Sprache$, Versionsjahr%, LANLAVIKFolder$, SubFolder$) As Integer

        Const ErrorTitle$ = "Fehler Download AllFiles OldStyle"

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch

        Select Case Sprache
            Case "de" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en" : SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return 1
        End Select

        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
            Return -1
        End If

        Dim ZielPath$ = System.IO.Path.Combine(LANLAVIKFolder, SubFolder)
        If System.IO.Directory.Exists(ZielPath) Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ordner:  {ZielPath}" & vbCrLf & "Der Ordner ist bereits vorhanden."
            Return -2
        End If

        Dim vf As ch.crbonline.crbpartner.LANLAVIKFile()
        vf = mLANLAVIKOnline.downloadAllFiles(SprComboKt, Versionsjahr)
        If vf Is Nothing Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = "Problem beim Download."
            Return 1
        End If
        System.IO.Directory.CreateDirectory(ZielPath)
        Dim f As ch.crbonline.crbpartner.LANLAVIKFile, ff$
        For Each f In vf
            ff = System.IO.Path.Combine(ZielPath, f.name)
            ' File names come from the response. Any name that would resolve outside the subfolder
            ' is reported and skipped, and the remaining files are still written.
            If Not p_LiegtInOrdner(ZielPath, ff) Then
                MsgBox("Die Datei [" & f.name & "] ist fehlerhaft oder nicht vorhanden.", MsgBoxStyle.Critical)
                Continue For
            End If
            System.IO.File.WriteAllBytes(ff, f.contents)
        Next f

        Return 0

    End Function

    ''' <summary>
    ''' Downloads two archive files. For French the second name becomes "SIATEST_CAN.zip" and for
    ''' Italian "SIATEST_CPN.zip"; German and English keep "SIATEST_NPK.zip".
    ''' </summary>
    Public Function Download_FilesOldStyle_SIATEST(Sprache$, Versionsjahr%, LANLAVIKFolder$) As Integer

        Const ErrorTitle$ = "Fehler Download Files OldStyle SIATEST"

        Dim SprComboKt As ch.crbonline.crbpartner.TLanguage = ch.crbonline.crbpartner.TLanguage.Deutsch

        Select Case Sprache
            Case "de" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Deutsch
            Case "fr" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais
            Case "it" : SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano
            Case "en" : SprComboKt = ch.crbonline.crbpartner.TLanguage.English
            Case Else
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Ungültige Sprache ({Sprache})"
                Return 1
        End Select

        If Versionsjahr < 1989 Or Versionsjahr > 2088 Then
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Ungültiges Versionsjahr ({Versionsjahr})"
            Return -1
        End If

        Dim fn$()
        fn = {"Win_SIATEST.zip", "SIATEST_NPK.zip"}
        If SprComboKt = ch.crbonline.crbpartner.TLanguage.Francais Then fn(1) = fn(1).Replace("NPK", "CAN")
        If SprComboKt = ch.crbonline.crbpartner.TLanguage.Italiano Then fn(1) = fn(1).Replace("NPK", "CPN")
        Dim v() As Byte, f$, ff$
        For Each f In fn
            v = mLANLAVIKOnline.downloadFile(f, SprComboKt, Versionsjahr)
            If Not v Is Nothing Then
                ff = System.IO.Path.Combine(LANLAVIKFolder, f)
                System.IO.File.WriteAllBytes(ff, v)
            Else
                MsgBox("Die Datei [" & f & "] ist fehlerhaft oder nicht vorhanden.", MsgBoxStyle.Critical)
            End If
        Next f
        Return 0

    End Function

    ''' <summary>
    ''' Asks the licence service for unlock info and signature for this workstation, both returned
    ''' through the two ByRef XML strings. They are saved as "CRBlui&lt;LUIIndex&gt;.cl1" and
    ''' "CRBsig&lt;LUIIndex&gt;.cl1", the names that Create_NPKLizenzierung scans and Connect loads.
    ''' Service code 100 means a wrong customer or licence number and returns 1.
    ''' </summary>
    Public Function Register(customerID As String, licenseID As String, workstationID As String, workstationName As String,
                             LUIFolder$, LUIIndex As Integer) As Integer

        Const ErrorTitle$ = "Fehler Lizenzierung LANLAVIK-Online"

        Dim _FileLUI, _FileSIG As String
        Dim XMLLUI, XMLSIG As String
        Dim rc As Integer
        Try

            mLANLAVIKLicence = New ch.crbonline.connect.LicenceService
            If mUseDefaultCredentials Then mLANLAVIKLicence.UseDefaultCredentials = True
            XMLLUI = Nothing
            XMLSIG = Nothing
            rc = mLANLAVIKLicence.getLicenceUnlockInfo(customerID, licenseID, workstationID, workstationName, XMLLUI, XMLSIG)

            If rc = 100 Then
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Unkorrekte Kundennummer ({customerID}) oder Lizenznummer ({licenseID})."
                Return 1
            End If

            If rc = 1 Then
            End If

            If My.Application.ProgramWithDialogue Then
                Dim LUIFile = $"CRBlui{LUIIndex.ToString}.cl1"
                ' In dialogue mode a readable copy of the unlock info, e.g.
                ' "(xml)CRBlui1.cl1.xml", is written next to it; the signature gets no copy.
                IO.File.WriteAllText(IO.Path.Combine(LUIFolder, "(xml)" & LUIFile & ".xml"), XMLLUI)
            End If

            _FileLUI = IO.Path.Combine(LUIFolder, $"CRBlui{LUIIndex.ToString}.cl1")
            _FileSIG = IO.Path.Combine(LUIFolder, $"CRBsig{LUIIndex.ToString}.cl1")
            Dim r1%, r2%
            r1 = mLANLAVIKFileLicence.LANLAVIKFileLic_Save(_FileLUI, XMLLUI)
            r2 = mLANLAVIKFileLicence.LANLAVIKFileLic_Save(_FileSIG, XMLSIG)
            ' Either save failing returns 1, and the message names both paths. The first file may
            ' already be written when the second fails.
            If Not r1 = 0 Or Not r2 = 0 Then
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = $"Fehler beim Speichern der LUI-Datei." &
                                vbCrLf & "FileLUI = " & _FileLUI &
                                vbCrLf & "FileSIG = " & _FileSIG
                Return 1
            End If

            Return 0


        Catch ex As Exception

            ' Any exception, from the service or from writing files, returns 99 with its message.
            ' Finally always releases the licence service object.
            If My.Application.ProgramWithDialogue Then MsgBox("ERR: " & ex.Message)
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Fehler [getLicenceUnlockInfo] : " & vbCrLf & ex.Message
            Return 99

        Finally
            mLANLAVIKLicence = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Removes a workstation from the licence. Returns 0 when the call completes and 99 with the
    ''' exception message otherwise.
    ''' </summary>
    Public Function Unregister(customerID As String, licenseID As String, workstationID As String) As Integer

        Const ErrorTitle$ = "Fehler Lizenzierung LANLAVIK-Online"

        Try

            mLANLAVIKLicence = New ch.crbonline.connect.LicenceService
            If mUseDefaultCredentials Then mLANLAVIKLicence.UseDefaultCredentials = True

            mLANLAVIKLicence.unSubscribeWorkStation(customerID, licenseID, workstationID)

            Return 0


        Catch ex As Exception

            If My.Application.ProgramWithDialogue Then MsgBox("ERR: " & ex.Message)
            Me.ErrorTitle = ErrorTitle
            Me.ErrorText = $"Fehler [unSubscribeWorkStation] : " & vbCrLf & ex.Message
            Return 99

        Finally
            mLANLAVIKLicence = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Returns the number of registered workstations and fills the two ByRef arrays in parallel.
    ''' Index x of WS_Id and WS_Name belong to the same workstation. A result of Nothing (with a
    ''' message box), an empty list or any exception all return 0, and the arrays are left unchanged
    ''' in those cases.
    ''' </summary>
    Public Function RegisteredWorkstations(customerID As String, licenseID As String,
                                           ByRef WS_Id$(), ByRef WS_Name$()) As Integer
        '----------------------------------------------------------------------
        Try

            mLANLAVIKLicence = New ch.crbonline.connect.LicenceService
            If mUseDefaultCredentials Then mLANLAVIKLicence.UseDefaultCredentials = True

            Dim WS() As ch.crbonline.connect.WorkStation
            WS = mLANLAVIKLicence.getSubscribedWorkStations(customerID, licenseID)

            If WS Is Nothing Then
                MsgBox("Kein Zugriff auf 'getSubscribedWorkStations'.", vbCritical)
                Return 0
            End If
            If WS.Length = 0 Then Return 0

            ' ReDim Preserve keeps existing elements if the caller passed arrays in, but resizes
            ' them to exactly the count returned.
            ReDim Preserve WS_Id(WS.Length - 1)
            ReDim Preserve WS_Name(WS.Length - 1)
            Dim x As Integer
            For x = 0 To WS.Length - 1
                WS_Id(x) = WS(x).id
                WS_Name(x) = WS(x).name
            Next x

            Return WS.Length

        Catch ex As Exception
            Return 0

        Finally
            mLANLAVIKLicence = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads the stored unlock info and signature and checks that the unlock info belongs to
    ''' workstationID. It then logs in the shared partner service with both XML texts. A wrong
    ''' workstation returns 1, a non-zero login code returns 2 with that code as ErrorText, and any
    ''' exception returns 99 without setting a message.
    ''' </summary>
    Public Function Connect(file_lui$, file_sig$, workstationID$) As Integer

        Const ErrorTitle$ = "Fehler beim Verbinden mit LANLAVIK-Online"

        Try

            Dim xmlLUI$, xmlSIG$
            Dim lui_wsID$

            xmlLUI = mLANLAVIKFileLicence.LANLAVIKFileLic_Load(file_lui)
            xmlSIG = mLANLAVIKFileLicence.LANLAVIKFileLic_Load(file_sig)

            lui_wsID = p_GetWorkstationID(xmlLUI)
            ' An unreadable file gives "" from p_GetWorkstationID, which fails this check unless
            ' workstationID is "" as well.
            If lui_wsID <> workstationID Then
                Me.ErrorTitle = ErrorTitle
                Me.ErrorText = "Unkorrekte Workstation-ID."
                Return 1
            End If

            Dim RC%
            RC = mLANLAVIKOnline.loginWithLicenceUnlockInfo(xmlLUI, xmlSIG)
            If RC <> 0 Then
                Me.ErrorTitle = "Fehler beim Login"
                Me.ErrorText = RC.ToString
                Return 2
            End If
            Return 0

        Catch ex As Exception

            Return 99

        End Try

    End Function
    ''' <summary>
    ''' Reads the "nr" attribute of licenceunlockinfo/licence/workstation, e.g. workstation nr="A1"
    ''' gives "A1". Malformed XML, or a missing node whose Value access then throws, returns "".
    ''' </summary>
    Private Function p_GetWorkstationID(luiString$) As String

        Try

            Dim oDOM As New XmlDocument
            Dim WorkstationID$

            Call oDOM.LoadXml(luiString)

            WorkstationID = oDOM.SelectSingleNode("licenceunlockinfo/licence/workstation/@nr").Value

            Return WorkstationID.ToString

        Catch ex As Exception

            Return ""

        End Try


    End Function

    Public Sub Disconnect()
        Try
            ' Logs out the shared service. Exceptions are ignored, so it can be called even when
            ' no login happened.
            Call mLANLAVIKOnline.logout()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary> XML-Dateistring erzeugen, der nicht oder möglichst wenig strukturiert ist ... </summary>
    ''' <param name="XMLFileString">XML-Dateistring strukturiert oder nicht?</param>
    ''' <returns> XML-Dateistring nicht strukturiert </returns>
    ''' <remarks> Ziel dieser Struktur ist die reduzierte Delta-Distanz (Delta-Levenshtein-Distanz) ...
    ''' </remarks>
    Private Function p_XMLFilestringNotStructured(XMLFileString$) As String

        Dim Erg As New StringBuilder(XMLFileString.Length)
        Dim p, i As Integer
        p = 1
        Do
            ' InStr and Mid count from 1. The search starts at p, and 0 means no further line
            ' break, so the rest is appended and returned.
            i = InStr(p, XMLFileString, vbNewLine, CompareMethod.Binary)
            If i = 0 Then
                Erg.Append(Mid(XMLFileString, p))
                Return Erg.ToString
            End If
            Erg.Append(Mid(XMLFileString, p, i - p))
            ' Skips the two characters CR and LF; the loop below then skips the indentation of the
            ' next line.
            p = i + 2
            Do While p < XMLFileString.Length AndAlso Mid(XMLFileString, p, 1) = " "
                p = p + 1
            Loop
        Loop

    End Function

End Class
