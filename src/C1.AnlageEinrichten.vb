' Sizes the per-track arrays, waits for a track selection to arrive on the clipboard, and maps
' track IDs to track indices. It also reads the crossing file into the crossing tables and marks
' those crossings on the tracks, lists the user layout folders and creates the Lua and Krz
' folders, reads and writes the signal control text file, and decides whether a signal forces
' travel against the track direction. The EEP_ arrays share the track index as key, with EEP_Ind
' as the number of filled tracks, so P39 must run before tracks are stored. P42 and P44 need the
' EEP_ arrays already filled. P46 writes back the SigKon_ entries that P45 loaded.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Partial Public Class C1

	''' <summary>
	''' ReDim without Preserve discards all earlier content, so this must run before the track data
	''' are filled in, with EEP_Dim already set; each array gets EEP_Dim + 1 elements (0 to
	''' EEP_Dim).
	''' </summary>
	Public Shared Sub P39_AnlageDimensionieren()

		ReDim EEP_GleisId(EEP_Dim)
		ReDim EEP_GleisTyp(EEP_Dim)
		ReDim EEP_KeyId(EEP_Dim)
		ReDim EEP_GK3KeyId(EEP_Dim)

		ReDim EEP_KontaktZiel(EEP_Dim)
		ReDim EEP_KontaktPos(EEP_Dim)
		ReDim EEP_KontaktSetType(EEP_Dim)
		ReDim EEP_KontaktParaOderAnti(EEP_Dim)
		ReDim EEP_KontaktfireOnPara(EEP_Dim)
		ReDim EEP_KontaktfireOnAnti(EEP_Dim)

		ReDim EEP_Pos_X(EEP_Dim)
		ReDim EEP_Pos_Y(EEP_Dim)
		ReDim EEP_Dir_X(EEP_Dim)
		ReDim EEP_Dir_Y(EEP_Dim)
		ReDim EEP_Nor_X(EEP_Dim)
		ReDim EEP_Nor_Y(EEP_Dim)
		ReDim EEP_End_X(EEP_Dim)
		ReDim EEP_End_Y(EEP_Dim)
		ReDim EEP_Max_X(EEP_Dim)
		ReDim EEP_Max_Y(EEP_Dim)
		ReDim EEP_Min_X(EEP_Dim)
		ReDim EEP_Min_Y(EEP_Dim)
		ReDim EEP_Z(EEP_Dim)
		ReDim EEP_WinkelAnfang(EEP_Dim)
		ReDim EEP_WinkelEnde(EEP_Dim)
		ReDim EEP_Kruemmung(EEP_Dim)
		ReDim EEP_Radius(EEP_Dim)
		ReDim EEP_Laenge(EEP_Dim)
		ReDim EEP_LageAnfang(EEP_Dim)
		ReDim EEP_LageEnde(EEP_Dim)
		ReDim EEP_VerbAnf_MitID(EEP_Dim)
		ReDim EEP_VerbAnf_MitAS(EEP_Dim)
		ReDim EEP_VerbEnde_MitID(EEP_Dim)
		ReDim EEP_VerbEndA_MitID(EEP_Dim)
		ReDim EEP_VerbEndK_MitID(EEP_Dim)

		ReDim EEP_WeichenTyp(EEP_Dim)
		ReDim EEP_AnzWeichVerw(EEP_Dim)
		ReDim EEP_Kreuzung1Nr(EEP_Dim)
		ReDim EEP_Kreuzung2Nr(EEP_Dim)

		ReDim EEP_SignalKeyId(EEP_Dim)
		ReDim EEP_SignalRicht(EEP_Dim)
		ReDim EEP_SignalUrRicht(EEP_Dim)
		ReDim EEP_SignalRiAend(EEP_Dim)
		ReDim EEP_SignalLage(EEP_Dim)
		ReDim EEP_SignalName(EEP_Dim)
		ReDim EEP_SigWeiKontZiel(EEP_Dim)
		ReDim EEP_SignalStellung(EEP_Dim)
		ReDim EEP_SignalPos(EEP_Dim)
		ReDim EEP_VorSigGleisInd(EEP_Dim)
		ReDim EEP_VorSigLage(EEP_Dim)
		ReDim EEP_VorSigPos(EEP_Dim)
		ReDim EEP_HauptSigGleisInd(EEP_Dim)
		ReDim EEP_HauptSigLage(EEP_Dim)
		ReDim EEP_SignalWirkDis(EEP_Dim)
		ReDim EEP_SignalPosKorr(EEP_Dim)
		ReDim EEP_SignalDelay(EEP_Dim)
		ReDim EEP_SignalActDelay(EEP_Dim)
		ReDim EEP_SignalRiUm(EEP_Dim)
		ReDim EEP_KzStartGleis(EEP_Dim)
		ReDim EEP_KzZielSignalInd(EEP_Dim)

		ReDim EEP_AnzMerker(EEP_Dim)
		ReDim EEP_DKWLfdNr(EEP_Dim)
		ReDim EEP_DKWID(EEP_Dim)
		ReDim EEP_GK3DKWID(EEP_Dim)

		ReDim EEP_GleisStil(EEP_Dim)
		ReDim EEP_GbsName(EEP_Dim)

	End Sub

	''' <summary>
	''' Waits in a polling loop until the clipboard holds either a track data string or a mouse
	''' click marker; RC tells the caller which case ended the wait.
	''' </summary>
	Public Shared Sub P40_CursorPositionErmitteln(ByRef RC As Byte)
		' Rückgabeparameter
		' RC: 0: Abbruch Anforderung verneint
		' RC: 1: Abbruch durch Mausklick
		' EEP_Daten

		RC = 0 ' Vor.Bel.

		EEP_Daten = Nothing

		' Overwrites any old clipboard content so that a data string left over from an earlier
		' selection is not taken as the new answer.
		My.Computer.Clipboard.SetText(" ")

SuchePlaceholder:
		' DoEvents keeps the window responsive and lets a cancel action set KzGleWahlAbb while
		' this loop runs; on cancel RC stays 0.
		System.Windows.Forms.Application.DoEvents()
		If KzGleWahlAbb = True Then GoTo AbbruchEin

ClipboardAuslesen:
		Try
			' Reading the clipboard can throw while another process holds it, so a failure just
			' restarts the wait instead of ending the method.
			EEP_Daten = My.Computer.Clipboard.GetText
		Catch ex As Exception
			GoTo SuchePlaceholder
		End Try

AbbruchAus:
		' A text starting with "ClickPoint" ends the wait with RC = 1 and no track data is taken
		' over.
		If Mid(EEP_Daten, 1, 10) = "ClickPoint" Then GoTo Maus
		' Anything else, including the single space placed above, loops again; the loop has no
		' delay and runs until valid data or a cancel arrives.
		If Mid(EEP_Daten, 1, 16) <> "EEP data string:" Or EEP_Daten = " " Then GoTo SuchePlaceholder

LetzterWert:
		' After P85 has processed EEP_Daten, the values in PosX, PosY and GleisID are copied as
		' the selected track's position and ID.
		Call P85_EEPDatenVomClipBoard()

		Gleis_PosX = PosX
		Gleis_PosY = PosY
		GleisAnz_ID = GleisID

		SetWindowToForeground("PEX100")

		Exit Sub ' End kann einen Laufzeitfehler verursachen

AbbruchEin:
		Exit Sub

Maus:
		RC = 1
		Exit Sub

	End Sub

	''' <summary>
	''' Linear search over the filled part of EEP_GleisId; the first match sets GleisNr, and if no
	''' track matches, GleisNr keeps its previous value.
	''' </summary>
	Public Shared Sub P41_BrueckeGleisIDGleisNr()

		Dim I As Integer

		' Brückengleis suchen
		For I = 0 To EEP_Ind - 1
			If GleisID = EEP_GleisId(I) Then
				GleisNr = I
				Exit Sub
			End If
		Next I

	End Sub

	Public Shared Sub P42_IndividuelleKreuzungenEinlesen()
		Dim Pfad_Kreuz As String = Nothing ' Plandaten Ordner
		Dim KreuzDatei As String = Nothing ' Name Kreuzungsdatei
		Dim LeseLinie As String = Nothing

		Pfad_Kreuz = Pfad_PlanEx & "Anlagen_100\Krz\"
		' The file name comes from the layout name, e.g. layout name "Test" gives Pfad_PlanEx &
		' "Anlagen_100\Krz\Test.krz".
		KreuzDatei = Pfad_Kreuz & EEPAnl_PexName & ".krz"

		' If the file does not exist, Kreuz_Ind stays 0 and the crossing numbers on the tracks are
		' left untouched.
		Kreuz_Ind = 0

		If System.IO.File.Exists(KreuzDatei) = True Then
			' Kreuzungsdaten einlesen
			Dim file As System.IO.StreamReader
			file = System.IO.File.OpenText(KreuzDatei)
			Do While file.Peek() > -1
				LeseLinie = file.ReadLine()

				' Fixed column layout with 1-based Mid positions: crossing ID at 22-24, first
				' track index at 36-41, its ID at 52-57, its count at 70-72, then the same three
				' fields for the second track at 84, 100 and 118; Option Strict Off converts the
				' text to the array types.
				Kreuz_IDNr(Kreuz_Ind) = Mid(LeseLinie, 22, 3)
				Kreuz_GleisInd1(Kreuz_Ind) = Mid(LeseLinie, 36, 6)
				Kreuz_GleisId1(Kreuz_Ind) = Mid(LeseLinie, 52, 6)
				Kreuz_AnzVerwGleis1(Kreuz_Ind) = Mid(LeseLinie, 70, 3)
				Kreuz_GleisInd2(Kreuz_Ind) = Mid(LeseLinie, 84, 6)
				Kreuz_GleisId2(Kreuz_Ind) = Mid(LeseLinie, 100, 6)
				Kreuz_AnzVerwGleis2(Kreuz_Ind) = Mid(LeseLinie, 118, 3)
				Kreuz_KzRelevant(Kreuz_Ind) = False
				Kreuz_SymPosLOX(Kreuz_Ind) = 0
				Kreuz_SymPosLOY(Kreuz_Ind) = 0
				Kreuz_SymPosRUX(Kreuz_Ind) = 0
				Kreuz_SymPosRUY(Kreuz_Ind) = 0
				Kreuz_SlotNr(Kreuz_Ind) = 0
				' P56 advances Kreuz_Ind, which afterwards serves as the number of crossings read.
				Call P56_KreuzungsTabellenIndexErhoehen()
			Loop
			file.Close()

			' Kreuzungsnummern in EEP_.....
			For I As Integer = 0 To EEP_Ind - 1
				EEP_Kreuzung1Nr(I) = 0
				EEP_Kreuzung2Nr(I) = 0
			Next

			For I As Integer = 0 To Kreuz_Ind - 1
				' A track can carry two crossings: the first one found goes to slot 1, later ones
				' to slot 2, so a third overwrites the second. Example: track index 5 in crossings
				' 3 and 7 gives Kreuzung1Nr(5) = 3 and Kreuzung2Nr(5) = 7. A value of 0 means "no
				' crossing".
				If EEP_Kreuzung1Nr(Kreuz_GleisInd1(I)) = 0 Then
					EEP_Kreuzung1Nr(Kreuz_GleisInd1(I)) = Kreuz_IDNr(I)
				Else
					EEP_Kreuzung2Nr(Kreuz_GleisInd1(I)) = Kreuz_IDNr(I)
				End If

				If EEP_Kreuzung1Nr(Kreuz_GleisInd2(I)) = 0 Then
					EEP_Kreuzung1Nr(Kreuz_GleisInd2(I)) = Kreuz_IDNr(I)
				Else
					EEP_Kreuzung2Nr(Kreuz_GleisInd2(I)) = Kreuz_IDNr(I)
				End If
			Next
		End If


	End Sub

	Public Shared Sub P43_UserEEPAnlagen()

		KzFehler = False

		Dim eepUserAnl As DirectoryInfo = New DirectoryInfo(Pfad_EEP_Anlagen_Reg) ' Regler-Struktur
		Dim eepAnlagen As DirectoryInfo() ' EEP Anlagen

		Dim PfadLua As String		' Lua-Plan Ordnerstruktur im PEX100-Plan Ordner
		Dim PfadKrz As String		' Kreuzungs-Ordnerstruktur im PEX100-Plan Ordner

		Dim I As Short

		I = 0	' Vor.Bel.

		Try
			' If the folder cannot be listed, error E-E00-P4301 is reported, KzFehler is set and
			' nothing else is done.
			eepAnlagen = eepUserAnl.GetDirectories
		Catch ex As Exception
			Call P98_FehlerBehandlungGrundstellen()
			Fehl_Art = "E"
			Fehl_Code = "E-E00-P4301"
			Fehl_Inserts(0) = Pfad_EEP & "Anlagen"
			Call P99_FehlerBehandlung()
			KzFehler = True
			Exit Sub
		End Try

		' With no layout folders, the Lua and Krz folders are not created either.
		If eepAnlagen.Length = 0 Then
			KzEEPOrdnerVorh = False
			Exit Sub
		Else
			' UserAnlOrdnerAnz holds the upper bound, one less than the folder count.
			UserAnlOrdnerAnz = eepAnlagen.Length - 1
			ReDim UserAnlOrdner(UserAnlOrdnerAnz)
			For J As Short = 0 To eepAnlagen.Length - 1
				UserAnlOrdner(I) = eepAnlagen(J).Name
				I = I + 1
			Next J

			' Creates the Lua and Krz subfolders only when they are absent, so later file writes
			' into them find an existing path.
			PfadLua = Pfad_PlanEx & "Anlagen_100\Lua"

			If System.IO.Directory.Exists(PfadLua) = True Then
			Else
				System.IO.Directory.CreateDirectory(PfadLua)
			End If

			PfadKrz = Pfad_PlanEx & "Anlagen_100\Krz"

			If System.IO.Directory.Exists(PfadKrz) = True Then
			Else
				System.IO.Directory.CreateDirectory(PfadKrz)
			End If
		End If

	End Sub

	''' <summary>
	''' Turns a connected track ID into its track index; xq is used only in the error text.
	''' </summary>
	Public Shared Sub P44_GleisVerbindungFeststellen(ByVal xq As Integer, ByVal GleisId As Integer, ByRef GleisNr As Integer)

		Dim I As Integer

		' end, wenn GleisId=0
		If GleisId = 0 Then
			GleisNr = 0
			Exit Sub
		End If

		' Gleis End suchen
		For I = 0 To EEP_Ind - 1
			If GleisId = EEP_GleisId(I) Then
				GleisNr = I
				Exit Sub
			End If
		Next I

		' No track has this ID: the ID and xq are stored as message inserts, the error is recorded
		' via P86, and KzFehler is set; GleisNr is left unchanged.
		TxtEinfueg(0) = GleisId.ToString
		TxtEinfueg(1) = xq.ToString

		Call P86_FehlerVerwalten(12, GleisId.ToString, " ", " ", "A-E21-P1901", True)
		KzFehler = True

	End Sub

	Public Shared Sub P45_SignalKontrolleEinlesen()

		Dim PosZ As Short
		Dim Funktion As String
		Dim AktSigFahrtIndex As Short
		Dim KzFirstTime As Boolean

		Dim file As System.IO.StreamReader
		Dim LeseLinie As String = Nothing
		Dim SignalkontrolleDatei As String = Nothing
		Dim Pfad_Plan As String = Nothing
		Dim KzOrdnerVorh As Boolean ' Plandaten Ordner vorh

		' Stays True only when the file is missing or yields no line, in which case SigKon_Ind is
		' not advanced at the end.
		KzFirstTime = True ' wird in der Datei "SignalKontrolle.txt" nicht aufgeführt

		KzSigKontr = False
		SignalkontrolleDatei = Pfad_PlanEx & "SignalKontrolle.txt"

		If System.IO.File.Exists(SignalkontrolleDatei) = True Then
			' Signalkontrolle einlesen
			file = System.IO.File.OpenText(SignalkontrolleDatei)
			Do While file.Peek() > -1
				KzFirstTime = False

				LeseLinie = file.ReadLine()
				' 5 6
				'12345678901234567890
				'LfdNr=nnnnn,...
				If Len(Trim(LeseLinie)) = 0 Then ' Bei Leerzeile (am Ende) keine Einleseaktion
					' A blank line ends reading, even if further lines follow.
					Exit Do
				End If
				' Columns 7-11 hold the entry number; all lines of one entry share it.
				SigKon_Ind = Mid(LeseLinie, 7, 5)
				' The arrays grow by one element per new entry number, which matches the
				' consecutive numbering written by P46.
				If SigKon_Ind > SigKon_Dim Then
					SigKon_Dim = SigKon_Dim + 1
					ReDim Preserve SigKon_Name(SigKon_Dim)
					ReDim Preserve SigKon_BauArt(SigKon_Dim)
					ReDim Preserve SigKon_SigFunHalt(SigKon_Dim)
					ReDim Preserve SigKon_SigFunHaName(SigKon_Dim)
					' ReDim Preserve may only change the last dimension, so the entry number is
					' the second index and the 0 to 100 Fahrt index the first.
					ReDim Preserve SigKon_SigFunFahrt(100, SigKon_Dim)
					ReDim Preserve SigKon_SigFunFaName(100, SigKon_Dim)
					ReDim Preserve SigKon_KzGeprueft(SigKon_Dim)
				End If
				' Columns 13-16 pick the record type from the first four letters of the keyword
				' that P46 writes, e.g. "Baua" for "Bauart=".
				Funktion = Mid(LeseLinie, 13, 4)
				If Funktion = "Name" Then
					' The name starts after "Name=" at column 18; Trim removes the blank that P46
					' leaves there.
					SigKon_Name(SigKon_Ind) = Trim(Mid(LeseLinie, 18, Len(LeseLinie)))
				ElseIf Funktion = "Baua" Then
					SigKon_BauArt(SigKon_Ind) = Mid(LeseLinie, 20, 1)
				ElseIf Funktion = "FuHa" Then
					SigKon_SigFunHalt(SigKon_Ind) = Mid(LeseLinie, 20, 1)
					SigKon_SigFunHaName(SigKon_Ind) = Trim(Mid(LeseLinie, 26, Len(LeseLinie)))
				ElseIf Funktion = "FuFa" Then
					' Positions follow the template "FuFahrt,Index=nnn,Code=nn,Bez=" placed at
					' column 13: index at 27-29, code at 36-37, name from 43.
					AktSigFahrtIndex = Mid(LeseLinie, 27, 3)
					SigKon_SigFunFahrt(AktSigFahrtIndex, SigKon_Ind) = Mid(LeseLinie, 36, 2)
					SigKon_SigFunFaName(AktSigFahrtIndex, SigKon_Ind) = Trim(Mid(LeseLinie, 43, Len(LeseLinie)))
				ElseIf Funktion = "Gepr" Then
					If Mid(LeseLinie, 22, 1) = "J" Then
						SigKon_KzGeprueft(SigKon_Ind) = True
					Else
						SigKon_KzGeprueft(SigKon_Ind) = False
					End If
				End If
			Loop
			file.Close()
		End If
		If KzFirstTime = True Then
		Else
			' SigKon_Ind held the last entry number read; adding 1 turns it into the count and
			' leaves a free slot. Example: last line "LfdNr=00004" gives SigKon_Ind = 5 and arrays
			' up to index 5.
			SigKon_Ind = SigKon_Ind + 1
			If SigKon_Ind > SigKon_Dim Then
				SigKon_Dim = SigKon_Dim + 1
				ReDim Preserve SigKon_Name(SigKon_Dim)
				ReDim Preserve SigKon_BauArt(SigKon_Dim)
				ReDim Preserve SigKon_SigFunHalt(SigKon_Dim)
				ReDim Preserve SigKon_SigFunHaName(SigKon_Dim)
				ReDim Preserve SigKon_SigFunFahrt(100, SigKon_Dim)
				ReDim Preserve SigKon_SigFunFaName(100, SigKon_Dim)
				ReDim Preserve SigKon_KzGeprueft(SigKon_Dim)
			End If
		End If


	End Sub

	Public Shared Sub P46_SignalKontrolleSpeichern()
		Dim LeseLinie As String = Nothing
		Dim SignalkontrolleDatei As String = Nothing
		SignalkontrolleDatei = Pfad_PlanEx & "SignalKontrolle.txt"

		If System.IO.File.Exists(SignalkontrolleDatei) = True Then
			' Deleting first ensures OpenOrCreate starts from an empty file, so no old bytes
			' remain beyond the new end.
			My.Computer.FileSystem.DeleteFile(SignalkontrolleDatei)
		End If
		' Signalkontolledaten speichern
		Dim MyFile As New System.IO.FileStream(SignalkontrolleDatei, System.IO.FileMode.OpenOrCreate)
		Dim MyWriter As New System.IO.StreamWriter(MyFile)
		For I As Short = 0 To SigKon_Ind - 1
			' Each record is a fixed 80-character line (12-character prefix plus 68 blanks); the
			' Mid statement overwrites in place and never changes the length, so text running past
			' column 80 is cut off.
			LeseLinie = "LfdNr=nnnnn," & Space(68)
			Mid(LeseLinie, 7, 5) = I.ToString("00000")
			Mid(LeseLinie, 13, 5) = "Name="
			Mid(LeseLinie, 19, Len(SigKon_Name(I))) = SigKon_Name(I)
			MyWriter.WriteLine(LeseLinie)
			LeseLinie = "LfdNr=nnnnn," & Space(68)
			Mid(LeseLinie, 7, 5) = I.ToString("00000")
			Mid(LeseLinie, 13, 7) = "Bauart="
			Mid(LeseLinie, 20, 1) = SigKon_BauArt(I)
			MyWriter.WriteLine(LeseLinie)
			LeseLinie = "LfdNr=nnnnn," & Space(68)
			Mid(LeseLinie, 7, 5) = I.ToString("00000")
			Mid(LeseLinie, 13, 7) = "FuHalt="
			Mid(LeseLinie, 20, 1) = SigKon_SigFunHalt(I).ToString("0")
			Mid(LeseLinie, 21, 5) = ",Bez="
			Mid(LeseLinie, 26, Len(SigKon_SigFunHaName(I))) = SigKon_SigFunHaName(I)
			MyWriter.WriteLine(LeseLinie)
			' Only Fahrt indices 0 to 10 are written, and only those with a non-zero code, since 0
			' marks an unused index.
			For SigFahrtIndex As Byte = 0 To 10
				If SigKon_SigFunFahrt(SigFahrtIndex, I) = 0 Then
				Else
					LeseLinie = "LfdNr=nnnnn," & Space(68)
					Mid(LeseLinie, 7, 5) = I.ToString("00000")
					Mid(LeseLinie, 13, 30) = "FuFahrt,Index=nnn,Code=nn,Bez="
					Mid(LeseLinie, 27, 3) = SigFahrtIndex.ToString("000")
					Mid(LeseLinie, 36, 2) = SigKon_SigFunFahrt(SigFahrtIndex, I).ToString("00")
					Mid(LeseLinie, 43, Len(SigKon_SigFunFaName(SigFahrtIndex, I))) = SigKon_SigFunFaName(SigFahrtIndex, I)
					MyWriter.WriteLine(LeseLinie)
				End If
			Next SigFahrtIndex
			LeseLinie = "LfdNr=nnnnn," & Space(68)
			Mid(LeseLinie, 7, 5) = I.ToString("00000")
			Mid(LeseLinie, 13, 9) = "Geprueft="
			If SigKon_KzGeprueft(I) = True Then
				Mid(LeseLinie, 22, 1) = "J"
			Else
				Mid(LeseLinie, 22, 1) = "N"
			End If
			MyWriter.WriteLine(LeseLinie)
		Next I
		' Closing the writer flushes the buffered lines and closes the underlying file stream.
		MyWriter.Close()

	End Sub

	Public Shared Sub P48_SignalGegenRichtungFeststellen(ByVal AnSchlOrt As String, ByVal SigLage As Char, ByRef KzGleisGegRicht As Boolean)

		KzGleisGegRicht = False

		' Only "GA" is checked explicitly; any other value is treated as "GE". The result is True
		' for GA with SigLage "1" and for GE with SigLage "0", and False for every other
		' combination.
		Select Case AnSchlOrt ' Anschlussort 
			Case "GA"
				If SigLage = "1" Then ' Signaloberseite zeigt vom Gleis weg
					KzGleisGegRicht = True ' hier muss gegen die Gleisrichtung gefahren werden

				Else ' Signaloberseite zeigt Richtung Gleis (oder nach oben (senkrecht)
				End If
			Case Else ' "GE"
				If SigLage = "0" Then ' Signaloberseite zeigt Richtung Gleis
					' entspricht der Gleisrichtung
					KzGleisGegRicht = True ' hier muss gegen die Gleisrichtung gefahren werden

				Else ' Signaloberseite zeigt vom Gleis weg (oder nach oben (senkrecht) 
					' Signaloberseite zeigt in Fahrtrichtung
				End If
		End Select

	End Sub

End Class
