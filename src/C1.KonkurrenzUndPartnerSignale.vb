' Finds which timetable rows conflict over shared target signals, turnouts, crossings or pairings,
' and records each conflict symmetrically as parallel comma lists per row. It also rewrites the
' layout file without its contact lines and extracts the layout name from the pex path. It builds
' the start/target signal table with partner signals found by walking the track graph, then
' overlays definitions from the signal control. All data lives in class-level arrays with separate
' dimension and index counters. Errors are reported through the Fehl_* fields and P99 or P86 and
' raise KzFehler, which P73 checks after each P75 call before continuing.
Imports System.IO
Imports System.Math
Partial Public Class C1

    ''' <summary>
    ''' Compares each unordered pair of rows in four passes: target signals (kind "Z"), turnouts
    ''' ("W"), crossings ("K") and pairings ("P"). Every matching object calls P70 once, so a pair
    ''' sharing two objects is recorded twice.
    ''' </summary>
    Public Shared Sub P69_KonkurrierendeDienstplanZeilenErmitteln()

        Dim Plz As Int16
        Dim DpA As Int16
        Dim DpB As Int16
        Dim DpC As String
        Dim Sgp As Int16
        Dim WePos As Int16
        Dim Dies As Int16
        Dim Nr As Byte

        ' The result arrays are reset to a single empty slot. P70 grows them on demand, and
        ' DiPla_KonDiPlan_Dim tracks their upper bound.
        ReDim DiPla_KonDiPlan(0)
        ReDim DiPla_KonDiPlArt(0)
        ReDim DiPla_KonDiPlObj(0)
        DiPla_KonDiPlan_Dim = 0

        'Signal-Wenden bzw Zugstraßen-Kontakte verwalten
        DpA = 0
        ' DpA runs from 0 to DiPla_Index-2 and DpB from DpA+1 to DiPla_Index-1. Each pair is
        ' therefore compared once, and P70 always receives the lower row first.
        Do
            DpB = DpA + 1
            Do
                'Einstellungen Signale
                Plz = 0
                ' A row holds at most three target signals in columns 0..2, and 32767 ends a
                ' shorter list. Example: row 0 holds 12, 32767 and row 2 holds 7, 12, which gives
                ' one call P70(0, 2, "Z", "00012").
                Do
                    If DiPla_ZielSignale(Plz, DpA) = 32767 Then Exit Do

                    'Signale Planzeilen B
                    Sgp = 0
                    Do
                        If DiPla_ZielSignale(Sgp, DpB) = 32767 Then Exit Do
                        If DiPla_ZielSignale(Sgp, DpB) = DiPla_ZielSignale(Plz, DpA) Then
                            ' The object number is passed as five-digit zero-padded text, the same
                            ' format the other passes produce from Temp_Parm1.
                            DpC = DiPla_ZielSignale(Plz, DpA).ToString("00000")
                            P70_KonkurrierendeDienstplanZeilenVerwalten(DpA, DpB, "Z", DpC)
                        End If
                        Sgp = Sgp + 1
                    Loop While Sgp < 3
                    Plz = Plz + 1
                Loop While Plz < 3
                DpB = DpB + 1
            Loop While DpB < DiPla_Index
            DpA = DpA + 1
        Loop While DpA < DiPla_Index - 1

        'Weichen-Aktionen aus Einstellung Zugstraße verwalten
        DpA = 0
        Do
            'Einstellungen Zugstraße
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeichen(DpA), 1)
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiStat(DpA), 2)

            For Nr = 0 To 2
                P62_TemporaereParameterlisteErstellen(False, DiPla_KonWeichen(Nr, DpA), 1)
                P62_TemporaereParameterlisteErstellen(False, DiPla_KonWeiStat(Nr, DpA), 2)
            Next Nr

            DpB = DpA + 1
            Do
                P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeichen(DpB), 3)
                P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemWeiStat(DpB), 4)

                For Nr = 0 To 2
                    P62_TemporaereParameterlisteErstellen(False, DiPla_KonWeichen(Nr, DpB), 3)
                    P62_TemporaereParameterlisteErstellen(False, DiPla_KonWeiStat(Nr, DpB), 4)
                Next Nr

                'Gemeinsame Weichenstellungen feststellen
                Plz = 0
                Do
                    ' Empty entries in list 1 are skipped, whereas list 3 is scanned only up to
                    ' its first empty entry.
                    If Not Temp_Parm1(Plz) = Nothing Then
                        WePos = 0
                        Do
                            If Temp_Parm3(WePos) = Nothing Then Exit Do
                            ' A shared turnout is a conflict only if at least one of the two rows
                            ' sets it to state "A". Two rows that both use the same turnout in
                            ' another state do not conflict.
                            If Temp_Parm3(WePos) = Temp_Parm1(Plz) AndAlso (Temp_Parm4(WePos) = "A" Or Temp_Parm2(Plz) = "A") Then
                                Dies = CType(Temp_Parm1(Plz), Int16)
                                DpC = Dies.ToString("00000")
                                P70_KonkurrierendeDienstplanZeilenVerwalten(DpA, DpB, "W", DpC)
                            End If
                            WePos = WePos + 1
                        Loop While WePos < Temp_Parm3_Ind
                    End If
                    Plz = Plz + 1
                Loop While Plz < Temp_Parm1_Ind
                DpB = DpB + 1
            Loop While DpB < DiPla_Index
            DpA = DpA + 1
        Loop While DpA < DiPla_Index - 1

        'Haltfalls-Kreuzungen verwalten
        DpA = 0
        Do
            ' Crossings carry no state, so lists 2 and 4 are not used. Any crossing number present
            ' in both rows is recorded as kind "K".
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemKreuz(DpA), 1)

            For Nr = 0 To 2
                P62_TemporaereParameterlisteErstellen(False, DiPla_KonKreuz(Nr, DpA), 1)
            Next Nr

            DpB = DpA + 1
            Do
                P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemKreuz(DpB), 3)

                'Kreuzungsstellungen
                For Nr = 0 To 2
                    P62_TemporaereParameterlisteErstellen(False, DiPla_KonKreuz(Nr, DpB), 3)
                Next Nr

                'Gibt es Kreuzungen, die gemeinsam eingestellt werden? 
                Plz = 0
                Do
                    If Not Temp_Parm1(Plz) = Nothing Then
                        WePos = 0
                        Do
                            If Temp_Parm3(WePos) = Nothing Then Exit Do
                            If Temp_Parm3(WePos) = Temp_Parm1(Plz) Then
                                Dies = CType(Temp_Parm1(Plz), Int16)
                                DpC = Dies.ToString("00000")
                                P70_KonkurrierendeDienstplanZeilenVerwalten(DpA, DpB, "K", DpC)
                            End If
                            WePos = WePos + 1
                        Loop While WePos < Temp_Parm3_Ind
                    End If
                    Plz = Plz + 1
                Loop While Plz < Temp_Parm1_Ind
                DpB = DpB + 1
            Loop While DpB < DiPla_Index
            DpA = DpA + 1
        Loop While DpA < DiPla_Index - 1

        'Paarungen (gemeinsam oder zueinander) verwalten
        DpA = 0
        Do
            ' Same scheme as the crossing pass, applied to the pairing targets and recorded as
            ' kind "P".
            P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemPaZiel(DpA), 1)

            For Nr = 0 To 2
                P62_TemporaereParameterlisteErstellen(False, DiPla_KonPaZiel(Nr, DpA), 1)
            Next Nr

            DpB = DpA + 1
            Do
                P62_TemporaereParameterlisteErstellen(True, DiPla_KonGemPaZiel(DpB), 3)

                For Nr = 0 To 2
                    P62_TemporaereParameterlisteErstellen(False, DiPla_KonPaZiel(Nr, DpB), 3)
                Next Nr

                Plz = 0
                Do
                    If Not Temp_Parm1(Plz) = Nothing Then
                        WePos = 0
                        Do
                            If Temp_Parm3(WePos) = Nothing Then Exit Do
                            If Temp_Parm3(WePos) = Temp_Parm1(Plz) Then
                                Dies = CType(Temp_Parm1(Plz), Int16)
                                DpC = Dies.ToString("00000")
                                P70_KonkurrierendeDienstplanZeilenVerwalten(DpA, DpB, "P", DpC)
                            End If
                            WePos = WePos + 1
                        Loop While WePos < Temp_Parm3_Ind
                    End If
                    Plz = Plz + 1
                Loop While Plz < Temp_Parm1_Ind
                DpB = DpB + 1
            Loop While DpB < DiPla_Index
            DpA = DpA + 1
        Loop While DpA < DiPla_Index - 1
    End Sub

    ''' <summary>
    ''' Records one conflict on both rows: row dq gets dz and row dz gets dq, each as a three-digit
    ''' number. Kind and object are appended at the same list position, so the k-th entries of the
    ''' three strings belong together. Duplicates are not filtered.
    ''' </summary>
    Public Shared Sub P70_KonkurrierendeDienstplanZeilenVerwalten(ByVal dq As Int16, ByVal dz As Int16, ByVal Art As String, ByVal Obj As String)

        Dim Xdpl As String
        ' In Planzeilen-Index suchen oder aufnehmen.

        If dq > DiPla_KonDiPlan_Dim Then
            ReDim Preserve DiPla_KonDiPlan(dq)
            ReDim Preserve DiPla_KonDiPlArt(dq)
            ReDim Preserve DiPla_KonDiPlObj(dq)
            DiPla_KonDiPlan_Dim = dq
        End If

        If dz > dq Then
            If dz > DiPla_KonDiPlan_Dim Then
                ReDim Preserve DiPla_KonDiPlan(dz)
                ReDim Preserve DiPla_KonDiPlArt(dz)
                ReDim Preserve DiPla_KonDiPlObj(dz)
                DiPla_KonDiPlan_Dim = dz
            End If
        End If

        ' Example: P70(0,2,"Z","00012") followed by P70(0,3,"W","00045") leaves row 0 with
        ' "002,003", "Z,W" and "00012,00045". Rows 2 and 3 each get "000" with their own kind and
        ' object.
        Xdpl = dz.ToString("000")
        If DiPla_KonDiPlan(dq) = Nothing Then
            DiPla_KonDiPlan(dq) = Xdpl
            DiPla_KonDiPlArt(dq) = Art
            DiPla_KonDiPlObj(dq) = Obj
        Else
            DiPla_KonDiPlan(dq) = DiPla_KonDiPlan(dq) & "," & Xdpl
            DiPla_KonDiPlArt(dq) = DiPla_KonDiPlArt(dq) & "," & Art
            DiPla_KonDiPlObj(dq) = DiPla_KonDiPlObj(dq) & "," & Obj
        End If
        Xdpl = dq.ToString("000")
        If DiPla_KonDiPlan(dz) = Nothing Then
            DiPla_KonDiPlan(dz) = Xdpl
            DiPla_KonDiPlArt(dz) = Art
            DiPla_KonDiPlObj(dz) = Obj
        Else
            DiPla_KonDiPlan(dz) = DiPla_KonDiPlan(dz) & "," & Xdpl
            DiPla_KonDiPlArt(dz) = DiPla_KonDiPlArt(dz) & "," & Art
            DiPla_KonDiPlObj(dz) = DiPla_KonDiPlObj(dz) & "," & Obj
        End If
        ' Counts calls, one per recorded pair, separately from the array bound in
        ' DiPla_KonDiPlan_Dim.
        DiPla_KonDiPlan_Ind = DiPla_KonDiPlan_Ind + 1
    End Sub

    ''' <summary>
    ''' Rewrites the layout file without its contact lines. The file is first copied to TempAnla.txt
    ''' in Pfad_PlanEx, then the original is deleted and rebuilt from the copy. The copy must
    ''' succeed before the delete, or the layout content would be lost.
    ''' </summary>
    Public Shared Sub P71_GenerierteKontakteEntfernen()

        'TEMP-Datei, in die alles außer Kontakte eingelesen wird.
        If File.Exists(EEPAnl_PfadUndName) Then
            ' Overwriting replaces any TempAnla.txt left from an earlier run. The copy is not
            ' removed afterwards.
            My.Computer.FileSystem.CopyFile(EEPAnl_PfadUndName, Pfad_PlanEx & "TempAnla.txt", True)
        Else
            ' If the layout file is missing, error A-E00-P7101 is reported with details and
            ' KzFehler is set before anything is touched.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-E00-P7101"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End If

        'Die im EEP gelochten Kontakte werden hier erst einmal entfernt.
        Try
            If File.Exists(EEPAnl_PfadUndName) Then My.Computer.FileSystem.DeleteFile(EEPAnl_PfadUndName)
        Catch ex As Exception
            ' A failed delete is reported as A-E00-P7102 and stops before any writing, so the
            ' original and the temp copy both remain.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-E00-P7102"
            Fehl_Detail = False
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End Try

        Dim AnmText As String = Nothing
        ' OpenOrCreate creates a new file here, because the original was just deleted.
        Dim EEPAnlDate As New Filestream(EEPAnl_PfadUndName, FileMode.OpenOrCreate)
        Dim EEPAnlStream = New StreamWriter(EEPAnlDate)
        Dim EEPAnlLine As String = Nothing

        Dim AnlDate As StreamReader = File.OpenText(Pfad_PlanEx & "TempAnla.txt")

        While AnlDate.Peek > -1
            AnmText = AnlDate.ReadLine
            ' Only the first seven characters are compared, so every line beginning with "Kontakt"
            ' is dropped. Shorter lines, including empty ones, are written back, because Mid then
            ' returns fewer characters.
            If Mid(AnmText, 1, 7) <> "Kontakt" Then
                EEPAnlLine = AnmText
                EEPAnlStream.WriteLine(EEPAnlLine)
            End If
        End While
        AnlDate.Close()
        EEPAnlStream.Close()
    End Sub

    ''' <summary>
    ''' Extracts the text between "_100\" and ".pex" in the pex path; for example
    ''' "...\_100\Bahnhof.pex" gives "Bahnhof". If "_100\" is absent, the first loop ends with Anlz
    ''' = Len+1, the second loop does not run, and the name stays Nothing. If ".pex" is absent,
    ''' everything after the marker is taken.
    ''' </summary>
    Public Shared Sub P72_PrxNamenSeparieren()
        Dim Anlz As Int16

        EEPAnl_PexName = Nothing
        For Anlz = 1 To Len(EEPAnl_PexPfadUndName)
            If Mid(EEPAnl_PexPfadUndName, Anlz, 5) = "_100\" Then Exit For
        Next

        For Anlz = Anlz + 5 To Len(EEPAnl_PexPfadUndName)
            If Mid(EEPAnl_PexPfadUndName, Anlz, 4) = ".pex" Then Exit For
            EEPAnl_PexName = EEPAnl_PexName & Mid(EEPAnl_PexPfadUndName, Anlz, 1)
        Next
    End Sub

    Public Shared Sub P73_StartZielTabelleAnlegen()

        ' Keeping the old count lets the arrays be reallocated only when the number of signals
        ' changes. ReDim without Preserve clears every entry, while an unchanged count keeps
        ' earlier values in fields the loop below does not set, such as StaZi_Verwendung,
        ' StaZi_SigKzFunc and the function codes.
        Dim StaZiDimAlt As Int16 = StaZi_Dim
        Dim Anlz As Int16
        Dim Sigz As Int16
        Dim Sigp As Int16

        StaZi_Dim = 0
        StaZi_Ind = 0

        ' The arrays are sized to the number of tracks with a signal key, so indices 0..StaZi_Dim
        ' leave one slot beyond the last entry.
        For Anlz = 0 To EEP_Ind - 1
            If Not EEP_SignalKeyId(Anlz) = Nothing Then StaZi_Dim = StaZi_Dim + 1
        Next Anlz

        If StaZiDimAlt = StaZi_Dim Then
        Else
            ReDim StaZi_Signal(StaZi_Dim)
            ReDim StaZi_GleisIndex(StaZi_Dim)
            ReDim StaZi_AnmGleisInd(StaZi_Dim)
            ReDim StaZi_VorSigGleisInd(StaZi_Dim)
            ReDim StaZi_Typ(StaZi_Dim)
            ReDim StaZi_PartSig(StaZi_Dim)
            ReDim StaZi_SymPosLOX(StaZi_Dim)
            ReDim StaZi_SymPosLOY(StaZi_Dim)
            ReDim StaZi_SymPosRUX(StaZi_Dim)
            ReDim StaZi_SymPosRUY(StaZi_Dim)
            ReDim StaZi_Verwendung(StaZi_Dim)
            ReDim StaZi_SigKzFunc(StaZi_Dim)
            ReDim StaZi_SigFunCode(StaZi_Dim, StaZi_DimFuCode)
            ReDim StaZi_SigFunName(StaZi_Dim, StaZi_DimFuCode)
            ReDim StaZi_SigMitElseZeile(StaZi_Dim)
            ReDim StaZi_SlotNr(StaZi_Dim)
            ReDim StaZi_Umkont(StaZi_Dim)
        End If

        Dim SigP2 As Integer

        '»*« »Signal«
        '»G-318,1046.50,-13.50,,0,1175,1049.50,-12.50,0,0,0,1,1,0,1,1,0,0,1,1,1,0,1,1,1,0,0,0,0,0,0,0,1,1,0,0,0,0,0,0,0,0,0,1,2,3,-8,-1,0,-6,3,9,-5,0,-1,3,15,-6,0,3,5,-2,3,0,0,-8,-1,0,-6,3,9,-5,0,-1,3,15,-6,0,0,-2,-5,0,*«

        For Sigz = 0 To EEP_Ind - 1
            If Not EEP_SignalKeyId(Sigz) = Nothing Then
                ' Entries follow the order of the track table, and keys are written as "S" plus
                ' four digits, e.g. key 37 gives "S0037". "S0000" means no partner, and a 0 from
                ' P75 produces the same text.
                StaZi_Signal(StaZi_Ind) = "S" & EEP_SignalKeyId(Sigz).ToString("0000")
                StaZi_GleisIndex(StaZi_Ind) = Sigz
                StaZi_AnmGleisInd(StaZi_Ind) = -1
                StaZi_VorSigGleisInd(StaZi_Ind) = EEP_VorSigGleisInd(Sigz)
                StaZi_Typ(StaZi_Ind) = "I"c
                ' A partner is looked up for signals flagged EEP_SignalRiUm or standing on a track
                ' of type "K". P75 itself returns 0 unless the track is type "K". An error in P75
                ' aborts the whole build.
                If EEP_SignalRiUm(Sigz) Then
                    P75_PartnerSignaleErmitteln(Sigz, SigP2)
                    If KzFehler Then Exit Sub
                    StaZi_PartSig(StaZi_Ind) = "S" & SigP2.ToString("0000")
                Else
                    If EEP_GleisTyp(Sigz) = "K" Then
                        P75_PartnerSignaleErmitteln(Sigz, SigP2)
                        If KzFehler Then Exit Sub
                        StaZi_PartSig(StaZi_Ind) = "S" & SigP2.ToString("0000")
                    Else
                        StaZi_PartSig(StaZi_Ind) = "S0000"
                    End If
                End If
                'Symboldaten
                StaZi_SymPosLOX(StaZi_Ind) = Nothing
                StaZi_SymPosLOY(StaZi_Ind) = Nothing
                StaZi_SymPosRUX(StaZi_Ind) = Nothing
                StaZi_SymPosRUY(StaZi_Ind) = Nothing
                StaZi_SigMitElseZeile(StaZi_Ind) = 0
                StaZi_SlotNr(StaZi_Ind) = Nothing
                StaZi_Umkont(StaZi_Ind) = False
                StaZi_Ind = StaZi_Ind + 1
            End If
        Next Sigz

        ' StaZi_Ind compared with Nothing means zero, so a layout without any signal yields error
        ' A-E00-P7302.
        If StaZi_Ind = Nothing Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-E00-P7302"
            P99_FehlerBehandlung()
            KzFehler = True
        Else
            ' No two signals may name the same partner. Example: S0010 and S0011 both naming S0020
            ' reports E-E00-P7301 with "S0020" as insert and aborts.
            For Sigz = 0 To StaZi_Ind - 1
                If StaZi_PartSig(Sigz) = "S0000" Then
                    'kein Partner-Signal, dann nächstes
                Else
                    For Sigp = Sigz + 1 To StaZi_Ind - 1
                        If StaZi_PartSig(Sigz) = StaZi_PartSig(Sigp) Then
                            GoTo SigFehler
                        End If
                    Next Sigp
                End If
            Next Sigz
            GoTo Anlage10

SigFehler:
            'fehlerhaftes Signal, also raus mit dem Gedöns
            TxtEinfueg(0) = StaZi_PartSig(Sigz)
            P86_FehlerVerwalten(8, StaZi_PartSig(Sigz), " ", " ", "E-E00-P7301", True)
            KzFehler = True
            Exit Sub

Anlage10:
            ' P77 decides whether the signal control dialog Form18 is needed, and an error raised
            ' there aborts. P74 then overlays the control definitions before P89 and P79 use the
            ' table.
            KzSigKontr = False              ' P77 stellt für diese Anlage fest, ob die Signalkontrolle nötig ist
            P77_SignalDetailsErmitteln("E"c)
            If KzSigKontr Then
                Form18.ShowDialog()
                If KzFehler Then Exit Sub
            End If
            P74_KorrekturDurchSignalKontrolle()
            P89_AktuelleSignalVerwendungErmitteln(DiPla_Index - 1)
            P79_WendePaarKomplettieren()
        End If
    End Sub

    ''' <summary>
    ''' Each table entry is matched by the signal name of its track. If several control entries
    ''' share the name, the last one wins, and an entry without a match is left untouched.
    ''' </summary>
    Public Shared Sub P74_KorrekturDurchSignalKontrolle()
        'Signale aus der Signalkontrolle mit identem Namen in die Standard-Signale übertragen.

        Dim SigAnlName As String = Nothing
        Dim SigAnlId As Int16
        Dim SigKonId As Int16
        Dim FuCd As Int16

        For SigAnlId = 0 To StaZi_Ind - 1
            SigAnlName = EEP_SignalName(StaZi_GleisIndex(SigAnlId))
            For SigKonId = 0 To SigKon_Ind - 1
                If SigKon_Name(SigKonId) = SigAnlName Then
                    ' Kind "A": slot 1 gets the first drive code and slot 2 the stop code, and
                    ' slots 3 and up are cleared.
                    If SigKon_BauArt(SigKonId) = "A" Then
                        StaZi_SigKzFunc(SigAnlId) = False
                        StaZi_SigFunCode(SigAnlId, 1) = SigKon_SigFunFahrt(0, SigKonId)
                        StaZi_SigFunName(SigAnlId, 1) = SigKon_SigFunFaName(0, SigKonId)
                        StaZi_SigFunCode(SigAnlId, 2) = SigKon_SigFunHalt(SigKonId)
                        StaZi_SigFunName(SigAnlId, 2) = SigKon_SigFunHaName(SigKonId)
                        For FuCd = 3 To StaZi_DimFuCode
                            StaZi_SigFunCode(SigAnlId, FuCd) = Nothing
                            StaZi_SigFunName(SigAnlId, FuCd) = Nothing
                        Next FuCd
                    Else
                        ' Other kinds: slot 1 gets the stop code and drive codes 0..10 go to slots
                        ' 2..12. An empty drive code leaves its slot unchanged, and slots 13 and
                        ' up are cleared. This needs StaZi_DimFuCode of at least 12; slot 0 is
                        ' never written here.
                        StaZi_SigKzFunc(SigAnlId) = True
                        StaZi_SigFunCode(SigAnlId, 1) = SigKon_SigFunHalt(SigKonId)
                        StaZi_SigFunName(SigAnlId, 1) = SigKon_SigFunHaName(SigKonId)
                        For FuCd = 0 To 10
                            If Not SigKon_SigFunFahrt(FuCd, SigKonId) = Nothing Then
                                StaZi_SigFunCode(SigAnlId, FuCd + 2) = SigKon_SigFunFahrt(FuCd, SigKonId)
                                StaZi_SigFunName(SigAnlId, FuCd + 2) = SigKon_SigFunFaName(FuCd, SigKonId)
                            End If
                        Next FuCd
                        For FuCd = 13 To StaZi_DimFuCode
                            StaZi_SigFunCode(SigAnlId, FuCd) = Nothing
                            StaZi_SigFunName(SigAnlId, FuCd) = Nothing
                        Next FuCd
                    End If
                End If
            Next SigKonId
        Next SigAnlId
    End Sub

    ''' <summary>
    ''' Walks from the start connection of signal track x to the next track carrying a signal.
    ''' PartSigId becomes that signal's key only if its direction differs from x's, otherwise it
    ''' stays 0. It also stays 0 when x is not type "K", the line ends, or the walk meets a track
    ''' that is neither "G" nor a direction-change turnout. A ring sets KzFehler.
    ''' </summary>
    Public Shared Sub P75_PartnerSignaleErmitteln(ByVal x As Int32, ByRef PartSigId As Int32)

        Dim SigId As Int16
        Dim RiAnf As String
        Dim RiAnA As Char
        Dim GlPos As Int32
        Dim GlPor As Int32
        Dim GlSuch As Int32
        Dim SigKz As Boolean
        Dim MehrDagl As Boolean
        Dim KzRiWeWeiche As Boolean
        Dim Vgli As Int32
        Dim Vorlin As Int32

        SigId = EEP_SignalKeyId(x)
        PartSigId = 0

        If Not EEP_GleisTyp(x) = "K" Then Exit Sub

        Vorlin = x
        RiAnA = Mid(EEP_LageAnfang(x), 1, 1)
        GlPos = EEP_VerbAnf_MitID(x)

        ' The table index that P09 returns in GlSuch for connection GlPos is used to read every
        ' EEP_ array below.
        P09_TabellenplatzSuchen(GlPos, GlSuch, SigKz)

        ' MehrDagl tells whether the walk leaves the next track through its start connection
        ' (True) or its end connection (False). It flips whenever that track's start lies on the
        ' opposite side from the previous track's start.
        MehrDagl = True
        Do
            If EEP_GleisTyp(GlSuch) = "W" Then
                P76_RichtungsWechselWeicheFeststellen(GlSuch, KzRiWeWeiche)
                If KzRiWeWeiche Then
                    'Weichen-Sonderfall, Folgegleis ist jenes, welches nicht weggeschickt wurde.
                    P80_FolgeGleisWennRichtungswechselWeiche(RiAnA, GlSuch, GlPos, GlPor)
                    If GlPos = Nothing Then Exit Sub
                    If Not GlPor = 999999 Then GoTo NextWeichen
                    P09_TabellenplatzSuchen(GlPos, GlSuch, SigKz)
                    Continue Do
                End If
            End If

            If Not EEP_GleisTyp(GlSuch) = "G" Then
                Exit Sub
            End If

            If Not EEP_SignalKeyId(GlSuch) = Nothing Then
                Exit Do
            End If


            'Nächstes Gleis erkunden.
            'Zuerst Signalrichtung in die Richtung des Grundverlaufs bringen. NS oder WO
            Select Case EEP_WinkelAnfang(GlSuch)
                Case Is > 225
                    RiAnf = "NS"
                Case Is > 135
                    RiAnf = "WO"
                Case Is > 45
                    RiAnf = "NS"
                Case Is > -45
                    RiAnf = "WO"
                Case Else
                    RiAnf = "NS"
            End Select

            ' On the WO axis the first letter of EEP_LageAnfang is compared, on NS the second.
            ' Example: MehrDagl True, previous "LO" and current "RO" on WO differ, so the walk
            ' takes the end connection and MehrDagl becomes False.
            If RiAnf = "WO" Then
                If MehrDagl Then
                    If Mid(EEP_LageAnfang(Vorlin), 1, 1) = Mid(EEP_LageAnfang(GlSuch), 1, 1) Then
                        ' Am nächsten Gleis stimmt der »Anfang« der Position in X-Richtung.
                        GlPos = EEP_VerbAnf_MitID(GlSuch)
                    Else
                        ' Am nächsten Gleis ist der Anfang falsch positioniert => also das Ende, folglich geht es in der Anfang-Richtung weiter.
                        GlPos = EEP_VerbEnde_MitID(GlSuch)
                        MehrDagl = False
                    End If
                Else
                    If Mid(EEP_LageAnfang(Vorlin), 1, 1) = Mid(EEP_LageAnfang(GlSuch), 1, 1) Then
                        ' Am nächsten Gleis stimmt der »Anfang« der Position.
                        GlPos = EEP_VerbEnde_MitID(GlSuch)
                    Else
                        ' Am nächsten Gleis ist der Anfang falsch positioniert => also das Ende, folglich geht es in der Anfang-Richtung weiter.
                        GlPos = EEP_VerbAnf_MitID(GlSuch)
                        MehrDagl = True
                    End If
                End If
            Else
                If MehrDagl Then
                    If Mid(EEP_LageAnfang(Vorlin), 2, 1) = Mid(EEP_LageAnfang(GlSuch), 2, 1) Then
                        ' Am nächsten Gleis stimmt der »Anfang« der Position.
                        GlPos = EEP_VerbAnf_MitID(GlSuch)
                    Else
                        ' Am nächsten Gleis ist der Anfang falsch positioniert => also das Ende, folglich geht es in der Anfang-Richtung weiter.
                        GlPos = EEP_VerbEnde_MitID(GlSuch)
                        MehrDagl = False
                    End If
                Else
                    If Mid(EEP_LageAnfang(Vorlin), 2, 1) = Mid(EEP_LageAnfang(GlSuch), 2, 1) Then
                        ' Am nächsten Gleis stimmt der »Anfang« der Position.
                        GlPos = EEP_VerbEnde_MitID(GlSuch)
                    Else
                        ' Am nächsten Gleis ist der Anfang falsch positioniert => also das Ende, folglich geht es in der Anfang-Richtung weiter.
                        GlPos = EEP_VerbAnf_MitID(GlSuch)
                        MehrDagl = True
                    End If
                End If
            End If

            If GlPos = Nothing Then
                ' Ende aller Gleisverläufe.
                Exit Sub
            End If

            'Ist keine Weiche, kann daher also auch kein Signal sein => dann im nächsten Gleis suchen.
            Vorlin = GlSuch
            P09_TabellenplatzSuchen(GlPos, GlSuch, SigKz)

            ' Only the immediately preceding connection ID is compared, so this catches a
            ' connection repeating at consecutive steps. Vgli starts at 0.
            If GlPos = Vgli Then
                'Da gibt es einen Ring.
                GoTo Anlfeh
            End If
            Vgli = GlPos
        Loop

        ' Signal reached: the same direction as x means it faces the same way and is no partner.
        If EEP_SignalRicht(GlSuch) = EEP_SignalRicht(x) Then
            ' Signal hat gleiche Richtung, also kein Partner-Signal.
            Exit Sub
        Else
            PartSigId = EEP_SignalKeyId(GlSuch)
            Exit Sub
        End If

NextWeichen:
        ' GlPor comes straight from P80, so a key is taken only if that track actually carries a
        ' signal.
        If EEP_SignalRicht(GlPor) = EEP_SignalRicht(x) Then
            ' Signal hat gleiche Richtung, also kein Partner-Signal.
            Exit Sub
        Else
            If Not EEP_SignalKeyId(GlPor) = Nothing Then PartSigId = EEP_SignalKeyId(GlPor)
            Exit Sub
        End If

Anlfeh:
        ' Ring found: error E-E00-P7503 is reported with the starting signal's key as insert.
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"c
        Fehl_Code = "E-E00-P7503"
        Fehl_Inserts(0) = SigId.ToString
        Fehl_Detail = True
        P99_FehlerBehandlung()
        KzFehler = True

    End Sub

    ''' <summary>
    ''' A turnout counts as direction-changing when the tracks attached at its VerbEnde and VerbEndA
    ''' connections have exactly equal curvature values.
    ''' </summary>
    Public Shared Sub P76_RichtungsWechselWeicheFeststellen(ByVal x As Int32, ByRef KzRiWeWeiche As Boolean)

        KzRiWeWeiche = False

        Dim RiWeVeEn As Single
        Dim RiWeVeAn As Single
        Dim GlSuch As Int32
        Dim SigKz As Boolean
        Dim VboaId As Int32

        'Das Verbindunsende der WECHSELWEICHE
        VboaId = EEP_VerbEnde_MitID(x)

        P09_TabellenplatzSuchen(VboaId, GlSuch, SigKz)
        RiWeVeEn = EEP_Kruemmung(GlSuch)

        'Das Verbindunsanfangs der WECHSELWEICHE
        VboaId = EEP_VerbEndA_MitID(x)

        P09_TabellenplatzSuchen(VboaId, GlSuch, SigKz)
        RiWeVeAn = EEP_Kruemmung(GlSuch)

        If RiWeVeEn = RiWeVeAn Then KzRiWeWeiche = True

    End Sub

End Class
