' Writes the current layout, held in shared arrays, to a `.pex` text file. It first reads a
' temporary file of track-course points into two grids. It then writes, in this order: header
' lines, one block per track index, standard connections, the track-course points, routes, four
' records per train, and GK3 objects. Form21's progress bar moves through eight steps, chosen from
' the current track index. When the file has been written without an exception, the changed flag
' `KzVeraendert` is cleared.
Option Strict Off
Option Explicit On
Partial Public Class C1
	
	
    ''' <summary>
    ''' `Frm` only steers the progress display. The bar is set up and finished only for "Form21".
    ''' Inside the track loop, both "Form21" and "Form02" update `Form21.ProgressBar1`.
    ''' </summary>
    Public Shared Sub P32_AnlageSpeichern(ByVal Frm As String)
		
		Dim IndW As Byte
		Dim Datei As System.IO.FileStream
		Dim DateiWr As Object
		
		Dim Satz1, Satz2, Satz3, Satz4, FuPName As String
		Dim W1 As Single
		
		Dim DH(,) As Single
		Dim DV(,) As Single
		Dim Ind As Integer
		Dim w2 As Byte
		Dim P1 As String
		Dim Pfad As String
		Dim Dreh As Integer
		Dim Satz As String
        Dim ProgSchritt As Byte = Nothing
        Dim ProgBalken(8) As Short
		Dim DimG As Integer
		
		Dim IndZug As Integer
		Dim FuPInd As Integer
		
		Dim Key1 As Integer
		Dim Max1 As Integer
		
		
		Dim sStand1, sStand2, sStand3, sPaPos, sAnzPos, StpAnzPos As String
		Dim sAutoAnf, sAutoEnd As String
		
		Dim IndGleisInd As Integer
		
		Dim n As Short
		
		
		Dim IndGl1, IndGl2, IndGl3, IndAnlGl1, IndAnlGl2, IndAnlGl3, IndAnlGl4, Winkel As Short
		Dim IndGl4 As Integer
		
		
		' Balkenanzeige initialisieren
		
        For n = 1 To 8
            ' Builds eight thresholds at tenths of `EEP_Ind`, rounded into a Short. For example,
            ' with `EEP_Ind` = 200 the thresholds are 20, 40, … 160.
            ProgBalken(n) = (n * (EEP_Ind / 10))
        Next
		
		Select Case Frm
			
			Case "Form21"
				
				Form21.ProgressBar1.Maximum = 8
				Form21.ProgressBar1.Value = 0
				Form21.ProgressBar1.Visible = True
				Form21.ProgressBar1.Refresh()
				
		End Select

        ' Each grid has one row per track index (0 to `EEP_Dim`) and 101 part slots. The value
        ' 999999 marks an empty slot, and the track-course writer below stops at the first one it
        ' finds in each row.
        ReDim DH(EEP_Dim, 100)
        ReDim DV(EEP_Dim, 100)

        For Ind = 0 To EEP_Dim
            For W2 = 0 To 100
                DH(Ind, W2) = 999999
                DV(Ind, W2) = 999999
            Next
        Next
		
		
		''''   Dummy-File lesen
		
		P1 = (Pfad_PlanEx & "TempFile\GleisVerlOrg.txt")
		
		' Each line is read by fixed columns. Columns 5–10 hold the track index and 17–19 the part
		' number. The horizontal value starts at column 23 and the vertical value at column 37. A
		' track index above `EEP_Dim` or a part above 100 throws when stored, and `CByte` throws
		' above 255.
		Dim objReader As System.IO.StreamReader = System.IO.File.OpenText(P1)
		
		Do While objReader.Peek() > -1
			
			Satz = objReader.ReadLine()
			
			Ind = Convert.ToInt32(Mid(Satz, 5, 6))
			
			W2 = CByte(Mid(Satz, 17, 3))
			
			' A leading minus is checked separately. The 10 characters after it are converted and
			' then negated. Otherwise all 11 characters are converted as they stand.
			If Mid(Satz, 23, 1) = "-" Then
				
				DH(Ind, W2) = Convert.ToSingle(Mid(Satz, 24, 10)) * (-1)
				
			Else
				
				DH(Ind, W2) = Convert.ToSingle(Mid(Satz, 23, 11))
				
			End If
			
			If Mid(Satz, 37, 1) = "-" Then
				
				DV(Ind, W2) = Convert.ToSingle(Mid(Satz, 38, 10)) * (-1)
				
			Else
				
				DV(Ind, W2) = Convert.ToSingle(Mid(Satz, 37, 11))
				
			End If
			
		Loop 
		
		objReader.Close()
		
		
		''''   EEP-Anlage  schreiben
		
		P1 = (Pfad_PlanEx & "Anlagen_100\" & EEPAnl_PexName & ".pex")
		
		' The `Mid` statement overwrites the first characters of `Anlage_Version` in place and
		' never changes its length.
		Mid(Anlage_Version, 1, 26) = Pgm_Version
		
		' `FileMode.Create` replaces any existing file of that name. `DateiWr` is typed `Object`,
		' so every `WriteLine` call is resolved at run time under `Option Strict Off`.
		Datei = New System.IO.FileStream(P1, System.IO.FileMode.Create)
		DateiWr = New System.IO.StreamWriter(Datei)
		Try
		
		
		Satz = "PrxName=" & Trim(EEPAnl_PexName)
		DateiWr.WriteLine(Satz)
		
		Satz = "Version=" & Anlage_Version
		DateiWr.WriteLine(Satz)
		
		Satz = "EEPName" & Trim(EEPAnl_Name)
		DateiWr.WriteLine(Satz)
		
		Satz = "EEPLetztUpd=" & Trim(EEPAnl_LetzteUpdate)
		DateiWr.WriteLine(Satz)
		
		Satz = "EEPNormHoehe=" & CStr(EEPAnl_NormHoehe)
		DateiWr.WriteLine(Satz)
		
		Satz = "EEPKzNoHoe=" & EEPAnl_KzNormHoehe
		DateiWr.WriteLine(Satz)
		
		Satz = "TeilBereich=" & "N"
		DateiWr.WriteLine(Satz)
		
		' The four current-area coordinates are written as eight-digit zero-padded integers.
		Satz = "AktLOX=" & EEPAkt_LOX.ToString("00000000")
		DateiWr.WriteLine(Satz)
		Satz = "AktLOY=" & EEPAkt_LOY.ToString("00000000")
		DateiWr.WriteLine(Satz)
		Satz = "AktRUX=" & EEPAkt_RUX.ToString("00000000")
		DateiWr.WriteLine(Satz)
		Satz = "AktRUY=" & EEPAkt_RUY.ToString("00000000")
		DateiWr.WriteLine(Satz)

        Satz = "StartSlot=" & CStr(EEPAnl_StartSlot)
        DateiWr.WriteLine(Satz)

        Satz = "GleisDim=" & EEP_Dim.ToString("00000")
		DateiWr.WriteLine(Satz)
		
		' `EEP_Ind` is the number of track indices written below, since the loop runs from 0 to
		' `EEP_Ind` - 1.
		Satz = "NextGleisInd=" & EEP_Ind.ToString("00000")
		DateiWr.WriteLine(Satz)
		
		'''''' Gleisdaten
		
		For IndGleisInd = 0 To EEP_Ind - 1
			
			' Scans the thresholds from highest to lowest and takes the first one the index
			' exceeds. With thresholds 20…160, index 45 gives step 2. If no threshold is exceeded,
			' the previous step (initially 0) stays.
			For n = 8 To 1 Step - 1
				
				If IndGleisInd > ProgBalken(n) Then
					
					ProgSchritt = CByte(n)
					Exit For
					
				End If
				
			Next n
			
			Select Case Frm
								
				Case "Form21", "Form02"
					
					Form21.ProgressBar1.Value = CInt(ProgSchritt)
					Form21.ProgressBar1.Refresh()
					
			End Select
			
			'''  GleisDaten
			
			If EEP_GleisId(IndGleisInd) <> 0 Then
				
				Satz = "LfdGlNr=" & IndGleisInd.ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "GleisID=" & EEP_GleisId(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "GleisTyp=" & CStr(EEP_GleisTyp(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "DKWLdfNr=" & (CStr(EEP_DKWLfdNr(IndGleisInd)))
				DateiWr.WriteLine(Satz)
				
				Satz = "DKWID=" & (CStr(EEP_DKWID(IndGleisInd)))
				DateiWr.WriteLine(Satz)
				
				Satz = "GK3DKWID=" & (CStr(EEP_GK3DKWID(IndGleisInd)))
				DateiWr.WriteLine(Satz)
				
				Satz = "KeyID=" & EEP_KeyId(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "GK3KeyID=" & EEP_GK3KeyId(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)

				Satz = "KontaktZiel=" & EEP_KontaktZiel(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "KontaktPos=" & EEP_KontaktPos(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "KonSetType=" & CStr(EEP_KontaktSetType(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "KonPaOderAn=" & CStr(EEP_KontaktParaOderAnti(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "KonFirePara=" & CStr(EEP_KontaktfireOnPara(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "KonFireAnti=" & CStr(EEP_KontaktfireOnAnti(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				' Geometry values are scaled by 1,000,000 and formatted as 12-digit integers. For
				' example, 12.5 becomes 12500000 and is written as "000012500000", while a
				' negative value gets a leading "-".
				Satz = "PosX=" & (EEP_Pos_X(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "PosY=" & (EEP_Pos_Y(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "DirX=" & (EEP_Dir_X(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "DirY=" & (EEP_Dir_Y(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "NorX=" & (EEP_Nor_X(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "NorY=" & (EEP_Nor_Y(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "EndX=" & (EEP_End_X(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "EndY=" & (EEP_End_Y(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)

				' The height is scaled by 100 and rounded by `CInt`. For example, 3.456 gives
				' 345.6, which rounds to 346 and is written as "00000346".
				Satz = "EEPZ=" & (CInt((EEP_Z(IndGleisInd) * 100))).ToString("00000000")
				DateiWr.WriteLine(Satz)

				Satz = "WinkelAnfang=" & (EEP_WinkelAnfang(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "WinkelEnde=" & (EEP_WinkelEnde(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "Kruemmung=" & (EEP_Kruemmung(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "Radius=" & (EEP_Radius(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "Laenge=" & (EEP_Laenge(IndGleisInd) * 1000000).ToString("000000000000")
				DateiWr.WriteLine(Satz)
				
				Satz = "LageAnfang=" & CStr(EEP_LageAnfang(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "LageEnde=" & CStr(EEP_LageEnde(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "VerbAnfMitID=" & EEP_VerbAnf_MitID(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "VerbAnfMitAS=" & CStr(EEP_VerbAnf_MitAS(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "VerbEndeMitID=" & EEP_VerbEnde_MitID(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "VerbEndAMitID=" & EEP_VerbEndA_MitID(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
							
				Satz = "VerbEndKMitID=" & EEP_VerbEndK_MitID(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "SignalKontZiel=" & EEP_SigWeiKontZiel(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
				Satz = "GleisStil=" & CStr(EEP_GleisStil(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "GbsName=" & CStr(EEP_GbsName(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
			End If
			
			' Switch lines appear only when a switch type string is present.
			If EEP_WeichenTyp(IndGleisInd) <> vbNullString Then
				
				Satz = "WeichenTyp=" & CStr(EEP_WeichenTyp(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
				Satz = "AnzWeichVerw=" & EEP_AnzWeichVerw(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
			End If
			
			If EEP_Kreuzung1Nr(IndGleisInd) <> 0 Then
				
				Satz = "Kreuzung1Nr=" & EEP_Kreuzung1Nr(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
			End If
			
			If EEP_Kreuzung2Nr(IndGleisInd) <> 0 Then
				
				Satz = "Kreuzung2Nr=" & EEP_Kreuzung2Nr(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
			End If
			
			' The signal detail lines, including the run-time delay values, are written only for
			' indices that carry a signal key.
			If EEP_SignalKeyId(IndGleisInd) <> 0 Then
				
				Satz = "SignalKeyId=" & EEP_SignalKeyId(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
                Satz = "SignalName=" & Trim(EEP_SignalName(IndGleisInd))
				DateiWr.WriteLine(Satz)

				Satz = "VorSigGInd=" & EEP_VorSigGleisInd(IndGleisInd).ToString("00000")
				DateiWr.WriteLine(Satz)
				
                ' Distances are written with two fixed decimals, for example 12.3 as "00012.30".
                Satz = "SignalWirkDis=" & EEP_SignalWirkDis(IndGleisInd).ToString("00000.00")
				DateiWr.WriteLine(Satz)
				
                Satz = "SignalStellung=" & CStr(EEP_SignalStellung(IndGleisInd))
				DateiWr.WriteLine(Satz)
				
                Satz = "SignalStopAt=" & EEP_SignalPosKorr(IndGleisInd).ToString("0000")
                DateiWr.WriteLine(Satz)

                Satz = "SignalDelay=" & EEP_SignalDelay(IndGleisInd).ToString("0000000")
                DateiWr.WriteLine(Satz)

                Satz = "SignalActDelay=" & EEP_SignalActDelay(IndGleisInd).ToString("0000000")
                DateiWr.WriteLine(Satz)

                ' Boolean flags are stored as "J" or "N" throughout the file.
                If EEP_SignalRiUm(IndGleisInd) Then

                    Satz = "SignalRiUm=" & "J"

                Else

                    Satz = "SignalRiUm=" & "N"

                End If


                DateiWr.WriteLine(Satz)
				
				
			End If
			
			' The main-signal, signal-position and start/target lines are written for every track
			' index, whatever its `GleisId` or signal key.
			Satz = "HauptSigGInd=" & EEP_HauptSigGleisInd(IndGleisInd).ToString("00000")
			DateiWr.WriteLine(Satz)
			
			Satz = "HauptSigLag=" & CStr(EEP_HauptSigLage(IndGleisInd))
			DateiWr.WriteLine(Satz)
			
            Satz = "SignalPos=" & EEP_SignalPos(IndGleisInd).ToString("00000.00")
            DateiWr.WriteLine(Satz)

            Satz = "SignalRicht=" & CStr(EEP_SignalRicht(IndGleisInd))
			DateiWr.WriteLine(Satz)
			
            Satz = "SignalUrRicht=" & CStr(EEP_SignalUrRicht(IndGleisInd))
            DateiWr.WriteLine(Satz)

            Satz = "SignalRiAend=" & CStr(EEP_SignalRiAend(IndGleisInd))
			DateiWr.WriteLine(Satz)
			
			Satz = "SignalLage=" & CStr(EEP_SignalLage(IndGleisInd))
			DateiWr.WriteLine(Satz)
			
			Satz = "VorSigLag=" & CStr(EEP_VorSigLage(IndGleisInd))
			DateiWr.WriteLine(Satz)
			
			Satz = "VorSigPos=" & EEP_VorSigPos(IndGleisInd).ToString("00000.00")
			DateiWr.WriteLine(Satz)
			
			If EEP_KzStartGleis(IndGleisInd) = True Then
				
				Satz = "KzStartGleis=" & "J"
				
			Else
				
				Satz = "KzStartGleis=" & "N"
				
			End If
			
			DateiWr.WriteLine(Satz)
			
			If EEP_KzZielSignalInd(IndGleisInd) = True Then
				
				Satz = "KzZielGleis=" & "J"
				
			Else
				
				Satz = "KzZielGleis=" & "N"
				
			End If
			
			DateiWr.WriteLine(Satz)
			
			
		Next IndGleisInd
		
		''''''   StandartVerbindung
		
		Satz = "StandardVerb=xxxx,xxxx,StandVerbVerw=x,AnzVerw=nnn,DipZeile=nnn"
		
		' Standard connections are numbered from 1, so slot 0 is not written.
		For IndGleisInd = 1 To StaVerb_Ind
			
			Mid(Satz, 14, 9) = StaVerb_Signale(IndGleisInd)
			
			If StaVerb_KzVerwend(IndGleisInd) = True Then
				
				Mid(Satz, 38, 1) = "J"
				
			Else
				
				Mid(Satz, 38, 1) = "N"
				
			End If
			
			Mid(Satz, 48, 3) = StaVerb_AnzVerwend(IndGleisInd).ToString("000")
			Mid(Satz, 61, 3) = StaVerb_DiPZeile(IndGleisInd).ToString("000")
			
			DateiWr.WriteLine(Satz)
			
		Next 
		
		'''' Gleisverläufe
		
		Satz = "GleisVerlauf=LfdGlNr=nnnnn,TeilNr=nnn,X=nnnnnn.nnnn,Y=nnnnnn.nnnn"
		
		For Ind = 0 To EEP_Dim
			
			For W2 = 0 To 100
				
				If DH(Ind, W2) = 999999 Then Exit For
				
				Mid(Satz, 22, 5) = Ind.ToString("00000")
				
				Mid(Satz, 35, 3) = W2.ToString("000")
				
				' Negative values use one integer digit fewer so the "-" still fits the
				' 11-character field. For example, -12.5 gives "-00012.5000" and 12.5 gives
				' "000012.5000".
				If DH(Ind, W2) < 0 Then
					
                    Mid(Satz, 41, 11) = DH(Ind, W2).ToString("00000.0000")

                Else

                    Mid(Satz, 41, 11) = DH(Ind, W2).ToString("000000.0000")

                End If

                If DV(Ind, W2) < 0 Then

                    Mid(Satz, 55, 11) = DV(Ind, W2).ToString("00000.0000")

                Else

                    Mid(Satz, 55, 11) = DV(Ind, W2).ToString("000000.0000")

                End If

                DateiWr.WriteLine(Satz)
				
			Next
			
		Next 
		
		
		
		'''' Route
		
		Satz = "Route=LfdNr=nnn,Name=xxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
		
		' Route indices run from 0 through `Anl_Rou_Ind` inclusive. Routes that are blank after
		' trimming are skipped.
		For IndGleisInd = 0 To Anl_Rou_Ind
			
			w2 = CByte(Len(Trim(Anl_Routen(IndGleisInd))))
			
			If w2 <> 0 Then
				
				Mid(Satz, 13, 3) = IndGleisInd.ToString("000")
				
				' The name field is blanked first, so a shorter name does not keep characters left
				' over from the previous route.
				Mid(Satz, 22, 30) = Space(30)
				
				' The untrimmed route string is copied, but only for the length of its trimmed
				' text.
				Mid(Satz, 22, w2) = Anl_Routen(IndGleisInd)
				
				DateiWr.WriteLine(Satz)
				
			End If
			
		Next 
		
		FuPName = vbNullString

        sStand1 = vbNullString
        sStand2 = vbNullString
        sStand3 = vbNullString
		
		' Each train produces four records that share the "Zuege=ZugInd=nnn" prefix. They are told
		' apart by the field that follows the index: `FupId`, `GleisLage`, `LokName` or `RollTyp`.
		Satz = "Zuege=ZugInd=nnn,FupId=n,ZugId=xxx,SpeedIst=xxx,SpeedSoll=xxx,GleisSystID=x,GleisId=nnnnnn,Name=xxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
		
		sStand1 = "Zuege=ZugInd=nnn,GleisLage=x,GleisAusr=x,ZugAusr=x,AutoPilot=x,Relevant=x,SigKeyID=nnnnn,SigRicht=xx,SigLage=x,GleisTabInd=nnnnnn,IndexDAZeile=nnn.Route=xxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
        sStand2 = "Zuege=ZugInd=nnn,LokName=xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
        sStand3 = "Zuege=ZugInd=nnn,RollTyp=xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"

        For IndZug = 0 To FuP_Ind - 1
			
			''''  Zugdaten
			Mid(Satz, 14, 3) = IndZug.ToString("000")
			Mid(Satz, 24, 1) = CStr(FuP_ID(IndZug))
			' Train ID and speeds are converted to Integer and padded to three digits. A value
			' above 999 yields four digits, and `Mid` keeps only the first three, so 1234 is
			' written as "123".
			Key1 = CInt(FuP_ZugID(IndZug))
			Mid(Satz, 32, 3) = Key1.ToString("000")
			Key1 = CInt(FuP_SpeedIst(IndZug))
			Mid(Satz, 45, 3) = Key1.ToString("000")
			Key1 = CInt(FuP_SpeedSoll(IndZug))
			Mid(Satz, 59, 3) = Key1.ToString("000")
			Mid(Satz, 75, 1) = FuP_GleisSystID(IndZug)
			Mid(Satz, 85, 6) = FuP_GleisID(IndZug).ToString("000000")
			Mid(Satz, 97, 30) = Space(30)
			' The train name is trimmed into a 30-character field that was cleared on the previous
			' line.
			Mid(Satz, 97, Len(Trim(FuP_ZugName(IndZug)))) = Trim(FuP_ZugName(IndZug))
			
			DateiWr.WriteLine(Satz)
			
			''''  Zugstandort
			Mid(sStand1, 14, 3) = IndZug.ToString("000")
			Mid(sStand1, 28, 1) = CStr(FuP_GleisLage(IndZug))
			Mid(sStand1, 40, 1) = FuP_GleisAusr(IndZug)
			Mid(sStand1, 50, 1) = FuP_ZugAusr(IndZug)
			Mid(sStand1, 62, 1) = FuP_AutoPilot(IndZug)

            If FuP_ZugRelevant(IndZug) = True Then

                Mid(sStand1, 73, 1) = "J"

            Else

                Mid(sStand1, 73, 1) = "N"

            End If

            Mid(sStand1, 84, 5) = FuP_SignalKeyId(IndZug).ToString("00000")
			Mid(sStand1, 99, 2) = FuP_SignalRicht(IndZug)
			Mid(sStand1, 110, 1) = CStr(FuP_SignalLage(IndZug))
			Mid(sStand1, 124, 6) = FuP_GleisTabInd(IndZug).ToString("000000")
			Mid(sStand1, 144, 3) = FuP_DAZeile(IndZug).ToString("000")
			Mid(sStand1, 154, 30) = Space(30)
			
			' A route value of "0" means no route, and the cleared field is left blank.
			If FuP_Route(IndZug) <> "0" Then
				
				Mid(sStand1, 154, Len(Trim(FuP_Route(IndZug)))) = Trim(FuP_Route(IndZug))
				
			End If
			
			DateiWr.WriteLine(sStand1)
			
			''''  Zugname
			Mid(sStand2, 14, 3) = IndZug.ToString("000")
			' Loco name and rolling-stock type each use a 50-character field, blanked before the
			' trimmed text is copied in.
			Mid(sStand2, 26, 50) = Space(50)
			Mid(sStand2, 26, Len(Trim(FuP_LokName(IndZug)))) = Trim(FuP_LokName(IndZug))
			DateiWr.WriteLine(sStand2)
			
			''''  Rolltyp
			Mid(sStand3, 14, 3) = IndZug.ToString("000")
			Mid(sStand3, 26, 50) = Space(50)
			Mid(sStand3, 26, Len(Trim(FuP_RollTyp(IndZug)))) = Trim(FuP_RollTyp(IndZug))
			DateiWr.WriteLine(sStand3)
			
		Next 
		
		''''   GK3Objekt
		
		Satz = "GK3Objekt=nnn,SigID=xxxxx,W1ID=xxxxx,W2ID=xxxxx,W3ID=xxxxx,W4ID=xxxxx,G1ID=xxxxxx,G2ID=xxxxxx,G3ID=xxxxxx,G4ID=xxxxxx,Winkel=xxxxxx"
		
		' Each GK3 object records its signal ID and four switch IDs as five digits, and four track
		' indices as six digits.
		For DimG = 0 To GK3_Ind - 1
			
			Mid(Satz, 11, 3) = DimG.ToString("000")
			
			IndGl4 = CShort(GK3_SigID(DimG))
			
			Mid(Satz, 21, 5) = IndGl4.ToString("00000")
			
			IndGl4 = CShort(GK3_Weiche(0, DimG))
			
			Mid(Satz, 32, 5) = IndGl4.ToString("00000")
			
			IndGl4 = CShort(GK3_Weiche(1, DimG))
			
			Mid(Satz, 43, 5) = IndGl4.ToString("00000")
			
			IndGl4 = CShort(GK3_Weiche(2, DimG))
			
			Mid(Satz, 54, 5) = IndGl4.ToString("00000")
			
			IndGl4 = CShort(GK3_Weiche(3, DimG))
			
			Mid(Satz, 65, 5) = IndGl4.ToString("00000")
			
			IndGl4 = CInt(GK3_GleisInd(0, DimG))
			
			Mid(Satz, 76, 6) = IndGl4.ToString("000000")
			
			IndGl4 = CInt(GK3_GleisInd(1, DimG))
			
			Mid(Satz, 88, 6) = IndGl4.ToString("000000")
			
			IndGl4 = CInt(GK3_GleisInd(2, DimG))
			
			Mid(Satz, 100, 6) = IndGl4.ToString("000000")
			
			IndGl4 = CInt(GK3_GleisInd(3, DimG))
			
			Mid(Satz, 112, 6) = IndGl4.ToString("000000")
			
			' The angle is scaled by 100 before formatting. For example, 45.5 becomes 4550 and is
			' written as "004550". `CShort` throws when the scaled angle exceeds the Short range.
			IndGl4 = CShort(GK3_SigWinkel(DimG) * 100)
			
			Mid(Satz, 126, 6) = IndGl4.ToString("000000")
			
			DateiWr.WriteLine(Satz)
			
		Next 

        Finally
        ' Closing the writer in `Finally` flushes the buffered lines and releases the file, even
        ' when a write throws.
        DateiWr.Close()
        End Try

        ' This line is reached only if no exception escaped the writing block, so a failed save
        ' leaves the changed flag set.
        KzVeraendert = False
		
		Select Case Frm
			
			Case "Form21"
				
				' Sets the bar to its full eight steps.
				Form21.ProgressBar1.Value = 8
				Form21.ProgressBar1.Refresh()
				
		End Select
		
		
	End Sub
End Class
