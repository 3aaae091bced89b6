' Downloads the BKP, SKP, MKP, EKG and eBKP data sets through the LANLAVIKOnline object, lists and
' removes registered workstations, and scans CC1 binary files for position groups. The language
' radio buttons and year box feed rbnCRBxxGDe_CheckedChanged, which writes the data folder into
' lblCRBxxGOrdner. Gliederungen_Ordner_usw later reads that label back, so the label is the state
' shared between selection and download. Each download button runs Gliederungen_Ordner_usw, then
' Gliederungen_Anmelden, and only then the download calls. A failure at any of these steps shows a
' message and stops. The workstation buttons pass customer and licence numbers from their own text
' boxes straight to the online object.
Option Strict On
Option Explicit On

Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' Ganz ALT GDB



    ' temporär
    Private Sub btnReinerTextpositionsast_Click(sender As Object, e As EventArgs) Handles btnReinerTextpositionsast.Click
        ' The scan reads from <online folder>\<year>\<language>\CC1. A missing year, a missing
        ' language or a missing folder ends the handler without a message.
        Dim Ordner As String = tbxFolderLANLAVIKOnline.Text.Trim
        Dim Jahr As String = tbxJahr.Text.Trim

        ' Sprache bestimmen
        Dim Sprache As String = ""
        If rbnDe.Checked Then
            Sprache = "de"
        ElseIf rbnFr.Checked Then
            Sprache = "fr"
        ElseIf rbnIt.Checked Then
            Sprache = "it"
        End If
        If String.IsNullOrEmpty(Jahr) Or String.IsNullOrEmpty(Sprache) Then
            Debugger.Break()
            Exit Sub
        End If

        ' Ordner kontrollieren
        Ordner = Path.Combine(Ordner, Jahr)
        Ordner = Path.Combine(Ordner, Sprache)
        Dim pfadCC1Ordner As String = Path.Combine(Ordner, "CC1")
        If Not Directory.Exists(pfadCC1Ordner) Then
            Debugger.Break()
            Exit Sub
        End If

        ' *.cc1.bin-Dateien suchen
        Dim spezSuche As String = String.Format("LANLAVIK{0}{1}_ws???.cc1.bin", CInt(Jahr) Mod 100, Sprache)
        Dim ArrPfade_CC1Bins As String() = Directory.GetFiles(pfadCC1Ordner, spezSuche)
        If ArrPfade_CC1Bins.Length < 1 Then
            Debugger.Break()
            Exit Sub
        End If
        ' Sorting makes the files run in name order. Groups are only merged with the entry just
        ' before them, so this order decides how the codes group.
        Array.Sort(ArrPfade_CC1Bins)

        ' There are three parallel pairs of arrays, one per code level. Each pair holds a group
        ' code and the number of its positions with a non-zero last digit. u_Rundsch, u_DatenZuwe
        ' and INSERT_Punkte are the used lengths. The first two levels hold up to 10001 entries
        ' and the third up to 100001.
        Dim ArrRundsch(10000), ArrLaVi(10000) As Integer
        Dim u_Rundsch As Integer = 0
        Dim ArrDatenLaVi(10000), ArrDatenZuwe(10000) As Integer
        Dim u_DatenZuwe As Integer = 0
        Dim ArrRundsch_INSERT(100000), ArrZuwe_INSERT(100000) As Integer
        Dim INSERT_Punkte As Integer = 0

        ' durchackern der einzelnen Dateien
        Dim LANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
        Dim pfadCC1Packet As String
        For Each pfadCC1Packet In ArrPfade_CC1Bins

            ' Dateiname anzeigen
            lblFortschritt.Text = Path.GetFileName(pfadCC1Packet)
            lblFortschritt.Refresh()

            ' CC Daten laden
            Dim InhaltBin As String = LANLAVIKFileCatalogue.LANLAVIKFileCat_Load(pfadCC1Packet)

            ' Store in CC DOK object
            Dim Dok As New clsNPKK
            ' A parse failure only breaks into the debugger, and processing continues with
            ' whatever Dok then holds.
            If Not Dok.Dok_set_String(InhaltBin) Then
                Debugger.Break()
            End If

            Dim KapNr As Integer = CInt(Dok.Dok.Head.Kapitel.Nummer)

            ' Only chapters with a non-zero tens digit are scanned; for example 112 is scanned and
            ' 105 is skipped.
            If ((KapNr \ 10) Mod 10) <> 0 Then

                ' Über alle Positionen gehen
                Dim k As Integer
                For k = 0 To Dok.Dok.Body.Position.Length - 1

                    Dim PosNr As Integer = CInt(Dok.Dok.Body.Position(k).Nummer)

                    ' NrML is the position number without its last three digits. Positions below
                    ' 100000 give an NrML under 100 and are skipped.
                    Dim NrML As Integer = PosNr \ 1000

                    If NrML < 100 Then
                        Continue For
                    End If

                    ' Each code keeps the chapter in the millions and cuts the position to a
                    ' coarser level. For example, KapNr 112 with PosNr 345678 gives UG 112300000,
                    ' KapPos 112340000 and UK 112345000.
                    Dim CodeKapPosUG As Integer = KapNr * 1000000 + ((PosNr \ 100000) * 100000)
                    Dim CodeKapPos As Integer = KapNr * 1000000 + ((PosNr \ 10000) * 10000)
                    Dim CodeKapPosUK As Integer = KapNr * 1000000 + ((PosNr \ 1000) * 1000)

                    ' A new group starts whenever the code differs from the last stored one. A
                    ' code that comes back after a different code gets a second entry instead of
                    ' joining its earlier one.
                    If u_Rundsch = 0 Then
                        ArrRundsch(0) = CodeKapPosUG
                        ArrLaVi(0) = 0
                        u_Rundsch = 1
                    Else
                        If CodeKapPosUG <> ArrRundsch(u_Rundsch - 1) Then
                            ArrRundsch(u_Rundsch) = CodeKapPosUG
                            ArrLaVi(u_Rundsch) = 0
                            u_Rundsch += 1
                        End If
                    End If
                    ' Positions ending in 0 are not counted. A group whose positions all end in 0
                    ' therefore keeps a count of zero and is reported at the end.
                    If (PosNr Mod 10) <> 0 Then
                        ArrLaVi(u_Rundsch - 1) += 1
                    End If

                    ' The second level applies only when the tens digit of NrML is non-zero (345
                    ' gives 4). The third level applies only when its units digit is also non-zero
                    ' (345 gives 5). Both levels use the same start-or-extend and counting steps
                    ' as the first.
                    If ((NrML \ 10) Mod 10) <> 0 Then
                        If u_DatenZuwe = 0 Then
                            ArrDatenLaVi(0) = CodeKapPos
                            ArrDatenZuwe(0) = 0
                            u_DatenZuwe = 1
                        Else
                            If CodeKapPos <> ArrDatenLaVi(u_DatenZuwe - 1) Then
                                ArrDatenLaVi(u_DatenZuwe) = CodeKapPos
                                ArrDatenZuwe(u_DatenZuwe) = 0
                                u_DatenZuwe += 1
                            End If
                        End If
                        If (PosNr Mod 10) <> 0 Then
                            ArrDatenZuwe(u_DatenZuwe - 1) += 1
                        End If

                        If (NrML Mod 10) <> 0 Then
                            If INSERT_Punkte = 0 Then
                                ArrRundsch_INSERT(0) = CodeKapPosUK
                                ArrZuwe_INSERT(0) = 0
                                INSERT_Punkte = 1
                            Else
                                If CodeKapPosUK <> ArrRundsch_INSERT(INSERT_Punkte - 1) Then
                                    ArrRundsch_INSERT(INSERT_Punkte) = CodeKapPosUK
                                    ArrZuwe_INSERT(INSERT_Punkte) = 0
                                    INSERT_Punkte += 1
                                End If
                            End If
                            If (PosNr Mod 10) <> 0 Then
                                ArrZuwe_INSERT(INSERT_Punkte - 1) += 1
                            End If
                        End If
                    End If

                Next
            End If
        Next
        ' This pauses only when a debugger is attached, so the filled arrays can be inspected.
        If Debugger.IsAttached Then Debugger.Break()

        ' Ausgabe summieren
        lblFortschritt.Text = ""
        lblFortschritt.Refresh()
        Dim txtRundsch As String = ""
        ' Each list collects the codes whose count stayed zero, one per line, separated by line
        ' feeds.
        For k As Integer = 0 To u_Rundsch - 1
            If ArrLaVi(k) = 0 Then
                txtRundsch &= ArrRundsch(k).ToString & vbLf
            End If
        Next
        Dim txtLaVi As String = ""
        For k As Integer = 0 To u_DatenZuwe - 1
            If ArrDatenZuwe(k) = 0 Then
                txtLaVi &= ArrDatenLaVi(k).ToString & vbLf
            End If
        Next
        Dim txtINSERT As String = ""
        For k As Integer = 0 To INSERT_Punkte - 1
            If ArrZuwe_INSERT(k) = 0 Then
                txtINSERT &= ArrRundsch_INSERT(k).ToString & vbLf
            End If
        Next

        If Debugger.IsAttached Then Debugger.Break()

        ' Ausgabe anzeigen
        MsgBox(txtRundsch)
        MsgBox(txtLaVi)
        MsgBox(txtINSERT)

    End Sub


    ' Ganz ALT GDB

    Private Sub rbnCRBxxGDe_CheckedChanged(sender As Object, e As EventArgs) Handles rbnCRBxxGEn.CheckedChanged, rbnCRBxxGIt.CheckedChanged, rbnCRBxxGFr.CheckedChanged, rbnCRBxxGDe.CheckedChanged, tbxCRBxxGJahr.TextChanged
        ' Clearing the label first means any invalid selection leaves it empty, and
        ' Gliederungen_Ordner_usw then rejects that as a missing data folder.
        Me.lblCRBxxGOrdner.Text = vbNullString

        ' If more than one button were checked, the later test would win, with English last.
        Dim sprache As String = Nothing
        If rbnCRBxxGDe.Checked Then sprache = "de"
        If rbnCRBxxGFr.Checked Then sprache = "fr"
        If rbnCRBxxGIt.Checked Then sprache = "it"
        If rbnCRBxxGEn.Checked Then sprache = "en"
        If String.IsNullOrEmpty(sprache) Then Exit Sub

        Dim Jahr_string As String = tbxCRBxxGJahr.Text.Trim
        ' Val reads the leading number, so '2021abc' gives 2021. Text without a number gives 0,
        ' which falls below 1989 and exits. Math.Round sends halves to the even number, so 2020.5
        ' becomes 2020.
        Dim Jahr_double As Double = Math.Round(Val(Jahr_string))
        If Jahr_double < 1989 Or Jahr_double > 2088 Then Exit Sub
        Dim Jahr As Integer = CInt(Jahr_double)

        ' For example, year 2021 with French shows <online folder>\2021\fr.
        Dim Ordner As String = tbxFolderLANLAVIKOnline.Text.Trim
        Ordner = Path.Combine(Ordner, Jahr.ToString)
        Ordner = Path.Combine(Ordner, sprache)
        lblCRBxxGOrdner.Text = Ordner

    End Sub
    ' Ganz ALT GDB
    Private Function Gliederungen_Ordner_usw(ByRef Datenordner As String, ByRef Sprache As String, ByRef Versionsjahr As Integer) As Boolean
        ' Datenordner ok ?
        Datenordner = Me.lblCRBxxGOrdner.Text.Trim
        ' This function checks the selection and returns folder, language and year through its
        ' ByRef parameters; callers must stop when it returns False. The folder comes from the
        ' label filled by rbnCRBxxGDe_CheckedChanged, so it is empty unless language and year were
        ' valid there.
        If String.IsNullOrEmpty(Datenordner) Then
            MsgBox("Es muss ein Datenordner angegeben werden.", vbExclamation)
            Return False
        End If
        If Not Directory.Exists(Datenordner) Then
            MsgBox("Folgender Datenordner muss vorhanden sein:" & vbNewLine & Datenordner, vbCritical)
            Return False
        End If
        ' The folder returned to callers is the Gliederungen subfolder, created if absent.
        ' Registration and downloads use this path.
        Datenordner = Path.Combine(Datenordner, "Gliederungen")
        If Not Directory.Exists(Datenordner) Then Directory.CreateDirectory(Datenordner)

        ' Sprache ok ?
        If Me.rbnCRBxxGDe.Checked Then Sprache = "de"
        If Me.rbnCRBxxGFr.Checked Then Sprache = "fr"
        If Me.rbnCRBxxGIt.Checked Then Sprache = "it"
        If Me.rbnCRBxxGEn.Checked Then Sprache = "en"
        ' Callers pass Sprache as Nothing, so it stays empty when no language button is checked.
        If String.IsNullOrEmpty(Sprache) Then
            MsgBox("Keine gültige Sprache erkannt.", vbExclamation)
            Return False
        End If

        ' Versionsjahr
        Dim Jahr_string As String = Me.tbxCRBxxGJahr.Text.Trim
        ' Unlike the change handler, this does not round the year before the range check. CInt
        ' then rounds, with halves going to the even number (2020.5 gives 2020).
        If Val(Jahr_string) < 1989 Or Val(Jahr_string) > 2088 Then
            MsgBox("Ungültiges Versionsjahr", vbCritical)
            Return False
        End If
        Versionsjahr = CInt(Val(Jahr_string))

        Return True
    End Function
    ' Ganz ALT GDB
    Private Function Gliederungen_Anmelden(ByVal Datenordner As String) As Boolean
        ' Anmeldung
        Dim KundenNr As String = Me.tbxCRBxxGKundennummer.Text.Trim
        ' Registration must succeed before the connection is opened. Both calls signal success
        ' with 0, and any other value shows the error text and title held by LANLAVIKOnline.
        Dim LizenzNr As String = Me.tbxCRBxxGLizenznummer.Text.Trim
        If Me.LANLAVIKOnline.Register(KundenNr, LizenzNr, Me.WorkstationID, Me.WorkstationName, Datenordner, 1) <> 0 Then
            MsgBox(LANLAVIKOnline.ErrorText, vbCritical, LANLAVIKOnline.ErrorTitle)
            Return False
        End If
        If Me.LANLAVIKOnline_Connect(Me.WorkstationID, Datenordner) <> 0 Then
            MsgBox(LANLAVIKOnline.ErrorText, vbCritical, LANLAVIKOnline.ErrorTitle)
            Return False
        End If
        Return True
    End Function
    ' Ganz ALT GDB
    Private Sub btnCRBxxGBKP_Click(sender As Object, e As EventArgs) Handles btnCRBxxGBKP.Click
        Dim Datenordner As String = Nothing
        Dim Sprache As String = Nothing
        Dim Versionsjahr As Integer = 0

        ' Validation, registration and connection must all pass before any download starts.
        If Not Gliederungen_Ordner_usw(Datenordner, Sprache, Versionsjahr) Then Exit Sub
        If Not Gliederungen_Anmelden(Datenordner) Then Exit Sub

        Versionsjahr = 0
        Dim rc1 As Integer = LANLAVIKOnline.Download_BKP("BKP", Sprache, Versionsjahr, Datenordner, True)
        ' A BKP failure stops everything. SKP and MKP are each attempted even if the other fails,
        ' and the success message appears only when all three returned 0.
        If rc1 <> 0 Then
            MsgBox("Fehler: Kein Einlesen von BKP möglich.", vbCritical)
            Exit Sub
        End If

        Dim rc2 As Integer = LANLAVIKOnline.Download_BKP("SKP", Sprache, Versionsjahr, Datenordner, True)
        If rc2 <> 0 Then
            MsgBox("Fehler: Kein Einlesen von SKP möglich.", vbExclamation)
        End If
        Dim rc3 As Integer = LANLAVIKOnline.Download_BKP("MKP", Sprache, Versionsjahr, Datenordner, True)
        If rc3 <> 0 Then
            MsgBox("Fehler: Kein Einlesen von MKP möglich.", vbInformation)
        End If

        If (rc2 <> 0) Or (rc3 <> 0) Then Exit Sub

        MsgBox("OK, BKP eingelesen und aufbereitet.", vbOKOnly)
    End Sub
    ' Ganz ALT GDB
    Private Sub btnCRBxxGEKG_Click(sender As Object, e As EventArgs) Handles btnCRBxxGEKG.Click
        Dim Datenordner As String = Nothing
        Dim Sprache As String = Nothing
        Dim Versionsjahr As Integer = 0

        ' This uses the same validation and login sequence as the BKP button, followed by a single
        ' EKG download.
        If Not Gliederungen_Ordner_usw(Datenordner, Sprache, Versionsjahr) Then Exit Sub
        If Not Gliederungen_Anmelden(Datenordner) Then Exit Sub

        Versionsjahr = 0
        Dim rc As Integer = LANLAVIKOnline.Download_EKG(Sprache, Versionsjahr, Datenordner, True)
        If rc <> 0 Then
            MsgBox("Fehler: Kein Einlesen von EKG möglich.", vbCritical)
            Exit Sub
        End If

        MsgBox("OK, EKG eingelesen und aufbereitet.", vbOKOnly)
    End Sub
    ' Ganz ALT GDB
    Private Sub btnCRBxxGeBKP_Click(sender As Object, e As EventArgs) Handles btnCRBxxGeBKP.Click
        Dim Datenordner As String = Nothing
        Dim Sprache As String = Nothing
        Dim Versionsjahr As Integer = 0

        If Not Gliederungen_Ordner_usw(Datenordner, Sprache, Versionsjahr) Then Exit Sub
        If Not Gliederungen_Anmelden(Datenordner) Then Exit Sub

        Versionsjahr = 0
        Dim rc1 As Integer = LANLAVIKOnline.Download_eBKP("eBKP-H", Sprache, Versionsjahr, Datenordner, True)
        ' eBKP-T is requested only after eBKP-H succeeded. Either failure ends the handler without
        ' the success message.
        If rc1 <> 0 Then
            MsgBox("Fehler: Kein Einlesen von eBKP-H möglich.", vbCritical)
            Exit Sub
        End If

        Dim rc2 As Integer = LANLAVIKOnline.Download_eBKP("eBKP-T", Sprache, Versionsjahr, Datenordner, True)
        If rc2 <> 0 Then
            MsgBox("Fehler: Kein Einlesen von sBKP-T.", vbExclamation)
            Exit Sub
        End If

        MsgBox("OK, eBKP eingelesen und aufbereitet.", vbOKOnly)
    End Sub
    ' Ganz ALT GDB
    Private Sub btnArbStatEinlesen_Click(sender As Object, e As EventArgs) Handles btnArbStatEinlesen.Click
        Dim ArrWSid As String() = Nothing
        Dim ArrComputername As String() = Nothing
        Dim KundenNr As String = Me.tbxArbStatKundennummer.Text.Trim
        Dim LizenzNr As String = Me.tbxArbStatLizenznummer.Text.Trim
        ' The returned count bounds the listing. The two arrays are filled by the call and read in
        ' parallel, so entry k of each describes the same workstation. With a count of 0 only the
        ' header lines appear.
        Dim n As Integer = LANLAVIKOnline.RegisteredWorkstations(KundenNr, LizenzNr, ArrWSid, ArrComputername)
        Dim t As String = "id" & vbTab & "name" & vbNewLine & "----------" & vbTab & "----------" & vbNewLine
        For k As Integer = 0 To n - 1
            t &= ArrWSid(k) & vbTab & ArrComputername(k) & vbNewLine
        Next
        MsgBox(t, vbInformation, "Angemeldete Arbeitsstationen")
    End Sub
    ' Ganz ALT GDB
    Private Sub btnArbStatAbmelden_Click(sender As Object, e As EventArgs) Handles btnArbStatAbmelden.Click
        Dim KundenNr As String = Me.tbxArbStatKundennummer.Text.Trim
        Dim LizenzNr As String = Me.tbxArbStatLizenznummer.Text.Trim
        Dim WorkstationID As String = Me.tbxArbStatCode.Text.Trim
        ' An empty workstation code is rejected before any call, while customer and licence
        ' numbers are passed as typed, even when empty.
        If String.IsNullOrEmpty(WorkstationID) Then
            MsgBox("Bitte Code Arbeitsstation angeben.", vbExclamation)
            Exit Sub
        End If
        LANLAVIKOnline.Unregister(KundenNr, LizenzNr, WorkstationID)
    End Sub

End Class
