' Reads an EEP layout XML file in two passes with XmlTextReader and fills the shared track,
' signal, contact, route and GK3 tables. The first pass gathers the attributes of each Gleis
' element and of its child elements into the shared EEP_ fields. It hands the finished track to
' P14_GleisTabelleFuellen when the next Gleis node is reached, and it also records routes, depot
' trains and track connections. After crossing, switch-type and turning-loop checks, a second pass
' reads the Kollektor groups; these fill the switch keys of every GK3 entry, and the first four
' slots are reversed when the entry's start angle lies between 91 and 270. Every exit sets
' ProgressBar1 to 100, including the error exits driven by KzFehler and C1.KzFehler.
Imports System.Xml

Partial Public Class Form21
   Inherits System.Windows.Forms.Form

#Region "Dateien einlesen und Arrays aufbauen"

   ''' <summary>
   ''' Builds all tables from the file named in EEPAnl_PfadUndName and relies on the counters and
   ''' flags reset below, so it must run before anything reads those tables.
   ''' </summary>
   Private Sub P12_EEPAnlagenTabelleAufbauen()

      ' Set while a system-1 Gleisverbindung is pending. The pending connection is passed to P16
      ' either by the next Gleisverbindung or by the first unmatched node read after the track
      ' system is no longer "1".
      Dim KopplungsFehler As Boolean = False
      Dim Result As String = Nothing

      Dim GleisInStilTauschVorhanden As Boolean
      Dim SigZiel As Boolean
      Dim Anl_OptionenName As String
      Dim Anl_OptionenWert As Short
      Dim ZugdepotId As String
      Dim Anl_ZugDepot As String
      Dim AnzZügeInDepot As Short
      Dim WeichenReader As XmlTextReader

      Dim XmlNodeName As String                                 'Kollektor
      Dim Word As String
      Dim XmlAttrName As String
      Dim Kol_Ziel_Ind As Byte
      Dim Kol_GleisInd As Integer
      Dim Temp_XmlPos_X As String
      Dim Temp_XmlPos_Y As String
      Dim Temp_XmlPos_Z As String
      Dim Kol_ArrInd As Short
      Dim Kol_WeicheKey As Short
      Dim GK3KeyId As Short
      Dim WinkelAnfang As Short
      Dim Temp_WeicheKey() As String
      Dim Temp_Weichegk3GleisInd() As String
      Dim WeiKeyInd As Byte
      Dim LaufInd As Short
      Dim GleisInd As Integer
      Dim WinkelDifferenz As Short

      ' These counters are reset before reading because the helper routines only ever append to
      ' the tables behind them.
      P25Fehl = False
      Mehrf_Sig_Ind = 0
      WeicheMitSig_Ind = 0
      C1.Anl_Rou_Ind = 0

      ' An empty path means there is no layout to read, so the method returns without touching any
      ' table.
      If Len(EEPAnl_PfadUndName) = 0 Then
         ProgressBar1.Value = 100
         Exit Sub
      End If

      P84_LetztesUpdateEEPAnlage(EEPAnl_PfadUndName, Result)
      EEPAnl_LetzteUpdate = Result
      AnzKontakte = 0

      ' With XmlResolver set to Nothing, external resources referenced by the file are not fetched
      ' while it is read.
      Dim ArrayReader As XmlTextReader = New XmlTextReader(EEPAnl_PfadUndName)
      ArrayReader.XmlResolver = Nothing

      Temp_XmlPos_X = ""
      Temp_XmlPos_Y = ""
      Temp_XmlPos_Z = ""

      SigZiel = False
      GleisInStilTauschVorhanden = False
      AnzZügeInDepot = 0
      ' Holds the attribute name expected for the next depot train. After TTrainId_0 and
      ' TTrainId_1 are matched, two trains are counted and the next expected name is TTrainId_2; a
      ' name that arrives out of sequence is ignored.
      ZugdepotId = "TTrainId_0"
      Anl_ZugDepot = Nothing

      ProgressBar1.Maximum = 100

      With ArrayReader

         ' .Name also matches end tags, so a closing </Gleis> reaches the same case. It does not
         ' flush a track a second time, because EEP_GleisId was already reset to "" and VB treats
         ' "" as equal to Nothing in the test below.
         Do While (.Read)

            AnzReads = AnzReads + 1

            Select Case .Name

               Case "Gleissystem"
                  Do While .MoveToNextAttribute
                     XmlAttrName = .Name
                     If XmlAttrName = "GleissystemID" Then
                        EEP_GleisSystemId = .Value
                     End If
                  Loop

               Case "Gleis"

                  ' Opening a new Gleis is the moment the previous track's collected data is
                  ' complete. That data is stored only while the current system is "1", and only
                  ' when the style-exclusion check does not reject it.
                  If EEP_GleisSystemId = "1" And EEP_GleisId <> (Nothing) Then

                     GleisInStilTauschVorhanden = False

                     If StilAus_Ind > 0 Then
                        P23_GleisstilAusschlussPruefen(EEP_GleisStil, GleisInStilTauschVorhanden)
                     End If

                     If GleisInStilTauschVorhanden = False Then
                        P14_GleisTabelleFuellen()
                     End If

                     ' Errors raised by P14 or P23 stop the whole read, and the reader is closed
                     ' before returning.
                     If KzFehler = True Or C1.KzFehler = True Then
                        ProgressBar1.Value = 100
                        .Close()
                        Exit Sub
                     End If

                  End If

                  'Attribut Werte vorbelegen
                  EEP_GleisId = ""
                  EEP_ClsId = ""
                  EEP_Data = ""
                  EEP_KeyId = ""
                  EEP_GK3KeyId = ""
                  EEP_KontaktZiel = ""
                  EEP_KontaktPos = ""
                  EEP_KontaktSetType = ""
                  EEP_KontaktParaOderAnti = ""
                  EEP_KontaktfireOnPara = ""
                  EEP_KontaktfireOnAnti = ""
                  EEP_Pos_X = ""
                  EEP_Pos_Y = ""
                  EEP_Dir_X = ""
                  EEP_Dir_Y = ""
                  EEP_Nor_X = ""
                  EEP_Nor_Y = ""
                  EEP_Z = ""
                  EEP_Kruemmung = ""
                  EEP_Laenge = ""
                  ' Chr(0) serves as the "not given" value for the single-character direction and
                  ' trigger fields.
                  EEP_ParaOderAnti = Chr(0)
                  EEP_fireOnPara = Chr(0)
                  EEP_fireOnAnti = Chr(0)
                  EEP_SignalName = ""
                  EEP_SignalPos = ""
                  EEP_SignalKeyId = ""
                  EEP_SigWeiKontZiel = ""
                  EEP_SignalStellung = Chr(0)
                  EEP_SignalWirkDis = ""
                  EEP_SignalPosKorr = 0
                  EEP_SignalDelay = ""
                  EEP_SignalActDelay = ""
                  EEP_GleisStil = ""
                  EEP_GBSName = ""
                  ' The signal key list restarts with each track, so Temp_SigKeyID holds only the
                  ' Meldung keys of the current track.
                  Temp_SigKeyID_Ind = 0
                  KzKontakt = False

                  Do While .MoveToNextAttribute

                     XmlAttrName = .Name
                     Select Case XmlAttrName
                        Case "GleisID"
                           EEP_GleisId = .Value
                        Case "clsid"
                           EEP_ClsId = .Value
                        Case "data"
                           EEP_Data = .Value
                        Case "Key_Id"
                           EEP_KeyId = .Value
                        Case "stil"
                           EEP_GleisStil = .Value
                        Case "gsbname"
                           EEP_GBSName = .Value
                     End Select


                  Loop

               ' The element text, not an attribute, gives the target. SigZiel records that at
               ' least one such element was seen.
               Case "KontaktZiel"
                  EEP_SigWeiKontZiel = .ReadString
                  SigZiel = True

               Case "Kontakt"

                  Do While .MoveToNextAttribute
                     Select Case .Name
                        Case "Position"
                           EEP_KontaktPos = .Value
                           P13_PunktKommaWandlung("PtoK", EEP_KontaktPos)
                        Case "ParaOderAnti"
                           EEP_KontaktParaOderAnti = .Value
                        Case "fireOnPara"
                           EEP_KontaktfireOnPara = .Value
                        Case "fireOnAnti"
                           EEP_KontaktfireOnAnti = .Value
                        Case "SetType"
                           EEP_KontaktSetType = .Value
                           ' Only contacts with SetType 0 or 1 are counted in AnzKontakte.
                           If EEP_KontaktSetType = "0" Or EEP_KontaktSetType = "1" Then
                              AnzKontakte = AnzKontakte + 1
                           End If
                        Case "KontaktZiel"
                           EEP_KontaktZiel = .Value
                        Case ZugdepotId
                           Anl_ZugDepot = .Value
                           P56_DepotTuegeErfassen(Anl_ZugDepot)
                           AnzZügeInDepot = AnzZügeInDepot + 1
                           ZugdepotId = "TTrainId_" & AnzZügeInDepot.ToString
                     End Select
                  Loop


               Case "Meldung"

                  Do While .MoveToNextAttribute
                     Select Case .Name
                        Case "Position"
                           EEP_SignalPos = .Value
                           P13_PunktKommaWandlung("PtoK", EEP_SignalPos)
                        Case "ParaOderAnti"
                           EEP_ParaOderAnti = .Value
                        Case "fireOnPara"
                           EEP_fireOnPara = .Value
                        Case "fireOnAnti"
                           EEP_fireOnAnti = .Value
                        Case "name"
                           EEP_SignalName = .Value
                        Case "Key_Id"
                           EEP_SignalKeyId = .Value
                           ' Once the write index passes Temp_SigKeyID_Dim, the array grows by one
                           ' so that the next Key_Id on this track has a slot.
                           Temp_SigKeyID(Temp_SigKeyID_Ind) = EEP_SignalKeyId
                           Temp_SigKeyID_Ind = Temp_SigKeyID_Ind + 1
                           If Temp_SigKeyID_Ind > Temp_SigKeyID_Dim Then
                              Temp_SigKeyID_Dim = Temp_SigKeyID_Dim + 1
                              ReDim Preserve Temp_SigKeyID(Temp_SigKeyID_Dim)
                           End If
                        Case "KontaktZiel"
                           EEP_SigWeiKontZiel = .ReadString
                     End Select
                  Loop


               Case "Signal"

                  Do While .MoveToNextAttribute
                     Select Case .Name

                        Case "stellung"
                           EEP_SignalStellung = .Value
                        Case "wirkungsdistanz"
                           EEP_SignalWirkDis = .Value
                           P13_PunktKommaWandlung("PtoK", EEP_SignalWirkDis)
                        Case "Delay"
                           EEP_SignalDelay = .Value
                           P13_PunktKommaWandlung("PtoK", EEP_SignalDelay)
                        Case "ActDelay"
                           EEP_SignalActDelay = .Value
                           P13_PunktKommaWandlung("PtoK", EEP_SignalActDelay)
                     End Select
                  Loop

               Case "Vektor"

                  Do While .MoveToNextAttribute
                     XmlAttrName = .Name
                     Select Case XmlAttrName
                        Case "x"
                           Temp_XmlPos_X = .Value
                           P13_PunktKommaWandlung("PtoK", Temp_XmlPos_X)
                        Case "y"
                           Temp_XmlPos_Y = .Value
                           P13_PunktKommaWandlung("PtoK", Temp_XmlPos_Y)
                        Case "z"
                           Temp_XmlPos_Z = .Value
                           P13_PunktKommaWandlung("PtoK", Temp_XmlPos_Z)
                     End Select
                  Loop

                  ' The axis values are parked in Temp_XmlPos_* until ReadString returns the
                  ' element text. That text, Pos, Dir or Nor, decides which fields receive them.
                  ' For <Vektor x="1.5" y="2" z="0">Pos</Vektor>, the x, y and z values go to
                  ' EEP_Pos_X, EEP_Pos_Y and EEP_Z; a Z value is kept only for Pos.
                  EEP_Vektor = .ReadString

                  Select Case EEP_Vektor

                     Case "Pos"
                        EEP_Pos_X = Temp_XmlPos_X
                        EEP_Pos_Y = Temp_XmlPos_Y
                        EEP_Z = Temp_XmlPos_Z

                     Case "Dir"
                        EEP_Dir_X = Temp_XmlPos_X
                        EEP_Dir_Y = Temp_XmlPos_Y

                     Case "Nor"
                        EEP_Nor_X = Temp_XmlPos_X
                        EEP_Nor_Y = Temp_XmlPos_Y
                  End Select

               Case "Charakteristik"

                  Do While .MoveToNextAttribute

                     XmlAttrName = .Name
                     Select Case XmlAttrName

                        Case "Kruemmung"
                           EEP_Kruemmung = .Value
                        Case "Laenge"
                           EEP_Laenge = .Value
                           P13_PunktKommaWandlung("PtoK", EEP_Laenge)
                     End Select
                  Loop

               Case "Options"

                  Do While .MoveToNextAttribute
                     ' Only the first seven characters of the attribute name select the case, so
                     ' longer or numbered names that share a prefix land in the same branch.
                     Anl_OptionenName = Mid(.Name, 1, 7)
                     Select Case Anl_OptionenName
                        Case "RouteIt"
                           ' RouteIt sets the route array size. RouteId enlarges the array only
                           ' when it exceeds that size, and RouteNa stores the name at the most
                           ' recent RouteId, so each id must come before its name. For example,
                           ' RouteItems=2, then RouteId=5, then a name gives Anl_Routen(0..5) with
                           ' the name at 5.
                           Anl_Rou_Ind = .Value
                           ReDim Anl_Routen(Anl_Rou_Ind)
                        Case "RouteId"
                           ' CByte throws on values outside 0..255 or on text that is not a
                           ' number.
                           Anl_OptionenWert = CByte(.Value)
                           If Anl_OptionenWert > Anl_Rou_Ind Then
                              Anl_Rou_Ind = Anl_OptionenWert
                              ReDim Preserve Anl_Routen(Anl_Rou_Ind)
                           End If
                        Case "RouteNa"
                           Anl_Routen(Anl_OptionenWert) = .Value
                     End Select
                  Loop

               Case "Gleisverbindung"

                  ' Before the new connection's attributes overwrite the fields, the previous one
                  ' is handed to P16.
                  If EEP_GleisSystemId = "1" Then
                     KopplungsFehler = True
                     If EEP_Asch_GleisId1 <> "" Then
                        P16_GleisverbindungenVerwalten()
                     End If
                     EEP_Asch_GleisId1 = ""
                     EEP_Asch_Anschluss1 = ""
                     EEP_Asch_GleisId2 = ""
                     EEP_Asch_Anschluss2 = ""

                     Do While .MoveToNextAttribute
                        XmlAttrName = .Name
                        Select Case XmlAttrName
                           Case "GleisID1"
                              EEP_Asch_GleisId1 = .Value
                           Case "Anschluss1"
                              EEP_Asch_Anschluss1 = .Value
                           Case "GleisID2"
                              EEP_Asch_GleisId2 = .Value
                           Case "Anschluss2"
                              EEP_Asch_Anschluss2 = .Value
                        End Select
                     Loop
                  End If

               Case Else

                  ' This flushes the last pending system-1 connection once reading has moved on to
                  ' another track system.
                  If KopplungsFehler = True And EEP_Asch_GleisId1 <> "" And EEP_GleisSystemId <> "1" Then
                     P16_GleisverbindungenVerwalten()
                     EEP_Asch_GleisId1 = ""
                     KopplungsFehler = False
                  End If

            End Select


         Loop
         .Close()

      End With   'ArrayReader

      ' No track was stored by P14, so the layout cannot be processed and error A-E21-P1206 is
      ' reported.
      If EEP_Ind = 0 Then
         P98_FehlerBehandlungGrundstellen()
         Fehl_Art = "A"
         Fehl_Code = "A-E21-P1206"
         P99_FehlerBehandlung()
         C1.KzFehler = True
         ProgressBar1.Value = 100
         Exit Sub
      End If

      ' Crossings, then switch types, then turning constructions are derived from the filled
      ' tables, in that order, and any of these steps can set an error flag that ends the method.
      P18_KreuzungenErmitteln()

      If C1.KzFehler = True Then
         ProgressBar1.Value = 100
         Exit Sub
      End If

      P21_WeichenTypErmitteln()

      If KzFehler = True Then
         ProgressBar1.Value = 100
         Exit Sub
      End If

      P26_WendeKonstruktionPruefen()

      If KzFehler = True Then
         ProgressBar1.Value = 100
         Exit Sub
      End If

      If KzFehler = True Then
         P98_FehlerBehandlungGrundstellen()
         Fehl_Art = "A"
         Fehl_Code = "A-E21-P1205"
         Fehl_Inserts(0) = EEPAnl_Name
         Fehl_Detail = True
         P99_FehlerBehandlung()
         C1.KzFehler = True
         ProgressBar1.Value = 100
         Exit Sub
      End If

      ' Without GK3 entries there are no switches to bind to collectors, so the second pass is
      ' skipped.
      If GK3_Ind = 0 Then
         ProgressBar1.Value = 100
         Exit Sub
      End If

      'Kollektor
      Kol_ArrInd = 1
      ' The second pass reads the same file again and collects each Kollektor id together with up
      ' to 12 member tracks, indexed 1 to 12.
      WeichenReader = New XmlTextReader(EEPAnl_PfadUndName)
      WeichenReader.XmlResolver = Nothing
      With WeichenReader
         Do While .Read
            AnzReads = AnzReads + 1

            XmlNodeName = .Name

            Select Case XmlNodeName

               Case "Gleissystem"
                  Do While .MoveToNextAttribute
                     XmlAttrName = .Name
                     If XmlAttrName = "GleissystemID" Then
                        EEP_GleisSystemId = .Value
                     End If
                  Loop

               Case "Kollektor"
                  ' A collector is handed to P36 when the next Kollektor tag, including its own
                  ' end tag, is reached. Temp_Kol_Id is then cleared, so the same collector is not
                  ' passed twice.
                  If Temp_Kol_Id <> (Nothing) Then
                     P36_KollektorTabelleAufbauen(Kol_ArrInd)
                  End If

                  Temp_Kol_Id = Nothing
                  For Kol_ArrInd = 1 To 12
                     Temp_Kol_System(Kol_ArrInd) = Nothing
                     Temp_Kol_GleisID(Kol_ArrInd) = Nothing
                  Next
                  Kol_ArrInd = 1

                  Do While .MoveToNextAttribute
                     Word = .Name
                     If Word = "id" Then
                        Temp_Kol_Id = .Value
                     End If
                  Loop

               Case "Gleis"

                  ' Member tracks appear as Gleis nodes while the system is "6". gleisID fills the
                  ' current slot, and gleissystemID completes it and advances the slot. The slot
                  ' index stops at 12, so any further member overwrites slot 12.
                  If EEP_GleisSystemId = "6" Then

                     Do While .MoveToNextAttribute
                        Word = .Name
                        If Word = "gleisID" Then
                           Temp_Kol_GleisID(Kol_ArrInd) = .Value
                        ElseIf Word = "gleissystemID" Then
                           Temp_Kol_System(Kol_ArrInd) = .Value
                           If Kol_ArrInd < 12 Then
                              Kol_ArrInd = Kol_ArrInd + 1
                           End If
                        End If
                     Loop

                  End If


            End Select


         Loop
         .Close()

      End With

      ReDim Temp_WeicheKey(3)
      ReDim Temp_Weichegk3GleisInd(3)

      ' For each GK3 entry, the collectors 0 to Kol_Ind-1 are searched for a system-1 member whose
      ' id equals the entry's signal track id. Both loops are Do...Loop While, so their bodies run
      ' at least once.
      LaufInd = 0
      Do
         Kol_WeicheKey = 0
         WeiKeyInd = 0
         Do
            For Kol_Ziel_Ind = 1 To 12
               If Kol_System(Kol_Ziel_Ind, Kol_WeicheKey) = "1" Then
                  If GK3_SigGleisID(LaufInd) = Kol_GleisID(Kol_Ziel_Ind, Kol_WeicheKey) Then
                     GoTo KollektorGefunden
                  End If
               End If
            Next
            Kol_WeicheKey = Kol_WeicheKey + 1
         Loop While Kol_WeicheKey < Kol_Ind
         ' Reached only when no collector holds the signal track: on to the next GK3 entry.
         GoTo NaechsterGK3
KollektorGefunden:
         ' All 12 slots of the matching collector are resolved against the track table. Each
         ' member found with type "S" takes the next GK3 switch slot, and the start angle of the
         ' first one becomes the entry's signal angle.
         Kol_Ziel_Ind = 1
         Do
            Kol_GleisInd = Kol_GleisID(Kol_Ziel_Ind, Kol_WeicheKey)
            For GleisInd = 0 To EEP_Ind - 1
               If Kol_GleisInd = C1.EEP_GleisId(GleisInd) Then
                  If EEP_GleisTyp(GleisInd) = "S" Then
                     GK3_GleisInd(WeiKeyInd, LaufInd) = GleisInd
                     GK3_Weiche(WeiKeyInd, LaufInd) = C1.EEP_KeyId(GleisInd)
                     If WeiKeyInd = 0 Then
                        GK3_SigWinkel(LaufInd) = EEP_WinkelAnfang(GleisInd)
                     End If
                     WeiKeyInd = WeiKeyInd + 1
                     Exit For
                  End If
               End If
            Next
            Kol_Ziel_Ind = Kol_Ziel_Ind + 1
         Loop While Kol_Ziel_Ind < 13
NaechsterGK3:
         LaufInd = LaufInd + 1
      Loop While LaufInd < GK3_Ind

      '*************Weichendreh *****************

      LaufInd = 0
      ' The angle is rounded to a Short and its sign is dropped. A value of 0 leaves the entry
      ' unchanged, and values above 270 skip the entry. Values from 91 to 270 reverse the first
      ' four switch slots and their track indices; for example, -120 becomes 120 and the slot
      ' order 0,1,2,3 becomes 3,2,1,0, while 45 keeps the order.
      Do
         WinkelAnfang = CShort(GK3_SigWinkel(LaufInd))
         If WinkelAnfang <> 0 Then
            If WinkelAnfang < 0 Then
               WinkelAnfang = WinkelAnfang * -1
            End If
            WinkelDifferenz = WinkelAnfang
            If WinkelDifferenz < 0 Then GoTo NaechsteWeiche
            If WinkelDifferenz > 270 Then GoTo NaechsteWeiche
            If WinkelDifferenz > 90 Then
               ' Slots 0 to 3 are copied first so that the reversal does not read values it has
               ' already overwritten.
               For WeiKeyInd = 0 To 3
                  Temp_WeicheKey(WeiKeyInd) = GK3_Weiche(WeiKeyInd, LaufInd)
                  Temp_Weichegk3GleisInd(WeiKeyInd) = GK3_GleisInd(WeiKeyInd, LaufInd)
               Next
               GK3_Weiche(0, LaufInd) = Temp_WeicheKey(3)
               GK3_Weiche(1, LaufInd) = Temp_WeicheKey(2)
               GK3_Weiche(2, LaufInd) = Temp_WeicheKey(1)
               GK3_Weiche(3, LaufInd) = Temp_WeicheKey(0)
               GK3_GleisInd(0, LaufInd) = Temp_Weichegk3GleisInd(3)
               GK3_GleisInd(1, LaufInd) = Temp_Weichegk3GleisInd(2)
               GK3_GleisInd(2, LaufInd) = Temp_Weichegk3GleisInd(1)
               GK3_GleisInd(3, LaufInd) = Temp_Weichegk3GleisInd(0)
            End If
         End If
NaechsteWeiche:
         LaufInd = LaufInd + 1
      Loop While LaufInd < GK3_Ind

      ' Every "S" track whose key is not found in slots 0 to 3 of any GK3 entry is retyped "W".
      ' EEP_Ind is known to be above zero here, so the loop body is valid on its first pass.
      LaufInd = 0
      Do
         If EEP_GleisTyp(LaufInd) = "S" Then
            For Kol_WeicheKey = 0 To GK3_Ind - 1
               For WeiKeyInd = 0 To 3
                  GK3KeyId = GK3_Weiche(WeiKeyInd, Kol_WeicheKey)
                  If GK3KeyId = C1.EEP_KeyId(LaufInd) Then
                     GoTo NaechstesGleis
                  End If
               Next
            Next

            If KzGK3WeichenCheck = True Then
               ' When KzGK3WeichenCheck is set, the track key is placed as insert text before P86
               ' records warning W-E21-P1202 for that track.
               C1.TxtEinfueg(0) = C1.EEP_KeyId(LaufInd)
               P86_FehlerVerwalten(4, C1.EEP_GleisId(LaufInd), " ", C1.EEP_KeyId(LaufInd), "W-E21-P1202", True)
            End If
            EEP_GleisTyp(LaufInd) = "W"
         End If
NaechstesGleis:
         LaufInd = LaufInd + 1
      Loop While LaufInd < EEP_Ind

      ProgressBar1.Value = 100

   End Sub


#End Region

End Class
