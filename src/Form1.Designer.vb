<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer added no non-visual components. When
            ' disposing is False the call comes from the finalizer, and other managed objects must
            ' not be touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form still releases its window handle and controls even
            ' if disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NPKLizenzierung = New System.Windows.Forms.Button()
        Me.NPKKapitelVerzeichnis = New System.Windows.Forms.Button()
        Me.NPKKapitel = New System.Windows.Forms.Button()
        Me.Anmelden = New System.Windows.Forms.Button()
        Me.BKP = New System.Windows.Forms.Button()
        Me.EKG = New System.Windows.Forms.Button()
        Me.eBKP = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblCRBxxOrdner = New System.Windows.Forms.Label()
        Me.btnCRBxxAufbereitenBFZabgleichen = New System.Windows.Forms.Button()
        Me.btnCRBxxAufbereitenBFZ = New System.Windows.Forms.Button()
        Me.btnCRBxxAufbereitenVerbBKP = New System.Windows.Forms.Button()
        Me.btnCRBxxAufbereitenNSR = New System.Windows.Forms.Button()
        Me.btnCRBxxAufbereitenPRD = New System.Windows.Forms.Button()
        Me.lblFortschritt = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnCRBxxAufbereiten = New System.Windows.Forms.Button()
        Me.tbxCRBxxLizenznummer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbxCRBxxKundennummer = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbxCRBxxJahr = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rbnCRBxxEn = New System.Windows.Forms.RadioButton()
        Me.rbnCRBxxIt = New System.Windows.Forms.RadioButton()
        Me.rbnCRBxxFr = New System.Windows.Forms.RadioButton()
        Me.rbnCRBxxDe = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDrawing = New System.Windows.Forms.Button()
        Me.btnXXX2510 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.tbxTestcode = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbxKapitelNr = New System.Windows.Forms.TextBox()
        Me.btnReinerTextpositionsast = New System.Windows.Forms.Button()
        Me.btnSIATEST = New System.Windows.Forms.Button()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnBHB2520 = New System.Windows.Forms.Button()
        Me.btnNSR = New System.Windows.Forms.Button()
        Me.btnBFZ_alle = New System.Windows.Forms.Button()
        Me.btnBFZ = New System.Windows.Forms.Button()
        Me.btnPRDnewStyle = New System.Windows.Forms.Button()
        Me.btnAllFilesOldStyle = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnPRD2510 = New System.Windows.Forms.Button()
        Me.tbxJahr = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.rbnEn = New System.Windows.Forms.RadioButton()
        Me.rbnIt = New System.Windows.Forms.RadioButton()
        Me.rbnFr = New System.Windows.Forms.RadioButton()
        Me.rbnDe = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tbxLicenseID = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tbxCustomerID = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lblUmspeichernCC1CCZ_Fortschritt = New System.Windows.Forms.Label()
        Me.btnUmspeichernCC1CCZ = New System.Windows.Forms.Button()
        Me.tbxCCZtempFolder = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbxFolderLANLAVIKOnline = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.btnCRBxxGeBKP = New System.Windows.Forms.Button()
        Me.btnCRBxxGEKG = New System.Windows.Forms.Button()
        Me.btnCRBxxGBKP = New System.Windows.Forms.Button()
        Me.tbxCRBxxGLizenznummer = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbxCRBxxGKundennummer = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.rbnCRBxxGEn = New System.Windows.Forms.RadioButton()
        Me.rbnCRBxxGIt = New System.Windows.Forms.RadioButton()
        Me.rbnCRBxxGFr = New System.Windows.Forms.RadioButton()
        Me.rbnCRBxxGDe = New System.Windows.Forms.RadioButton()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblCRBxxGOrdner = New System.Windows.Forms.Label()
        Me.tbxCRBxxGJahr = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnArbStatAbmelden = New System.Windows.Forms.Button()
        Me.tbxArbStatCode = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.btnArbStatEinlesen = New System.Windows.Forms.Button()
        Me.tbxArbStatLizenznummer = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.tbxArbStatKundennummer = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'NPKLizenzierung
        '
        Me.NPKLizenzierung.Location = New System.Drawing.Point(306, 119)
        Me.NPKLizenzierung.Name = "NPKLizenzierung"
        Me.NPKLizenzierung.Size = New System.Drawing.Size(219, 23)
        Me.NPKLizenzierung.TabIndex = 8
        Me.NPKLizenzierung.Text = "Suche Lizenzierung NPK-Kapitel"
        Me.NPKLizenzierung.UseVisualStyleBackColor = True
        '
        'NPKKapitelVerzeichnis
        '
        Me.NPKKapitelVerzeichnis.Location = New System.Drawing.Point(306, 165)
        Me.NPKKapitelVerzeichnis.Name = "NPKKapitelVerzeichnis"
        Me.NPKKapitelVerzeichnis.Size = New System.Drawing.Size(219, 23)
        Me.NPKKapitelVerzeichnis.TabIndex = 7
        Me.NPKKapitelVerzeichnis.Text = "NPK Kapitelverzeichnis"
        Me.NPKKapitelVerzeichnis.UseVisualStyleBackColor = True
        '
        'NPKKapitel
        '
        Me.NPKKapitel.Location = New System.Drawing.Point(348, 194)
        Me.NPKKapitel.Name = "NPKKapitel"
        Me.NPKKapitel.Size = New System.Drawing.Size(177, 23)
        Me.NPKKapitel.TabIndex = 6
        Me.NPKKapitel.Text = "NPK Kapitel (ein einzelnes)"
        Me.NPKKapitel.UseVisualStyleBackColor = True
        '
        'Anmelden
        '
        Me.Anmelden.Location = New System.Drawing.Point(9, 177)
        Me.Anmelden.Name = "Anmelden"
        Me.Anmelden.Size = New System.Drawing.Size(242, 23)
        Me.Anmelden.TabIndex = 5
        Me.Anmelden.Text = "Anmeldung mit Kunden-/Lizenznummer"
        Me.Anmelden.UseVisualStyleBackColor = True
        '
        'BKP
        '
        Me.BKP.Location = New System.Drawing.Point(96, 222)
        Me.BKP.Name = "BKP"
        Me.BKP.Size = New System.Drawing.Size(155, 23)
        Me.BKP.TabIndex = 9
        Me.BKP.Text = "BKP"
        Me.BKP.UseVisualStyleBackColor = True
        '
        'EKG
        '
        Me.EKG.Location = New System.Drawing.Point(96, 251)
        Me.EKG.Name = "EKG"
        Me.EKG.Size = New System.Drawing.Size(155, 23)
        Me.EKG.TabIndex = 10
        Me.EKG.Text = "EKG"
        Me.EKG.UseVisualStyleBackColor = True
        '
        'eBKP
        '
        Me.eBKP.Location = New System.Drawing.Point(96, 280)
        Me.eBKP.Name = "eBKP"
        Me.eBKP.Size = New System.Drawing.Size(155, 23)
        Me.eBKP.TabIndex = 11
        Me.eBKP.Text = "eBKP"
        Me.eBKP.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblCRBxxOrdner)
        Me.GroupBox1.Controls.Add(Me.btnCRBxxAufbereitenBFZabgleichen)
        Me.GroupBox1.Controls.Add(Me.btnCRBxxAufbereitenBFZ)
        Me.GroupBox1.Controls.Add(Me.btnCRBxxAufbereitenVerbBKP)
        Me.GroupBox1.Controls.Add(Me.btnCRBxxAufbereitenNSR)
        Me.GroupBox1.Controls.Add(Me.btnCRBxxAufbereitenPRD)
        Me.GroupBox1.Controls.Add(Me.lblFortschritt)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.btnCRBxxAufbereiten)
        Me.GroupBox1.Controls.Add(Me.tbxCRBxxLizenznummer)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.tbxCRBxxKundennummer)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.tbxCRBxxJahr)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.rbnCRBxxEn)
        Me.GroupBox1.Controls.Add(Me.rbnCRBxxIt)
        Me.GroupBox1.Controls.Add(Me.rbnCRBxxFr)
        Me.GroupBox1.Controls.Add(Me.rbnCRBxxDe)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 428)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Download und Aufbereitung:  NPK, CAN und CPN"
        '
        'lblCRBxxOrdner
        '
        Me.lblCRBxxOrdner.AutoSize = True
        Me.lblCRBxxOrdner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCRBxxOrdner.Location = New System.Drawing.Point(98, 28)
        Me.lblCRBxxOrdner.Name = "lblCRBxxOrdner"
        Me.lblCRBxxOrdner.Size = New System.Drawing.Size(10, 13)
        Me.lblCRBxxOrdner.TabIndex = 1
        Me.lblCRBxxOrdner.Text = "-"
        '
        'btnCRBxxAufbereitenBFZabgleichen
        '
        Me.btnCRBxxAufbereitenBFZabgleichen.Location = New System.Drawing.Point(25, 330)
        Me.btnCRBxxAufbereitenBFZabgleichen.Name = "btnCRBxxAufbereitenBFZabgleichen"
        Me.btnCRBxxAufbereitenBFZabgleichen.Size = New System.Drawing.Size(270, 23)
        Me.btnCRBxxAufbereitenBFZabgleichen.TabIndex = 21
        Me.btnCRBxxAufbereitenBFZabgleichen.Text = "Blickfangzeichnungen mit Internet abgleichen"
        Me.btnCRBxxAufbereitenBFZabgleichen.UseVisualStyleBackColor = True
        '
        'btnCRBxxAufbereitenBFZ
        '
        Me.btnCRBxxAufbereitenBFZ.Location = New System.Drawing.Point(25, 301)
        Me.btnCRBxxAufbereitenBFZ.Name = "btnCRBxxAufbereitenBFZ"
        Me.btnCRBxxAufbereitenBFZ.Size = New System.Drawing.Size(270, 23)
        Me.btnCRBxxAufbereitenBFZ.TabIndex = 20
        Me.btnCRBxxAufbereitenBFZ.Text = "Blickfangzeichnungen downloaden und aufbereiten"
        Me.btnCRBxxAufbereitenBFZ.UseVisualStyleBackColor = True
        '
        'btnCRBxxAufbereitenVerbBKP
        '
        Me.btnCRBxxAufbereitenVerbBKP.Location = New System.Drawing.Point(9, 264)
        Me.btnCRBxxAufbereitenVerbBKP.Name = "btnCRBxxAufbereitenVerbBKP"
        Me.btnCRBxxAufbereitenVerbBKP.Size = New System.Drawing.Size(269, 23)
        Me.btnCRBxxAufbereitenVerbBKP.TabIndex = 19
        Me.btnCRBxxAufbereitenVerbBKP.Text = "Verbindungsdatei NPK zu BKP aufbereiten  ( fVNB )"
        Me.btnCRBxxAufbereitenVerbBKP.UseVisualStyleBackColor = True
        '
        'btnCRBxxAufbereitenNSR
        '
        Me.btnCRBxxAufbereitenNSR.Location = New System.Drawing.Point(9, 235)
        Me.btnCRBxxAufbereitenNSR.Name = "btnCRBxxAufbereitenNSR"
        Me.btnCRBxxAufbereitenNSR.Size = New System.Drawing.Size(269, 23)
        Me.btnCRBxxAufbereitenNSR.TabIndex = 18
        Me.btnCRBxxAufbereitenNSR.Text = "NPK-Stichwortregister aufbereiten  ( fNSR )"
        Me.btnCRBxxAufbereitenNSR.UseVisualStyleBackColor = True
        '
        'btnCRBxxAufbereitenPRD
        '
        Me.btnCRBxxAufbereitenPRD.Location = New System.Drawing.Point(9, 206)
        Me.btnCRBxxAufbereitenPRD.Name = "btnCRBxxAufbereitenPRD"
        Me.btnCRBxxAufbereitenPRD.Size = New System.Drawing.Size(269, 23)
        Me.btnCRBxxAufbereitenPRD.TabIndex = 17
        Me.btnCRBxxAufbereitenPRD.Text = "PRD aufbereiten  ( fPRD )"
        Me.btnCRBxxAufbereitenPRD.UseVisualStyleBackColor = True
        '
        'lblFortschritt
        '
        Me.lblFortschritt.AutoSize = True
        Me.lblFortschritt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFortschritt.Location = New System.Drawing.Point(6, 393)
        Me.lblFortschritt.Name = "lblFortschritt"
        Me.lblFortschritt.Size = New System.Drawing.Size(11, 13)
        Me.lblFortschritt.TabIndex = 15
        Me.lblFortschritt.Text = "."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 376)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Fortschritt"
        '
        'btnCRBxxAufbereiten
        '
        Me.btnCRBxxAufbereiten.Location = New System.Drawing.Point(9, 177)
        Me.btnCRBxxAufbereiten.Name = "btnCRBxxAufbereiten"
        Me.btnCRBxxAufbereiten.Size = New System.Drawing.Size(286, 23)
        Me.btnCRBxxAufbereiten.TabIndex = 13
        Me.btnCRBxxAufbereiten.Text = "Alle NPK-Kapitel downloaden und aufbereiten"
        Me.btnCRBxxAufbereiten.UseVisualStyleBackColor = True
        '
        'tbxCRBxxLizenznummer
        '
        Me.tbxCRBxxLizenznummer.Location = New System.Drawing.Point(101, 139)
        Me.tbxCRBxxLizenznummer.Name = "tbxCRBxxLizenznummer"
        Me.tbxCRBxxLizenznummer.Size = New System.Drawing.Size(116, 20)
        Me.tbxCRBxxLizenznummer.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Lizenznummer"
        '
        'tbxCRBxxKundennummer
        '
        Me.tbxCRBxxKundennummer.Location = New System.Drawing.Point(101, 113)
        Me.tbxCRBxxKundennummer.Name = "tbxCRBxxKundennummer"
        Me.tbxCRBxxKundennummer.Size = New System.Drawing.Size(116, 20)
        Me.tbxCRBxxKundennummer.TabIndex = 10
        Me.tbxCRBxxKundennummer.Text = "valdalor"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Kundennummer"
        '
        'tbxCRBxxJahr
        '
        Me.tbxCRBxxJahr.Location = New System.Drawing.Point(101, 52)
        Me.tbxCRBxxJahr.Name = "tbxCRBxxJahr"
        Me.tbxCRBxxJahr.Size = New System.Drawing.Size(42, 20)
        Me.tbxCRBxxJahr.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Jahr"
        '
        'rbnCRBxxEn
        '
        Me.rbnCRBxxEn.AutoSize = True
        Me.rbnCRBxxEn.Location = New System.Drawing.Point(223, 78)
        Me.rbnCRBxxEn.Name = "rbnCRBxxEn"
        Me.rbnCRBxxEn.Size = New System.Drawing.Size(38, 17)
        Me.rbnCRBxxEn.TabIndex = 8
        Me.rbnCRBxxEn.TabStop = True
        Me.rbnCRBxxEn.Text = "En"
        Me.rbnCRBxxEn.UseVisualStyleBackColor = True
        '
        'rbnCRBxxIt
        '
        Me.rbnCRBxxIt.AutoSize = True
        Me.rbnCRBxxIt.Location = New System.Drawing.Point(186, 78)
        Me.rbnCRBxxIt.Name = "rbnCRBxxIt"
        Me.rbnCRBxxIt.Size = New System.Drawing.Size(31, 17)
        Me.rbnCRBxxIt.TabIndex = 7
        Me.rbnCRBxxIt.TabStop = True
        Me.rbnCRBxxIt.Text = "It"
        Me.rbnCRBxxIt.UseVisualStyleBackColor = True
        '
        'rbnCRBxxFr
        '
        Me.rbnCRBxxFr.AutoSize = True
        Me.rbnCRBxxFr.Location = New System.Drawing.Point(146, 78)
        Me.rbnCRBxxFr.Name = "rbnCRBxxFr"
        Me.rbnCRBxxFr.Size = New System.Drawing.Size(34, 17)
        Me.rbnCRBxxFr.TabIndex = 6
        Me.rbnCRBxxFr.TabStop = True
        Me.rbnCRBxxFr.Text = "Fr"
        Me.rbnCRBxxFr.UseVisualStyleBackColor = True
        '
        'rbnCRBxxDe
        '
        Me.rbnCRBxxDe.AutoSize = True
        Me.rbnCRBxxDe.Location = New System.Drawing.Point(101, 78)
        Me.rbnCRBxxDe.Name = "rbnCRBxxDe"
        Me.rbnCRBxxDe.Size = New System.Drawing.Size(39, 17)
        Me.rbnCRBxxDe.TabIndex = 5
        Me.rbnCRBxxDe.TabStop = True
        Me.rbnCRBxxDe.Text = "De"
        Me.rbnCRBxxDe.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Sprache"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Datenordner"
        '
        'btnDrawing
        '
        Me.btnDrawing.Location = New System.Drawing.Point(306, 240)
        Me.btnDrawing.Name = "btnDrawing"
        Me.btnDrawing.Size = New System.Drawing.Size(219, 23)
        Me.btnDrawing.TabIndex = 13
        Me.btnDrawing.Text = "Blickfangzeichnungen"
        Me.btnDrawing.UseVisualStyleBackColor = True
        '
        'btnXXX2510
        '
        Me.btnXXX2510.Location = New System.Drawing.Point(9, 347)
        Me.btnXXX2510.Name = "btnXXX2510"
        Me.btnXXX2510.Size = New System.Drawing.Size(242, 23)
        Me.btnXXX2510.TabIndex = 15
        Me.btnXXX2510.Text = "Alte XXX2510-Dateien"
        Me.btnXXX2510.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.tbxTestcode)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.tbxKapitelNr)
        Me.GroupBox3.Controls.Add(Me.btnReinerTextpositionsast)
        Me.GroupBox3.Controls.Add(Me.btnSIATEST)
        Me.GroupBox3.Controls.Add(Me.lblFolder)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.btnBHB2520)
        Me.GroupBox3.Controls.Add(Me.btnNSR)
        Me.GroupBox3.Controls.Add(Me.btnBFZ_alle)
        Me.GroupBox3.Controls.Add(Me.btnBFZ)
        Me.GroupBox3.Controls.Add(Me.btnPRDnewStyle)
        Me.GroupBox3.Controls.Add(Me.btnAllFilesOldStyle)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.btnPRD2510)
        Me.GroupBox3.Controls.Add(Me.tbxJahr)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.rbnEn)
        Me.GroupBox3.Controls.Add(Me.rbnIt)
        Me.GroupBox3.Controls.Add(Me.rbnFr)
        Me.GroupBox3.Controls.Add(Me.rbnDe)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.tbxLicenseID)
        Me.GroupBox3.Controls.Add(Me.btnXXX2510)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.tbxCustomerID)
        Me.GroupBox3.Controls.Add(Me.btnDrawing)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.eBKP)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.EKG)
        Me.GroupBox3.Controls.Add(Me.Anmelden)
        Me.GroupBox3.Controls.Add(Me.BKP)
        Me.GroupBox3.Controls.Add(Me.NPKKapitel)
        Me.GroupBox3.Controls.Add(Me.NPKLizenzierung)
        Me.GroupBox3.Controls.Add(Me.NPKKapitelVerzeichnis)
        Me.GroupBox3.Location = New System.Drawing.Point(655, 50)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(546, 625)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tests und  Einzeldateien  (\x)"
        '
        'tbxTestcode
        '
        Me.tbxTestcode.Location = New System.Drawing.Point(348, 56)
        Me.tbxTestcode.Name = "tbxTestcode"
        Me.tbxTestcode.Size = New System.Drawing.Size(85, 20)
        Me.tbxTestcode.TabIndex = 37
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(280, 59)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Testcode:"
        '
        'tbxKapitelNr
        '
        Me.tbxKapitelNr.Location = New System.Drawing.Point(306, 196)
        Me.tbxKapitelNr.Name = "tbxKapitelNr"
        Me.tbxKapitelNr.Size = New System.Drawing.Size(36, 20)
        Me.tbxKapitelNr.TabIndex = 35
        Me.tbxKapitelNr.Text = "102"
        '
        'btnReinerTextpositionsast
        '
        Me.btnReinerTextpositionsast.Location = New System.Drawing.Point(306, 299)
        Me.btnReinerTextpositionsast.Name = "btnReinerTextpositionsast"
        Me.btnReinerTextpositionsast.Size = New System.Drawing.Size(219, 23)
        Me.btnReinerTextpositionsast.TabIndex = 34
        Me.btnReinerTextpositionsast.Text = "Reiner Textpositionsast"
        Me.btnReinerTextpositionsast.UseVisualStyleBackColor = True
        '
        'btnSIATEST
        '
        Me.btnSIATEST.Location = New System.Drawing.Point(9, 547)
        Me.btnSIATEST.Name = "btnSIATEST"
        Me.btnSIATEST.Size = New System.Drawing.Size(242, 23)
        Me.btnSIATEST.TabIndex = 16
        Me.btnSIATEST.Text = "SIATEST   (Programm mit Katalogsdatei)"
        Me.btnSIATEST.UseVisualStyleBackColor = True
        '
        'lblFolder
        '
        Me.lblFolder.AutoSize = True
        Me.lblFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolder.Location = New System.Drawing.Point(93, 28)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(10, 13)
        Me.lblFolder.TabIndex = 1
        Me.lblFolder.Text = "-"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(13, 226)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(70, 13)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "Gliederungen"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(9, 326)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(251, 13)
        Me.Label21.TabIndex = 32
        Me.Label21.Text = "Achtung: Anmelden mit Lizenz NPK, CAN oder CPN"
        '
        'btnBHB2520
        '
        Me.btnBHB2520.Location = New System.Drawing.Point(165, 443)
        Me.btnBHB2520.Name = "btnBHB2520"
        Me.btnBHB2520.Size = New System.Drawing.Size(86, 23)
        Me.btnBHB2520.TabIndex = 31
        Me.btnBHB2520.Text = "BHB2520"
        Me.btnBHB2520.UseVisualStyleBackColor = True
        '
        'btnNSR
        '
        Me.btnNSR.Location = New System.Drawing.Point(9, 443)
        Me.btnNSR.Name = "btnNSR"
        Me.btnNSR.Size = New System.Drawing.Size(150, 23)
        Me.btnNSR.TabIndex = 30
        Me.btnNSR.Text = "NPK Stichwortverzeichnis"
        Me.btnNSR.UseVisualStyleBackColor = True
        '
        'btnBFZ_alle
        '
        Me.btnBFZ_alle.Location = New System.Drawing.Point(181, 478)
        Me.btnBFZ_alle.Name = "btnBFZ_alle"
        Me.btnBFZ_alle.Size = New System.Drawing.Size(70, 23)
        Me.btnBFZ_alle.TabIndex = 29
        Me.btnBFZ_alle.Text = "BFZ  alle"
        Me.btnBFZ_alle.UseVisualStyleBackColor = True
        '
        'btnBFZ
        '
        Me.btnBFZ.Location = New System.Drawing.Point(9, 478)
        Me.btnBFZ.Name = "btnBFZ"
        Me.btnBFZ.Size = New System.Drawing.Size(166, 23)
        Me.btnBFZ.TabIndex = 28
        Me.btnBFZ.Text = "Blickfangzeichnungen   (Jahr)"
        Me.btnBFZ.UseVisualStyleBackColor = True
        '
        'btnPRDnewStyle
        '
        Me.btnPRDnewStyle.Location = New System.Drawing.Point(306, 269)
        Me.btnPRDnewStyle.Name = "btnPRDnewStyle"
        Me.btnPRDnewStyle.Size = New System.Drawing.Size(219, 23)
        Me.btnPRDnewStyle.TabIndex = 27
        Me.btnPRDnewStyle.Text = "Produktinformationen (neue Form)"
        Me.btnPRDnewStyle.UseVisualStyleBackColor = True
        '
        'btnAllFilesOldStyle
        '
        Me.btnAllFilesOldStyle.Location = New System.Drawing.Point(9, 405)
        Me.btnAllFilesOldStyle.Name = "btnAllFilesOldStyle"
        Me.btnAllFilesOldStyle.Size = New System.Drawing.Size(242, 23)
        Me.btnAllFilesOldStyle.TabIndex = 26
        Me.btnAllFilesOldStyle.Text = "ALLE  alten LANLAVIK-Dateien downloaden"
        Me.btnAllFilesOldStyle.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label18.Location = New System.Drawing.Point(283, 108)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(242, 1)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Label18"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(280, 90)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(33, 13)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Tests"
        '
        'btnPRD2510
        '
        Me.btnPRD2510.Location = New System.Drawing.Point(9, 376)
        Me.btnPRD2510.Name = "btnPRD2510"
        Me.btnPRD2510.Size = New System.Drawing.Size(242, 23)
        Me.btnPRD2510.TabIndex = 23
        Me.btnPRD2510.Text = "PRD-Datei aus PRD2510/20 erstellen"
        Me.btnPRD2510.UseVisualStyleBackColor = True
        '
        'tbxJahr
        '
        Me.tbxJahr.Location = New System.Drawing.Point(96, 56)
        Me.tbxJahr.Name = "tbxJahr"
        Me.tbxJahr.Size = New System.Drawing.Size(42, 20)
        Me.tbxJahr.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 59)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(27, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Jahr"
        '
        'rbnEn
        '
        Me.rbnEn.AutoSize = True
        Me.rbnEn.Location = New System.Drawing.Point(218, 82)
        Me.rbnEn.Name = "rbnEn"
        Me.rbnEn.Size = New System.Drawing.Size(38, 17)
        Me.rbnEn.TabIndex = 22
        Me.rbnEn.TabStop = True
        Me.rbnEn.Text = "En"
        Me.rbnEn.UseVisualStyleBackColor = True
        '
        'rbnIt
        '
        Me.rbnIt.AutoSize = True
        Me.rbnIt.Location = New System.Drawing.Point(181, 82)
        Me.rbnIt.Name = "rbnIt"
        Me.rbnIt.Size = New System.Drawing.Size(31, 17)
        Me.rbnIt.TabIndex = 21
        Me.rbnIt.TabStop = True
        Me.rbnIt.Text = "It"
        Me.rbnIt.UseVisualStyleBackColor = True
        '
        'rbnFr
        '
        Me.rbnFr.AutoSize = True
        Me.rbnFr.Location = New System.Drawing.Point(141, 82)
        Me.rbnFr.Name = "rbnFr"
        Me.rbnFr.Size = New System.Drawing.Size(34, 17)
        Me.rbnFr.TabIndex = 20
        Me.rbnFr.TabStop = True
        Me.rbnFr.Text = "Fr"
        Me.rbnFr.UseVisualStyleBackColor = True
        '
        'rbnDe
        '
        Me.rbnDe.AutoSize = True
        Me.rbnDe.Location = New System.Drawing.Point(96, 82)
        Me.rbnDe.Name = "rbnDe"
        Me.rbnDe.Size = New System.Drawing.Size(39, 17)
        Me.rbnDe.TabIndex = 19
        Me.rbnDe.Text = "De"
        Me.rbnDe.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 84)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(47, 13)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Sprache"
        '
        'tbxLicenseID
        '
        Me.tbxLicenseID.Location = New System.Drawing.Point(96, 139)
        Me.tbxLicenseID.Name = "tbxLicenseID"
        Me.tbxLicenseID.Size = New System.Drawing.Size(116, 20)
        Me.tbxLicenseID.TabIndex = 5
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 142)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(74, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Lizenznummer"
        '
        'tbxCustomerID
        '
        Me.tbxCustomerID.Location = New System.Drawing.Point(96, 113)
        Me.tbxCustomerID.Name = "tbxCustomerID"
        Me.tbxCustomerID.Size = New System.Drawing.Size(116, 20)
        Me.tbxCustomerID.TabIndex = 3
        Me.tbxCustomerID.Text = "valdalor"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 116)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(81, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Kundennummer"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(66, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Datenordner"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblUmspeichernCC1CCZ_Fortschritt)
        Me.GroupBox4.Controls.Add(Me.btnUmspeichernCC1CCZ)
        Me.GroupBox4.Controls.Add(Me.tbxCCZtempFolder)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 516)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(310, 156)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Umspeicherung in CCZ-Dateien   ( *.cc1.bin  >>  *.ccz.bin )"
        '
        'lblUmspeichernCC1CCZ_Fortschritt
        '
        Me.lblUmspeichernCC1CCZ_Fortschritt.Location = New System.Drawing.Point(145, 112)
        Me.lblUmspeichernCC1CCZ_Fortschritt.Name = "lblUmspeichernCC1CCZ_Fortschritt"
        Me.lblUmspeichernCC1CCZ_Fortschritt.Size = New System.Drawing.Size(189, 14)
        Me.lblUmspeichernCC1CCZ_Fortschritt.TabIndex = 4
        '
        'btnUmspeichernCC1CCZ
        '
        Me.btnUmspeichernCC1CCZ.Location = New System.Drawing.Point(9, 116)
        Me.btnUmspeichernCC1CCZ.Name = "btnUmspeichernCC1CCZ"
        Me.btnUmspeichernCC1CCZ.Size = New System.Drawing.Size(113, 23)
        Me.btnUmspeichernCC1CCZ.TabIndex = 3
        Me.btnUmspeichernCC1CCZ.Text = "Umspeichern"
        Me.btnUmspeichernCC1CCZ.UseVisualStyleBackColor = True
        '
        'tbxCCZtempFolder
        '
        Me.tbxCCZtempFolder.Location = New System.Drawing.Point(88, 88)
        Me.tbxCCZtempFolder.Name = "tbxCCZtempFolder"
        Me.tbxCCZtempFolder.Size = New System.Drawing.Size(207, 20)
        Me.tbxCCZtempFolder.TabIndex = 2
        Me.tbxCCZtempFolder.Text = "BauSL_ccz"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 91)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(66, 13)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "Datenordner"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 25)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(289, 60)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Speichert die LANLAVIK-Dateien (.cc1) in ZipFiles (.ccz) um, so dass diese Dateien von " &
    "Bau SL gelesen werden können. Die Dateien haben die zusätzliche Dateiendung .bin" &
    " (Internetdateien)."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(134, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Ordner Aufbereitungsdaten"
        '
        'tbxFolderLANLAVIKOnline
        '
        Me.tbxFolderLANLAVIKOnline.Location = New System.Drawing.Point(160, 13)
        Me.tbxFolderLANLAVIKOnline.Name = "tbxFolderLANLAVIKOnline"
        Me.tbxFolderLANLAVIKOnline.Size = New System.Drawing.Size(162, 20)
        Me.tbxFolderLANLAVIKOnline.TabIndex = 19
        Me.tbxFolderLANLAVIKOnline.Text = "P:\Aufb\LANLAVIKOnline"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.btnCRBxxGeBKP)
        Me.GroupBox2.Controls.Add(Me.btnCRBxxGEKG)
        Me.GroupBox2.Controls.Add(Me.btnCRBxxGBKP)
        Me.GroupBox2.Controls.Add(Me.tbxCRBxxGLizenznummer)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.tbxCRBxxGKundennummer)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.rbnCRBxxGEn)
        Me.GroupBox2.Controls.Add(Me.rbnCRBxxGIt)
        Me.GroupBox2.Controls.Add(Me.rbnCRBxxGFr)
        Me.GroupBox2.Controls.Add(Me.rbnCRBxxGDe)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.lblCRBxxGOrdner)
        Me.GroupBox2.Controls.Add(Me.tbxCRBxxGJahr)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(343, 50)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 303)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Download und Aufbereitung:  Gliederungen"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 279)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(261, 13)
        Me.Label29.TabIndex = 27
        Me.Label29.Text = "Achtung: Liste der Gliederungen von Hand anpassen."
        '
        'btnCRBxxGeBKP
        '
        Me.btnCRBxxGeBKP.Location = New System.Drawing.Point(9, 235)
        Me.btnCRBxxGeBKP.Name = "btnCRBxxGeBKP"
        Me.btnCRBxxGeBKP.Size = New System.Drawing.Size(222, 23)
        Me.btnCRBxxGeBKP.TabIndex = 26
        Me.btnCRBxxGeBKP.Text = "eBKP"
        Me.btnCRBxxGeBKP.UseVisualStyleBackColor = True
        '
        'btnCRBxxGEKG
        '
        Me.btnCRBxxGEKG.Location = New System.Drawing.Point(9, 206)
        Me.btnCRBxxGEKG.Name = "btnCRBxxGEKG"
        Me.btnCRBxxGEKG.Size = New System.Drawing.Size(222, 23)
        Me.btnCRBxxGEKG.TabIndex = 25
        Me.btnCRBxxGEKG.Text = "EKG"
        Me.btnCRBxxGEKG.UseVisualStyleBackColor = True
        '
        'btnCRBxxGBKP
        '
        Me.btnCRBxxGBKP.Location = New System.Drawing.Point(9, 177)
        Me.btnCRBxxGBKP.Name = "btnCRBxxGBKP"
        Me.btnCRBxxGBKP.Size = New System.Drawing.Size(222, 23)
        Me.btnCRBxxGBKP.TabIndex = 22
        Me.btnCRBxxGBKP.Text = "BKP"
        Me.btnCRBxxGBKP.UseVisualStyleBackColor = True
        '
        'tbxCRBxxGLizenznummer
        '
        Me.tbxCRBxxGLizenznummer.Location = New System.Drawing.Point(101, 139)
        Me.tbxCRBxxGLizenznummer.Name = "tbxCRBxxGLizenznummer"
        Me.tbxCRBxxGLizenznummer.Size = New System.Drawing.Size(116, 20)
        Me.tbxCRBxxGLizenznummer.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 142)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Lizenznummer"
        '
        'tbxCRBxxGKundennummer
        '
        Me.tbxCRBxxGKundennummer.Location = New System.Drawing.Point(101, 113)
        Me.tbxCRBxxGKundennummer.Name = "tbxCRBxxGKundennummer"
        Me.tbxCRBxxGKundennummer.Size = New System.Drawing.Size(116, 20)
        Me.tbxCRBxxGKundennummer.TabIndex = 19
        Me.tbxCRBxxGKundennummer.Text = "valdalor"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 116)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(81, 13)
        Me.Label23.TabIndex = 18
        Me.Label23.Text = "Kundennummer"
        '
        'rbnCRBxxGEn
        '
        Me.rbnCRBxxGEn.AutoSize = True
        Me.rbnCRBxxGEn.Location = New System.Drawing.Point(223, 78)
        Me.rbnCRBxxGEn.Name = "rbnCRBxxGEn"
        Me.rbnCRBxxGEn.Size = New System.Drawing.Size(38, 17)
        Me.rbnCRBxxGEn.TabIndex = 17
        Me.rbnCRBxxGEn.TabStop = True
        Me.rbnCRBxxGEn.Text = "En"
        Me.rbnCRBxxGEn.UseVisualStyleBackColor = True
        '
        'rbnCRBxxGIt
        '
        Me.rbnCRBxxGIt.AutoSize = True
        Me.rbnCRBxxGIt.Location = New System.Drawing.Point(186, 78)
        Me.rbnCRBxxGIt.Name = "rbnCRBxxGIt"
        Me.rbnCRBxxGIt.Size = New System.Drawing.Size(31, 17)
        Me.rbnCRBxxGIt.TabIndex = 16
        Me.rbnCRBxxGIt.TabStop = True
        Me.rbnCRBxxGIt.Text = "It"
        Me.rbnCRBxxGIt.UseVisualStyleBackColor = True
        '
        'rbnCRBxxGFr
        '
        Me.rbnCRBxxGFr.AutoSize = True
        Me.rbnCRBxxGFr.Location = New System.Drawing.Point(146, 78)
        Me.rbnCRBxxGFr.Name = "rbnCRBxxGFr"
        Me.rbnCRBxxGFr.Size = New System.Drawing.Size(34, 17)
        Me.rbnCRBxxGFr.TabIndex = 15
        Me.rbnCRBxxGFr.TabStop = True
        Me.rbnCRBxxGFr.Text = "Fr"
        Me.rbnCRBxxGFr.UseVisualStyleBackColor = True
        '
        'rbnCRBxxGDe
        '
        Me.rbnCRBxxGDe.AutoSize = True
        Me.rbnCRBxxGDe.Location = New System.Drawing.Point(101, 78)
        Me.rbnCRBxxGDe.Name = "rbnCRBxxGDe"
        Me.rbnCRBxxGDe.Size = New System.Drawing.Size(39, 17)
        Me.rbnCRBxxGDe.TabIndex = 14
        Me.rbnCRBxxGDe.TabStop = True
        Me.rbnCRBxxGDe.Text = "De"
        Me.rbnCRBxxGDe.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 80)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(47, 13)
        Me.Label24.TabIndex = 13
        Me.Label24.Text = "Sprache"
        '
        'lblCRBxxGOrdner
        '
        Me.lblCRBxxGOrdner.AutoSize = True
        Me.lblCRBxxGOrdner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCRBxxGOrdner.Location = New System.Drawing.Point(98, 28)
        Me.lblCRBxxGOrdner.Name = "lblCRBxxGOrdner"
        Me.lblCRBxxGOrdner.Size = New System.Drawing.Size(10, 13)
        Me.lblCRBxxGOrdner.TabIndex = 5
        Me.lblCRBxxGOrdner.Text = "-"
        '
        'tbxCRBxxGJahr
        '
        Me.tbxCRBxxGJahr.Location = New System.Drawing.Point(101, 52)
        Me.tbxCRBxxGJahr.Name = "tbxCRBxxGJahr"
        Me.tbxCRBxxGJahr.Size = New System.Drawing.Size(42, 20)
        Me.tbxCRBxxGJahr.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 55)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(27, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Jahr"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Datenordner"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnArbStatAbmelden)
        Me.GroupBox5.Controls.Add(Me.tbxArbStatCode)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.btnArbStatEinlesen)
        Me.GroupBox5.Controls.Add(Me.tbxArbStatLizenznummer)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.tbxArbStatKundennummer)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Location = New System.Drawing.Point(343, 380)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(280, 154)
        Me.GroupBox5.TabIndex = 21
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Arbeitsstationen"
        '
        'btnArbStatAbmelden
        '
        Me.btnArbStatAbmelden.Location = New System.Drawing.Point(165, 115)
        Me.btnArbStatAbmelden.Name = "btnArbStatAbmelden"
        Me.btnArbStatAbmelden.Size = New System.Drawing.Size(75, 23)
        Me.btnArbStatAbmelden.TabIndex = 29
        Me.btnArbStatAbmelden.Text = "Abmelden"
        Me.btnArbStatAbmelden.UseVisualStyleBackColor = True
        '
        'tbxArbStatCode
        '
        Me.tbxArbStatCode.Location = New System.Drawing.Point(101, 117)
        Me.tbxArbStatCode.Name = "tbxArbStatCode"
        Me.tbxArbStatCode.Size = New System.Drawing.Size(58, 20)
        Me.tbxArbStatCode.TabIndex = 28
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 120)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(70, 13)
        Me.Label27.TabIndex = 27
        Me.Label27.Text = "Arbeitsstation"
        '
        'btnArbStatEinlesen
        '
        Me.btnArbStatEinlesen.Location = New System.Drawing.Point(101, 80)
        Me.btnArbStatEinlesen.Name = "btnArbStatEinlesen"
        Me.btnArbStatEinlesen.Size = New System.Drawing.Size(116, 23)
        Me.btnArbStatEinlesen.TabIndex = 26
        Me.btnArbStatEinlesen.Text = "Einlesen"
        Me.btnArbStatEinlesen.UseVisualStyleBackColor = True
        '
        'tbxArbStatLizenznummer
        '
        Me.tbxArbStatLizenznummer.Location = New System.Drawing.Point(101, 50)
        Me.tbxArbStatLizenznummer.Name = "tbxArbStatLizenznummer"
        Me.tbxArbStatLizenznummer.Size = New System.Drawing.Size(116, 20)
        Me.tbxArbStatLizenznummer.TabIndex = 25
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 53)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(74, 13)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Lizenznummer"
        '
        'tbxArbStatKundennummer
        '
        Me.tbxArbStatKundennummer.Location = New System.Drawing.Point(101, 24)
        Me.tbxArbStatKundennummer.Name = "tbxArbStatKundennummer"
        Me.tbxArbStatKundennummer.Size = New System.Drawing.Size(116, 20)
        Me.tbxArbStatKundennummer.TabIndex = 23
        Me.tbxArbStatKundennummer.Text = "valdalor"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 27)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(81, 13)
        Me.Label26.TabIndex = 22
        Me.Label26.Text = "Kundennummer"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label28.Location = New System.Drawing.Point(640, 11)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(3, 663)
        Me.Label28.TabIndex = 22
        Me.Label28.Text = "."
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1213, 684)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.tbxFolderLANLAVIKOnline)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "Form1"
        Me.Text = "Download:  NPK-Kapitel und Kapitelverzeichnis (ab 2015)"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NPKLizenzierung As System.Windows.Forms.Button
    Friend WithEvents NPKKapitelVerzeichnis As System.Windows.Forms.Button
    Friend WithEvents NPKKapitel As System.Windows.Forms.Button
    Friend WithEvents Anmelden As System.Windows.Forms.Button
    Friend WithEvents BKP As System.Windows.Forms.Button
    Friend WithEvents EKG As System.Windows.Forms.Button
    Friend WithEvents eBKP As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFortschritt As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCRBxxAufbereiten As System.Windows.Forms.Button
    Friend WithEvents tbxCRBxxLizenznummer As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbxCRBxxKundennummer As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbxCRBxxJahr As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbnCRBxxEn As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCRBxxIt As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCRBxxFr As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCRBxxDe As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDrawing As System.Windows.Forms.Button
    Friend WithEvents btnXXX2510 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbxLicenseID As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tbxCustomerID As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tbxJahr As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents rbnEn As System.Windows.Forms.RadioButton
    Friend WithEvents rbnIt As System.Windows.Forms.RadioButton
    Friend WithEvents rbnFr As System.Windows.Forms.RadioButton
    Friend WithEvents rbnDe As System.Windows.Forms.RadioButton
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnPRD2510 As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnAllFilesOldStyle As System.Windows.Forms.Button
    Friend WithEvents btnPRDnewStyle As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnUmspeichernCC1CCZ As System.Windows.Forms.Button
    Friend WithEvents tbxCCZtempFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblUmspeichernCC1CCZ_Fortschritt As System.Windows.Forms.Label
    Friend WithEvents btnBFZ As System.Windows.Forms.Button
    Friend WithEvents btnBFZ_alle As System.Windows.Forms.Button
    Friend WithEvents btnNSR As System.Windows.Forms.Button
    Friend WithEvents btnBHB2520 As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents btnCRBxxAufbereitenBFZ As System.Windows.Forms.Button
    Friend WithEvents btnCRBxxAufbereitenVerbBKP As System.Windows.Forms.Button
    Friend WithEvents btnCRBxxAufbereitenNSR As System.Windows.Forms.Button
    Friend WithEvents btnCRBxxAufbereitenPRD As System.Windows.Forms.Button
    Friend WithEvents btnCRBxxAufbereitenBFZabgleichen As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbxFolderLANLAVIKOnline As System.Windows.Forms.TextBox
    Friend WithEvents lblCRBxxOrdner As System.Windows.Forms.Label
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents btnSIATEST As System.Windows.Forms.Button
    Friend WithEvents btnReinerTextpositionsast As System.Windows.Forms.Button
    Friend WithEvents tbxKapitelNr As System.Windows.Forms.TextBox
    Friend WithEvents tbxTestcode As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btnCRBxxGeBKP As Button
    Friend WithEvents btnCRBxxGEKG As Button
    Friend WithEvents btnCRBxxGBKP As Button
    Friend WithEvents tbxCRBxxGLizenznummer As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents tbxCRBxxGKundennummer As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents rbnCRBxxGEn As RadioButton
    Friend WithEvents rbnCRBxxGIt As RadioButton
    Friend WithEvents rbnCRBxxGFr As RadioButton
    Friend WithEvents rbnCRBxxGDe As RadioButton
    Friend WithEvents Label24 As Label
    Friend WithEvents lblCRBxxGOrdner As Label
    Friend WithEvents tbxCRBxxGJahr As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents btnArbStatEinlesen As Button
    Friend WithEvents tbxArbStatLizenznummer As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents tbxArbStatKundennummer As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents btnArbStatAbmelden As Button
    Friend WithEvents tbxArbStatCode As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label

End Class
