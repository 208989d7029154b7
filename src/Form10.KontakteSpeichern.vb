' Builds contact records for the plant and writes them as fixed-width text lines, both appended to
' the plant's .pex file and to a Kontakte.txt file in the TempFile folder. P71 fills the shared
' Kontakt_* arrays with one signal-reset contact per station or block entry, using Kontakt_Ind as
' the fill count. P68 reads the arrays up to Kontakt_Ind, turns each entry into one line, numbers
' the lines from LfdKonNr, and sets Kontakt_Ind back to 0. The arrays therefore have to be filled
' before P68 runs.
Option Strict Off
Option Explicit On
Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form-level counter, so contact numbers keep rising across calls to P68 on the same form
    ''' instance instead of restarting at 0.
    ''' </summary>
    Dim LfdKonNr As Short       'lfd Anlagenkontaktnummer
#Region "Anlagendaten speichern"

    '--------------------------------------------------------------------
    'Kontakte in Anlagendatei und Kontakte.txt speichern
    '--------------------------------------------------------------------
    Private Sub P68_KontakteSpeichern()
        Dim s As String

        Dim Dateiname As String = Pfad_PlanEx & "Anlagen_100\" & EEPAnl_PexName & ".pex"
        ' Append mode creates the file if it is missing and adds lines after any existing content.
        ' sw is typed Object, so its calls are late-bound under Option Strict Off.
        Dim fs As New System.IO.FileStream(Dateiname, System.IO.FileMode.Append)
        Dim sw As Object = New System.IO.StreamWriter(fs)
        Dim Dateiname2 As String = Pfad_PlanEx & "TempFile\" & "Kontakte.txt"
        Dim fs2 As New System.IO.FileStream(Dateiname2, System.IO.FileMode.Append)
        Dim sw2 As Object = New System.IO.StreamWriter(fs2)

        ' The template fixes every field's column. The Mid statement never changes the length of
        ' s, so a value shorter than its slot leaves template characters in the rest of that slot.
        s = "Kontakt=Nr=nnnnn,Art=xxx,GleisId=nnnnn,KontaktPos=nnnn,Ausricht=n,KzFilter=x,KzRoute=x,LuaFunkt=xxxxxxxxxxxx,LuaParam=xxxxx,SonstPara1=xxxxxxxxxxxxxxxxxxxxxxxxxxxxxx,SonstPara2=xxxxx,Verzoeg=nnn,AnfEnde=x,Filter=                                            "
        ' Set once from entry 0 before the loop, so every line written in one call carries that
        ' same Art text.
        Mid(s, 22, 3) = Kontakt_Art(0)
        For i1 As Short = 0 To Kontakt_Ind - 1
            ' Blanks the tail on every pass so Filter or Route text from the previous contact does
            ' not carry into this line.
            Mid(s, 205, 58) = Space(58)                             'restliche Position besetzen
            Mid(s, 12, 5) = LfdKonNr.ToString("00000")             'Laufende KontaktNr
            Mid(s, 34, 5) = Kontakt_GleisId(i1)
            'Kontaktposition eintragen
            If Mid(Kontakt_Pos(i1), 1, 1) = "-" Then
                ' A position starting with a minus sign is stored as 0010.
                Mid(s, 51, 4) = "0010"
            Else
                Mid(s, 51, 4) = Kontakt_Pos(i1)
            End If
            Mid(s, 65, 1) = Kontakt_Ausrich(i1).ToString("0")
            'Filter
            If Kontakt_Filter(i1) = Nothing Then
                Mid(s, 76, 1) = "N"
            Else
                Mid(s, 76, 1) = "J"
                Mid(s, 205, 8) = ",Filter="
                Mid(s, 213, Len(Trim(Kontakt_Filter(i1)))) = Trim(Kontakt_Filter(i1))
            End If
            'Route
            If Kontakt_Route(i1) = Nothing Then
                Mid(s, 86, 1) = "N"
            Else
                Mid(s, 86, 1) = "J"
                ' The Route tail uses the same columns as the Filter tail, from 205 onward, and is
                ' written after it.
                Mid(s, 205, 8) = ",Route="
                Mid(s, 213, Len(Trim(Kontakt_Route(i1)))) = Trim(Kontakt_Route(i1))
            End If
            Select Case Kontakt_Art(i1)
                Case "Spe"
                    Mid(s, 97, 12) = "xxxxxxxxxxxx"
                    Mid(s, 119, 5) = "xxxxx"
                    ' Option Strict Off converts the trimmed text to Short implicitly, so
                    ' non-numeric text raises an error here.
                    Dim SonstPara1 As Short = Trim(Kontakt_SonstPara1(i1))
                    Mid(s, 136, 30) = "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
                    ' For example, SonstPara1 "7" is written as 00007.
                    Mid(s, 136, 5) = "00" & SonstPara1.ToString("000")
                    Mid(s, 178, 5) = "xxxxx"
                Case "ReS"
                    Mid(s, 97, 12) = Kontakt_LuaFunkt(i1)
                    Mid(s, 119, 5) = Kontakt_LuaParam(i1)
                    Dim SonstPara1 As Short = Trim(Kontakt_SonstPara1(i1))
                    Mid(s, 136, 30) = "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
                    ' For example, SonstPara1 "25" is written as 025.
                    Mid(s, 136, 3) = SonstPara1.ToString("000")
                    Mid(s, 178, 5) = "xxxxx"
                Case "Snd"
                    Mid(s, 97, 12) = "xxxxxxxxxxxx"
                    Mid(s, 119, 5) = "xxxxx"
                    Mid(s, 136, 30) = "??????????????????????????????"
                    ' Sound contacts keep the trimmed text left-aligned in the 30-column slot,
                    ' with question marks after it.
                    Mid(s, 136, Len(Trim(Kontakt_SonstPara1(i1)))) = Trim(Kontakt_SonstPara1(i1))
                    ' Only the first four characters of SonstPara2 are kept, behind a leading 0.
                    Mid(s, 178, 5) = "0" & Mid(Kontakt_SonstPara2(i1), 1, 4)
                Case "LuF"
                    Mid(s, 97, 12) = Space(12)
                    ' The function name is left-aligned over blanks rather than copied as a fixed
                    ' 12-character value.
                    Mid(s, 97, Len(Trim(Kontakt_LuaFunkt(i1)))) = Trim(Kontakt_LuaFunkt(i1))
                    Mid(s, 119, 5) = Kontakt_LuaParam(i1)
                    Mid(s, 136, 30) = "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
                    Mid(s, 178, 5) = "xxxxx"
                Case Else
                    Mid(s, 97, 12) = Kontakt_LuaFunkt(i1)
                    Mid(s, 119, 5) = Kontakt_LuaParam(i1)
                    Mid(s, 136, 30) = "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx"
                    Mid(s, 178, 5) = "xxxxx"
            End Select
            Mid(s, 192, 3) = Kontakt_Verzoeg(i1)
            Mid(s, 204, 1) = Kontakt_AnfEnde(i1)
            sw.WriteLine(s)
            LfdKonNr = LfdKonNr + 1

            ' Kontakte.txt receives exactly the same line as the .pex file.
            Dim s2 As String = s
            sw2.WriteLine(s2)
        Next
        sw.Close()
        sw2.Close()
        ' Resetting the count lets the next batch fill the arrays from index 0.
        Kontakt_Ind = 0 'Index neu setzen
    End Sub

    '------------------------------------------------------
    'Reset Signaltechnik für PartSignale (Ansteuerung über Blöcke) generieren
    '------------------------------------------------------
    Private Sub P71_ResetDerSignaleGenerieren()
        Dim _GleisIndex As Short 'Hilfsvar
        Dim _GleisLaenge, _SigPos As Single  'Hilfsvar
        Dim _PartSig As String = Nothing


        ' Starts a new batch and overwrites the array entries from the front.
        Kontakt_Ind = 0

        'Spur- bzw Blockende feststellen
        Kontakt_Art(Kontakt_Ind) = "ReS"
        ' Only entries used as S, Z or B get a reset contact.
        For i2 As Short = 0 To StaZi_Ind - 1
            If StaZi_Verwendung(i2) = "S" Or StaZi_Verwendung(i2) = "Z" Or StaZi_Verwendung(i2) = "B" Then
                _GleisIndex = StaZi_GleisIndex(i2)
                _GleisLaenge = EEP_Laenge(_GleisIndex)
                'Signal.Reset
                Kontakt_GleisId(Kontakt_Ind) = EEP_GleisId(_GleisIndex).ToString("00000")
                Kontakt_LuaFunkt(Kontakt_Ind) = "PlxSignReSet"
                ' The parameter is 0 followed by characters 2 to 5 of the signal text.
                Kontakt_LuaParam(Kontakt_Ind) = "0" & Mid(StaZi_Signal(i2), 2, 4)
                Kontakt_Verzoeg(Kontakt_Ind) = "000"
                Kontakt_SonstPara1(Kontakt_Ind) = SigResetDistanz.ToString("000")
                Kontakt_SonstPara2(Kontakt_Ind) = ""
                If EEP_GleisTyp(_GleisIndex) = "K" Then
                    'Kreuzung
                    _PartSig = StaZi_PartSig(i2)
                    ' On a crossing, the contact moves to the track of the entry whose signal
                    ' equals the part signal. If no entry matches, the crossing's own track stays
                    ' in use.
                    For i3 As Short = 0 To StaZi_Ind - 1
                        If _PartSig = StaZi_Signal(i3) Then
                            _GleisIndex = StaZi_GleisIndex(i3)
                            _GleisLaenge = EEP_Laenge(_GleisIndex)
                            Exit For
                        End If
                    Next
                End If
                If KzSigStoppAnf = True Then
                    Kontakt_AnfEnde(Kontakt_Ind) = "0"
                Else
                    Kontakt_AnfEnde(Kontakt_Ind) = "1"
                End If
                ' Assigned again because the crossing lookup may have changed _GleisIndex.
                Kontakt_GleisId(Kontakt_Ind) = EEP_GleisId(_GleisIndex).ToString("00000")
                Select Case EEP_SignalLage(_GleisIndex)
                    Case "0"
                        _SigPos = EEP_SignalPos(_GleisIndex) + EEP_SignalWirkDis(_GleisIndex)
                        ' Positions are in hundredths of a track length unit. With length 50,
                        ' position 4800 and distance 300, the sum 5100 exceeds 4900 and is capped
                        ' to 4900.
                        If _SigPos / 100 > EEP_Laenge(_GleisIndex) - 1 Then _SigPos = (EEP_Laenge(_GleisIndex) - 1) * 100
                        Kontakt_Pos(Kontakt_Ind) = _SigPos.ToString("0000")
                        Kontakt_Ausrich(Kontakt_Ind) = 0
                    Case "1"
                        _SigPos = EEP_SignalPos(_GleisIndex) - EEP_SignalWirkDis(_GleisIndex)
                        ' With position 200 and distance 300, the result of -100 is raised to the
                        ' minimum of 100.
                        If _SigPos < 100 Then _SigPos = 100
                        Kontakt_Pos(Kontakt_Ind) = _SigPos.ToString("0000")
                        Kontakt_Ausrich(Kontakt_Ind) = 1
                End Select
                Kontakt_Route(Kontakt_Ind) = Nothing
                Kontakt_Filter(Kontakt_Ind) = Nothing
                'Index erhoehen
                P94_KontaktIndexErhoehen()
            End If
        Next

    End Sub

#End Region

End Class
