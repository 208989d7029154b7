Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Text
Partial Public Class C1

    '##################################################################################
    '   Globale Variable für die gesamte Anwendung
    '##################################################################################
#Region "Definition "

    ''' <summary>
    ''' Every field in this class is Shared, so the whole application has one copy of each. Every
    ''' form, timer handler and routine reads and writes that same value, and a change made in one
    ''' screen shows in all the others at once. String fields that start as Nothing stay Nothing
    ''' until they are assigned. VB's = "" and Len() treat Nothing as empty, but calling .Length,
    ''' .Trim or .Split on such a field throws NullReferenceException.
    ''' </summary>
    Public Shared Win_Version As String = Nothing
    '##################################################################################
    '   Fertigungsdaten für die Anwendung --> dient nur zur Orientierung im Programm
    '###################################################################################
#Region "   Pgm_Version "

    ''' <summary>
    ''' This is a version and build stamp. The third number group counts up with each entry in the
    ''' change list below.
    ''' </summary>
    Public Shared Pgm_Version As String = "PEX100-V1.0.025/25.03.2019"
    '       .003:   Beginn Pgm Neustart
    '       .005:   Beginn 20.11.2015
    '       .007:   Beginn 02.01.2016
    '       .008:   weitere Hinweismeldungen in Bez auf GK3 bei Weichen bzw.Kreuzungen
    '       .009:   zusätzl. GK3-Test Prüfung bei Freigabe Anzeigen
    '       .010:   bei WiF könnte er losfahren, wenn von rückwärts angemeldet wurde
    '       .011:   mögliche Fehlsituation wird mit neuer MDE333 angezeigt bei GK3 KzGK3_Ok
    '       .012:   bei WiF könnte er losfahren, wenn von rückwärts angemeldet wurde --> nicht abgeschlossen
    '               GK3-Problem bei einer Anlage, das in einem Zug Weichen ohne GK3 erkannt wurden und deahalb einfach überafhren wurden
    '               --> Anpassung Anzeigen des roten Ovals und der MDE334
    '       .013:   Anpassung System.Text.Encode --> evtl. sind Utf8, ansi oder ascii besser zu lesen und zu schreiben
    '       .015    Fehlmeld nun mit Dec.Sep. = '.' damit überall im I nur noch '.' für Dezimalzahlen gilt
    '               ';' analog bei liste4[1]='2.0';;('10à8',0.4); --> Zeichencodeproblem
    '               EncodeUTF8 hat die Zeichen richtig angezeigt, trotzdem gibt es die ä nun als a aus
    '               Ursache:    beim Sichern mit EncodeUTF8 stellt er beim Sichern nur die Farbe der Zeichen in Gänsefüßchen auf '...'
    '                           beim Sichern mit streamw() wird die Problemstelle entsprechend mit Utf8 = 1 gesichert
    '               '.001   zusätzl. Lösung der Farbumstellung mit UTF8 nach Anleitung übernommen(YouTube VB-Net Codebeispiele)
    '       .015    EEP11 als Standard abgespalten, da das Grundpaket immer >11 war, d.h.
    '                   .01 -->   neue EEP11 abgetrennt Weichenauflösung-V1.0.000:   die dynamische DiPla und Krz-Anzeigen gibt es nun
    '                           .02    Beginn an, d.h. die Programmauswahl EEP12 ist wählbar, DiPla und Krz-MDE321 sind in Arbeit
    '       .016    EEP11 Strassenbahn, d.h. im Normalgleis können bis zu 6 Züge hintereinanderfahren, im Weichenbereich max. 1 Zug
    '               Trainsimautos fahren dagegen auch in Weichenbereichen so weit es geht hintereinander.
    '               In EEP 8.1 sind auch Staumatten vorgesehen, die derzeit aber nicht programmbar sind.
    '       .017    oberer PC Reset-Knopf funkt nicht richtig nach einem Fehler in EEP11, evtl.Bsp
    '       .018    Umstellung auf V1.0.xxx
    '       .019    Staumatten eigentlich in allen Fahrzeuge schon immer drin
    '       .020    GK3-Weichen mit drin und auch bei den Fristen
    '       .021    Anpassung auf 4 Achsenfrist ohne Unterbrechung --> Gravierender Programmfehler
    '       .022    Anpassung max.Fristbetrachtung bei stehenden Zügen von max. 15 auf max. 60sek.
    '       .023    wieder auf max. 15sec-->zu viel Tos-Aufkommen.Evtl. über Parameter steuerbar (später)
    '       .024    BAU Fehler ausgegeben
    '       .025.   Anpassung KZ_NotStopp im Programm bei Rail-Seitenwechsel. Merker 294 nach 2 sek lesen Rail=Wn --> Link2Rail-Problem
    '                   In Rail kommt dieser Merker immer wieder,wenn der Zug auswärtige Weichen überfährt, auch wenn diese im GK3-Programm sind.

    Public Shared Anlage_Version As String = "PEX100-V1.0.001/TT.MM.JJJJ/ME/TT.MM.JJJJ/HH.MM.SS/nn/nn/nn/nn"
    '                                        Pgm-Vers/Entwurf am Datum/Bearbeiter/Letzte Änderung Datum/Zeit/Anzahl der Weichen und Signalfunktionen 
#End Region

    '#########################################################################################################################
    '           KzForm1/KzForm2 -->Merker zum prüfen, ob Form1 bzw. Form2 geöffnet/sichtbar ist
    '#########################################################################################################################
    Public Shared KzForm1 As Boolean = False            'Fm1 derzeit offen
    ''' <summary>
    ''' These flags do not track the forms on their own. Every path that opens or closes the form
    ''' has to set and clear them, or a later test sees a stale state.
    ''' </summary>
    Public Shared KzForm2 As Boolean = False            'Fm2 derzeit offen

    '#########################################################################################################################
    '           Fehlersituation möglich --> Endlossleife bei MuZuFrei oder Farbe Ändern etc.
    '#########################################################################################################################
    '   KzFehler wird in Tm1.Tick sofort nach entdeckung einer Fehlersituation gesetzt
    '   KzFehler wird in Tm3.Tick gelöscht und zwar am Ende nach Abarbeitung aller Fähnchen und der MuZuFrei-Anzeige
    '   d.h. es herrscht bei der Abarbeitung von KzFehler kein Zeitdruck und keine zu schnelle Abfolge
    Public Shared KzFehler As Boolean = False           'Schleifen-Begrenzung wenn Fehlerfall aufgetreten ist
    ''' <summary>
    ''' This flag starts False. Being Shared, it keeps any True value across timer ticks and form
    ''' changes until a routine sets it back.
    ''' </summary>
    Public Shared KzGeneralStop As Boolean = False      'wenn ein GeneralStop aufgetreten ist, z.B. Power Down

    '#################################################################################################
    '   VoreinEEPxxx   --> welches EEP ist vorhanden bzw. wurde erkannt
    '#################################################################################################
    Public Shared VoreinEEP11 As Boolean = False        'EEP ist physisch als Version 11 vorhanden
    ''' <summary>
    ''' The Vorein flags record which EEP versions were found on the system, while EEP11 to EEP15
    ''' further down record which program path is run. Several flags in either set can be True
    ''' together, so test each one on its own rather than reading the set as a single choice.
    ''' </summary>
    Public Shared VoreinEEP12 As Boolean = False        'EEP ist physisch als Version 12 vorhanden --> auch schon möglich DirectX vorhanden
    Public Shared VoreinEEP13 As Boolean = False        'EEP ist nur physisch als Version 13- oder neuer vorhanden
    Public Shared VoreinEEP14 As Boolean = False        'EEP ist nur physisch als Version 14- oder neuer vorhanden
    Public Shared VoreinEEP15 As Boolean = False        'EEP ist nur physisch als Version 15- oder neuer vorhanden

    '#################################################################################
    '   Kennzeichen-hier sind noch andere --> immer von der Programmierzeile abhängig
    '#################################################################################
    Public Shared KzWWL(2) As Boolean               'Kz mit Aufzeichnungsdaten für WW_L verfügbar
    ''' <summary>
    ''' Each of KzWWL, KzWWR and KzWWM has index 0 to 2, three flags per array. That is the same
    ''' bound as the first dimension of DiPla_WegWahlL, DiPla_WegWahlR and DiPla_WegWahlM.
    ''' </summary>
    Public Shared KzWWR(2) As Boolean               'Kz mit Aufzeichnungsdaten für WW_R verfügbar (TML)
    Public Shared KzWWM(2) As Boolean               'Kz mit Aufzeichnungsdaten für WW_M verfügbar (TML)
    Public Shared KzMeldAus As Boolean = False      'Kz für Meldung ausgeben und auswerten - muss ggf sofort wieder abgeschaltet werden
    Public Shared KzVersFenster As Boolean = True   'Kz True=Versionsfenster anzeigen (Fm0)
    Public Shared KzVerbKopf As Boolean = False     'zur Unterstützung Anzeige Verbindungsköpfe bei MIK
    Public Shared Form15RC As Byte = 0

    Public Shared KzGleWahlAbb As Boolean = False   'Kz ob mit den weiteren CSS Gleisdarstellungen gearbeitet werden darf
    Public Shared KzRegAbbr As Boolean = False      'Merker ob Abbruch Registrierung

    Public Shared RegDSN As String = Nothing
    ''' <summary>
    ''' This flag starts False, so anything gated on it stays off until a check sets it.
    ''' </summary>
    Public Shared RegOK As Boolean = False

    '#########################################################################################################################
    '#########################################################################################################################
    '   DSNTrace --> zur Sicherung der echten Eingabe bzw. der Zuordnung Dir-Text und Exe-File-Name
    '   derzeit nur bei EEP13 um im Prog Versions- und Migrationsproblemen gerecht zu werden -->
    '   evtl. aber künftig auch für andere EEP-Versionen
    '#########################################################################################################################
    '#########################################################################################################################
    Public Shared DSNTrace As String
    ''' <summary>
    ''' This starts as Nothing. Test it with = "" or String.IsNullOrEmpty before reading its
    ''' members.
    ''' </summary>
    Public Shared AktVers As String = Nothing

    '#############################################################################################################
    '   Testkennzeichen - agbeschaltet wenn in Produktion überführt
    '#############################################################################################################
    Public Shared KzTest As Boolean = False

    '#########################################################################################################################
    '   KzCursor=S  --> Steuerung
    '           =B  --> Bahnanlage
    '#########################################################################################################################
    Public Shared KzCursor As Char = Chr(83)         'welche Funktion ist aktiv - Funktionen sonst ohnehin deaktiviert

    '#########################################################################################################################
    '   KzKrzErm = Kennzeichen für den gewünschten Krz-Ermittlungsmodus - wählbar in Form13ComboBox1
    '           = A/B/S   siehe Text im Form13ComboBox1 --> Item(0/1/2) 
    '           = A       -->die alten Ermittlungsarten bis .32 Test ist in Betrieb (vorübergehend)
    '           = B       -->die neune Ermittlungsart funktioniert im Standard ist sie aufgrund der Timimg-Verhalten deutlich schlechter
    '           = S       -->die neune Ermittlungsart mit Signaleinfluss und direkter Anzeige(=langsam bei MDE321) 
    '                           aber dafür zielgenauer(in Linie erfolgt die Berechnung)
    '#########################################################################################################################
    Public Shared KzKrzErm As Char = CChar("A")

    '#########################################################################################################################
    '#########################################################################################################################
    '   KzKeineKrz - False  --> es werden Krz gemeldet
    '              - True   --> im MDE321 tauchen keine Krz-Zeilen auf
    '#########################################################################################################################
    Public Shared KzKeineKrz As Boolean = False

    '#########################################################################################################################
    '#########################################################################################################################
    '   KzSigKon - wird von zwei Stellen aufgerufen --> UP_SigKon und UP_DiPIaBef
    '            --> es werden mögliche errechnete Signale zu den in der DiPla eingetragenen abgefragt
    '#########################################################################################################################
    '#########################################################################################################################
    Public Shared KzSigKontr As Boolean = False

    '##################################################################################
    '   EEP_Auswahl = False  --> EEP11-Kompatibel
    '                     True  --> EEP-Version wählbar
    '##################################################################################
    Public Shared EEP_Auswahl As Boolean = False
    ''' <summary>
    ''' This is a Byte, 0 to 255. It starts at 11, which matches EEP_Auswahl = False, the
    ''' EEP11-compatible mode. Keep it in step with the EEP11 to EEP15 flags when the version is
    ''' chosen.
    ''' </summary>
    Public Shared EEP_AktVers As Byte = 11         '

    '#######################################################################################################################
    '   EEP11/12 = wählbar oder vorgebende Version - es können auch gleichzeitig 11 und 12 gelten
    '#######################################################################################################################
    Public Shared EEP11 As Boolean = False         'EEP11-Pgmierung wird aufgerufen
    ''' <summary>
    ''' As the heading says, EEP11 and EEP12 can both be True. Code that follows only one path has
    ''' to fix its own order of tests, because the first True flag it checks wins.
    ''' </summary>
    Public Shared EEP12 As Boolean = False         'EEP12-Pgmierung wird aufgerufen -->(True=Erkennung iEep12)
    Public Shared EEP13 As Boolean = False         'EEP13-Pgmierung wird aufgerufen -->
    Public Shared EEP14 As Boolean = False         'EEP14-Pgmierung wird aufgerufen -->
    Public Shared EEP15 As Boolean = False         'EEP15-Pgmierung wird aufgerufen -->

    '##################################################################################
    '   KzEinfDex --> wird nur in Programmierente bei Form12 gesetzt bzw. gebraucht,
    '##################################################################################
    Public Shared Vor_FreigVerz As Short = 2            'Parameter Anzeige Verzögerungszeit

    '##################################################################################
    '   KzEEPAnlOrdner =False --> Standard EEP-Anlagen in den vorgesehenen Ordner 12 verschieben
    '                  =True  --> EEP-Anlagen verbleiben im Orig-Ordner und werden nicht duplexiert
    '   KzEEPOrdnerVorh=False -->EEP-Ordner ist nicht vorhanden
    '                  =True  -->EEP-Ordner ist BEREITS vorhanden
    '   KzSigStoppAnf  -->Steuersignal zum Anfordern eines general-Stopp
    '   SigResetDistanz-->Abstand nach wie vielen IfCycles stoppt die DiPla derAuto wieder, wenn sie nicht zielführend ist.
    '                   Er hat keine aktiven Fahrfahrzeuge auf den Gleisen.
    '##################################################################################
    Public Shared KzEEPAnlOrdner As Boolean = False
    ''' <summary>
    ''' This flag starts True, the reverse of the other flags in this block, so the folder counts as
    ''' present until a check clears it.
    ''' </summary>
    Public Shared KzEEPOrdnerVorh As Boolean = True
    Public Shared KzSigStoppAnf As Boolean = False
    ''' <summary>
    ''' The value is counted in cycles. A Short caps it at 32767.
    ''' </summary>
    Public Shared SigResetDistanz As Short = 0
    ''' <summary>
    ''' This is the option value paired with SigResetDistanz. Both are counted in cycles and both
    ''' start at 0.
    ''' </summary>
    Public Shared Vor_SigResetDistanz As Short = 0
    Public Shared KzKonfAnz As Boolean = False

    '################################################################################################################################
    '   KzGK3 --> ob das Fahrfahrzeug derzeit mit GK3-Daten umgehen kann
    '   KzGK3_Ok --> GK3-Weichenanmeldung scheint zulässig zu sein
    '   KzGK3WeichenCheck --> Meldung erfolgt nur in EEP11 und drin geblieben um Session-Konform zu bleiben
    '################################################################################################################################
    Public Shared KzGK3 As Boolean = False
    Public Shared KzGK3_Ok As Boolean = False
    Public Shared KzGK3WeichenCheck As Boolean = False

    '##################################################################################
    '   SigAbst --> Weg-Abstand welches vorauslaufendes Signal stehen muss
    '   Vor_SigAbst-->Parameterbereich
    '   KzVerz_Anf-->Verzögerung 3 Cycles vor Anzeigebeginn, damit Pla früher umstellt
    '##################################################################################
    Public Shared SigAbst As Short = 200            'Abstand Signal zu vorausliegenden Gleis in Meter
    ''' <summary>
    ''' The Vor_ value holds the option setting and SigAbst holds the value in use. Both start at
    ''' 200 metres, and both are Short, so they are capped at 32767.
    ''' </summary>
    Public Shared Vor_SigAbst As Short = 200
    Public Shared SigVerz As Short = 2
    ''' <summary>
    ''' Like the SigAbst pair, the working value and its Vor_ option value both start at 2.
    ''' </summary>
    Public Shared Vor_SigVerz As Short = 2          'Verzögerung der Auswertung

    '#########################################################################################################
    '   KzCheckUpdate --> Merker ob Update geprüft werden soll
    '   KzUpdateAkt - > Merker, ob die Updateversion überhaupt vorhanden ist
    '#########################################################################################################
    Public Shared KzCheckUpdate As Boolean = True
    Public Shared KzUpdateAktiv As Boolean = False

    '#########################################################################################################
    '   FaktKreuz und KreuzAnz
    '   FuForm14 als Tooglekennzeichen
    '   Opt_Haken------> Festlegung eines Goto-Labels, da die Daten pausch geladen und wieder abgespeichert werden,
    '                                  unabhängig, ob die Daten in IniPa vorhanden sind oder nicht
    '#########################################################################################################
    Public Shared FaktKreuz As Single = 0.5
    Public Shared KreuzAnz As Boolean = False
    ''' <summary>
    ''' This is a toggle, so its value depends on whether it has been flipped an even or odd number
    ''' of times since start.
    ''' </summary>
    Public Shared FuForm14 As Boolean = False

    'KzOpt_Haken   = siehe Zuordnung in Form2 und die Beschreibung nochmal unter der Variable Parmpos(9)
    '                   DIESES KZ wird teils von Form14 übernommen
    Public Shared KzOpt_Haken As Byte = 3              '0=Option1 Roter Haken - 1=Option2 oranger Haken
    ''' <summary>
    ''' The start value 3 lies outside the 0/1 choices listed for KzOpt_Haken. The comments beside
    ''' these options mark the values 3 to 6 as dropped.
    ''' </summary>
    Public Shared KzOpt_Rauch As Byte = 3              '  3/4/5/6 entfällt
    ''' <summary>
    ''' KzOpt_Warnsig starts at 1, unlike the options around it, which start at 3.
    ''' </summary>
    Public Shared KzOpt_Warnsig As Byte = 1
    Public Shared KzOpt_BlinkLi As Byte = 3            '3/4/5/6 entfällt
    Public Shared KzOpt_BlinkRe As Byte = 3            '3/4/5/6 entfällt
    Public Shared KzOpt_Licht As Byte = 3              '3/4/5/6 entfällt
    Public Shared KzOpt_Wirbel As Byte = 3             '3/4/5/6 entfällt

    '#########################################################################################################
    '   HoeheLow /HoeheHigh /HLow /HHigh --> Ermittlung der Schienenhöhe,
    '   THoehe / TLaenge / TDim / TInd   --> Testarray
    '   LuaTrace  --> Auswerteliste zur Ablaufsicherung und Hilfe-Datei für die Weiterentwicklung
    '#########################################################################################################
    Public Shared HoeheLow As Single = 999
    ''' <summary>
    ''' HoeheLow starts at 999 and HoeheHigh at 0, the usual seeds for a running minimum and
    ''' maximum. The first height below 999 replaces the low value, and the first height above 0
    ''' replaces the high one. If every height is at or above 999, HoeheLow stays at 999; if every
    ''' height is at or below 0, HoeheHigh stays at 0.
    ''' </summary>
    Public Shared HoeheHigh As Single = 0
    ''' <summary>
    ''' In VB, a bound of 0 declares one element at index 0, not an empty array, so UBound returns 0
    ''' even before any data is loaded.
    ''' </summary>
    Public Shared THoehe(0) As Integer
    Public Shared TLaenge(0) As Integer
    Public Shared TDim As Short = 0
    Public Shared TInd As Short = 0
    ''' <summary>
    ''' These are the same seeds as HoeheLow and HoeheHigh, held as Integer, so any fraction is lost
    ''' when a Single height is assigned.
    ''' </summary>
    Public Shared HLow As Integer = 999    'Lage
    Public Shared HHigh As Integer = 0
    Public Shared RC As Byte = 0
    ''' <summary>
    ''' All three trace flags start True, so tracing runs from start. KzLuaTrace is the global
    ''' switch, and the other two cover normal runs and refusals.
    ''' </summary>
    Public Shared KzLuaTrace As Boolean = True      'Globaler Merker für die Ablaufprotokollierung
    Public Shared KzLuaTraceNormal As Boolean = True
    Public Shared KzLuaTraceVerweig As Boolean = True       'Merker für die Ablaufprotokollierung bei Verweigerung --> FRes = False
    '                                    True = Ablaufprotokollierung wird durchgeführt

    '#########################################################################################################
    '   KzStdWeg  --> Steuerung Meldung/Verzögerung (Über Item(7) Stellung
    '             --> da bei Starten Zug und Fahrt frei Werte gesendet werden --> bei Item(7) liegen die Zugdaten vor
    '#########################################################################################################
    Public Shared KzStdWeg As Boolean = False      'Meldung und Verzögerung nur einmal, True = ist erfolgt sonst False
    ''' <summary>
    ''' The once-only flags read True after the message and delay have run. They have to go back to
    ''' False before the next run, or the message and delay are not repeated.
    ''' </summary>
    Public Shared KzStdWegObli As Boolean = False  '       '                  True = ist erfolgt sonst False
    Public Shared KzStdWegNach As Boolean = False  '       '                  True = ist erfolgt sonst False

    '##################################################################################################################################################
    '   SaFe -->            Sicherheitstest mit Ursache und Auswertung verknüpft
    '   SF_ZeilenNr -->     auf welche Datenzeile Siegnale wird hier Bezug genommen
    '                       in welcher Zeile folgt die Anzeige-Verzögerungszeit
    '   SF_SignalNr -->     (durchlaufender Index) Signal welches sicherheitsrelevant ist
    '   SF_Nr       --->    Fehler-Nummer aus Katalog, früher einer Zeilennummer, heute Fehler-Zeilen-Textliste
    '                       also ein Verweis aus die Stelle in der Textliste
    '   SF_Text -->         Fehler-Beschreibung
    '   Format_ErrComb--->  derzeit noch immer PEX_Zahl.PEX_Zahl2 bei PEX_Zahl=1-9  --> später/künftig wenn Gruppe
    '##################################################################################################################################################
    Public Shared Fehl_Inserts(10) As String           ' Dateninsert für die Textbehandlung in Excel-Tabellen

    ''' <summary>
    ''' The SaFe_ arrays all start with bound 0 and describe one error per index, counted by
    ''' SaFe_Ind and SaFe_Dim. Resizing one without the others leaves entries without partners.
    ''' SaFe_Kategorie is a Byte holding the categories 1 to 5 given in the comment.
    ''' </summary>
    Public Shared SaFe_Kategorie(0) As Byte            ' mögliche Werte 1-5 die Katrgorie 2 - 6 in einer Reihe --> darüber zu analysieren
    '                                                       1=fehlende oder zu geringe Nutzroute bzw.Zielsympathiewert zum ziel
    '                                                           entweder i_Siggleis(inv) (Fehl_Ndaten?1 bzw. 10257 - 10265, d.h. i_...,85,-)
    '                                                           dieses Signal war in keiner Datenzeile als Startsignal verfügbar
    '                                                           so daß  ausschließlich diese Datenzeilen als Möglichkeit angezeigt werden
    Public Shared SaFe_Gleis(0) As String              ' Inhalt der Fehlersituation
    Public Shared SaFe_Signal(0) As String             ' Inhalt der Fehlersituation
    Public Shared SaFe_Weiche(0) As String             ' Inhalt der Fehlersituation
    '                                                       2=Sympathielücke, d.h. es sind wahrscheinlich Weichen verdreht bzw. der Zielsystem-Sympathiewert..
    '                                                           weist keine Anmeldegabe bei einem Weichensatz aus, d.h. der 1-Wert ist kleiner als 400
    Public Shared SaFe_Code(0) As String               ' Inhalt der Fehlersituation
    Public Shared SaFe_Text(0) As String               ' Detail-Errechnung des Nutzroutenwertes
    ''' <summary>
    ''' True means the insert text also carries the detailed calculation of the route value.
    ''' </summary>
    Public Shared SaFe_KzDetails(0) As Boolean         ' im Insert sind die Details bezgl. der Nutzroutenwerteberechnung enthalten
    ''' <summary>
    ''' This is a Short, so the error list is capped at 32768 entries, index 0 to 32767.
    ''' </summary>
    Public Shared SaFe_Dim As Short = 0
    Public Shared SaFe_Ind As Short = 0

    '###################################################################################################################
    '   TxtEinfueg() --> Einfügetext bei der Anzeigeerläuterung für das Benutzerhandling individuell bei Alarm
    '   - erfolgt im Computerdenken durch Prosa-Sätze und Token-Konstruktion
    '###################################################################################################################
    Public Shared TxtEinfueg(10) As String
    ''' <summary>
    ''' A bound of 10 gives 11 slots, index 0 to 10. All four DiWid_ arrays share this bound.
    ''' </summary>
    Public Shared DiWid_DiPlaZeiQ(10) As Short         'DiWid Datenplanzeile Aufzeichnung Start Symp-Wert
    Public Shared DiWid_DiPlaFilQ(10) As String        'DiWid Start-Dateninhalt bezüglich Category und Filter
    Public Shared DiWid_DiPlaZeiZ(10) As Short         'DiWid Datenplanzeilen Aufzeichnung Ziel Symp-Wert
    Public Shared DiWid_DiPlaFilZ(10) As String        'DiWid Ziel-Dateninhalt bezüglich Category und Filter
    Public Shared DiWid_Index As Short = 0
    ''' <summary>
    ''' This equals the bound of the DiWid_ arrays above, not their count. Change it whenever they
    ''' are resized.
    ''' </summary>
    Public Shared DiWid_Dimen As Short = 10

    '###################################################################################################################
    '   BSAufl  --> Verhältnis Bäume zu Sträuchern bei der Neupositionierung
    '   Auflösungs-Schwelle für die Moff3-Anzeige - d.h. bei n > = xx überhaupt Berechnung und Anzeige
    '###################################################################################################################
    Public Shared BSAufl As Char = CChar("0")      'Werte 0-4 derzeit verschiedene Prozentzahlen

    '##################################################################################
    '   PEX100 Eigene Listen
    '   WmlDat  --> die Importdaten ACHTUNG mehrere Ebene werden DEActivated
    '   SteuerDat-->Steuerdatei
    '   Temp.Lis--->Temporäre Liste in Arbeit
    '   Pla-Dat --->Diplan und andere Planzeilen
    '   AbPla-Dat-->Abschnittsplantabelle bzw. dessen Inhalt wird oft für Auswertungen Text gebaucht
    '   Fehl-Dat -->interne Fehlerliste
    '##################################################################################
    Public Shared UserAnlOrdner(0) As String        'Array welche Unterordner denn nun eigentlich als UserAnl- Ordner genutzt werden
    '       (0)  --> Standard  .\PEX100.DB.USERANL       Daraus muß sich alles zusammensetzen
    '       (1)  --> PEX100.DB.USERANL    ohne Slot-Angabe (evtl. PEX100.DB.USER-ANL\
    '       (2)  --> Slot4 ohne Ordner-Angabe (evtl. \4\)
    '
    Public Shared SigID_AutoStart As String = "0000"   'Signalzeilen-ID für die Aktivierung der Automatik in der DiPla
    Public Shared EEPAnl_StartSlot As Short = 0             '=0 --> es wird kein ASlot angezeigt

    '##########################################################################################################
    '   EEPDat die Daten aus der Initialisierungsphase bzw. EEPLaden aus der EEP100-Datei
    '##########################################################################################################
    '#########################################################################################################
    '   EEP-Tab-Datei die Daten aus der Initialisierungsphase
    '   EEP-Anl-Datei die Daten aus der Initialisierungsphase
    '#########################################################################################################
    Public Shared EEP_Daten As String = Nothing         'String der einen Text zB die genutzte EEP-Version hält
    ''' <summary>
    ''' All EEP_ arrays start with bound 0, which means one slot at index 0, not an empty array.
    ''' Whenever they are resized they need the same bound. Otherwise a loop up to EEP_Dim runs past
    ''' the end of a shorter one and throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared EEP_GleisId(0) As Integer
    Public Shared EEP_GleisTyp(0) As Char
    Public Shared EEP_KeyId(0) As Short
    Public Shared EEP_GK3KeyId(0) As Short
    Public Shared EEP_KontaktZiel(0) As Short
    Public Shared EEP_KontaktPos(0) As Short
    Public Shared EEP_KontaktSetType(0) As String
    Public Shared EEP_KontaktParaOderAnti(0) As String
    Public Shared EEP_KontaktfireOnPara(0) As String
    Public Shared EEP_KontaktfireOnAnti(0) As String
    ''' <summary>
    ''' Single keeps about seven significant digits. A coordinate such as 12345.678 is held only to
    ''' about 0.001, so two positions computed along different paths may differ in the last digits;
    ''' compare them within a tolerance.
    ''' </summary>
    Public Shared EEP_Pos_X(0) As Single
    Public Shared EEP_Pos_Y(0) As Single
    Public Shared EEP_Dir_X(0) As Single
    Public Shared EEP_Dir_Y(0) As Single
    Public Shared EEP_Nor_X(0) As Single
    Public Shared EEP_Nor_Y(0) As Single
    Public Shared EEP_End_X(0) As Single
    Public Shared EEP_End_Y(0) As Single
    Public Shared EEP_Max_X(0) As Single
    Public Shared EEP_Max_Y(0) As Single
    Public Shared EEP_Min_X(0) As Single
    Public Shared EEP_Min_Y(0) As Single
    Public Shared EEP_Z(0) As Integer
    Public Shared EEP_WinkelAnfang(0) As Single
    Public Shared EEP_WinkelEnde(0) As Single
    Public Shared EEP_Kruemmung(0) As Single
    Public Shared EEP_Radius(0) As Single
    ''' <summary>
    ''' Length and radius are also Single, with the same precision of about seven digits as the
    ''' coordinates.
    ''' </summary>
    Public Shared EEP_Laenge(0) As Single
    Public Shared EEP_LageAnfang(0) As String
    Public Shared EEP_LageEnde(0) As String
    Public Shared EEP_VerbAnf_MitID(0) As Integer
    Public Shared EEP_VerbAnf_MitAS(0) As Char
    Public Shared EEP_VerbEnde_MitID(0) As Integer
    Public Shared EEP_VerbEndA_MitID(0) As Integer
    Public Shared EEP_VerbEndK_MitID(0) As Integer
    Public Shared EEP_WeichenTyp(0) As String
    Public Shared EEP_AnzWeichVerw(0) As Short
    Public Shared EEP_Kreuzung1Nr(0) As Short
    Public Shared EEP_Kreuzung2Nr(0) As Short
    Public Shared EEP_SignalKeyId(0) As Short
    Public Shared EEP_SignalRicht(0) As String
    Public Shared EEP_SignalUrRicht(0) As String
    Public Shared EEP_SignalRiAend(0) As Boolean
    Public Shared EEP_SignalLage(0) As Char
    Public Shared EEP_SignalName(0) As String
    Public Shared EEP_SignalPos(0) As Single
    Public Shared EEP_SigWeiKontZiel(0) As Short
    Public Shared EEP_SignalRiUm(0) As Boolean
    Public Shared EEP_SignalStellung(0) As Char
    Public Shared EEP_SignalWirkDis(0) As Single
    Public Shared EEP_SignalPosKorr(0) As Short
    Public Shared EEP_SignalDelay(0) As Single
    Public Shared EEP_SignalActDelay(0) As Single
    Public Shared EEP_VorSigGleisInd(0) As Integer
    Public Shared EEP_VorSigLage(0) As Char
    Public Shared EEP_VorSigPos(0) As Single
    Public Shared EEP_HauptSigGleisInd(0) As Integer
    Public Shared EEP_HauptSigLage(0) As Char
    Public Shared EEP_KzStartGleis(0) As Boolean
    Public Shared EEP_KzZielSignalInd(0) As Boolean
    ''' <summary>
    ''' A Byte count, so it is capped at 255 markers per track.
    ''' </summary>
    Public Shared EEP_AnzMerker(0) As Byte
    ''' <summary>
    ''' This is a Byte, so at most 255 is accepted.
    ''' </summary>
    Public Shared EEP_DKWLfdNr(0) As Byte
    Public Shared EEP_DKWID(0) As Short
    Public Shared EEP_GK3DKWID(0) As Short
    Public Shared EEP_GleisStil(0) As String
    Public Shared EEP_GbsName(0) As String

    ''' <summary>
    ''' EEP_Dim and EEP_Ind are Integer, unlike most counters in this class, so the track table is
    ''' not capped at the 32767 that a Short allows.
    ''' </summary>
    Public Shared EEP_Dim As Integer = 0
    Public Shared EEP_Ind As Integer = 0

    '##############################################################################################################
    '   StaZi-Arrays
    '   Signal --> Daten-Zeilen Bezeichnung des Signals - wichtig für Querverweis und Auffindung zu unterscheiden von SigKon
    '   SigKon--> Bezeichnung des Signals bzw. kann eine Signalkonstruktion auch mit mehreren Illustrationszeilen bestehend sein.
    '   GleisId-> eigene ID-Nummer des Gleisabschnitts
    '   Typ    -> welcher Art ist das Gleis in der grundliegenden Datenzeile 
    '   PartSig-> Ein Signal besteht immer aus Grundbestandteil Mast und dann Details
    '           -> dazu gehört: Signal Rechts mit + ohne Rundung
    '   LOX etc-> Zielquadratkoordinaten - Sym-Position
    '   Verwendung -> - wurde in Programm noch nicht verwendet
    '   SichFunkt  -> - Beispiel: HP0-K1-K1    --> es muss auch mal im Programm verwendet werden.
    '   KzWiederh  -> - Bei Umkonstruktion neu zuschreiben ist dieses Kennzeichen notwendig
    '##############################################################################################################
    Public Shared StaZi_Signal(0) As String
    Public Shared StaZi_GleisIndex(0) As Integer
    Public Shared StaZi_AnmGleisInd(0) As Integer
    Public Shared StaZi_VorSigGleisInd(0) As Integer
    Public Shared StaZi_Typ(0) As Char
    Public Shared StaZi_PartSig(0) As String
    Public Shared StaZi_SymPosLOX(0) As Single
    Public Shared StaZi_SymPosLOY(0) As Single
    Public Shared StaZi_SymPosRUX(0) As Single
    Public Shared StaZi_SymPosRUY(0) As Single
    Public Shared StaZi_Verwendung(0) As Char
    Public Shared StaZi_SigKzFunc(0) As Boolean
    ''' <summary>
    ''' The signal row is in the first dimension and the function slots are in the second, 11 of
    ''' them (0 to 10), matching StaZi_DimFuCode. ReDim Preserve can only change the last dimension.
    ''' It therefore cannot add signal rows here while keeping contents; that needs a new array and
    ''' a copy of every entry.
    ''' </summary>
    Public Shared StaZi_SigFunCode(0, 10) As Byte
    Public Shared StaZi_SigFunName(0, 10) As String
    Public Shared StaZi_SigMitElseZeile(0) As Short
    Public Shared StaZi_SlotNr(0) As Short
    Public Shared StaZi_Umkont(0) As Boolean
    Public Shared StaZi_Ind As Short = 0
    Public Shared StaZi_Dim As Short = 0
    ''' <summary>
    ''' This matches the second bound of StaZi_SigFunCode and StaZi_SigFunName. Change all three
    ''' together.
    ''' </summary>
    Public Shared StaZi_DimFuCode As Short = 10

    '############################################################################################
    '#############################################################################################
    '   SigKon--> die Signalkonstruktionen und deren Fahr- bzw.haltigen Signalstellungen
    '   Wenn SigKon_KzGeprueft = False   --> Standard-Einstellung
    '                          = True    --> dann wurde das Signal ausgewertet bzw.berücksichtigt
    '##############################################################################################
    Public Shared SigKon_Name(0) As String                'Bezeichnung der Signal-Konstruktion --> Wirkungsweise
    Public Shared SigKon_BauArt(0) As Char               'welche Art ist diese Bauweise
    Public Shared SigKon_SigFunHalt(0) As Byte           'HP0/HP1
    Public Shared SigKon_SigFunHaName(0) As String       'mögliche zughörige Token-Konstruktionen
    ''' <summary>
    ''' This array has the opposite layout to StaZi_SigFunCode. The first dimension holds 101
    ''' function positions (0 to 100) and the last dimension holds one column per signal
    ''' construction. ReDim Preserve can only change the last dimension, so constructions can be
    ''' added without losing data. Index it as (function, SigKon index), never the other way round.
    ''' </summary>
    Public Shared SigKon_SigFunFahrt(100, 0) As Byte      'HP0/HP1-Fahrt1/.../HP1t...Ersatzsignal
    Public Shared SigKon_SigFunFaName(100, 0) As String    'mögliche zughörige Token-Konstruktionen
    ''' <summary>
    ''' False is the starting state. A True left over from an earlier pass reads as already
    ''' evaluated, so reset the flags before a new pass.
    ''' </summary>
    Public Shared SigKon_KzGeprueft(0) As Boolean        'überprüft
    Public Shared SigKon_Ind As Short = 0
    Public Shared SigKon_Dim As Short = 0

    '####################################################################################################
    '   StaVerb-Sel -> Alle Signale dienen der Umschaltung aus dem DiPla weitere Maßnahmen
    '       
    '   KzVerwend  -> Kz-False = Signle wurde noch nicht verwendet               True=ist bereits verwendet       
    '   AnzVerwend -> wird nur gezählt bzw.mitgesichert
    '   KzMerk     -> Merk wird nicht weiter verwendet
    '####################################################################################################
    Public Shared StaVerb_Signale(0) As String
    Public Shared StaVerb_KzVerwend(0) As Boolean
    ''' <summary>
    ''' This is a Short counter, so it stops at 32767. One more increment throws OverflowException
    ''' instead of wrapping round.
    ''' </summary>
    Public Shared StaVerb_AnzVerwend(0) As Short            'Anzahl Mastfunktionen
    Public Shared StaVerb_DiPZeile(0) As Short              'Zeilen in der Datenplan, in denen Sig Start- bzw Zieldefinition ist
    Public Shared StaVerb_Ind As Short = 0
    Public Shared StaVerb_Dim As Short = 0

    '####################################################################################################
    '   WDuGKrz - Weiche Indexnummer, d.h. wird mit IDNr=xx in Daten angezeigt und WDu4/Eingabedatei walten
    '   IDNr-->         Wird mit in Meldung ausgegeben bzw. in den Steuerdaten gewählt
    '                   nur mit entsprechenden Merker wird überhaupt in Form MDE319 die eigentl. Anzeige ausgelöst
    '   Gleis1-/GleisID- Ind --> der konkrete Gleisindex bzw.Gleisname
    '   Typ-->          2-D und 3-D-Weichen haben entsprechend weiteren Bedarf
    '   DKWLfdNr-->     gibt an bei mehreren gleichzeitigen 3-D-Weichen,welche Verwendung aktuell ist
    '   AnzVerw     ->  Anzahl der Verwendungen des Kontaktpunktes
    '   Anz-Xxx     -->  Anzahl der entsprechenden Einzelverwendungen
    '   KzRelevant  -->  ob Weiche überhaupt berücksichtigt werden soll in der Pla-Datentabelle
    '   KzLENVorZiel-->  Kz ob die Weiche im letzten Daten-Verarbeitungszyklus im Vor-Ziel war
    '   KontaktAdr-->    bezieht sich auf Gleisabschntitt x, Pos-Angabe
    '   Grundst    -->   aus welcher Grundstellung kann ein Zug entstehen
    '       SlotNr1--> wurde noch nicht verwendet da keine mehrfarbigen AnzeigeModelle
    '       DimBez -->      entspricht dem Weg-Array - wenn hier manuell was verändert wird auch dort
    '##############################################################################################################################################
    Public Shared Weiche_IDNr(10) As Short
    ''' <summary>
    ''' A bound of 10 gives 11 slots, index 0 to 10. Weiche_Dim holds that bound. The heading says
    ''' the Weg arrays follow the same size, so a size change has to be made to every Weiche_ array,
    ''' to Weiche_Dim and to the Weg arrays together.
    ''' </summary>
    Public Shared Weiche_GleisInd(10) As Integer
    Public Shared Weiche_GleisId(10) As Integer
    Public Shared Weiche_Typ(10) As String
    ''' <summary>
    ''' This is a Byte that names which use of a multi-use switch is current. It is limited to 0 to
    ''' 255.
    ''' </summary>
    Public Shared Weiche_DKWLdfNr(10) As Byte
    Public Shared Weiche_AnzVerw(10) As Short
    Public Shared Weiche_AnzAkt(10) As Short
    Public Shared Weiche_AnzPas(10) As Short
    Public Shared Weiche_AnzF(10) As Short
    Public Shared Weiche_AnzA(10) As Short
    Public Shared Weiche_AnzK(10) As Short
    Public Shared Weiche_Anz1(10) As Short          'Anzeige festere Parameterliste
    Public Shared Weiche_Anz2(10) As Short          'Anzeige festere Parameterliste
    Public Shared Weiche_Anz3(10) As Short          'Anzeige festere Parameterliste
    Public Shared Weiche_Anz4(10) As Short          'Anzeige festere Parameterliste
    Public Shared Weiche_KzLetVorZiel(10) As Boolean
    ''' <summary>
    ''' The contact address is a Single position, while the matching LagKont field is a Byte code.
    ''' </summary>
    Public Shared Weiche_AdrKontF(10) As Single
    Public Shared Weiche_LagKontF(10) As Byte
    Public Shared Weiche_AdrKontA(10) As Single
    Public Shared Weiche_LagKontA(10) As Byte
    Public Shared Weiche_AdrKontK(10) As Single
    Public Shared Weiche_LagKontK(10) As Byte
    ''' <summary>
    ''' Only switches whose flag is True are taken into the plan table.
    ''' </summary>
    Public Shared Weiche_KzRelevant(10) As Boolean
    Public Shared Weiche_Grundst(10) As Char
    Public Shared Weiche_SlotNr(10) As Short
    ''' <summary>
    ''' This is the highest valid index of the Weiche_ arrays, not the number of entries.
    ''' </summary>
    Public Shared Weiche_Dim As Short = 10
    '                                            ZUSATZ-Programmierung

    '=====================================================================================================================================
    'KreuzEmpfehlungen ==> an/ab welchem Gleispunkt/Bereicht soll eine Kreuzungsproblem eintreten
    'Hinweis: bei diagonal gelegenen Kreuzungen/Weichen
    'IDNr-->         Wird mit in Meldung ausgegeben bzw. in den Steuerdaten gewählt
    '                nur mit entsprechenden Merker wird überhpt in Form MDE319 die eigentl. Anzeige ausgelöst
    'GleisInd1--->   der konkrete Gleisindex, der kreuzende Gleisabschnitt Gleisname
    'DKWLfdNr-->     bei mehreren gleichzeitigen 3-D-Weichen, welche Verwendung wird im  Folgenden eingetragen(0/1/2)
    'KzRelevant  ->  ob verbunden Weichen überhaupt bzw.mit welcher Verwendung berücksichtigt werden soll(keine 4. Verwendung)
    '   SlotNr1-->  wurde noch nicht verwendet da keine mehrfarbigen AnzeigeModelle
    'Eigentlich hat die eigentl. Krz-Ermittlung nichts im Array Kreuzempfehlung zu suchen 
    '=====================================================================================================================================
    Public Shared Kreuz_IDNr(0) As Short
    Public Shared Kreuz_GleisInd1(0) As Integer
    Public Shared Kreuz_GleisId1(0) As Integer
    Public Shared Kreuz_AnzVerwGleis1(0) As Short
    Public Shared Kreuz_GleisInd2(0) As Integer
    Public Shared Kreuz_GleisId2(0) As Integer
    Public Shared Kreuz_AnzVerwGleis2(0) As Short
    Public Shared Kreuz_KzRelevant(0) As Boolean
    ''' <summary>
    ''' LOX/LOY and RUX/RUY hold the upper-left and lower-right corners of the symbol area as
    ''' Single.
    ''' </summary>
    Public Shared Kreuz_SymPosLOX(0) As Single
    Public Shared Kreuz_SymPosLOY(0) As Single
    Public Shared Kreuz_SymPosRUX(0) As Single
    Public Shared Kreuz_SymPosRUY(0) As Single
    Public Shared Kreuz_SlotNr(0) As Short
    Public Shared Kreuz_Ind As Short = 0
    Public Shared Kreuz_Dim As Short = 0
    '                                            ZUSATZ-Programmierung

    '====================================================================================================================================
    'Temp-Speicher für die Kreuzungsausschluß-IndexdTabelle --> hier könnten auch irgendwelche anderen Daten drin gespeichert
    '====================================================================================================================================
    Public Shared Krz_Ausschl_G1(0) As Integer
    ''' <summary>
    ''' The three exclusion arrays have no Ind or Dim field of their own. Their UBound is their only
    ''' limit, and all three must be resized together.
    ''' </summary>
    Public Shared Krz_Ausschl_G2(0) As Integer
    Public Shared Krz_Ausschl_KID(0) As Short

    '========================================================================================================================
    'PaZiel ==> eigentl. ermittelten Ziel-Parameter  - nachfolgend besonders die Kreuzungsdaten
    'IDNr-->         Wird mit in Meldung ausgegeben bzw. in den Steuerdaten gewählt
    '                nur mit entsprechenden Merker wird überhpt in Form MDE319 die eigentl. Anzeige ausgelöst
    'GleisInd1--->   der konkrete Gleisindex, der kreuzende Gleisabschnitt Gleisname
    'KzRelevant  ->  ob verbunden Weichen überhaupt bzw.mit welcher Verwendung berücksichtigt werden soll(keine 4. Verwendung)
    '       SlotNr1-->  wurde noch nicht verwendet da keine mehrfarbigen AnzeigeModelle
    '========================================================================================================================
    Public Shared PaZiel_IDNr(10) As Short
    ''' <summary>
    ''' A bound of 10 gives 11 slots, index 0 to 10. PaZiel_Dim repeats this bound.
    ''' </summary>
    Public Shared PaZiel_GleisInd(10) As Integer
    Public Shared PaZiel_GleisNr(10) As Integer
    Public Shared PaZiel_AnzVerw(10) As Short
    Public Shared PaZiel_KzRelevant(10) As Boolean
    Public Shared PaZiel_SlotNr(10) As Short
    ''' <summary>
    ''' This equals the bound 10 of the PaZiel_ arrays, not the count of 11.
    ''' </summary>
    Public Shared PaZiel_Dim As Short = 10

    '========================================================================================================================
    '   DiPla ==> Weichen-Website-Tabelle --> Arbeitsgrundlage für die Weichenanzeigen
    '   Hauptsächlich mit PUB-Daten versorgt     
    '   WeStIndex- hat den Zeiger auf die entsprechende Daten-Website
    '   StartSignal--> ist ein Zeiger auf ein ausgesuchtes einzelnes Signal aus der Signal-Liste
    '           Ist der Startpunkt fix und für all Dateneinträge identisch
    '   ZielSignale--> Auswahl welcher Zug/Section soll anfahren --> ist ein Zeiger zu einem Array <> für je Zeile
    '           bei jeder einzelnen Zeile kann oder es können sich mehere mögliche Ziele ergeben
    '   KzWegStelle-> Die Anzahl 1-3 möglicher Wege je Zeile
    'Definition des Weges nicht notwenderweise nur eindeutig, da sonst keine Alternativen angegeben werden können
    '       Grundsätzlich wird das Signal nur angezeigt, sobald alle Weichen in gewünschter Richtung umgestellt sind.
    '       Anzei-ZielSig 0-2        Drei Zielsignale können für eine geplante PK-Weg angegeben werden
    '       Anzei-Mögl   0-3        von der die Steuerdatei abweichende Möglichkeiten
    '       Anzei-Avor   0/1 - default=0, da bei Normstellen für Zug ggf. kein Ziel-Signal vorhanden ist.
    '               0=Barke als untere Berechnungsgrenze einsetzen und dann Kreuzungen berücksichtigen
    '               1=nächstliegende VorSig-Pos
    '       Anzei-Akmh 40/60/80/100/120/140
    '       Anzei-WwLR 3 Felder L/R/M
    '           SymbolID-Id,Gleisindex und Ps des Punktes an dem die Weiche zu titulieren ist
    '           Grundlage für diese Steuerdaten bilden die Diplan-pub-Daten Sym-Array 
    '           Handling nun aus Sym-Array-Array keine Direkteingabe mehr mögl. --> alle über Zeiger Symp-Wrt zu berechnen
    '           Konsistenztest programmatisch möglich - man braucht aber die Inhalte aus den übergeordneten Realtabellen
    '           die eingetragenen Feldinhalte ergeben erst real in Verbindung mit den Realtabellen überhaupt Sinn.
    '       Pallve-default=true Verdoppelung der Senddaten an die Bahnanlage zur Sicherheit
    '           diese Verdoppelung bezieht sich auch im weiteren Abhängigkeitsbaum auf alle anderen Dateninhalte
    '       PlanKz-0/1/2/3/4/5- Kz ob die Zeile überhaupt bzw. in welcher Verwendung(==Priorität) genutzt wird
    '               Bedeutung des Sync-Pfad-Kz telemotion
    '               0=Nie aktivieren =Notanmeldung oder Schrottzug
    '               1=Testzug-Normalerweise  zur Überprüfung der Funktionalität der Anlage
    '               2=Betriebszug Randbetrieb - z.B. Güterzug-Frachtzug-innerbetrieblicher Nutzung
    '               3=Betriebszug Mitte  --> z.B. regionsüberschreitender Gutzug/Containerzug
    '               4=Betriebszug Ziel   --> z.B. Knuffig-Autos , Express oder andere Hauptattraktionen der Anlage 
    '               5=Pflegezug          --> Hingabe bei spezieller Pflege/Wartung der Anlage bzw. Spezialfahrten mit Sonderfahrzeugen
    '               Erläuterungstext wie ist die Anmeldung zu bewerten
    '               Abrufoptinsdaten für Zukunft evtl. Stadtwahl in deinem Diagramm? z.b. in Betracht kommenden Pfade
    '   StarSigFr-->        ist ein Beispiele für die Ansteuerung einer der virtuellen Adressen
    '           QDE_1_B1X, wenn der Block bereits als frei angezeigt wird
    '           damit wird die Nutzbarkeit der anzufahrenden Ang aktiviert - notwendig wg. TIME-Out-Bedarf im PC
    '           Start z.B. bei Puffer in die Programm-Abarbeitung ist oft das Signal rot, da es nicht mit datenplan
    '   StarSigFa-->        Startsignal Freigabe nur angeben bei Signal unabhängig
    '   ZielSigHa-->        welches ZielSigHalt ist - weg zu berechnen
    '   SichernAdr-->       bezieht sich auf die QDE-Sperradresse welche erst einmal geholt wird
    '   Zusatzdaten-->      kann und sollte bei Zeit
    '   Verzoegerung-->     Verzögerung der Signal-Anzeige
    '   UrsprZeile -->      die Urspungszeile des hier eingetragenen Sollwertes
    '   KzAktiv    -->      ob diese Datenzeile im Weg der Umprogrammierung oder der Neuberechnung ist
    ' Bsp.t.FS:  Zeile (0) 1822;"HP1";134;12;3..3;K
    '        --> Zeile (1) 1823;"HP1";137;5;2..2;K
    '        --> Zeile (2) 1823;"HP2";188;5;2..2;K
    ' Sollwert--> WW1-N 3/3 Wahl links und Mitte 3 Wahl
    ' Sollwert--> WW2-N 2/2 Wahl links und Mitte 2 Wahl
    ' Chance, daß Programm umfstellen muß von ww1--> eine der Weichen davon hat einen Freigabekontakt 
    ' Chance, daß geprüft werden muß, ob Programm Aufträge  zu Zeile(1) oder Zeile(2) hat
    ' Chanche, daß alles abgegrast wird
    '========================================================================================================================
#Region "DiplanDAT "
    ''' <summary>
    ''' There are three target-signal slots, index 0 to 2. This matches the first dimension of
    ''' DiPla_ZielSignale and the three target signals named in the heading.
    ''' </summary>
    Public Shared ZielSignalInd(2) As Short
    ''' <summary>
    ''' The DiPla fields hold signals as indices into the signal tables, while the AbPla_ fields
    ''' further down hold them as text. Moving a value between the two needs a lookup, not a direct
    ''' assignment.
    ''' </summary>
    Public Shared DiPla_StartSignalInd(0) As Short
    ''' <summary>
    ''' The first index (0 to 2) picks one of the three alternative targets. The last index is the
    ''' DiPla row, so ReDim Preserve can add rows and keep the data. Read it as
    ''' DiPla_ZielSignale(alternative, row). The Weg_, WegWahl and Kon arrays below that have a
    ''' first bound of 2 follow the same layout.
    ''' </summary>
    Public Shared DiPla_ZielSignale(2, 0) As Short
    ''' <summary>
    ''' This is a Byte count of alternative targets. The alternatives occupy slots 0 to 2, so a
    ''' count above 3 would index past the first dimension of DiPla_ZielSignale.
    ''' </summary>
    Public Shared DiPla_AnzAltZielSig(0) As Byte
    Public Shared DiPla_Weg_R(0) As Char
    Public Shared DiPla_Weg_I(2, 0) As String
    Public Shared DiPla_Weg_K(2, 0) As String
    Public Shared DiPla_Weg_W(2, 0) As String
    Public Shared DiPla_Weg_O(2, 0) As String
    Public Shared DiPla_Auswahl_Art(0) As Char
    Public Shared DiPla_Auswahl_Key(0) As String
    Public Shared DiPla_RichtUmkehr(0) As Boolean
    ''' <summary>
    ''' This is a Byte, 0 to 255. The heading lists plan codes 0 to 5, and 0 means the row is never
    ''' activated.
    ''' </summary>
    Public Shared DiPla_Prioritaet(0) As Byte
    Public Shared DiPla_Verzoegerung(0) As Short
    Public Shared DiPla_SigStHalt(0) As Byte
    Public Shared DiPla_SigStFahrt(0) As Byte
    Public Shared DiPla_SigA1Fahrt(0) As Byte
    Public Shared DiPla_SigA2Fahrt(0) As Byte
    Public Shared DiPla_Sigkmh(0) As Short
    Public Shared DiPla_Anmeldung(0) As Boolean
    Public Shared DiPla_AnmeldSlot(0) As Short
    Public Shared DiPla_WegWahlL(2, 0) As Boolean
    Public Shared DiPla_WegWahlR(2, 0) As Boolean
    Public Shared DiPla_WegWahlM(2, 0) As Boolean
    Public Shared DiPla_KzAktiv(0) As Boolean
    Public Shared DiPla_UrsprZeile(0) As Short
    Public Shared DiPla_KonWeichen(2, 0) As String
    Public Shared DiPla_KonWeiStat(2, 0) As String
    Public Shared DiPla_KonWeiVerz(2, 0) As String
    Public Shared DiPla_KonWeiAOrt(2, 0) As String
    Public Shared DiPla_KonGemWeichen(0) As String
    Public Shared DiPla_KonGemWeiStat(0) As String
    Public Shared DiPla_KonGemWeiVerz(0) As String
    Public Shared DiPla_KonGemWeiAOrt(0) As String
    Public Shared DiPla_WeiDim As Short = 0
    Public Shared DiPla_Plx_WeiInd As Short = 0
    Public Shared DiPla_KonKreuz(2, 0) As String
    Public Shared DiPla_KonKrAOrt(2, 0) As String
    Public Shared DiPla_KonGemKreuz(0) As String
    Public Shared DiPla_KonGemKrAOrt(0) As String
    Public Shared DiPla_KreuzDim As Short = 0
    Public Shared DiPla_KreuzInd As Short = 0
    Public Shared DiPla_KonPaZiel(2, 0) As String
    Public Shared DiPla_KonPaZielAOrt(2, 0) As String
    Public Shared DiPla_KonGemPaZiel(0) As String
    Public Shared DiPla_KonGemPaZielAOrt(0) As String
    Public Shared DiPla_PaZielDim As Short = 0
    Public Shared DiPla_PaZielInd As Short = 0
    Public Shared DiPla_KonDiPlan(0) As String
    Public Shared DiPla_KonDiPlArt(0) As String
    Public Shared DiPla_KonDiPlObj(0) As String
    Public Shared DiPla_KonDiPlan_Dim As Short = 0
    Public Shared DiPla_KonDiPlan_Ind As Long = 0
    Public Shared DiPla_Index As Short = 0
    ''' <summary>
    ''' This is a Short, so at most 32768 DiPla rows are possible, index 0 to 32767.
    ''' </summary>
    Public Shared DiPla_Dim As Short = 0
    Public Shared Next_Dipla_Index As Short = 0
    ''' <summary>
    ''' These indices point into the DiPla arrays and must stay between 0 and DiPla_Dim, or an
    ''' access throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared Aktu_Dipla_Index As Short = 0
    Public Shared Temp_Dipla_Index As Short = 0
    ''' <summary>
    ''' The AbPla_ fields carry the section plan as text: start and target signals by name, and
    ''' switches and DiPla rows as strings.
    ''' </summary>
    Public Shared AbPla_Auswahl_Art(0) As Char
    Public Shared AbPla_Auswahl_Key(0) As String
    Public Shared AbPla_StartSig(0) As String
    Public Shared AbPla_ZielSig(0) As String
    Public Shared AbPla_SigStHalt(0) As Byte
    Public Shared AbPla_SigStFahrt(0) As Byte
    Public Shared AbPla_SigA1Fahrt(0) As Byte
    Public Shared AbPla_SigA2Fahrt(0) As Byte
    Public Shared AbPla_Sigkmh(0) As Short
    Public Shared AbPla_RichtUmkehr(0) As Boolean
    Public Shared AbPla_Verzoegerung(0) As Short
    Public Shared AbPla_Prioritaet(0) As Byte
    Public Shared AbPla_KzStdVerbind(0) As Boolean
    Public Shared AbPla_TeiltartZiel(0) As String
    Public Shared AbPla_WeichenStr(0) As String
    Public Shared AbPla_DiPlaZeilen(0) As String
    Public Shared Temp_Abpla_Index As Short = 0
    ''' <summary>
    ''' The Temp_DiPla_ fields mirror the DiPla_ fields from StartSignalInd to UrsprZeile in name,
    ''' type and shape, including the first bound of 2 on the two-dimensional ones. A row can
    ''' therefore be copied across field by field. A field added to one set needs its twin in the
    ''' other, or copies silently drop it.
    ''' </summary>
    Public Shared Temp_DiPla_StartSignalInd(0) As Short
    Public Shared Temp_DiPla_ZielSignale(2, 0) As Short
    Public Shared Temp_DiPla_AnzAltZielSig(0) As Byte
    Public Shared Temp_DiPla_Weg_R(0) As Char
    Public Shared Temp_DiPla_Weg_I(2, 0) As String
    Public Shared Temp_DiPla_Weg_K(2, 0) As String
    Public Shared Temp_DiPla_Weg_W(2, 0) As String
    Public Shared Temp_DiPla_Weg_O(2, 0) As String
    Public Shared Temp_DiPla_Auswahl_Art(0) As Char
    Public Shared Temp_DiPla_Auswahl_Key(0) As String
    Public Shared Temp_DiPla_RichtUmkehr(0) As Boolean
    Public Shared Temp_DiPla_Prioritaet(0) As Byte
    Public Shared Temp_DiPla_Verzoegerung(0) As Short
    Public Shared Temp_DiPla_SigStHalt(0) As Byte
    Public Shared Temp_DiPla_SigStFahrt(0) As Byte
    Public Shared Temp_DiPla_SigA1Fahrt(0) As Byte
    Public Shared Temp_DiPla_SigA2Fahrt(0) As Byte
    Public Shared Temp_DiPla_Sigkmh(0) As Short
    Public Shared Temp_DiPla_Anmeldung(0) As Boolean
    Public Shared Temp_DiPla_AnmeldSlot(0) As Short
    Public Shared Temp_DiPla_WegWahlL(2, 0) As Boolean
    Public Shared Temp_DiPla_WegWahlR(2, 0) As Boolean
    Public Shared Temp_DiPla_WegWahlM(2, 0) As Boolean
    Public Shared Temp_DiPla_KzAktiv(0) As Boolean
    Public Shared Temp_DiPla_UrsprZeile(0) As Short
    Public Shared Temp_DiPla_Dim As Object = 0
    Public Shared Temp_Next_Dipla_Index As Short = 0
    ''' <summary>
    ''' WeiSt uses the same alternative-first layout as DiPla: the first index runs 0 to 2 and the
    ''' last grows per entry, one counter in WeiSt_Ind for each alternative.
    ''' </summary>
    Public Shared WeiSt_Gleis(2, 0) As Integer          'Neue Datentabelle WeiSt ==> die Zielvereinbarungen Spaltenindexierung
    Public Shared WeiSt_KoPunkt(2, 0) As Char            'Konkreter Kontaktpunkt mit den Anfängen von links wie Wochentage z.B.Mo,T,K... 
    Public Shared WeiSt_KzWeiStF(2, 0) As Boolean        'Zeigt die Stellung der Weiche bezüglich F(1 Kontakt) bzw. Verwendung Gleissstück
    Public Shared WeiSt_KzWeiStA(2, 0) As Boolean            '                                            A(2 Kontakte)
    Public Shared WeiSt_KzWeiStK(2, 0) As Boolean            '                                            K(3 Kontakte)
    Public Shared WeiSt_KzWeiSt1(2, 0) As Boolean        'Kz für Weichen-Stellung der Spalten K für die Spalten 1-4
    Public Shared WeiSt_KzWeiSt2(2, 0) As Boolean        '    "          ......
    Public Shared WeiSt_KzWeiSt3(2, 0) As Boolean        '    "          ......
    Public Shared WeiSt_KzWeiSt4(2, 0) As Boolean        '    "          ......
    Public Shared WeiSt_KzWeiWeg(2, 0) As Char            'Zeigt die Wege die befahren werden sollen für alle Kontaktpunkte
    Public Shared WeiSt_KzAnOrt(2, 0) As String            'Zeigt die null oder mehr Anmeldesektionen für diesen Kontaktpunkt
    '                                                   steht eigentlich der Zug aufgrund der Situation oder es bleibt offen.
    Public Shared WeiSt_Ind(2) As Short
    ''' <summary>
    ''' This is a Char, so assigning a longer string keeps only its first character. "M" is one of
    ''' the L/R/M choices named for the WegWahl arrays.
    ''' </summary>
    Public Shared WegeWahl As Char = "M"
    Public Shared StepAnz(0) As Short
    ''' <summary>
    ''' Each row has 101 points, index 0 to 100, in the second dimension. A point sequence longer
    ''' than 101 entries runs past the end and throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared GV_X(0, 100) As Single                '# Hilfsfeld für die Ermittlung Normalenmitte nach Store
    Public Shared GV_Y(0, 100) As Single
    ''' <summary>
    ''' GR_ holds Integer while GV_ holds Single. When a Single is assigned to an Integer, VB rounds
    ''' to the nearest value and sends ties to the even number: 2.5 becomes 2, 3.5 becomes 4, and
    ''' -2.5 becomes -2.
    ''' </summary>
    Public Shared GR_X(0, 100) As Integer               '# Container für das Hilfsfeld rotiert
    Public Shared GR_Y(0, 100) As Integer
    Public Shared GV_Ind As Integer = 0                  '# Dimensionierung für die Verwendung
    '# Hilfsfeld für die Verbindung Ebene0-Anfang  --> zur Kontrolle evtl.gebraucht
    Public Shared GU_X(0, 100) As Single                 '# Hilfsfeld für die Ermittlung Normalenmitte vor Store
    Public Shared GU_Y(0, 100) As Single
    Public Shared GU_Ind As Integer = 0
    'Hilfsfelder
    Public Shared Temp_Weg_I(0) As String
    Public Shared Temp_Weg_K(0) As String
    Public Shared Temp_Weg_W(0) As String
    Public Shared Temp_Weg_O(0) As String
    Public Shared Temp_Weg_Ind As Short = 0
    Public Shared Temp_Weg_Dim As Short = 0
    'Temp-Parameter für die Steuerdaten bzw Suchroutine in den Konstruktionsdateneinträgen
    Public Shared Temp_Parm1(0) As String                'Steuerdaten 'Gleis id',xxxxxxxxx;
    ''' <summary>
    ''' Each of Temp_Parm1 to Temp_Parm4 has its own Ind and Dim pair. Using one array's pair on
    ''' another array reads entries from the wrong table.
    ''' </summary>
    Public Shared Temp_Parm1_Ind As Short = 0            '           Hier wird die Indexposition in den Gleiswechselbedingungen.abgespeichert
    Public Shared Temp_Parm1_Dim As Short = 0
    Public Shared Temp_Parm2(0) As String                'Steuerdaten LiniePOS
    Public Shared Temp_Parm2_Ind As Short = 0            '           Hier wird die Indexposition in der Vorfolge des Gleiswechselbedingungen.abgespeichert
    Public Shared Temp_Parm2_Dim As Short = 0
    Public Shared Temp_Parm3(0) As String                'Steuerdaten MasterParam i[8][0]
    Public Shared Temp_Parm3_Ind As Short = 0            '           Hier wird die Indexposition in der Vorfolge des Gleiswechselbedingungen.abgespeichert
    Public Shared Temp_Parm3_Dim As Short = 0
    Public Shared Temp_Parm4(0) As String                'Steuerdaten slot[7]
    Public Shared Temp_Parm4_Ind As Short = 0            '           Hier wird die Indexposition in der Vorfolge des Gleiswechselbedingungen.abgespeichert
    Public Shared Temp_Parm4_Dim As Short = 0
#End Region

    '##############################################################################################################
    '   Unterprogramm-Parameter die viele Programme übergreifen
    '##############################################################################################################
    '   AnzeigeEvent():  z.B.der Start UP in der DWU-Eingabe wird über diese Ereigniszeichenkette ausgelöst.
    '##############################################################################################################
    Public Shared ZeitVerz As Short = 20           ' Default-Wert für die Zeitverzögerung durch prozessverwaltung
    ''' <summary>
    ''' The event texts share AnzeigeEvent_Ind and AnzeigeEvent_Dim below.
    ''' </summary>
    Public Shared AnzeigeEvent(0) As String
    Public Shared AnzeigeEvent_Dim As Short = 0
    Public Shared AnzeigeEvent_Ind As Short = 0

    '##############################################################################################################
    '   EDI-Tabellen - ein Eingabe-Datenreceiver
    '   Edi_Daten --> hier kommen quasi die güligen Datenzeilen
    '   erste Umsetzungs-Programm - zwar ohne Hilfszeilen, aber häufig mit längeren Zeilen 
    '   logischer zweiter Prozessabschnitt
    '##############################################################################################################
    Public Shared Edi_Zeile(0) As String           'Deklaration Edi-Tabelle
    ''' <summary>
    ''' Edi_Dim is a Short, so the input table stops at 32767. The Vor_ table further down uses
    ''' Integer for larger inputs.
    ''' </summary>
    Public Shared Edi_Dim As Short = 0       'Deklaration still Superfriener in Bearbeitung
    Public Shared EdiPlu_Ind As Short = 0        'PLU-Dateien 
    Public Shared EdiPla_Ind As Short = 0        'DiPla-Dateien

    '#######################################################################################################
    '   SoWmv --> Start of WeichenMengenvariante, d.h. welche EingabeVariante ist im Regelfall Pflicht
    '#######################################################################################################
    '   Vor-Tabellen - die durch den Eingabeleser liber den Eingabeprozessor geht
    '   Vor_Daten die Warmbleiberzeilen
    '   sehr schwieriger sonderbarer Eigenheiten
    '#######################################################################################################
    Public Shared Vor_Zeile(0) As String           'Deklaration Vor-Tabelle
    ''' <summary>
    ''' The Vor_ counters are Integer, so six- or seven-digit counts fit. A Short would stop at
    ''' 32767.
    ''' </summary>
    Public Shared Vor_Dim As Integer = 0          'Deklaration still Superfriener in Bearbeitung
    Public Shared Vor_Ind As Integer = 0         'Kann nun 6 oder 7-stellig sein

    '#######################################################################################################
    '   Pma-Tabelle - Temp-Eingabe-Datensatz
    '   noch in Bearbeitung 
    '#######################################################################################################
    Public Shared Pma_Zeile(0) As String           'Deklaration PHU-Tabelle
    Public Shared Pma_Dim As Short = 0       'Deklaration still Superfriener in Bearbeitung
    Public Shared Pma_Ind As Short = 0       'Deklaration still Superfriener in Bearbeitung

    '#######################################################################################################
    '   Pfu-Tabelle - Temp-Eingabe-Datensatz
    '   noch in Bearbeitung 
    '#######################################################################################################
    Public Shared Pfu_Zeile(0) As String           'Deklaration PHU-Tabelle
    Public Shared Pfu_Dim As Short = 0       'Deklaration still Superfriener in Bearbeitung
    Public Shared Pfu_Ind As Short = 0       'Deklaration still Superfriener in Bearbeitung

    '#######################################################################################################
    '   Slo-Tabelle - 1000er Iniditalisierung
    '   outdate-Liste
    '#######################################################################################################
    Public Shared Slo_Sta(1000) As Char            'Deklaration Sta-Tabelle
    ''' <summary>
    ''' A bound of 1000 gives 1001 slots, index 0 to 1000. Slo_Dim below holds that same highest
    ''' index, not a count, so For i = 0 To Slo_Dim visits 1001 entries. The four Slo_ arrays share
    ''' this bound and must be resized together.
    ''' </summary>
    Public Shared Slo_Obj(1000) As Char            'Deklaration Sta-Tabelle
    Public Shared Slo_Key(1000) As String          'Deklaration Key-Tabelle
    Public Shared Slo_Ind(1000) As Short
    Public Shared Slo_Dim As Short = 1000         'Deklaration still Superfriener in Bearbeitung
    Public Shared Slo_Index As Short = 0         'Deklaration still Superfriener in Bearbeitung

#Region "Def FuPo"
    '######################################################################################################
    '# Parameter Import/Export-Dateien bzwtemporäre für das Form4
    '# Sim_ExiZwg ---Parameter ZugExist
    '###################################################################################################### 
    'Unteralgorithmusdaten der FuPo-Daten, d.h. bestimmte Objekte aus oder in die Fahrposition
    'Das Unterprogramm stellt nun für alle Ports entspr. Funktionen bereit.
    'Mittels ID werden hier nur die Daten einmal geholt/zurückgesichert
    '    FuP_ID==>       0/1/6 = EEP/Win/Mobil     2 = Rerserve
    '                    Gilt für die folgende IP-Adessen-Wahl
    '                    Für 0 ==> IPPureData(1)= FuP_Connect oder FuP_Receive
    '                    Für 1 ==> FuP_Lok_IP in Registry/Sub-Keys / knn auch später über Geng. bzw Eingabe auschließl. gehen
    '    FuP_ZugID==>    ID-Number, verhält sich gleichwie FuPOlternative-Data    
    '###############################################################################################################################################
    Public Shared FuP_ID(0) As Char             'Kz bzw. ID der Optionen EEP bzw. WindowsPc = 1
    ''' <summary>
    ''' This is a Char, so compare it with "0"c, "1"c or "6"c rather than with the numbers 0, 1 or
    ''' 6.
    ''' </summary>
    Public Shared FuP_ZugID(0) As String        '
    Public Shared FuP_SpeedIst(0) As String    'obwl theoretischer Wert ist er vorhanden
    Public Shared FuP_SpeedSoll(0) As String             'SollGeschwindigkeit
    Public Shared FuP_Route(0) As String      'Destination des Fahrfahrzeugs
    Public Shared FuP_ZugName(0) As String      'ausgewählter Zugname hier in vollem Umfang z.B. [VIP Senator]
    Public Shared FuP_GleisSystID(0) As String       'GleisId in Schrift und/oder Zahl
    ''' <summary>
    ''' FuP_GleisID is the running track index as Integer, while FuP_GleisSystID above holds the
    ''' track ID as text. The two cannot be compared directly.
    ''' </summary>
    Public Shared FuP_GleisID(0) As Integer      'lfd.Index des Gleises, an dem der Zug vermutet wird.
    ''' <summary>
    ''' The values are v, z and m as single characters. Under the default Option Compare Binary, "V"
    ''' does not match "v".
    ''' </summary>
    Public Shared FuP_GleisLage(0) As Char      'in diesem Sinn v,z,m vorwärts,zurück,in der Mitte
    Public Shared FuP_GleisAusr(0) As String        'hier>v zur Unterstützung der Logik global auch so vorhanden!!!
    Public Shared FuP_ZugAusr(0) As String          'der Zug fährt aktiv mit dem oder gegen das Gleis-Icon
    '                                               ansonst verharrt er im Signalhalt oder wird pausiert
    '                               d.h. er fährt an oder ab mit vollem Zugnamen[VIP Senator] oder nur Lok[RH.03256]
    '                                                  oder als Zugname mit/ohne [], oder mit Hostnamen [],RH.56307
    Public Shared FuP_LokName(0) As String       'hier zwecks Rücksicherung bei Hobby-Fahrfahrzeugen sonst z.Zt. immer ""
    ''' <summary>
    ''' The values are "R" and "S", and for AutoPilot below "A" and "M". These are string
    ''' comparisons, so case matters under the default Option Compare Binary.
    ''' </summary>
    Public Shared FuP_RollTyp(0) As String          'ob Rangier-Orientierung ="R" sonst Super="S"
    Public Shared FuP_AutoPilot(0) As String        'ob Auto=von selbst oder durch Gleithandler bewegt ="A" sonst "M" Manuell
    Public Shared FuP_ZugRelevant(0) As Boolean    'Kz ob der Zug existent bzw. relevant ist oder nicht (verstorben/informell)
    'Informationen in was für einer Typangabe ist der FuPo -->Fu-Dat eindeutig zu suchen.
    'Nachfolgend die Suchkriterien in welcher Datenzeile wird der Zug ausschließlich gewählt
    Public Shared FuP_SignalKeyId(0) As Short    'eindeutige Zuordnung bzw. logischer DataKey= zur DiPla 
    Public Shared FuP_SignalRicht(0) As String        'muss bzw. kann mittels Datenzeile abgleichbar sein
    Public Shared FuP_SignalLage(0) As Char          ' dito      m= Signal mit Mittelstellung der Signalrichtung
    Public Shared FuP_GleisTabInd(0) As Integer     ' zu suchender eindeutiger Wert über doppeltes SigKey bzw. Signal????
    Public Shared FuP_DAZeile(0) As Short      'Das suchende Dataln-Feld in dem die Zeile neu eingetragen werden kann.   
    ''' <summary>
    ''' All FuP_ arrays share this dimension, so a resize has to cover every FuP_ field or the
    ''' per-train records drift apart.
    ''' </summary>
    Public Shared FuP_Dim As Short = 0          'derzeitige Dimension
    Public Shared FuP_Ind As Short = 0          'Slot der gesichert werden darf

    '####################################################################################################################
    '   UP_Depart ===> Daten Zugabfahrt d.h. Zug wurde abgefahren und kann evtl. gelöscht werden
    '       Das Gleis ist zwar anmeldefrei aufgrund Anzeigeumschaltdiplan aber sicher auch noch physisch frei
    '       dort als Sicherung müsste der Gleisumschaltdiplan noch einen Zughaltzeilen Wert von immer xxxxx haben
    '       d.h. wenn er 360 sek nicht bewegt hat/keine Befehle mehr erteilt wurden, kann der Zug gelöscht werden.
    'Dep_ZugID==>   hohe Überschrift dieser und der Nachfolgedaten
    'Dep_Dim+Ind==> analog dazu dem Parameterdimensionierungs-Ansatz
    'Dep_Fehler-==> Kann und soll eigentl. nicht sein, wird aber abgefangen,daß er ggf nur geringenerstellt aber nicht aus Liste gelöscht wird...
    '##################################################################################################################################
    Public Shared Dep_ZugId(0) As String    'weggefahrenen Zug, Zuname zur Adresse disponieren
    ''' <summary>
    ''' This is a Short, so at most 32768 departed trains can be listed.
    ''' </summary>
    Public Shared Dep_Dim As Short = 0
    Public Shared Dep_Ind As Short = 0
#End Region

    '##################################################################################
    '   PfadTrace   --> der Ablaufpfad in der Prozedur als Trace-Mitschrift für Folgeläufe
    '##################################################################################
#Region "Def PfadTrace"
    '###################################################################################
    '   Kontakt_Art-Kz und dann als Nachfolgende Daten
    '1 Info über die verschiedenen Categorien
    '  Parameterart 1 = Block-Download        XML--> In Betrieb 
    '               2 = Steuersignal          XML--> noch nicht soweit 
    '               3 = Gleisstelle-Download  EEP_Kontakt_Stellen  von oder an Array ?
    '               4 = Aktionen              XML--> nur mit script???
    '2 Info über QDE_Empf-Datei = Eingabedatei und eventueller Filter
    '3 Signal-Download = Die notwendige Verwendung des Versorgungssignales,
    '4 Kontakt-Stellen-Download = Kontaktstellen mit Freimeld-Daten als Info für Nachlauf-Programmteile
    '   QDEB_Iststand     ' logischer Inhalt
    '   QDED_FreimKontakt ' physikalischer Input
    '   QDEE_ElektrKonta  ' physikalischer Input    
    '4 Actionen-Download ==> die gewünschte Aktion wird ausgelöst.
    '###################################################################################
    Public Shared Kontakt_Art(0) As String          '1 Parameterart 1 = Block, 2= Signal, 3= Gleis, 4= Action, 5=STOPPT alles
    Public Shared Kontakt_GleisId(0) As String          'immer in Typisierung %tut%!!!!!!!!!!!
    ''' <summary>
    ''' The position is kept as text, with '.' as the decimal point, as the program uses throughout.
    ''' Val("12.50") reads 12.5 under any culture. Culture-dependent conversions such as CSng or
    ''' Single.Parse follow the current culture, and under German settings '.' is not the decimal
    ''' separator there.
    ''' </summary>
    Public Shared Kontakt_Pos(0) As String              '0.00 bis 100.00
    ''' <summary>
    ''' 0 means either direction, 1 forwards and 2 backwards, held in a Byte.
    ''' </summary>
    Public Shared Kontakt_Ausrich(0) As Byte        '0 = indifferent    1 = vorwärts     2 = rückwärts
    Public Shared Kontakt_Route(0) As String            '"", kann als Zusatzinformation nur bei Art=2 in  Signalstelle der Abfrage dienen, wird dort auch nur demontenmäßig behandelt sont "", 
    Public Shared Kontakt_Filter(0) As String           'gilt nur in Verbindung mit Route
    '            kann als Zusatzinfo aber auch als Zeitinfo/FrameBlockZahl bei bestimmten Signalarten bzw.Kontakttypen benötigt werden.
    '    Standardfilter sind aber eigentl.  0 oder 1 oder doppelt  = vor oder rückwärts oder alles
    '    kann aber auch Auszeichnung FrameBlockNr 1-49-oder Zeittext/Zahl bei bestimmten Formen/Varianten dienen sonst "" da nicht in Bearbeitung
    '5 LuaFunkt = LUA_Datei, in der Parameter an die Funktion übergeben werden,
    '    bzw Zusatzdaten. Die Funktionstemplate ist verfügbar bzw.bekannt.
    Public Shared Kontakt_LuaFunkt(0) As String         'Bsp.IstZug()  Auswahl der gewünschten Funktion
    Public Shared Kontakt_LuaParam(0) As String         'z.Zt. nicht näher bzw. gar nicht definiert und noch nicht verprobt - offen, verstanden
    '    Kontakt_SonstPara1='Gleichzeitige Steuersignale x oder y'' dito
    '    Kontakt_SonstPara2='sind generell als Art=3 einzuordnen'  dito
    '    Kontakt_Verzoeg= 5 wenn gewünschte Verzögerung sonst, so dann bsp.1800 =30min 600=10min dito
    Public Shared Kontakt_SonstPara1(0) As String       '-nicht verwendet-
    Public Shared Kontakt_SonstPara2(0) As String       '-nicht verwendet-
    ''' <summary>
    ''' An empty entry means that no delay is given. Val("") returns 0, while CInt("") and CSng("")
    ''' throw InvalidCastException, so empty entries must be tested before any strict conversion.
    ''' </summary>
    Public Shared Kontakt_Verzoeg(0) As String          'Max-Wert 99.999 -  Verweillänge auf diskreten Wert zB 20, sonst nur "" angegeben
    ''' <summary>
    ''' This holds a single character, A for start or E for end.
    ''' </summary>
    Public Shared Kontakt_AnfEnde(0) As Char            'Information ob am Anfang = A oder Ende = E
    ''' <summary>
    ''' This counts valid entries, so the valid slots run from the start of the table up to this
    ''' count.
    ''' </summary>
    Public Shared Kontakt_Ind As Short = 0           'Anzahl gültiger Einträge bzwSlot der gesichert werden darf
    Public Shared Kontakt_Dim As Short = 0
#End Region

    '##################################################################################################################################################
    'Zusatzprogrammierung ITAB des Gleisbild4.Form-Files Da blöderweise im Prog blöd programmiert...spater anpassen-Enderwähnung!!!!
    'Array der vorhandenen Ausschluss-Codes
    'Liegt in der Datenliste Ausschluss neben der eigentliche Csv-Datei
    '##################################################################################################################################################
    Public Shared AusCod(0) As String   'bei Bedarf auf (1,0) dimensionieren ==> 2-dimens.Array.
    Public Shared AusDim As Short = 0
    Public Shared AusInd As Short = 0

    '##################################################################################
    '   GleisStile: ein Widget das es möglich werden muß aus MasterCSS bzw. eigene(Versionsdaten-Updates
    '##################################################################################
    Public Shared GleisStile(0) As String           'Inhalt FilePfad/FileName Zeile
    ''' <summary>
    ''' GleisStile, GleisStileId and GleisStilFile have no counter of their own. They describe one
    ''' style per index and must be resized together.
    ''' </summary>
    Public Shared GleisStileId(0) As String         'Inhalt StileID-Zeile
    Public Shared GleisStilFile(0) As String        'GleisStyleFile==>Inhalt FileName des GleisStyleFile der Zeile

    '##################################################################################
    '   Sik/Inklusive - (Slot-System??) 
    '   Slot_Inhalt() - soll Daten in den Slots erhalten anstatt direkter Einspeicherung in Feld
    '##################################################################################
    Public Shared Slot_Inhalt(0) As String           ''für die Erstellung wichtige Slots mit Anfangsinfo  bzw. Einfügefeldern...
    ''' <summary>
    ''' The counters for Slot, Ext_Signal and Anl_Routen below are Short, so each of those lists
    ''' holds at most 32768 entries.
    ''' </summary>
    Public Shared Slot_Ind As Short = 0
    Public Shared Slot_Dim As Short = 0

    '##################################################################################
    '   globales Extern und/oder Intern-Signal-Array
    '   Obwohl immer drinnen, nur f.EEP12(13/14)
    '##################################################################################
    Public Shared Ext_Signal(0) As String           'Angabefeld für den Sim-Start - Aktionsaufruf
    Public Shared Ext_Sig_Ind As Short = 0    'Slot der gesichert werden darf
    Public Shared Ext_Sig_Dim As Short = 0

    '##################################################################################
    'Anlage_Routen==> alle gültigen Anlagenrouten auflisten, verriegeln etc
    '##################################################################################
    Public Shared Anl_Routen(0) As String           'eine Datenzeile Weiche,Weg,Signal..
    Public Shared Anl_Rou_Ind As Short = 0    'Slot der gesichert werden darf
    Public Shared Anl_Rou_Dim As Short = 0

    '##################################################################################
    '   PhotoshopWidget = platzsparende Darstellung - Photoshop-Origin-Fenster
    '   Photoshop-Fenster auf dem Bildschirm können von hier vervielfältig und aktiviert werden.
    '##################################################################################
    Public Shared PSW_Name(0) As String             'Inhalt die Photoshop-Session-Datei
    ''' <summary>
    ''' The alias is used as a form name, so it has to be a valid and unique name among open forms.
    ''' </summary>
    Public Shared PSW_Alias(0) As String            'Alias-Name der Datei,wird als Formname benötigt und normalerweise listVBSAN() gesetzt, dennoch möglich zu ändern
    '# Handling-Vorgabe-Oberfläche PSW_Alias und FilePfad(PSW_Name) sowie Koordinaten (PSWLOX etc) und PSWWinkel werden als 
    '   Ausgangs-File natürlich von Xxx.Form1 übernommen - ggf. kann er auch günstiger gemacht werden - Problem Planqualität.
    '# Der Handling-Vorgabe-Alias-Form ist an den Namen des eigentlichen Hostnamen anzupassen
    '   Es sollte möglichst fr5KomUEP(BAT-Aufruf-File) sowie ..ComEP(EEP- Schnittstellen-File) übernommen werden.
    '   soferr ist der Aliasname anzupassen...bereits erfolgt CDIBATE(EEP.LOD-Datei) aus CDIBAT + MNBKPT100CDIBAT
    '# Das *.BAT Beispieldifeine die nötige Piorität für EEP Multitasking 12 sowie die Prioritätsverfänderung
    '   gegenüber dem Pythonprogramm usw. Mögliche weitere Kontrolle und Statusabfügungen sind hierdrin möglich.
    '# Die Programme müssen ausschl. als LUA auf den Namen 100Chk100 lauten
    '   die Programmlink-Daten sind die Anlagen-Datei-Pfade + Photoshopfilename( ihrerseits auch übergreifende Slot-Ablage)
    '   bedeutet: Commandline=D:BinYbinyResourceCPSW_1001.PSW-ORDNER, D: und BAT-Datei und LUA Programm
    '   Alle drei in Registry(evtl auch CSV? festzulegen)
    Public Shared PSW_DomWinkel(0) As Short         'Originaldarstellungs-Winkelstellung bezogen zur x-Achse im Uhrzeigersinn
    ''' <summary>
    ''' 5500 mm fits in a Short. Heights above 32767 mm, about 32.7 m, do not fit and throw
    ''' OverflowException when assigned.
    ''' </summary>
    Public Shared PSW_Ebene0Hoehe(0) As Short       'Ursprungs-Höhe der Ebene 0 auf den Kanten BodenUK-Deck=5500mm und Umkantung auf Deck=750mm
    'Piorität := gegenüber dem Python-Langzyklenausführungsprogramm - von mir EGAL
    'Abarbeitungs-Tests (Entwurfsdebug-Modus) im EEP12-Schablonendesign.
    'daraus --> wie testen, welche Kommandos 'wann' gebraucht werden.

    '#######################################################################################
    '   EEPPSW-Datei - Ortsbemaßung und Inhalt der realen.Tabelle in EEP
    '   Aus 3coordinaten je pro Pallden-Ecke inkl. Palden-Dicke
    '               Lox1,Lxo2,LUX(untere Seite)und Lox7-Lox9 für die obere Lage.
    '               Hierdurch werden Kistenausmessungen maginöser und es passt dann.
    '#######################################################################################
    Public Shared EEPPSW_LOX(0) As Integer          'X-Links-Oben-Untere Grundfläche der Kiste oberes Basisplateau
    Public Shared EEPPSW_LOY(0) As Integer          'X-Links-Oben-Obere Grundfläche der Kiste oberes Basisplateau
    Public Shared EEPPSW_RUX(0) As Integer          'X-Rechts-Untere-Untere Grundfläche der Kiste oberes Basisplateau
    Public Shared EEPPSW_RUY(0) As Integer          'X-Rechts-Untere-Obere Grundfläche der Kiste oberes Basisplateau
    ''' <summary>
    ''' The index and the dimension are both Byte, so the box table holds at most 256 entries, index
    ''' 0 to 255. Incrementing either past 255 throws OverflowException, because VB checks integer
    ''' overflow by default.
    ''' </summary>
    Public Shared EEPPSW_Ind As Byte = 0     'RE-Test2 Anpassung sonst anfällige Zipbare.Test ob niedriger sinnvoll
    Public Shared EEPPSW_Dim As Byte = 0     'dito Zipbare. Test ob niedriger sinnvoll

    '#######################################################################################################################################################
    '   PSWGl-Datei - ZuordnungsTabelle für eine Anlage bzw. Grundlage des geschnittenen Diagramms gegenüber dem Ursprungsgleisdiagramm.
    '   Quadratzahl der Quadrate innerhalb der Ebene 0 - nach der folgende Gleichung: Lox2-Lox->0,5 m. Grundrichtlinie, nach der später
    '   auch die Steuerung-Gleis-Ablagegerecht erfolgen muß.
    '   Der Aufbau ist leicht verändert gegenüber der Datei WPZI.xlsx und dient wegen Gleisbreite als geeichte Basis für die Kreis, die 
    '   auch später bei +/- 2-5 Bezüglich PSW-Neuaufbau auf der Bahnanlage vom Fahrfahrzeug geprüft und gemessen werden.
    '   Sie dient als Überprüfungsgrundlage der Gleisciens und Weichen-Plazierung in EEP.
    '#######################################################################################################################################################
    Public Shared PSWGl_ID(0) As Integer                    'PSW-id innerhalb der Tabelle in Gleis-Gsv
    ''' <summary>
    ''' Each square stands for a 0.5 m piece of track width, as the heading says, so 100 squares
    ''' cover 50 m along one row.
    ''' </summary>
    Public Shared PSWGl_Lfd(0) As Integer                   'laufende Nummer muß gegenmäßeige Flächen der Quadrate darstellen, 100 in Bezug auf
    '                                                               Gleisbreitenstück von 0,5 m., ein m2 innerhalb des Tabellen-Arrays
    Public Shared PSWGl_Ind As Integer = 0            'Aktueller Index innerhalb des Arrays
    ''' <summary>
    ''' This is Integer, so the square table can exceed the 32767 limit of a Short.
    ''' </summary>
    Public Shared PSWGl_Dim As Integer = 0            'derhzeitige gesam
    '#######################################################################################
    '   Weg_Signal-Tabelle --> verbindet die Signal-Signalzeile mit der Weg-Anzeigezeile
    '   Der Index ist jeweils eine Signal- bzw. Gleiszeile in der Weg_Signal Steht der
    '   entsprechende Signalindex des anzuzeigenden Signals drin, dessen Nummer der Zeile
    '   der Wegfeldzugehörig ist.
    '#######################################################################################
    Public Shared WegSig(0) As Short
    Public Shared WegSig_Ind As Short = 0
    Public Shared WegSig_Dim As Short = 0
    ''' <summary>
    ''' This array has no Ind or Dim field of its own, so its length comes only from UBound.
    ''' </summary>
    Public Shared SigIndSigID(0) As String
    '#####################################################################
    '#####################################################################
    '   Bezügl. GK 3  -->Überlegung für Steuerdatei folgender Eintrag
    '
    '#####################################################################
    Public Shared GK3_SigID(0) As String    'Zeilennummer als ID zur Identifizierung bzw.beim Update
    'und Import steuerbar auch bei bei Array-Zeilen-Zusammenfassungen bei gleicher Signal-ID
    Public Shared GK3_SigGleisID(0) As String     'Identität des Signals auch unter EEP - innerhalb dessen Programm
    '                                                   Feldinhalt gibt es nicht mehrmals, da sonst Massenfehler

    Public Shared GK3_SigWinkel(0) As Single       'der Winkel in 10/1000!!! Term!!! 100-Tel ist nicht drin wg. Abstand mind.240m
    ''' <summary>
    ''' Each GK3 row has four slots, index 0 to 3, in the first dimension. The GK3 row itself is in
    ''' the last dimension, so ReDim Preserve can add rows while keeping the data.
    ''' </summary>
    Public Shared GK3_Weiche(3, 0) As String       'Das entsprechende Gleis, welches an den anderen Gleisen anhängt
    ''' <summary>
    ''' These line numbers are stored as text, so comparisons order them as strings: "10" sorts
    ''' before "9". Convert them to numbers before comparing them as positions.
    ''' </summary>
    Public Shared GK3_GleisInd(3, 0) As String     'Die Zeilennr in der NeueGleisTab1
    Public Shared GK3_AnzVerw(0) As Short          'hierwegwaren Keyzifern
    Public Shared GK3_AnzAkt(0) As Short           'aktuell noch zu belassen wg. tatsächl. Anzahl Weichen  + QDEX-Verw
    Public Shared GK3_Anz1(0) As Short             'Anzeige festere Parameterliste
    Public Shared GK3_Anz2(0) As Short             'Anzeige festere Parameterliste
    Public Shared GK3_Anz3(0) As Short             'Anzeige festere Parameterliste
    Public Shared GK3_Anz4(0) As Short             'Anzeige festere Parameterliste
    Public Shared GK3_KzLetVorZiel(0) As Boolean
    Public Shared GK3_KzRelevant(0) As Boolean
    Public Shared GK3_Grundst(0) As Char
    Public Shared GK3_SlotNr(0) As Short           ' die Bit-Werte für einen EEP-Öffnung-Anmeldung und d. Wahl
    ''' <summary>
    ''' This counts the GK3 rows held in the last dimension of GK3_Weiche and GK3_GleisInd.
    ''' </summary>
    Public Shared GK3_Ind As Short = 0
    Public Shared GK3_Dim As Short = 0


    '##################################################################################
    '   Fehler-Listen
    '##################################################################################
    '   SigFehl-TL
    '   Bei der Initiatisierung aufbereitete Fehler, die per Form abgearbeitet
    '   und somit nun behandelt werden können. Die Fehler sollten auch einzeln blinken können.
    '   und sie bleiben in der Fehlerliste 24 so gueganz hinten.
    '##################################################################################
    Public Shared SigFehlID(0) As String            'leer
    ''' <summary>
    ''' Signal names such as 14.21 are kept as text, so "14.2" and "14.20" stay two different names.
    ''' Converting them to a number would merge them.
    ''' </summary>
    Public Shared SigFehlName(0) As String          'PGM-SigName-Bsp '14.21'
    ''' <summary>
    ''' The SigFehl arrays share this index and have to grow together.
    ''' </summary>
    Public Shared SigFehlInd As Short = 0
    Public Shared SigFehlDim As Short = 0

    '##################################################################################
    '   F-Tabelle = Welche Grundfarbe ist die Focus-Farbe und welches Widget hat gerade die Anzeige
    '               oder soll einen Spotlight bekommen/haben.
    '##################################################################################
    Public Shared FTab(150) As String                  'derzeitiger GrundfarbenWert.Die Anzahl evtl. reichlich

#End Region

End Class
