' Shared helpers of C1: checking numeric input against bounds, splitting "name=value" parameter
' lines, resetting and showing the shared error message, computing a triangle side, checking the
' registration code and bringing another process's window to the front. The error routines share
' the Fehl_* fields. P98 clears the option flags and texts that P99 reads, so calling it before
' filling in a new message keeps earlier options from carrying over. P99 also fills the shared
' AusCod list through AusInd and AusDim, and RegCheck reports its result in RegOK.
Partial Public Class C1

#Region " Deklarationen "


#End Region

#Region " Subs "
    Public Shared Sub P96_GrenzwertPruefung(ByRef f As String, ByRef GLow As Single, ByRef GHigh As Single, ByRef KzFehl As Boolean)
        Dim F1 As Single
        Dim p As Short

        ' KzFehl is passed in as well as out; once an earlier check has set it, later checks
        ' return at once, so the first error in a series stays set.
        If KzFehl = True Then Exit Sub

        KzFehl = False
        ' Each '.' becomes ',' inside the caller's string, for example "12.5" becomes "12,5". Only
        ' digits, '-', '.' and ',' are accepted; any other character sets the error flag. Trailing
        ' blanks are not examined.
        For p = 1 To Len(RTrim(f))
            If Mid(f, p, 1) = "." Or Mid(f, p, 1) = "," Then   ' Wenn . dann Komma
                Mid(f, p, 1) = ","
            ElseIf (Mid(f, p, 1) < "0" Or Mid(f, p, 1) > "9") And Mid(f, p, 1) <> "-" And Mid(f, p, 1) <> "." Then
                KzFehl = True
                Exit Sub
            End If
        Next

        ' An empty string passes with no error and no range check.
        If f <> "" Then
            ' Single.TryParse reads with the current culture, so the comma is taken as the
            ' decimal separator there. Text that cannot be read sets the error flag.
            If Not Single.TryParse(f, F1) OrElse F1 < GLow OrElse F1 > GHigh Then
                KzFehl = True
            Else
            End If
        Else
        End If
    End Sub

    Public Shared Sub P97_ParmSeparieren(ByRef Parmsatz As String, ByRef Parameter As String, ByRef ParmInhalt As String)
        Dim sp As String
        Dim p, q1, q2, Len_Parmsatz As Short

        ' The name buffer holds 50 characters and is later right-trimmed.
        sp = Space(50)
        q1 = 1
        Len_Parmsatz = Len(Parmsatz) - 1

        ' The name is copied up to the first '=' or the first double blank. The loop stops one
        ' short of the end, so a line with neither never gets its last character into the name.
        For p = 1 To Len_Parmsatz
            If Mid(Parmsatz, p, 1) = "=" Or Mid(Parmsatz, p, 2) = "  " Then Exit For
            Mid(sp, q1, 1) = Mid(Parmsatz, p, 1)
            q1 = q1 + 1
        Next
        Parameter = RTrim(sp)

        '*** Parameter-Inhalt abtrennen ***
        For p = q1 To Len(Parmsatz)
            If Mid(Parmsatz, p, 1) = "=" Then
                sp = " "             ' Initialisierung
                sp = sp.PadRight(Len(Parmsatz), " "c)
                q1 = 1
                For q2 = p + 1 To Len(Parmsatz)
                    Mid(sp, q1, 1) = Mid(Parmsatz, q2, 1)
                    q1 = q1 + 1
                Next q2
                Exit For
            End If
        Next p

        ' If no '=' was found, sp still holds the name, so ParmInhalt receives the same text as
        ' Parameter.
        ParmInhalt = RTrim(sp)
    End Sub

    ''' <summary>
    ''' Fehl_Art and Fehl_Code are not reset here, and only the first entry of Fehl_Inserts is
    ''' cleared.
    ''' </summary>
    Public Shared Sub P98_FehlerBehandlungGrundstellen()
        ' --------------------------------------------------
        Fehl_Detail = False
        Fehl_Inserts(0) = Nothing
        Fehl_KzOpt1 = False
        Fehl_TextOpt1 = Nothing
        Fehl_KzOpt2 = False
        Fehl_TextOpt2 = Nothing
        Fehl_KzOpt3 = False
        Fehl_TextOpt3 = Nothing
        Fehl_OptKann = False
        ' --------------------------------------------------
    End Sub

    Public Shared Sub P99_FehlerBehandlung()
        '-------------------------------------------------------------
        If Fehl_KzOpt1 = True Or Fehl_KzOpt2 = True Or Fehl_KzOpt3 = True _
            Or Fehl_Art = "A" Or Fehl_Art = "E" Or Fehl_Art = "F" Then
        Else

            Dim Datei, Zeile As String
            Dim p As Short

            ' Prüfung, ob Meldung Fehlercode unterdrückt werden soll
            Datei = Pfad_PlanEx & "MeldAusschl.txt"
            Zeile = Nothing
            ' Without the MeldAusschl.txt file nothing is suppressed and the dialog is shown.
            If System.IO.File.Exists(Datei) Then

                Dim file As System.IO.StreamReader = System.IO.File.OpenText(Datei)

                ' Each trimmed line is stored at AusInd, and the array grows by one slot whenever
                ' the index passes AusDim. AusInd is not reset beforehand, so each call appends
                ' the file's lines again.
                While file.Peek > -1
                    Zeile = file.ReadLine()                               'lies eine Zeile der Parameterdatei bis zum Ende
                    AusCod(AusInd) = Trim(Zeile)                          ' ' v0.41-3
                    AusInd = AusInd + 1
                    If AusInd > AusDim Then                               ' ' v0.41-3
                        AusDim = AusDim + 1
                        ReDim Preserve AusCod(AusDim)
                    End If
                End While
                file.Close()

                ' An exact match with Fehl_Code leaves the routine before Form3 is shown.
                For p = 0 To AusInd - 1
                    If AusCod(p) = Fehl_Code Then Exit Sub      ' ' v0.41-3
                Next p
            End If
        End If

        Form3.ShowDialog()
    End Sub

    ''' <summary>
    ''' Uses the law of sines: the sought side is the known side times the sine of the angle
    ''' opposite the sought side, divided by the sine of the angle opposite the known side. For
    ''' example, a = 10, Alpha = 30 and Beta = 90 give b = 10 * 1 / 0.5 = 20.
    ''' </summary>
    Public Shared Sub Dreieck( _
        ByVal IchHabe As Char, _
        ByVal IchSuche As Char, _
        ByVal Alpha As Single, _
        ByVal Beta As Single, _
        ByVal Gamma As Single, _
        ByVal a As Single, _
        ByVal b As Single, _
        ByVal c As Single, _
        ByRef Wert As Single, _
        ByRef KzErr As Boolean _
        )
        ' ------------------------------------------------------------ 
        ' Die Werte der Winkel müssen in Grad angegeben werden
        ' (nicht im Bogenmaß !).
        ' Welche Seite von Dreieck berechnet werden soll, hängt vom
        ' Übergabeparameter IchSuche ab, das Ergebnis steht in Wert.

        Dim AlphaRad, BetaRad, GammaRad As Single

        ' For a pair of letters that has no branch, KzErr stays False and Wert keeps the value it
        ' had on entry.
        KzErr = False
        AlphaRad = Alpha * Math.PI / 180
        BetaRad = Beta * Math.PI / 180
        GammaRad = Gamma * Math.PI / 180

        Select Case IchHabe   'Kleinbuchstabe
            Case "a"c
                Select Case IchSuche
                    Case "b"c
                        ' The known side and both angles involved must be positive, otherwise only
                        ' the error flag is set.
                        If a > 0 And Alpha > 0 And Beta > 0 Then Wert = a * Math.Sin(BetaRad) / Math.Sin(AlphaRad) Else KzErr = True
                    Case "c"c
                        If a > 0 And Alpha > 0 And Gamma > 0 Then Wert = a * Math.Sin(GammaRad) / Math.Sin(AlphaRad) Else KzErr = True
                    Case Else
                End Select
            Case "b"c
                Select Case IchSuche
                    Case "a"c
                        If b > 0 And Alpha > 0 And Beta > 0 Then Wert = b * Math.Sin(AlphaRad) / Math.Sin(BetaRad) Else KzErr = True
                    Case "c"c
                        If b > 0 And Beta > 0 And Gamma > 0 Then Wert = b * Math.Sin(GammaRad) / Math.Sin(BetaRad) Else KzErr = True
                    Case Else
                End Select
            Case "c"c
                Select Case IchSuche
                    Case "a"c
                        If c > 0 And Alpha > 0 And Gamma > 0 Then
                            Wert = c * Math.Sin(AlphaRad) / Math.Sin(GammaRad)
                        Else
                            Alpha = Alpha * (-1)
                            Wert = c * Math.Sin(AlphaRad) / Math.Sin(GammaRad)
                        End If
                    Case "b"c
                        If c > 0 And Beta > 0 And Gamma > 0 Then Wert = c * Math.Sin(BetaRad) / Math.Sin(GammaRad) Else KzErr = True
                    Case Else
                End Select
            Case Else
        End Select
    End Sub

    Public Shared Sub RegCheck()
        Dim a, b, RegCode(1), sCode, k, p0, p1, p2 As Byte
        Dim Code, Regvereinbarung, endcode As String
        Dim LwZ, HiZ As String
        Code = Nothing
        k = 1
        Regvereinbarung = "XXXXXX"

        endcode = Nothing
        LwZ = Nothing
        HiZ = Nothing

        ' Registrierdaten lesen --------------------------------
        Dim file As System.IO.StreamReader = System.IO.File.OpenText(RegDSN)
        ' Only the last line of the file is kept in LwZ.
        While file.Peek > -1
            LwZ = file.ReadLine()                       ' Satz lesen
        End While
        file.Close()

        ' Registrierdaten entschlüsseln --------------------------------------
        For p0 = 1 To 40 Step 2
            Code = Mid(LwZ, p0, 2)
            For p1 = 1 To 2
                Select Case Mid(Code, p1, 1)
                    Case "A"
                        RegCode(p1 - 1) = &HA
                    Case "B"
                        RegCode(p1 - 1) = &HB
                    Case "C"
                        RegCode(p1 - 1) = &HC
                    Case "D"
                        RegCode(p1 - 1) = &HD
                    Case "E"
                        RegCode(p1 - 1) = &HE
                    Case "F"
                        RegCode(p1 - 1) = &HF
                    Case Else
                        ' Digit characters are turned into their numeric value by the implicit
                        ' conversion from String to Byte.
                        RegCode(p1 - 1) = Mid(Code, p1, 1)
                End Select
            Next
            sCode = RegCode(1)
            sCode = sCode + RegCode(0) * 16
            endcode = endcode & Chr(sCode)
        Next

        ' - Vergl. der Registriercodes ----------------------
        For p2 = 1 To Len(endcode)
            ' Each decoded character is XORed with the six-character Regvereinbarung, which k
            ' walks through cyclically from position 1 to 6.
            a = Asc(Mid(Regvereinbarung, k, 1))
            b = Asc(Mid(endcode, p2, 1))
            a = (a Xor b)             ' mit Exclusiv  Oder    verglichen
            HiZ = HiZ & Chr(a)
            k = k + 1
            If k > 6 Then k = 1
        Next

        ' The first 20 result characters are grouped into four blocks of five joined by '-'. This
        ' text is checked by the 32-bit or 64-bit function, and its result sets RegOK.
        Dim x As String = Mid(HiZ, 1, 5) & "-" & Mid(HiZ, 6, 5) & "-" & Mid(HiZ, 11, 5) & "-" & Mid(HiZ, 16, 5)

        If Win_Version = "32" Then
            Dim succes As Boolean = FNB_x32(x)
            If succes Then
                C1.RegOK = True
            Else
                C1.RegOK = False
            End If
        Else
            Dim succes As Boolean = FNB_x64(x)
            If succes Then
                C1.RegOK = True
            Else
                C1.RegOK = False
            End If
        End If
    End Sub

    Public Shared Sub SetWindowToForeground(ByVal ProcessName As String)
        ' Every running process whose name begins with the given text is handled, not only the
        ' first.
        For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses
            If p.ProcessName.StartsWith(ProcessName) Then
                ' The main window handle of this process is used; a process without one is
                ' skipped.
                Dim hWnd = p.MainWindowHandle
                If Not hWnd.Equals(IntPtr.Zero) Then
                    Debug.WriteLine(hWnd.ToString)
                    Win32Api.SetForegroundWindow(hWnd)
                End If
            End If
        Next p
    End Sub

#End Region
End Class
