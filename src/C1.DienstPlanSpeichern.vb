' Appends a full dump of the layout's planning data to the layout's .pex file as text lines of the
' form "Key=value,…". The lines cover the signal tables, service-plan rows with their targets and
' route steps, slot lines, crossing exclusions, PSW rows and sequence-plan rows. Most record types
' start from a template string with placeholder characters, and values are overwritten into fixed
' 1-based columns with the Mid statement, so each template and its column offsets must change
' together. All data come from shared fields of C1. P34A runs before anything is written, and P38
' fills the Temp_Weg tables that are read back for each target. After the writer is closed, P35
' may run, and when service-plan rows exist the .pex file replaces the .pes copy.
Option Strict Off
Option Explicit On
Partial Public Class C1

    ''' <summary>
    ''' When KzAni is True, Form91 shows a progress bar over the service-plan rows while they are
    ''' written and is closed at the very end.
    ''' </summary>
    Public Shared Sub P34_DienstPlanSpeichern(ByVal KzAni As Boolean)

        Dim Fst As System.IO.FileStream
        ' Declared as Object, so every WriteLine and Close call on it is bound late at run time
        ' under Option Strict Off.
        Dim Stw As Object
        Dim Buffer As String
        Dim EEPDat As String = Nothing
        Dim StringX1, StringX2 As String 'SignalKoordinaten
        Dim StringY1, StringY2 As String
        Dim AnlPexDat, Header1, Header2, Header3, Header4, Header5, Header6 As String
        Dim Header7, Header8, Header9, Header10, Header11, Header12, Header13, Header14 As String
        Dim Header15, Header16, Header17, Header18, Header19 As String
        Dim SigInd, SigFunInd, KreuzInd As Short
        Dim DiPlaInd As Short
        Dim ZielInd, TempInd As Short
        Dim EEPPSW_Ind2 As Short
        Dim AbPlaEl As Short
        Dim SigEl2 As Short
        Dim KrzAusschlInd As Short


        'Dienstpläne speichern
        If KzAni = True Then
            'Rangierniveaus anzeigen
            Form91.Show()
            Form91.ProgressBar1.Value = 0
            ' The service-plan loop below sets Value from 0 to DiPla_Index - 1, so the bar never
            ' quite reaches this maximum.
            Form91.ProgressBar1.Maximum = CInt(DiPla_Index)
            Form91.ProgressBar1.Visible = True
        End If

        ' Runs before DiPla_Index and the DiPla arrays are read, so whatever it changes in them is
        ' already in effect for the whole dump and for the .pes decision at the end.
        Call P34A_DeaktivierteDiPlaZeilenEntfernen()
        StringY2 = "StartGleis"

        AnlPexDat = Pfad_PlanEx & "Anlagen_100\" & EEPAnl_PexName & ".pex" 'Name PEX-Datei zusammenbauen

        ' The Mid statement overwrites at most 26 characters at the start of Anlage_Version and
        ' never makes that string longer.
        Mid(Anlage_Version, 1, 26) = Pgm_Version 'Programm-Kennzeichen

        ' FileMode.Append creates the file if it is missing and otherwise positions at its end, so
        ' every line written here comes after the existing content.
        Fst = New System.IO.FileStream(AnlPexDat, IO.FileMode.Append)
        Stw = New System.IO.StreamWriter(Fst)

        ' The "00000" format pads to at least five digits; for example, 42 gives "StaZiDim=00042".
        Buffer = "StaZiDim=" & (StaZi_Dim).ToString("00000") 'Schreiben der 1. Zeile in die Datei
        Stw.WriteLine(Buffer)

        Buffer = "StaZiNextInd=" & (StaZi_Ind).ToString("00000")
        Stw.WriteLine(Buffer)

        'Signaltabelle A
        Buffer = "StaZiSignalA=nnnnn,Name=Sxxxx,GleisNr=nnnnn,Typ=x,SPLoX=nnnnnnnnnnn,SPLoY=nnnnnnnnnnn" &
                ",SPRuX=nnnnnnnnnnn,SPRuY=nnnnnnnnnnn,Verwendung=x,Mehrbegriffig=J,PartnerSig=S0000" &
                ",AnmGleis=nnnnn,VorSigGleis=nnnnn"

        'Signaltabelle B
        Header1 = "StaZiSignalB=nnnnn,CodeIndex=nn,Code=nn,CodeName=                        " &
                                 "                                                                 "

        ' Buffer still holds the row-A template and is reused for every signal, so each field must
        ' be overwritten on every pass. Mid writes only as many characters as the value has, so a
        ' shorter value leaves the earlier characters in place.
        For SigInd = 0 To StaZi_Ind - 1

            'Numerische Koorinaten in Char speichern und vorher ggf. mal 10.000
            If StaZi_SymPosLOX(SigInd) < 0 Then
                ' A negative value is scaled, made positive, padded to 10 digits and prefixed with
                ' "-", so it is 11 characters wide like a positive value. For example, -1.5
                ' becomes "-0000015000", while 2.25 becomes "00000022500".
                StringX1 = "-" & (StaZi_SymPosLOX(SigInd) * 10000 * -1).ToString("0000000000")
            Else
                StringX1 = (StaZi_SymPosLOX(SigInd) * 10000).ToString("00000000000")
            End If

            If StaZi_SymPosLOY(SigInd) < 0 Then
                StringY1 = "-" & (StaZi_SymPosLOY(SigInd) * 10000 * -1).ToString("0000000000")
            Else
                StringY1 = (StaZi_SymPosLOY(SigInd) * 10000).ToString("00000000000")
            End If

            If StaZi_SymPosRUX(SigInd) < 0 Then
                StringX2 = "-" & (StaZi_SymPosRUX(SigInd) * 10000 * -1).ToString("0000000000")
            Else
                StringX2 = (StaZi_SymPosRUX(SigInd) * 10000).ToString("00000000000")
            End If

            If StaZi_SymPosRUY(SigInd) < 0 Then
                StringY2 = "-" & (StaZi_SymPosRUY(SigInd) * 10000 * -1).ToString("0000000000")
            Else
                StringY2 = (StaZi_SymPosRUY(SigInd) * 10000).ToString("00000000000")
            End If

            'Signal Tabelle A
            Mid(Buffer, 14, 5) = SigInd.ToString("00000")
            ' Position 25 is right after "Name=". The signal name is copied as-is into the five
            ' Sxxxx columns.
            Mid(Buffer, 25, 5) = StaZi_Signal(SigInd)
            Mid(Buffer, 39, 5) = StaZi_GleisIndex(SigInd).ToString("00000")
            Mid(Buffer, 49, 1) = CStr(StaZi_Typ(SigInd))
            Mid(Buffer, 57, 11) = StringX1
            Mid(Buffer, 75, 11) = StringY1
            Mid(Buffer, 93, 11) = StringX2
            Mid(Buffer, 111, 11) = StringY2
            Mid(Buffer, 134, 1) = CStr(StaZi_Verwendung(SigInd))
            Mid(Buffer, 163, 5) = StaZi_PartSig(SigInd)
            Mid(Buffer, 178, 5) = StaZi_AnmGleisInd(SigInd).ToString("00000")
            Mid(Buffer, 196, 5) = StaZi_VorSigGleisInd(SigInd).ToString("00000")

            ' Only signals flagged here get "J" in column 150 and are followed by their row-B
            ' lines. All other signals get "N" and a single row-A line.
            If StaZi_SigKzFunc(SigInd) = True Then 'Signal bewerten?

                Mid(Buffer, 150, 1) = ("J") 'Mehrbegriffiges Signal
                Stw.WriteLine(Buffer)

                'Signaltabelle B
                For SigFunInd = 0 To StaZi_DimFuCode

                    ' A code of 0 marks an empty slot, which is skipped, so the CodeIndex values
                    ' written for one signal can have gaps.
                    If StaZi_SigFunCode(SigInd, SigFunInd) <> 0 Then 'Code eingetragen
                        'Signal Tabelle B

                        Mid(Header1, 50, 89) = "                                                                                          "
                        ' The column blanking just above clears the name of the previous code, so
                        ' a shorter name does not leave the tail of a longer one behind.
                        Mid(Header1, 14, 5) = SigInd.ToString("00000")
                        Mid(Header1, 30, 2) = SigFunInd.ToString("00")
                        Mid(Header1, 38, 2) = StaZi_SigFunCode(SigInd, SigFunInd).ToString("00")
                        ' Only the trimmed name is written, starting at column 50 right after
                        ' "CodeName="; Mid cannot extend the line past its template length.
                        Mid(Header1, 50, Len(Trim(StaZi_SigFunName(SigInd, SigFunInd)))) = Trim(StaZi_SigFunName(SigInd, SigFunInd))
                        Stw.WriteLine(Header1)

                    End If
                Next SigFunInd

            Else
                Mid(Buffer, 150, 1) = ("N") 'nicht mehrbegriffiges Signal
                Stw.WriteLine(Buffer)
            End If

        Next SigInd

        ' The service-plan section starts with the array size and the next free index, each padded
        ' to five digits.
        Buffer = "DiPlaDim=" & DiPla_Dim.ToString("00000")
        Stw.WriteLine(Buffer)

        Buffer = "DienstPlanNextIndex=" & DiPla_Index.ToString("00000")
        Stw.WriteLine(Buffer)

        'Dienstplan Dump
        Header1 = "DienstPlan=Index=nnnnn,"
        Header2 = "ZielGleisIndex=n,"
        Header3 = "WegIndex=nnnnn,Gleis=nnnnn,Konflikt=x,WeichenSchalt=x,GleisFolgeOrt=xx"
        Header4 = "K=nnn,nnn,nnn,nnn,W=nnn,nnn,nnn,nnn,P=nnn,nnn,nnn,nnn"
        Header5 = "KKAIndex=nnn,KnotenNr=nnn"
        Header6 = "KKGIndex=nnn,KnotenNr=nnn"
        Header7 = "KK1Index=nnn,KnotenNr=nnn"
        Header8 = "KK2Index=nnn,KnotenNr=nnn"
        Header9 = "KWAIndex=nnn,WeicheNr=nnn"
        Header10 = "KWGIndex=nnn,WeicheNr=nnn"
        Header11 = "KW1Index=nnn,WeicheNr=nnn"
        Header12 = "KW2Index=nnn,WeicheNr=nnn"
        Header13 = "KPAIndex=nnn,PassZiNr=nnn"
        Header14 = "KPGIndex=nnn,PassZiNr=nnn"
        Header15 = "KP1Index=nnn,PassZiNr=nnn"
        Header16 = "KP2Index=nnn,PassZiNr=nnn"
        Header17 = "KReIndex=nnn,KnoAnz=nnnn,KnoAX=nnn,KnoAY=nnn,KnoBX=nnn,KnoBY=nnn,KnoCX=nnn,KnoCY=nnn" &
             ",KnoDX=nnn,KnoDY=nnn"
        Header18 = "WReIndex=nnn,Plx_WeiAnz=nnnn,WeiX=nnn,WeiY=nnn"

        Header19 = "ScParmNr=nnn,"

        ' With no service-plan rows, only the two count lines above are written for this section.
        If DiPla_Index <> 0 Then

            For DiPlaInd = 0 To DiPla_Index - 1
                ' The first row whose start signal is 32767 ends the dump, and no rows after it
                ' are written, even below DiPla_Index.
                If DiPla_StartSignalInd(DiPlaInd) = 32767 Then 'ungültige Zeile
                    Exit For
                End If

                If KzAni = True Then
                    'Rangierniveaus anzeigen
                    Form91.ProgressBar1.Value = CInt(DiPlaInd)
                    ' The loop never yields to the message loop, so the form is repainted
                    ' explicitly to show the new progress value.
                    Form91.Refresh()
                End If

                ' Header1 carries the row index at column 18 and prefixes every attribute line of
                ' the row, for example "DienstPlan=Index=00003,StartSignal=00012".
                Mid(Header1, 18, 5) = DiPlaInd.ToString("00000")
                Buffer = Header1 & "StartSignal=" & DiPla_StartSignalInd(DiPlaInd).ToString("00000")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "Richtg=" & CStr(DiPla_Weg_R(DiPlaInd))
                Stw.WriteLine(Buffer)

                ' The "0" format gives at least one digit, and it does not truncate larger values,
                ' so the line gets longer instead.
                Buffer = Header1 & "AnzAltZielSig=" & DiPla_AnzAltZielSig(DiPlaInd).ToString("0")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "RichtUmkehr=" & CStr(DiPla_RichtUmkehr(DiPlaInd))
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "Verzoegerung=" & DiPla_Verzoegerung(DiPlaInd).ToString("0000")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "Prioritaet=" & DiPla_Prioritaet(DiPlaInd).ToString("0")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "AnmSlot=" & DiPla_AnmeldSlot(DiPlaInd).ToString("0000")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "SigStHalt=" & DiPla_SigStHalt(DiPlaInd).ToString("0")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "SigStFahrt=" & DiPla_SigStFahrt(DiPlaInd).ToString("0")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "SigA1Fahrt=" & DiPla_SigA1Fahrt(DiPlaInd).ToString("0")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "SigA2Fahrt=" & DiPla_SigA2Fahrt(DiPlaInd).ToString("0")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "Sigkmh=" & DiPla_Sigkmh(DiPlaInd).ToString("000")
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "AusArt=" & CStr(DiPla_Auswahl_Art(DiPlaInd))
                Stw.WriteLine(Buffer)

                Buffer = Header1 & "AusKey=" & DiPla_Auswahl_Key(DiPlaInd)
                Stw.WriteLine(Buffer)

                ' The nine route-choice flags, three each for L, R and M, are written as J/N. The
                ' first array index selects the choice and the second selects the row.
                If DiPla_WegWahlL(0, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWL0=J"
                Else
                    Buffer = Header1 & "WegWL0=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_WegWahlL(1, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWL1=J"
                Else
                    Buffer = Header1 & "WegWL1=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_WegWahlL(2, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWL2=J"
                Else
                    Buffer = Header1 & "WegWL2=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_WegWahlR(0, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWR0=J"
                Else
                    Buffer = Header1 & "WegWR0=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_WegWahlR(1, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWR1=J"
                Else
                    Buffer = Header1 & "WegWR1=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_WegWahlR(2, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWR2=J"
                Else
                    Buffer = Header1 & "WegWR2=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_WegWahlM(0, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWM0=J"
                Else
                    Buffer = Header1 & "WegWM0=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_WegWahlM(1, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWM1=J"
                Else
                    Buffer = Header1 & "WegWM1=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_WegWahlM(2, DiPlaInd) = True Then
                    Buffer = Header1 & "WegWM2=J"
                Else
                    Buffer = Header1 & "WegWM2=N"
                End If
                Stw.WriteLine(Buffer)

                If DiPla_KzAktiv(DiPlaInd) = True Then
                    Buffer = Header1 & "KzAkti=J"
                Else
                    Buffer = Header1 & "KzAkti=N"
                End If
                Stw.WriteLine(Buffer)

                ' A row has at most three targets. The first target equal to 32767 ends the target
                ' list for that row.
                For ZielInd = 0 To 2
                    If DiPla_ZielSignale(ZielInd, DiPlaInd) = 32767 Then 'ungültige Zeile
                        Exit For
                    End If

                    ' P38 is called with the target number and the row. It must run before
                    ' Temp_Weg_Ind and the Temp_Weg_I/K/W/O arrays are read below, because those
                    ' values are taken afterwards for this target.
                    Call P38_TempWegeTabelleAufbauen(CByte(ZielInd), DiPlaInd)

                    ' When the temporary table is empty, neither the target line nor any
                    ' route-step lines are written for this target.
                    If Temp_Weg_Ind <> 0 Then
                        ' Column 16 is right after "ZielGleisIndex=", and the target number 0–2 is
                        ' written there as one digit.
                        Mid(Header2, 16, 1) = ZielInd.ToString("0")
                        Buffer = Header1 & Header2 & "ZielGleis=" & DiPla_ZielSignale(ZielInd, DiPlaInd).ToString("00000") 'Ziel 
                        Stw.WriteLine(Buffer)

                        For TempInd = 0 To Temp_Weg_Ind - 1
                            Mid(Header3, 10, 5) = TempInd.ToString("00000")
                            ' Under Option Strict Off, the values are converted implicitly to text
                            ' before being placed into their columns.
                            Mid(Header3, 22, 5) = Temp_Weg_I(TempInd)
                            Mid(Header3, 37, 1) = Temp_Weg_K(TempInd)
                            Mid(Header3, 53, 1) = Temp_Weg_W(TempInd)
                            Mid(Header3, 69, 2) = Temp_Weg_O(TempInd)

                            ' A route step is written only when its Konflikt character is not NUL.
                            ' The target line above is written even if every step is skipped this
                            ' way.
                            If Asc(Mid(Header3, 37, 1)) <> 0 Then 'KZ Konfliktendegleis ist nicht NULL
                                Buffer = Header1 & Header2 & Header3 'Ziel 
                                Stw.WriteLine(Buffer)
                            End If

                        Next TempInd

                    End If
                Next ZielInd

            Next DiPlaInd

        End If

        'Lampensteuerzeile
        Buffer = "LuaSlot=nnnn,Status=x,Objekt=x,Ind=nnn,Key=xxxxxxxxxxxxxxxxxxxx"

        ' The slot table is scanned over the fixed range 0–1000 inclusive. Only entries whose
        ' status is "P" produce a line, and the slot number is written with four digits.
        For DiPlaInd = 0 To 1000

            If Slo_Sta(DiPlaInd) = "P" Then 'Planzeile
                Mid(Buffer, 9, 4) = DiPlaInd.ToString("0000")
                Mid(Buffer, 21, 1) = CStr(Slo_Sta(DiPlaInd))
                Mid(Buffer, 30, 1) = CStr(Slo_Obj(DiPlaInd))
                Mid(Buffer, 36, 3) = Slo_Ind(DiPlaInd).ToString("000")
                ' The 20-column key field is blanked first so that a shorter key does not keep
                ' characters from the previous slot's key.
                Mid(Buffer, 44, 20) = Space(20)
                Mid(Buffer, 44, Len(Trim(Slo_Key(DiPlaInd)))) = Slo_Key(DiPlaInd)
                Stw.WriteLine(Buffer)

            End If

        Next DiPlaInd

        ' The values go at columns 12, 23, 37 and 52, which are the first placeholder characters
        ' after "KrzAusschl=", "Gleis1=", "Gleis2=" and "KreuzID=".
        Buffer = "KrzAusschl=nnn,Gleis1=xxxxxx,Gleis2=xxxxxx.KreuzID=xxxxx"

        For KrzAusschlInd = 0 To Krz_Ausschl_Ind - 1
            Mid(Buffer, 12, 3) = KrzAusschlInd.ToString("000")
            Mid(Buffer, 23, 6) = Krz_Ausschl_G1(KrzAusschlInd).ToString("000000")
            Mid(Buffer, 37, 6) = Krz_Ausschl_G2(KrzAusschlInd).ToString("000000")
            Mid(Buffer, 52, 5) = Krz_Ausschl_KID(KrzAusschlInd).ToString("00000")
            Stw.WriteLine(Buffer)

        Next KrzAusschlInd

        'PSW-Daten speichern
        'EEPPSW-Zeile
        Buffer = "PSW=nnn,DomWinkel=xxx,NullHöhe=nnnn,PSWLox=nnnnnnnn,PSWLoy=nnnnnnnn,PSWRux=nnnnnnnn" &
                    ",PSWRuy=nnnnnnnn,Namen=xxxxxxxxxxxxxxxxxxxx" &
                    "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"

        If EEPPSW_Ind <> 0 Then

            For EEPPSW_Ind2 = 0 To EEPPSW_Ind - 1

                Mid(Buffer, 5, 3) = EEPPSW_Ind2.ToString("000")
                Mid(Buffer, 19, 3) = PSW_DomWinkel(EEPPSW_Ind2).ToString("000")

                ' A negative height is formatted with three digits so that the minus sign plus the
                ' digits still fill four columns. For example, -12 gives "-012", while 350 gives
                ' "0350".
                If PSW_Ebene0Hoehe(EEPPSW_Ind2) < 0 Then
                    Mid(Buffer, 32, 4) = PSW_Ebene0Hoehe(EEPPSW_Ind2).ToString("000")
                Else
                    Mid(Buffer, 32, 4) = PSW_Ebene0Hoehe(EEPPSW_Ind2).ToString("0000")
                End If

                ' The coordinates follow the same rule with eight columns: -1234 gives "-0001234",
                ' while 1234 gives "00001234".
                If EEPPSW_LOX(EEPPSW_Ind2) < 0 Then
                    Mid(Buffer, 44, 8) = EEPPSW_LOX(EEPPSW_Ind2).ToString("0000000")
                Else
                    Mid(Buffer, 44, 8) = EEPPSW_LOX(EEPPSW_Ind2).ToString("00000000")
                End If

                If EEPPSW_LOY(EEPPSW_Ind2) < 0 Then
                    Mid(Buffer, 60, 8) = EEPPSW_LOY(EEPPSW_Ind2).ToString("0000000")
                Else
                    Mid(Buffer, 60, 8) = EEPPSW_LOY(EEPPSW_Ind2).ToString("00000000")
                End If

                If EEPPSW_RUX(EEPPSW_Ind2) < 0 Then
                    Mid(Buffer, 76, 8) = EEPPSW_RUX(EEPPSW_Ind2).ToString("0000000")
                Else
                    Mid(Buffer, 76, 8) = EEPPSW_RUX(EEPPSW_Ind2).ToString("00000000")
                End If

                If EEPPSW_RUY(EEPPSW_Ind2) < 0 Then
                    Mid(Buffer, 92, 8) = EEPPSW_RUY(EEPPSW_Ind2).ToString("0000000")
                Else
                    Mid(Buffer, 92, 8) = EEPPSW_RUY(EEPPSW_Ind2).ToString("00000000")
                End If

                EEPDat = Space(80)
                EEPDat = Trim(PSW_Name(EEPPSW_Ind2))

                ' A non-empty alias is appended after a "$" separator; for example, name "Bf" with
                ' alias "Nord" gives "Bf$Nord".
                If Len(Trim(PSW_Alias(EEPPSW_Ind2))) <> 0 Then
                    EEPDat = EEPDat & "$" & Trim(PSW_Alias(EEPPSW_Ind2))
                End If

                ' The 80-column name field is blanked first, then filled with the combined name;
                ' Mid stops at the end of the buffer.
                Mid(Buffer, 107, 80) = Space(80)
                Mid(Buffer, 107, Len(EEPDat)) = EEPDat
                Stw.WriteLine(Buffer)

            Next EEPPSW_Ind2

        End If

        ' The sequence-plan section starts with its array size and next free index.
        Buffer = "AbPlaDim=" & (AbPla_Dim).ToString("00000")
        Stw.WriteLine(Buffer)

        Buffer = "AblaufPlanNextIndex=" & (AbPla_Ind).ToString("00000")
        Stw.WriteLine(Buffer)

        Buffer = Space(200)
        Header1 = Space(200)
        Header2 = Space(200)
        Header3 = Space(200)
        Header4 = Space(200)
        Header5 = Space(200)
        ' The main sequence-plan line is fixed-width. Positions 13, 25, 36, 51, 58, 68, 78, 88,
        ' 103, 118, 133 and 144 are the first placeholder characters of its fields.
        Buffer = "AbPla=Index=nnn,AuswArt=x,StartSig=xxxxx,RiUmkehr=X,Verz=0000,Prio=0,StdVerb=x,SigHalt=nnn" &
                 ",SigStFahrt=nnn,SigA1Fahrt=nnn,SigA2Fahrt=nnn,Sigkmh=nnn"
        Header1 = "AbPla=Index=nnn,AuswKey=xxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
        Header2 = "AbPla=Index=nnn,ZielSig=xxxxx,xxxxx,xxxxx"
        Header3 = "AbPla=Index=nnn,WeiStr=xxxxx,xxxxx,xxxxx"
        Header4 = "AbPla=Index=nnn,DiplZl=Sxxxx,Sxxxx,Sxxxx"
        Header5 = "AbPla=Index=nnn,TeilSig=ssssszzzzz,ssssszzzzz,ssssszzzzz,"

        If AbPla_Ind <> 0 Then

            For AbPlaEl = 0 To AbPla_Ind - 1

                Mid(Buffer, 13, 3) = AbPlaEl.ToString("000")
                Mid(Buffer, 25, 1) = CStr(AbPla_Auswahl_Art(AbPlaEl))

                Mid(Buffer, 36, 5) = AbPla_StartSig(AbPlaEl)

                ' Both Boolean flags are stored as "J" or "N", in columns 51 and 78.
                If AbPla_RichtUmkehr(AbPlaEl) = True Then
                    Mid(Buffer, 51, 1) = "J"
                Else
                    Mid(Buffer, 51, 1) = "N"
                End If

                Mid(Buffer, 58, 4) = AbPla_Verzoegerung(AbPlaEl).ToString("0000")
                Mid(Buffer, 68, 1) = CStr(AbPla_Prioritaet(AbPlaEl))

                If AbPla_KzStdVerbind(AbPlaEl) = True Then
                    Mid(Buffer, 78, 1) = "J"
                Else
                    Mid(Buffer, 78, 1) = "N"
                End If

                Mid(Buffer, 88, 3) = AbPla_SigStHalt(AbPlaEl).ToString("000")
                Mid(Buffer, 103, 3) = AbPla_SigStFahrt(AbPlaEl).ToString("000")
                Mid(Buffer, 118, 3) = AbPla_SigA1Fahrt(AbPlaEl).ToString("000")
                Mid(Buffer, 133, 3) = AbPla_SigA2Fahrt(AbPlaEl).ToString("000")
                Mid(Buffer, 144, 3) = AbPla_Sigkmh(AbPlaEl).ToString("000")
                Stw.WriteLine(Trim(Buffer))

                Mid(Header1, 13, 3) = AbPlaEl.ToString("000")

                ' The 30-column key field is cleared each time, because Header1 keeps the previous
                ' row's key otherwise.
                Mid(Header1, 25, 30) = Space(30)
                Mid(Header1, 25, Len(Trim(AbPla_Auswahl_Key(AbPlaEl)))) = Trim(AbPla_Auswahl_Key(AbPlaEl)) 'Name
                Stw.WriteLine(Trim(Header1))

                Mid(Header2, 13, 3) = AbPlaEl.ToString("000")
                ' The 17 columns hold three 5-character targets and two commas (5+1+5+1+5).
                Mid(Header2, 25, 17) = Space(17)
                Mid(Header2, 25, Len(Trim(AbPla_ZielSig(AbPlaEl)))) = Trim(AbPla_ZielSig(AbPlaEl)) 'Ziele
                Stw.WriteLine(Trim(Header2))

                ' The switch string has no fixed width, so the template is rebuilt with exactly as
                ' many spaces as the trimmed string is long, and column 24 starts right after
                ' "WeiStr=".
                SigEl2 = Len(Trim(AbPla_WeichenStr(AbPlaEl)))
                Header3 = "AbPla=Index=nnn,WeiStr=" & Space(SigEl2)
                Mid(Header3, 13, 3) = AbPlaEl.ToString("000")
                Mid(Header3, 24, SigEl2) = Trim(AbPla_WeichenStr(AbPlaEl))
                Stw.WriteLine(Trim(Header3))

                SigEl2 = Len(Trim(AbPla_DiPlaZeilen(AbPlaEl)))
                ' The same variable-width rebuild is used here; column 24 starts right after
                ' "DiplZl=".
                Header4 = "AbPla=Index=nnn,DiplZl=" & Space(SigEl2)
                Mid(Header4, 13, 3) = AbPlaEl.ToString("000")
                Mid(Header4, 24, Len(Trim(AbPla_DiPlaZeilen(AbPlaEl)))) = Trim(AbPla_DiPlaZeilen(AbPlaEl))
                Stw.WriteLine(Trim(Header4))

                SigEl2 = Len(Trim(AbPla_TeiltartZiel(AbPlaEl)))
                ' Here "TeilSig=" is one character longer, so the value starts at column 25.
                Header5 = "AbPla=Index=nnn,TeilSig=" & Space(SigEl2)
                Mid(Header5, 13, 3) = AbPlaEl.ToString("000")
                Mid(Header5, 25, Len(Trim(AbPla_TeiltartZiel(AbPlaEl)))) = Trim(AbPla_TeiltartZiel(AbPlaEl))
                Stw.WriteLine(Trim(Header5))

            Next AbPlaEl

        End If

        ' Closing flushes the buffered lines and releases the file. It has to happen before the
        ' file is copied to the .pes path below.
        Stw.Close() 'Datei abschließen

        ' P35 runs only after the .pex writer is closed, and only when KzKrzErm is "I".
        If KzKrzErm = "I" Then
            'individuelle Kreuzungen gefunden
            Call P35_IndividuelleKreuzungenSpeichern()

        End If

        ' The .pes copy is made only when service-plan rows exist. The test uses DiPla_Index as it
        ' stands after P34A has run.
        If DiPla_Index = 0 Then 'KZ kein Dienstplan
        Else
            'EEP-Datei im PSB-Verzeichnis erzeugen
            EEPDat = Pfad_PlanEx & "Anlagen_100\Pes\" & EEPAnl_PexName & ".pes"

            ' An existing .pes file is deleted before the copy, and CopyFile is also called with
            ' overwrite set to True.
            If System.IO.File.Exists(EEPDat) = True Then
                My.Computer.FileSystem.DeleteFile(EEPDat)

            End If

            My.Computer.FileSystem.CopyFile(AnlPexDat, EEPDat, True)
        End If

        ' P98 is called first and then Fehl_Art and Fehl_Code are set, so P99 sees the values
        ' assigned here; KzMeldung itself is not set anywhere in this method.
        If KzMeldung = True Then
            'Fehlermeldung
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-E02-P3401"
            Call P99_FehlerBehandlung()

        End If

        ' The progress form opened at the start is closed only here, after the copy and any
        ' message handling are done.
        If KzAni = True Then
            Form91.Close()
        End If

    End Sub

End Class
