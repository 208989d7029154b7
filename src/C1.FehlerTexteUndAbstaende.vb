' Collects error records and their expanded message texts in growable parallel arrays, and
' provides helpers for the track layout: the distance between two tracks, signal lookups, how each
' signal is used by active route plans, decimal separator swapping and the exit leg of a switch.
' P86_FehlerVerwalten stores one record at SaFe_Ind. It then finds the text template in FTab
' through P86A_FehlerTextSuchen and fills its & placeholders from TxtEinfueg through
' P86B_TextEinfügungen, so TxtEinfueg must hold the inserts before the call. The procedures are
' Shared, work on class-level arrays and counters, and pass their results back through ByRef
' parameters.
Option Strict Off
Option Explicit On

Partial Public Class C1

	'89 ****************************************************************************************
    '    Prozedur:       P86_FehlerVerwalten                                                     *
    '    Kurzbeschr.:    Fehlerprozeduren zusammenfaleg. Retten: Pos.gr.Punkt, Ziel+Gleis-Ind.  *
	'********************************************************************************************
	
    'P86_FehlerVerwalten     für alle        PSt  Alle benötigten Fehlerprozeduren zusammenfaleg.
    'P86A_FehlerTextSuchen
    'P86B_TextEinfügungen


	Public Shared Sub P86_FehlerVerwalten(ByVal Kat As Byte, ByVal Gleis As String, ByVal Signal As String, ByVal Weiche As String, ByVal Code As String, ByVal KzDetail As Boolean)
		
		Dim i As Short
		Dim Text As String
		
		'--------------- SaFe_Datei aufbauen und ggf. vergrößern:
		SaFe_Kategorie(SaFe_Ind) = Kat
		SaFe_Gleis(SaFe_Ind) = Gleis.ToString
		SaFe_Signal(SaFe_Ind) = Signal.ToString
		SaFe_Weiche(SaFe_Ind) = Weiche.ToString
		SaFe_Code(SaFe_Ind) = Code
		SaFe_KzDetails(SaFe_Ind) = KzDetail
		
		'--------------- Fehlertext suchen und zurücksetzen
		P86A_FehlerTextSuchen(Code, i)
		P86B_TextEinfügungen(i, Text)
		SaFe_Text(SaFe_Ind) = Text
		
        SaFe_Ind = SaFe_Ind + 1 'hier ist SaFe_Ind = derzeitige Anzahl E/A/H/W.

        ' The arrays run from 0 to SaFe_Dim, so they grow only once the next free slot lies past
        ' the end. For example, with SaFe_Dim 10, writing slot 10 makes SaFe_Ind 11 and all seven
        ' arrays grow to 20; they all grow by the same step, so they stay parallel.
        If SaFe_Ind > SaFe_Dim Then
            SaFe_Dim = SaFe_Dim + 10
            ReDim Preserve SaFe_Kategorie(SaFe_Dim)
            ReDim Preserve SaFe_Gleis(SaFe_Dim)
            ReDim Preserve SaFe_Signal(SaFe_Dim)
            ReDim Preserve SaFe_Weiche(SaFe_Dim)
            ReDim Preserve SaFe_Code(SaFe_Dim)
            ReDim Preserve SaFe_KzDetails(SaFe_Dim)
            ReDim Preserve SaFe_Text(SaFe_Dim)
        End If
	End Sub
	
	Public Shared Sub P86A_FehlerTextSuchen(ByVal Code As String, ByRef i As Short)

	'--------------- Fehlertext suchen und zurücksetzen
		Dim a As Short
		a = 0
        ' The first 11 characters of each FTab entry hold its code; entries 0 to 150 are scanned
        ' in order and the first match wins.
        Do 'derzeitige Fehlerdimension

            If Code = Mid(FTab(a), 1, 11) Then
                i = a
                Exit Sub
            Else
                a = a + 1
            End If
        Loop While a <= 150
        ' When no entry matches, the lookup falls back to entry 0.
        i = 0
	End Sub
	
    Public Shared Sub P86B_TextEinfügungen(ByVal i As Short, ByRef Text As String)
		
		Dim z As Byte
        Dim j As Short
		Dim Ein As String
        Dim EndP As Short
		
        EndP = Len(FTab(i))
        Ein = Nothing
		z = 0
		Text = Nothing
        ' Characters 1 to 11 are the code and character 12 is skipped. Each & takes the next
        ' TxtEinfueg value in order, trimmed and wrapped as " [value] ", so the body "Gleis &
        ' fehlt" with TxtEinfueg(0) = "12  " becomes "Gleis  [12]  fehlt". An entry shorter than
        ' 13 characters leaves Text as Nothing.
        For j = 13 To EndP 'erste Zeile ohne Einfügeung

            '--------------- Text bis Einfügung
			If Mid(FTab(i), j, 1) = "&" Then
				'--------------- Einfügungswert eintragen
				Ein = RTrim(TxtEinfueg(z))
				Text = Text & " ["
				Text = Text & Ein
				Text = Text & "] "
				z = z + 1
				
			Else
				'--------------- Text von Ausgangsdatei übernehmen
				Text = Text & Mid(FTab(i), j, 1)
			End If
		Next j
	End Sub
	
	Public Shared Sub P87_GleisAbstandErmitteln(ByVal ZielGleis As Single, ByVal StartGleis As Single, ByRef Abstand As Single)
		'******************************************************************
		'*    Prozedur:    P87_GleisAbstandErmitteln                            *
		'*    Kurzbeschr.: Ermittlung des Abstandes zwischen zwei Containern bzw.
		'*                  Infotexten in X - Richtung ( Waagerecht)   *
		'******************************************************************
		
		
		Const a As Single = 1.5707964F
		Dim c As Single
		Dim b As Single
		Dim Winkel As Single
		Dim p As Single
		Dim WinkelAD180 As Single
		
		' a is about pi/2, so Sin(c) is about 1 and Winkel is WegLaenge times the sine or cosine
		' of the start angle. Flat angles (0 to <45, 135 to <225, -45 to 0) go to the Y branch at
		' 10 or 4. Steep angles (45 to <135, 225 to <270, -90 to -45) go to the X branch at 20 or
		' 5. Angles of 270 or more, or below -90, match no case and fall through into label 10.
		If EEP_WinkelAnfang(StartGleis) >= 0 Then
            Select Case EEP_WinkelAnfang(StartGleis)
                Case Is < 45 '0 bis < 45
                    GoTo 10
                Case Is < 90 '45 RO bis < 90
                    GoTo 20
                Case Is < 135 '90 VERT bis < 135
                    GoTo 20
                Case Is < 180 '135 LO bis < 180
                    GoTo 10
                Case Is < 225 '180 U     bis < 225
                    GoTo 10
                Case Is < 270 '225 LU    bis < 270
                    GoTo 20
            End Select
        Else
            Select Case EEP_WinkelAnfang(StartGleis)
                Case Is > -45 '-45 RU  bis 0
                    GoTo 4
                Case Is >= -90 '-90 VERT   bis -45
                    GoTo 5
            End Select
        End If
10:
        ' Angles above 180 are reduced by 180, so 200 becomes 20; Sin(200°) and Sin(20°) differ
        ' only in sign, so the magnitude is the same.
        If EEP_WinkelAnfang(StartGleis) > 180 Then
            WinkelAD180 = EEP_WinkelAnfang(StartGleis) - 180
        Else
            WinkelAD180 = EEP_WinkelAnfang(StartGleis)
        End If
        GoTo 50
4:
        ' Angles from -45 to 0 are mirrored to positive.
        WinkelAD180 = EEP_WinkelAnfang(StartGleis) * -1
50:
        If WinkelAD180 = 0 Then
            Winkel = 0
        Else
            b = WinkelAD180 * Math.PI / 180
            c = a
            ' For example, angle 30 and WegLaenge 10 give Winkel 5; with Y positions 12 apart,
            ' Abstand is 7.
            Winkel = WegLaenge * Math.Sin(b) / Math.Sin(c)
        End If
        ' Only the Y distance counts in this branch: its absolute value minus the angle offset.
        p = EEP_Pos_Y(ZielGleis) - EEP_Pos_Y(StartGleis)
        If p < 0 Then p = p * -1
        Abstand = p - Winkel
        GoTo 30
20:
        ' Example: 240 becomes 60. Angles from 45 to 225 keep their value, so 100 uses Cos(100°).
        If EEP_WinkelAnfang(StartGleis) > 225 Then
            WinkelAD180 = EEP_WinkelAnfang(StartGleis) - 180
        Else
            WinkelAD180 = EEP_WinkelAnfang(StartGleis)
        End If
        GoTo 60
5:
        WinkelAD180 = EEP_WinkelAnfang(StartGleis) * -1
60:
        ' Exactly 90 is set to 0 directly, because Cos of the converted radian value is not
        ' exactly zero in floating point.
        If WinkelAD180 = 90 Then
            Winkel = 0
        Else
            b = WinkelAD180 * Math.PI / 180
            c = a
            Winkel = WegLaenge * Math.Abs(Math.Cos(b)) / Math.Sin(c)
        End If

        p = EEP_Pos_X(ZielGleis) - EEP_Pos_X(StartGleis)
        If p < 0 Then p = p * -1
        Abstand = p - Winkel
30:
        ' Both branches end here, so Abstand is always returned as a non-negative value.
        If Abstand < 0 Then
            Abstand = Abstand * -1
        End If
	End Sub

	Public Shared Sub P88_GK3SigIdErmitteln(ByVal H As String, ByRef i As String, ByRef a As Short)
		
        ' The first entry whose four track columns contain H wins: i gets its signal ID and a
        ' keeps its index. Without a match, i is left unchanged and a ends at GK3_Ind.
        For a = 0 To GK3_Ind - 1
            If H = GK3_GleisInd(0, a) Or H = GK3_GleisInd(1, a) Or H = GK3_GleisInd(2, a) Or H = GK3_GleisInd(3, a) Then
                i = GK3_SigID(a)
                Exit For
            End If
        Next a
    End Sub
	
    Public Shared Sub P89_AktuelleSignalVerwendungErmitteln(ByVal i As Short)
		
		Dim z As Short
		Dim a As Short
		
		'--------------- StellZielIndex:  Dimension
        For z = 0 To StaZi_Ind - 1
            StaZi_Verwendung(z) = "N"
        Next z

        For a = 0 To i
            If DiPla_KzAktiv(a) Then
				'--------------- liegt ein Zugstraßenverschluß vor?
                If DiPla_StartSignalInd(a) <> 32767 Then
                    Select Case StaZi_Verwendung(DiPla_StartSignalInd(a))
                        Case "Z" 'Zug
                            StaZi_Verwendung(DiPla_StartSignalInd(a)) = "B"
                        Case "N" 'unbelegt
                            StaZi_Verwendung(DiPla_StartSignalInd(a)) = "S"
                        Case Else
                            'bleibt unverändert
                    End Select
                    For z = 0 To 2
                        If DiPla_ZielSignale(z, a) <> 32767 Then
                            Select Case StaZi_Verwendung(DiPla_ZielSignale(z, a))
                                Case "N"
                                    '--------------- Zielsignal verschlossen, sofern noch unbelegt
                                    StaZi_Verwendung(DiPla_ZielSignale(z, a)) = "Z"
                                Case "S" 'Startsignal
                                    StaZi_Verwendung(DiPla_ZielSignale(z, a)) = "B"
                                Case Else
                                    'keine Änderung
                            End Select
                        End If
                    Next z
                End If
			End If
		Next a
	End Sub
	
    Public Shared Sub P90_PunktKommaWandlung(ByRef text As String)

        Dim a As Short
        Dim Ende As Short
        Dim Sep As Boolean
		
		
		'--------------- Wandlung des Punktes in Komma oder umgekehrt
        Ende = Len(text)
        ' With DezTrenn "," every point becomes a comma; with any other DezTrenn every comma
        ' becomes a point. Mid as a statement overwrites in place, so the length is unchanged, and
        ' an empty text runs no iterations.
        For a = 1 To Ende
	If DezTrenn = "," Then
	Sep = Mid(text, a, 1) = "."  'wandel von Punkt in Komma
	If Sep Then Mid(text, a, 1) = ","
	Else
	Sep = (Mid(text, a, 1) = ",")
	If Sep Then Mid(text, a, 1) = "."
	End If
	Next a
	End Sub
	
    Public Shared Sub P91_WeichenPassivSchaltungErmitteln(ByVal GlNrGleis As Integer, ByVal GlNrWeiche As Integer, ByRef KzWeiWeg As Char)
		'******************************************************************
		'*    Prozedur:    P91_WeichenPassivSchaltungErmitteln                   *
		'*    Kurzbeschr.: Ermittlung der Ausfahrtstrasse einer Weiche  *
        '*                  für den Gegenpass V3.2 Sept. 2004
        '*                 funktioniert auch für LW als Fahrweg
		'******************************************************************
		
		KzWeiWeg = "N"
		
		' The track's ID is compared with the switch's three end connections in the order F, A, K;
		' the first match wins and no match keeps N.
		If EEP_GleisId(GlNrGleis) = EEP_VerbEnde_MitID(GlNrWeiche) Then
		KzWeiWeg = "F"
		
		ElseIf EEP_GleisId(GlNrGleis) = EEP_VerbEndA_MitID(GlNrWeiche) Then 
		KzWeiWeg = "A"
		
		ElseIf EEP_GleisId(GlNrGleis) = EEP_VerbEndK_MitID(GlNrWeiche) Then 
		KzWeiWeg = "K"
		Else
		End If
	End Sub

    Public Shared Sub P92_TextHandbuchReaderFehlt()
        ' The error fields are reset first and then filled with code E-E00-P9200 and the PDF path
        ' as the first insert, before P99_FehlerBehandlung is called.
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"
        Fehl_Code = "E-E00-P9200"
        Fehl_Detail = False
        Fehl_Inserts(0) = Pfad_PDF
        P99_FehlerBehandlung()
    End Sub

    Public Shared Sub P93_BrueckeSignalIdZuSignalInd(ByVal SiD As String, ByRef Sind As Short, ByRef KzF As Boolean)
        Dim a As Short
        Dim b As String
        Dim z As Short
        KzF = False
        ' CShort fails on a non-numeric or out-of-range SiD. The number is formatted as S plus
        ' four digits, so "7" becomes "S0007", and searched linearly in StaZi_Signal. On a miss,
        ' KzF is True and Sind keeps its previous value.
        a = CShort(SiD)
        b = "S" & a.ToString("0000")
        For z = 0 To StaZi_Ind - 1
            If b = StaZi_Signal(z) Then
                Sind = z
                Exit Sub
            End If
        Next z
        KzF = True
    End Sub
End Class
