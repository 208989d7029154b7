Option Strict Off
Option Explicit On
Partial Public Class Form10
    Inherits System.Windows.Forms.Form

#Region "Deklarationen"

    '##########################################################################################################################################
    '####  MODUL: Form10                  VERSION: V1.1.4                  STAND: 25.10.2020                                               ####
    '####                                                                                                                                  ####
    '####  Kreuzungsweichen (DKW) m: S88-Stiwi oder Massnahmen         Weitsichtigkeit schalten    2 Pakete                            ####
    '####  Kreuzungsweichen (DKW) o: 4 Kontakte oder Massnahmen        Funk-Dekoder schalten       3 Pakete                            ####
    '####  Kontakte entspr. eigesetzte Stiwis erstellen                Bemerker des Bemerbaustein  1 Paket                             ####
    '####  Nicht markierte Weichen Ind-Stiwi (2 markierte auf eins)    Strukturmassnahmen          4 Pakete                            ####
    '####  Nicht markierte Kreuzungen Ind-Stiwi (2 auf eins)           Kontakt abschalten          1 Paket + 1 Lua                     ####
    '#########################################################################################################################################


    Private FreigabeWeiche_Dim As Short                     '# Dimensionierung von FreigabeWeiche

    Private FreigabeKreuz_Dim As Short                      '# Dimensionierung von FreigabeKreuz
    '##########################################################################################################################################
    '                                                       '#     Die folgende Tabelle wird nur bei abgeschalteten Signalen geführt
    '##########################################################################################################################################
    '#
    '# Folgende Aktionen-Tabelle beinhaltet die im Vor-/Nacharbeitungscode aktuell mit Sofort=Ja definierten Befehle. Diese werden
    '# nach Abarbeitung aller Kommandos (der Bedienung eines Signales) verwendet. Zuerst wird die Ist-Stellung der Objekte noch vor den
    '# Sofort-Eingriff abgespeichert. Nachdem irgendein Eingriff erledigt wurde, werden die betroffenen Objekte anschließend
    '# verbunden mit ihrem Soll-Status sowohl in der Origainal-Element-Tabellen (Pex100) als auch in der EEP-Anlage geführt.
    '#
    '# Aktion: (Kontaktmaßnahmen, Askxs...)
    '#
    '#
    '##########################################################################################################################################
    ''' <summary>
    ''' This is the highest valid index, since ReDim Preserve x(n) keeps elements 0 to n.
    ''' </summary>
    Private KoMa_Dim As Short                               '# DIMensionierung Signal-Kontaktonmaßnahme
    '##########################################################################################################################################
    '######################################################################################################################################
    Private Sub P74_LuaZeilenKonfliktmanagement(ByVal y As Short, ByVal x As Short)
        '###############################################################################################################################
        '#    gemäß aktuellem Slot y das Konfkliktmanagement-LUA einlesen und die Elementdaten in die x-te Speicherzeile bringen
        '###############################################################################################################################
        Vor_Zeile(Vor_Ind) = "Plx_KoMaAll[" & y.ToString & "] = " & Chr(34) & KoMaAll(x) & Chr(34) : P03_VorIndErhöhen(1)
        ' Character and string fields are wrapped in Chr(34) so Lua reads them as strings, while
        ' numeric fields are written bare. x must be a filled KoMa row, and y is the Lua index it
        ' is written under.
        Vor_Zeile(Vor_Ind) = "Plx_KoMaObj[" & y.ToString & "] = " & Chr(34) & KoMaObj(x) & Chr(34) : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "Plx_KoMaInd[" & y.ToString & "] = " & KoMaInd(x).ToString : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "Plx_KoMaKey[" & y.ToString & "] = " & Chr(34) & KoMaKey(x) & Chr(34) : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "Plx_KoMaSta[" & y.ToString & "] = " & Chr(34) & KoMaSta(x) & Chr(34) : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "Plx_KoMaAkt[" & y.ToString & "] = " & KoMaAkt(x).ToString : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "Plx_KoMaSlo[" & y.ToString & "] = " & KoMaSlo(x).ToString : P03_VorIndErhöhen(1)
    End Sub
    ''' <summary>
    ''' Digits 1 to 4 keep their value, and F, A and K map to 11, 12 and 13. Any other character
    ''' leaves h as the caller passed it.
    ''' </summary>
    Private Sub P75_WeichenFunktUmkodieren(ByVal q As Char, ByRef h As Short)
        '###############################################################################################################################
        '# Es soll im folgenden eine Protokollierung der geschalteten Weichen vorgenommen werden. Deshalb wird die jeweilige Weichen-
        '# funktion umkodiert
        Select Case q

            Case "1"
                h = 1
            Case "2"
                h = 2
            Case "3"
                h = 3
            Case "4"
                h = 4
            Case "F"
                h = 11
            Case "A"
                h = 12
            Case "K"
                h = 13
        End Select

    End Sub
    ''' <summary>
    ''' The key is "S" plus the id padded to four digits, so SID 42 looks up "S0042". The first
    ''' matching StaZi record wins, and SlotNr keeps its incoming value when none matches.
    ''' </summary>
    Private Sub P76_SlotNrAusStaZiTab(ByVal SID As Short, ByRef SlotNr As Short)
        '############################################################################################################################################################
        '#  Aus Lua-Slot-Nr und Id die Sign-Id in der Staz finden und die Slot-Nr der StaZi in Staz zurückgeben
        '############################################################################################################################################################
        Dim QP_Key As String = "S" & SID.ToString("0000")
        Dim QP_j As Short
        For QP_j = 0 To StaZi_Ind - 1
            If QP_Key = StaZi_Signal(QP_j) Then

                SlotNr = StaZi_SlotNr(QP_j) : Exit Sub
            End If
        Next QP_j
    End Sub
#End Region


#Region "####################################################################################################################################"
#Region "##################################################### Kontak- oder Kontaktmaßnahmen definieren #####################################"
#Region "####################################################################################################################################"
    ''' <summary>
    ''' Position 0 is returned unchanged, and so is any Lage other than 0 or 1. For Lage 0 a
    ''' position above 40 is halved and one above 30 up to 40 is divided by 1.5: 45 gives 22.5, 36
    ''' gives 24, 30 stays 30. Note the step at the band edge, where 40 gives about 26.7 but 41
    ''' gives 20.5.
    ''' </summary>
    Private Sub P80_KontaktDistanzenModifizieren(ByVal Lage As Byte, ByRef Position As Single, ByVal Laenge As Single)
        '####################################################################################################################################
        ' Bei der Berechnung von Schaltwegen aus Kontakt oder äquivalenten Anwendungen wenden wir noch einen Korrekturfaktor an. Der wird hier
        ' ermittelt. Er berücksichtigt auch, dass die neue Position erst hinter der definierten Lage liegen soll (Zehntelsekundenwegstück!)
        '
        ' Lage; 0 = Kontakt vorlinks, 1 = Kontakt mitte oder rechts
        ' Position nur korrigieren, wenn Lage = linketendig. Bei einem Kontakt mitte oder rechts sind die Wege wenise kritisch
        Dim QP1_lage As Single
        Dim QP1_SWk As Single
        '
        If Position = 0 Then Exit Sub
        Select Case Lage
            '####################################################################################################################################
            Case 0                                                              ' Kontakt vorlinks zum (Doppel-Kreuzungs-) Signal
                QP1_lage = Position
                If QP1_lage > 40 Then
                    Position = Position / 2
                ElseIf QP1_lage > 30 Then
                    Position = Position / 1.5
                End If
                '####################################################################################################################################
            Case 1                                                              ' Kontakt eher rechtsseitig zum (Kreuzungs-) Signal  (nur gezählt)
                '    (äquivalent zu Kontak mitte-eher rechts zur Weiche mit Ziel Rechts)
                ' Anpassung der Weichenfahrzeit wegen Schalten von Standard-Weichen
                QP1_SWk = Laenge

                ' Here the track length, not the position, selects the band. Position 12 with
                ' Laenge 55 becomes 42, with Laenge 45 it becomes 32, and with Laenge 40 or less
                ' it stays unchanged.
                If QP1_SWk > 50 Then
                    Position = Position + 30
                ElseIf QP1_SWk > 40 Then
                    Position = Position + 20
                End If
                '####################################################################################################################################
                ' Case 2  : nur korrigieren, wenn Lage = linketendig. Bei einem Kontakt mitte oder rechte sind die Wege wenise kritisch
        End Select
    End Sub
    ''' <summary>
    ''' Plain switches are searched first and three-way base crossings second. Ind is an index into
    ''' whichever table matched, so the caller cannot tell which one. On no match, Ind and SlotNr
    ''' keep their incoming values.
    ''' </summary>
    Private Sub P82_WeichenSlotSuchen(ByVal Id As String, ByRef Ind As Short, ByRef SlotNr As Short)
        Dim QP_Id As Short
        ' CShort throws on a non-numeric Id. Converting back with ToString drops leading zeros
        ' ("0042" becomes "42"), so GK3_SigID entries must be stored unpadded to match.
        Dim QP_Key As String
        '
        QP_Id = CShort(Id)
        '
        QP_Key = QP_Id.ToString
        '
        Dim QP_j As Short                                                   ' # Durchlauf Weichentabelle
        For QP_j = 0 To Weiche_Ind - 1
            '
            If QP_Id = Weiche_IDNr(QP_j) Then
                Ind = QP_j : SlotNr = Weiche_SlotNr(QP_j)
                Exit Sub
            End If
        Next
        '
        Dim QP_k As Short                                                   ' # Durchlauf 3-Wege (nur Grundweichen))
        For QP_k = 0 To GK3_Ind - 1
            If QP_Key = GK3_SigID(QP_k) Then
                Ind = QP_k : SlotNr = GK3_SlotNr(QP_k)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' The first match wins. If the id is not in the table, Ind and SlotNr are left untouched.
    ''' </summary>
    Private Sub P83_KreuzungsSlotSuchen(ByVal Id As String, ByRef Ind As Short, ByRef SlotNr As Short)
        Dim QP_Id As Short
        QP_Id = CShort(Id)
        Dim QP_j As Short
        For QP_j = 0 To Kreuz_Ind - 1
            If QP_Id = Kreuz_IDNr(QP_j) Then
                Ind = QP_j : SlotNr = Kreuz_SlotNr(QP_j) : Exit Sub
            End If
        Next QP_j
    End Sub
    ''' <summary>
    ''' Same pattern as the crossing search: first match, and the out parameters are unchanged when
    ''' nothing is found.
    ''' </summary>
    Private Sub P84_PaZielSlotSuchen(ByVal Id As String, ByRef Ind As Short, ByRef SlotNr As Short)
        Dim QP_Id As Short
        QP_Id = CShort(Id)
        Dim QP_j As Short
        For QP_j = 0 To PaZiel_Ind - 1
            If QP_Id = PaZiel_IDNr(QP_j) Then
                Ind = QP_j : SlotNr = PaZiel_SlotNr(QP_j) : Exit Sub
            End If
        Next QP_j
    End Sub
    ''' <summary>
    ''' KzF becomes True only when the point differs from the start and from all three targets, i.e.
    ''' it must always be switched.
    ''' </summary>
    Private Sub P85_ZusatzPruefungPassZiele(ByVal PaZielNr As Short, ByVal StartId As Short, ByVal Ziel1Id As Short, ByVal Ziel2Id As Short, ByVal Ziel3Id As Short, ByRef KzF As Boolean)
        '####################################################################################################################################
        ' # Bei der Nullmeldepunkt-Ermittlung wurden auch enthalten 'passierbare' PaZiele. Es wurden solche noch ins Array aufgenommen, die weitergeschaltet
        ' # Werden müssen. Hier werden nur Passpunkte geprüft, die nie direkten Einfluss auf eine Fahrstraße haben.
        ' #
        KzF = False
        ' This branch is empty on purpose: a point equal to the start id ends with KzF False,
        ' exactly like the three target cases.
        If PaZielNr = StartId Then ' Das kann nie sein, weil sonst keine Bedienung
        ElseIf PaZielNr = Ziel1Id Then
            Exit Sub                                                        ' #        # Es wird immer Einfluss auf irgendein Signal o.ä. genommen. O.K.
        ElseIf PaZielNr = Ziel2Id Then
            Exit Sub
        ElseIf PaZielNr = Ziel3Id Then
            Exit Sub
        Else
            KzF = True
        End If                                                              ' # Hier liegt also ein Ziel vor, das immer geschaltet werden muss
    End Sub
#End Region
    ''' <summary>
    ''' Writes the Lua directory Prx_DKW_IDs for all three-way base crossings, followed by the loop
    ''' that installs the signal and switch handlers for each entry.
    ''' </summary>
    Private Sub P86_GK3DKWVerzeichnis()
        '####################################################################################################################################
        ' # # Für alle dreiwegigen Grundkreuzungen wird ergänzend ein Verzeichnis im Lua gebildet:
        '     Prx_DKW_IDs={},}                                         #     Das Verzeichnis wird für jede XGK benötigt
        ' #                                                            #     Der erste Index gibt den das Aufrufende Bedienelement
        ' #                                                            #     Der zweite und dritte Index sind die SIDs der 2 weichenwinke-
        ' #                                                            #     eigenden Weichen in der Funktionalen Betrachtungsweise

        Dim QP_Dta As String = Nothing
        Dim QP_Kz As Char
        QP_Kz = "{"

        Vor_Zeile(Vor_Ind) = "Prx_DKW_IDs=" : P03_VorIndErhöhen(1)
        Dim QP_i As Short
        For QP_i = 0 To GK3_Ind - 1
            ' Only the first entry is prefixed with "{". After it QP_Kz stays ",", so every later
            ' entry starts with a separator. With GK3_SigID 17 and switches 201 to 204 the first
            ' line reads "{[17] = {201,202,203,204}".
            QP_Dta = CChar(QP_Kz)
            QP_Kz = ","
            QP_Dta = QP_Dta & "[" & GK3_SigID(QP_i).ToString & "] = {"
            QP_Dta = QP_Dta & GK3_Weiche(0, QP_i).ToString & ","
            QP_Dta = QP_Dta & GK3_Weiche(1, QP_i).ToString & ","
            QP_Dta = QP_Dta & GK3_Weiche(2, QP_i).ToString & ","
            QP_Dta = QP_Dta & GK3_Weiche(3, QP_i).ToString & "}"
            Vor_Zeile(Vor_Ind) = QP_Dta : P03_VorIndErhöhen(1)
        Next QP_i
        ' # Das Verzeichnis hat keinen Defaultwert, es wird im format   [t4711]={2001,2002,2003,2004}  aufgebaut
        Vor_Zeile(Vor_Ind) = ",}" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = " " : P03_VorIndErhöhen(1)

        ' The generated Lua builds the global handler names EEPOnSignal_<id> and EEPOnSwitch_<id>
        ' at run time through _ENV, one set per table entry. Prx_Weichen[1] to [4] are
        ' GK3_Weiche(0..3) in that order, so reordering those columns changes which switch each
        ' lookup table drives.
        Vor_Zeile(Vor_Ind) = "for Prx_Laterne,Prx_Weichen in pairs (Prx_DKW_IDs) do" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   _ENV[" & Chr(34) & "EEPOnSignal_" & Chr(34) & "..Prx_Laterne] = function(Prx_Status)" : P03_VorIndErhöhen(1)
        ' Lua tables are one-based, so the signal status (1 to 4) picks one position per switch
        ' from each four-element table.
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[1],({1,2,2,1})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[2],({1,1,2,2})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[3],({2,1,1,2})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[4],({2,2,1,1})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   end" : P03_VorIndErhöhen(1)
        ' Each switch handler sets the other three switches and the signal. The status (1 or 2)
        ' indexes the two-element tables.
        Vor_Zeile(Vor_Ind) = "   _ENV[" & Chr(34) & "EEPOnSwitch_" & Chr(34) & "..Prx_Weichen[1]] = function(Prx_Status)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[2],2)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[3],({2,1})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[4],1)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSignal(Prx_Laterne,({4,3})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   end" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   _ENV[" & Chr(34) & "EEPOnSwitch_" & Chr(34) & "..Prx_Weichen[2]] = function(Prx_Status)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[3],1)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[4],({2,1})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[1],2)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSignal(Prx_Laterne,({2,3})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   end" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   _ENV[" & Chr(34) & "EEPOnSwitch_" & Chr(34) & "..Prx_Weichen[3]] = function(Prx_Status)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[4],2)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[1],({2,1})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[2],1)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSignal(Prx_Laterne,({2,1})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   end" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   _ENV[" & Chr(34) & "EEPOnSwitch_" & Chr(34) & "..Prx_Weichen[4]] = function(Prx_Status)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[1],1)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[2],({2,1})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSwitch(Prx_Weichen[3],2)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "        EEPSetSignal(Prx_Laterne,({4,1})[Prx_Status])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   end" : P03_VorIndErhöhen(1)
        ' EEP calls the On-handlers only for registered signals and switches, which is why all
        ' five register calls are inside the loop.
        Vor_Zeile(Vor_Ind) = "   EEPRegisterSignal(Prx_Laterne)" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   EEPRegisterSwitch(Prx_Weichen[1])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   EEPRegisterSwitch(Prx_Weichen[2])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   EEPRegisterSwitch(Prx_Weichen[3])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "   EEPRegisterSwitch(Prx_Weichen[4])" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = "end" : P03_VorIndErhöhen(1)
        Vor_Zeile(Vor_Ind) = " " : P03_VorIndErhöhen(1)
    End Sub
#End Region
#End Region


#Region "####################################################################################################################################"
#Region "###################################################### Einlesen des Slot-Managements ###############################################"
#Region "####################################################################################################################################"
    ''' <summary>
    ''' If the signal is not in StaZi, "1" is returned as the normal case. For duplicate entries
    ''' only the first record counts.
    ''' </summary>
    Private Sub P87_FunCCodePartnerSignalErmitteln(ByVal PartSig As String, ByRef PartSigFu As Char)
        '####################################################################################################################################
        ' # Standard-Richtungssignale werden mit dem Nicht-Richtungssignal streckenunten zusammengefasst. Dazu werden in der Staz
        ' # logisch auf gleichem SlotNr liegende Staz-Sätze geführt. Das streckenoben-Ri.signal ist mit einem Kennzeichen versehen.
        '
        Dim QP_i As Short
        For QP_i = 0 To StaZi_Ind - 1
            If PartSig = StaZi_Signal(QP_i) Then
                If StaZi_SigKzFunc(QP_i) Then                             '# Es liegt am Signal abgeändertes Ri.Signal vor
                    PartSigFu = "2"                                         '    Gleiche Slotnr, aber Pointer auf Zweitsignal
                Else                                                        '# Es liegt am Signal unverändertes "normales" (unten)-Signal
                    PartSigFu = "1"
                End If
                Exit Sub
            End If
        Next QP_i                                                           '#  Als Normalfall setze 1
        PartSigFu = "1"
    End Sub
    ''' <summary>
    ''' Reads the layout's Lua file and marks every slot that has a DN_/DS record. Both existence
    ''' checks set C1.KzFehler and return before any read.
    ''' </summary>
    Private Sub P91_SlotManagement()
        '####################################################################################################################################

        Dim y As Short
        Dim sn As Short
        Dim lua_datei, Lua_Zeile As String
        Dim Key_in_lua As String = Nothing

        '###################################################################################################################################
        '# Eingabedateibezeichnung:    Lua-Datei der Anlage im aktuellen Anlagenpfad
        lua_datei = Pfad_EEP_Anlagen_Akt & EEPAnl_Name & ".Lua"
        Lua_Zeile = Nothing
        '###################################################################################################################################
        '#  Prüfen Lua-Ordner im EEP-Installationsverzeichnis
        If (System.IO.Directory.Exists(Pfad_EEP_Lua)) = False Then             '# Komplettes Lua-Verzeichnis prüfen
            '
            P98_FehlerBehandlungGrundstellen()                             '# Fehlermeldung:   Lua-Ordner nicht vorhanden
            Fehl_Art = "E" : Fehl_Code = "E-E10-P9102" : Fehl_Detail = True : P99_FehlerBehandlung() : C1.KzFehler = True
            Exit Sub
        End If
        If (System.IO.File.Exists(lua_datei)) = False Then               '#  Prüfen Lua-Datei vorhanden
            P98_FehlerBehandlungGrundstellen()                             '# Fehlermeldung:   Lua-Datei fehlt
            Fehl_Art = "E" : Fehl_Code = "E-E10-P9101" : Fehl_Inserts(0) = lua_datei
            Fehl_Detail = True : P99_FehlerBehandlung() : C1.KzFehler = True
            Exit Sub
        End If
        Dim QP_eva As System.IO.StreamReader = System.IO.File.OpenText(lua_datei)
        Try
        '
        Do While QP_eva.Peek() > -1
            Lua_Zeile = QP_eva.ReadLine()
            For y = 1 To Len(Trim(Lua_Zeile))                           'Suche nach LUA-Datensätze vom gewünschten Typ
                If (Mid$(Lua_Zeile, y, 3) = "DN_" Or Mid$(Lua_Zeile, y, 3) = "DS") Then
                    ' P92 parses from column 4 of the text starting at position y, so each hit
                    ' yields the id that follows its own marker.
                    P92_LuaDataSeparieren(Mid$(Lua_Zeile, y), sn, Key_in_lua)
                    ' A slot already marked "P" keeps that mark. Every other found slot becomes
                    ' "X". sn must lie within Slo_Sta's bounds.
                    If Not (Slo_Sta(sn) = "P") Then Slo_Sta(sn) = "X"
                End If
            Next
        Loop
        Finally
        QP_eva.Close()
        End Try
    End Sub
    ''' <summary>
    ''' The record layout is positional: the name must start in column 1, so the id sits in columns
    ''' 4 to 8. For "DN_01000={'TBahn_D004b16xc46xd4', KeySlot = 1132, ex_est=11}" the loop collects
    ''' "01000" and ends with QP_j = 9. Reading then restarts at column 12, so i receives everything
    ''' from "TBahn..." to the closing brace, and sn becomes 1000.
    ''' </summary>
    Private Sub P92_LuaDataSeparieren(ByVal LuaSatz As String, ByRef sn As Short, ByRef i As String)
        '##################################################################################################################################
        ' Der Satz  DN_01000={'TBahn_D004b16xc46xd4', KeySlot = 1132, ex_est=11} bzw.
        '# der Satz  DS_T2_J=DN_01774
        '#
        ' Diese Routine wertet diesen aus.
        '#
        Dim q As Short
        Dim QP_j As Byte
        Dim c As String
        Dim qs As Short = 4                                                 ' Startposition der ID-Nr.

        q = Len(Trim(LuaSatz))
        c = Nothing
        i = Nothing                                                         ' Schlüssel immer löschen
        For QP_j = qs To qs + 4
            If Mid$(LuaSatz, QP_j, 1) = " " Then Exit For                   ' Es gibt kein Blank im Link-Key-name
            c = c & Mid$(LuaSatz, QP_j, 1)                              ' Die anzeigende ID-Nr. extrahieren
        Next QP_j
        ' Three columns after the id are skipped, e.g. the "={'" of a DN record. A blank inside
        ' the id ends the id early and moves this start position with it.
        qs = QP_j + 3
        For QP_j = qs To q
            i = i & Mid$(LuaSatz, QP_j, 1)                              ' DS-Schlüssel returnieren, wenn DS-Satz vorliegt
        Next QP_j
        ' CShort throws if the collected id is not a number that fits in a Short.
        sn = CShort(c)                                                      ' Slot-Nr zurückgeben
    End Sub
    '###################################################################################################################################
    Private Sub P93_SlotNrPruefen(ByVal SloAnz As Short)
        '######################################################################################################################################################
        ' Prüfung der gefundenen Slot-Nr
        ' Eigentlich ist es eine Fehlersituation, wenn innerhalb der Anlage ein Slot vorliegt mit Nr > 1000.
        ' Es wird deshalb abgestuft gemeldet

        If SloAnz > 1000 Then
            ' These are graded bands: above 1000 reports type "A" and is the only band that sets
            ' C1.KzFehler, 991 to 1000 reports "W", 901 to 990 reports "H", and 900 or less
            ' reports nothing.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A" : Fehl_Code = "A-E10-P9303" : Fehl_Detail = True : P99_FehlerBehandlung() : C1.KzFehler = True
        ElseIf SloAnz > 990 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "W" : Fehl_Code = "W-E10-P9302" : Fehl_Detail = True : P99_FehlerBehandlung()
        ElseIf SloAnz > 900 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H" : Fehl_Code = "H-E10-P9301" : Fehl_Detail = True : P99_FehlerBehandlung()
        End If
    End Sub
    '###################################################################################################################################
    Private Sub P94_KontaktIndexErhoehen()
        '###################################################################################################################################
        Kontakt_Ind = Kontakt_Ind + 1
        ' The index is raised before the bound check, so after the call Kontakt_Ind is always a
        ' valid slot. The arrays grow five at a time, and every parallel Kontakt_ array must be
        ' listed here or it falls out of step.
        If Kontakt_Ind > Kontakt_Dim Then
            Kontakt_Dim = Kontakt_Dim + 5
            ReDim Preserve Kontakt_Art(Kontakt_Dim)
            ReDim Preserve Kontakt_GleisId(Kontakt_Dim)
            ReDim Preserve Kontakt_Pos(Kontakt_Dim)
            ReDim Preserve Kontakt_Ausrich(Kontakt_Dim)
            ReDim Preserve Kontakt_Route(Kontakt_Dim)
            ReDim Preserve Kontakt_Filter(Kontakt_Dim)
            ReDim Preserve Kontakt_LuaFunkt(Kontakt_Dim)
            ReDim Preserve Kontakt_LuaParam(Kontakt_Dim)
            ReDim Preserve Kontakt_SonstPara1(Kontakt_Dim)
            ReDim Preserve Kontakt_SonstPara2(Kontakt_Dim)
            ReDim Preserve Kontakt_Verzoeg(Kontakt_Dim)
            ReDim Preserve Kontakt_AnfEnde(Kontakt_Dim)
        End If
    End Sub
    Private Sub P96_FreigabeKreuzIndErhoehen()
        '###################################################################################################################################
        FreigabeKreuz_Ind = FreigabeKreuz_Ind + 1
        ' This array grows one element per overflow, so Dim and Ind stay equal once it starts
        ' growing.
        If FreigabeKreuz_Ind > FreigabeKreuz_Dim Then
            FreigabeKreuz_Dim = FreigabeKreuz_Dim + 1
            ReDim Preserve FreigabeKreuz(FreigabeKreuz_Dim)
        End If
    End Sub
    Private Sub P97_KoMaIndErhoehen()
        '###################################################################################################################################
        KoMa_Ind = KoMa_Ind + 1
        ' The KoMa tables grow ten rows at a time. All of them are parallel, so a new KoMa array
        ' has to be added to this list.
        If KoMa_Ind > KoMa_Dim Then
            KoMa_Dim = KoMa_Dim + 10
            ReDim Preserve KoMaAll(KoMa_Dim)
            ReDim Preserve KoMaDip(KoMa_Dim)
            ReDim Preserve KoMaWeg(KoMa_Dim)
            ReDim Preserve KoMaObj(KoMa_Dim)
            ReDim Preserve KoMaInd(KoMa_Dim)
            ReDim Preserve KoMaKey(KoMa_Dim)
            ReDim Preserve KoMaKey(KoMa_Dim)
            ReDim Preserve KoMaSta(KoMa_Dim)
            ReDim Preserve KoMaAkt(KoMa_Dim)
            ReDim Preserve KoMaSlo(KoMa_Dim)
        End If
    End Sub
    Private Sub P95_FreigabeWeicheIndErhoehen()
        '###################################################################################################################################
        FreigabeWeiche_Ind = FreigabeWeiche_Ind + 1
        ' Same scheme as FreigabeKreuz: the index is raised first, then the array grows by exactly
        ' one.
        If FreigabeWeiche_Ind > FreigabeWeiche_Dim Then
            FreigabeWeiche_Dim = FreigabeWeiche_Dim + 1
            ReDim Preserve FreigabeWeiche(FreigabeWeiche_Dim)
        End If
    End Sub
#End Region
#End Region
#End Region
End Class
