''' <summary>
''' The catalogue data the tests give the service stand-in: German, version 2020 (BKP also 2019),
''' as the partner service's response elements.
''' </summary>
Public Module Katalog

    ''' <summary>
    ''' The xsi prefix is declared only on the chapter result root. Knoten emits xsi:type attributes
    ''' without declaring them, so its output is only well-formed inside Kapitel's root.
    ''' </summary>
    Private Const Xsi As String = " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"""

    ''' <summary>
    ''' A TIFF of the given size, as the partner service delivers drawings.
    ''' </summary>
    Public Function Tiff(breite As Integer, hoehe As Integer) As Byte()
        ' The bitmap is filled with one colour so that every pixel has a defined value before it
        ' is saved as TIFF bytes.
        Using bild As New Drawing.Bitmap(breite, hoehe), ms As New MemoryStream
            Drawing.Graphics.FromImage(bild).Clear(Drawing.Color.SteelBlue)
            bild.Save(ms, Drawing.Imaging.ImageFormat.Tiff)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' The description is always "Text " plus the number, for example "Text 100000", and
    ''' titleReadOnly is always 0. The zusatz markup goes between the description and subNodes.
    ''' </summary>
    Public Function Knoten(typ As String, nummer As String, titel As String, Optional zusatz As String = "", Optional kinder As String = "") As String
        Return $"<NPKNode xsi:type=""{typ}""><number>{nummer}</number><title>{titel}</title><titleReadOnly>0</titleReadOnly><description>Text {nummer}</description>{zusatz}<subNodes>{kinder}</subNodes></NPKNode>"
    End Function

    ''' <summary>
    ''' A chapter with a section, a subsection, a position with a sub-position group (with
    ''' variables), a detail position and a repeat position; drawings on 100 and the detail.
    ''' </summary>
    Public Function Kapitel(titel As String, zeichnung1 As String, zeichnung2 As String) As String
        ' The group's single variable belongs to group A.
        Dim variablen As String = "<variables><NPKVariable><number>1</number><description>Bedarfsart</description><entryStart>1</entryStart><group>A</group><publicationCode>2</publicationCode></NPKVariable></variables>"
        ' The detail is written out by hand, with titleReadOnly 1, a unit and no subNodes element.
        ' The repeat position also has no subNodes element.
        Dim detail As String = $"<NPKNode xsi:type=""NPKSubposition""><number>211101</number><title>Detail</title><titleReadOnly>1</titleReadOnly><description>Detailtext</description><drawingID>{zeichnung2}</drawingID><unit>m2</unit></NPKNode>"
        Dim wiederholung As String = "<NPKNode xsi:type=""NPKRepeatPosition""><number>211109</number><untilPosition>211115</untilPosition><template>211111</template></NPKNode>"
        ' Replace changes every "<subNodes>" in the string. Because detail and wiederholung
        ' contain none, only the group's own tag gets the variables in front of it.
        Dim gruppe As String = Knoten("NPKSubPositionGroup", "211100", "Gruppe", "", detail & wiederholung).Replace("<subNodes>", variablen & "<subNodes>")
        Dim position As String = Knoten("NPKPosition", "211000", "Position", "", gruppe)
        ' The nesting is section 100000, then subsection 210000, then position 211000, then group
        ' 211100, which holds detail 211101 and repeat 211109. The drawing goes onto the section
        ' through zusatz.
        Dim abschnitt As String = Knoten("NPKSection", "100000", "Abschnitt", $"<drawingID>{zeichnung1}</drawingID>",
                                         Knoten("NPKSubSection", "210000", "Unterabschnitt", "", position))
        ' The root says version 2020 but releaseYear 2019. The application tree is a
        ' contract-relevant title with one non-relevant child.
        Return $"<downloadNPKResult{Xsi}><title>{titel}</title><version>2020</version><releaseYear>2019</releaseYear>" &
               "<application><NPKApplication xsi:type=""NPKApplicationTitle""><number>1</number><description>Anwendung</description><contractRelevant>true</contractRelevant>" &
               "<subNodes><NPKApplication><number>2</number><description>Hinweis</description><contractRelevant>false</contractRelevant></NPKApplication></subNodes></NPKApplication></application>" &
               $"<subNodes>{abschnitt}</subNodes></downloadNPKResult>"
    End Function

    Private Function Gliederung(nummer As String, titel As String, kinder As String) As String
        ' Every outline node carries releaseYear 2019, while the list root carries 2020.
        Return $"<NPKGliederung><number>{nummer}</number><title>{titel}</title><releaseYear>2019</releaseYear><subNodes>{kinder}</subNodes></NPKGliederung>"
    End Function

    Public Function Kapitelverzeichnis(ParamArray kapitel() As String) As String
        ' Kapitelverzeichnis("111", "113") gives leaves "Kapitel 111" and "Kapitel 113" below 110
        ' "Baustelle", which sits below 100 "Allgemeines".
        Dim liste As String = String.Concat(kapitel.Select(Function(k) Gliederung(k, "Kapitel " & k, "")))
        Return "<downloadNPKGliederungResult><title>NPK Bau 2020</title><version>2020</version><releaseYear>2020</releaseYear><subNodes>" &
               Gliederung("100", "Allgemeines", Gliederung("110", "Baustelle", liste)) & "</subNodes></downloadNPKGliederungResult>"
    End Function

    Private Function BKPKnoten(nummer As String, titel As String, Optional kinder As String = "") As String
        ' The description is the title plus " lang", and the hint is "Hinweis " plus the number.
        Return $"<BKPNode><number>{nummer}</number><title>{titel}</title><description>{titel} lang</description><hint>Hinweis {nummer}</hint><subNodes>{kinder}</subNodes></BKPNode>"
    End Function

    Public Function BKP(operation As String, titel As String) As String
        ' The operation names the root element, so one tree serves BKP, SKP and MKP; for example,
        ' "downloadSKP" gives <downloadSKPResult>. The tree is 1 with children 10 and 11, plus a
        ' leaf 2.
        Return $"<{operation}Result><title>{titel}</title><description>{titel} Beschreibung</description><version>2020</version><subNodes>" &
               BKPKnoten("1", "Vorbereitungsarbeiten", BKPKnoten("10", "Bestandesaufnahmen") & BKPKnoten("11", "Räumungen")) &
               $"{BKPKnoten("2", "Gebäude")}</subNodes></{operation}Result>"
    End Function

    Public Function EKG() As String
        Return "<downloadEKGResult><title>EKG 2020</title><version>2020</version><subNodes>" &
               "<EKGNode><number>C</number><title>Konstruktion</title><hint>H</hint><subNodes><EKGNode><number>C1</number><title>Bodenplatte</title><subNodes /></EKGNode></subNodes></EKGNode>" &
               "</subNodes></downloadEKGResult>"
    End Function

    Private Function EBKPKnoten(code As String, titel As String, Optional kinder As String = "", Optional beispiele As String = "") As String
        ' Each node has exactly one reference quantity in m2. costExamples stays empty unless
        ' beispiele is given.
        Return $"<eBKP_Node><levelCode>{code}</levelCode><title>{titel}</title><costDefinition>Kosten {code}</costDefinition><costExamples>{beispiele}</costExamples>" &
               "<referenceQuantities><eBKP_ReferenceQuantity><unit>m2</unit><uneceCode>MTK</uneceCode><unitReference>Fläche</unitReference><unitReferenceShort>GF</unitReferenceShort></eBKP_ReferenceQuantity></referenceQuantities>" &
               $"<subNodes>{kinder}</subNodes></eBKP_Node>"
    End Function

    Public Function EBKP(titel As String) As String
        Return $"<downloadEBKPResult><title>{titel}</title><abbreviatedTitle>eBKP</abbreviatedTitle><version>2020</version><subNodes>" &
               EBKPKnoten("C", "Konstruktion", EBKPKnoten("C.01", "Bodenplatte") & EBKPKnoten("C.02", "Wand", EBKPKnoten("C.02.01", "Aussenwand")) & EBKPKnoten("C.03", "Beispiel", "", "mit Beispielen")) &
               "</subNodes></downloadEBKPResult>"
    End Function

    ''' <summary>
    ''' Stores the whole catalogue (once per store; later calls overwrite it with the same data).
    ''' </summary>
    Public Sub Ablegen(standIn As StandIn)
        ' Keys follow the pattern operation/[number_]Deutsch_year.xml. The chapter list names 111
        ' and 113, and both chapters are stored.
        standIn.Ablegen("downloadNPKGliederung/Deutsch_2020.xml", Kapitelverzeichnis("111", "113"))
        standIn.Ablegen("downloadNPK/111_Deutsch_2020.xml", Kapitel("Baustelleneinrichtung", "7", "12"))
        standIn.Ablegen("downloadNPK/113_Deutsch_2020.xml", Kapitel("Baustellenabschrankungen", "12", "3"))
        ' Only BKP has a 2019 version as well as 2020.
        standIn.Ablegen("downloadBKP/Deutsch_2019.xml", BKP("downloadBKP", "BKP 2019"))
        standIn.Ablegen("downloadBKP/Deutsch_2020.xml", BKP("downloadBKP", "BKP 2020"))
        standIn.Ablegen("downloadSKP/Deutsch_2020.xml", BKP("downloadSKP", "SKP 2020"))
        standIn.Ablegen("downloadMKP/Deutsch_2020.xml", BKP("downloadMKP", "MKP 2020"))
        standIn.Ablegen("downloadEKG/Deutsch_2020.xml", EKG())
        standIn.Ablegen("downloadEBKP/51_Deutsch_2020.xml", EBKP("eBKP Hochbau"))
        standIn.Ablegen("downloadEBKP/52_Deutsch_2020.xml", EBKP("eBKP Tiefbau"))
        ' Products exist only for chapter 241. Its result set RS241 is the name used in the
        ' getProductEntryResults key.
        standIn.Ablegen("findProductEntries/241_Deutsch_false.xml", "<findProductEntriesResult>1</findProductEntriesResult><resultSet>RS241</resultSet>")
        standIn.Ablegen("getProductEntryResults/RS241_0_0.xml", "<getProductEntryResultsResult />")
        ' Only drawings 3, 7 and 12 exist, each in a different size.
        standIn.Ablegen("drawings/00003.tif", Tiff(100, 200))
        standIn.Ablegen("drawings/00007.tif", Tiff(400, 300))
        standIn.Ablegen("drawings/00012.tif", Tiff(200, 500))
        For Each name In {"ABO3510", "PRD2510", "PRD2520", "PRD2550", "BHB2520", "Win_SIATEST.zip", "SIATEST_NPK.zip"}
            standIn.Ablegen("files/Deutsch_2020/" & name, Encoding.ASCII.GetBytes("Inhalt von " & name & vbCrLf))
        Next
    End Sub

End Module
