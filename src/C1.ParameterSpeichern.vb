' Writes the program's current settings as one key=value line each to the text file
' Parameter_100.txt, and grows the parallel DiPla row arrays so that a row index always fits. Both
' routines work only on shared class fields. Call P95_DienstplanDimensionieren before writing to
' row DiInd of any DiPla array, because it allocates at most one new row per call.
Partial Public Class C1

    Public Shared Sub P94_ParameterSpeichern()

        'Parameter in Datei "Parameter_100.txt" hervorsichern

        Dim DateiNam As String = Nothing
        ' The folder is joined to the subpath with no separator added, so a non-empty Pfad_PlanEx
        ' must end in a backslash. For example, "D:\PlanEx\" gives
        ' "D:\PlanEx\Einstellungen\Parameter_100.txt".
        If Pfad_PlanEx = Nothing Or Pfad_PlanEx = "" Then
            DateiNam = "C:\Program Files (x86)\PlanEx\Einstellungen\Parameter_100.txt"

        Else
            DateiNam = Pfad_PlanEx & "Einstellungen\Parameter_100.txt"

        End If

        ' The old file is deleted first because OpenOrCreate does not truncate. Without the
        ' delete, a shorter new content would leave old text behind after the last written line.
        If System.IO.File.Exists(DateiNam) = True Then
            My.Computer.FileSystem.DeleteFile(DateiNam)
        End If

        Dim fo As New System.IO.FileStream(DateiNam, IO.FileMode.OpenOrCreate)
        Dim sw As Object = New IO.StreamWriter(fo)

        ' Most keys are padded to ten characters before the "=", so most values start in the same
        ' column. SigAbst and SigVerz are written without padding.
        Dim tx As String = "PathEEP   =" & Pfad_EEP
        sw.WriteLine(tx)

        tx = "PathEEPAnl=" & Pfad_EEP_Anlagen_Akt
        sw.WriteLine(tx)

        tx = "PathReader=" & Pfad_PDF
        sw.WriteLine(tx)

        tx = "PathReg   =" & Pfad_Reg
        sw.WriteLine(tx)

        tx = "PathFM    =" & Pfad_FM
        sw.WriteLine(tx)

        ' The numeric values are zero-padded to a fixed width, so 25 is written as "0025".
        tx = "FreigaVerz=" & Vor_FreigVerz.ToString("0000")
        sw.WriteLine(tx)

        tx = "SigAbst=" & Vor_SigAbst.ToString("00000")
        sw.WriteLine(tx)

        tx = "SigVerz=" & Vor_SigVerz.ToString("00000")
        sw.WriteLine(tx)


        ' Boolean flags are stored as J or N rather than True or False.
        If KzEEPAnlOrdner = True Then
            tx = "EEPOrdner =J"
        Else
            tx = "EEPOrdner =N"
        End If
        sw.WriteLine(tx)

        If KzSigStoppAnf = True Then
            tx = "SigStoppA =J"
        Else
            tx = "SigStoppA =N"
        End If
        sw.WriteLine(tx)

        tx = "SigStoDis =" & Vor_SigResetDistanz.ToString("000")
        sw.WriteLine(tx)

        tx = "VorStoDis =" & Vor_SigResetDistanz.ToString("000")
        sw.WriteLine(tx)

        If VoreinEEP11 = True Then
            tx = "VorEEP11  =J"
        Else
            tx = "VorEEP11  =N"
        End If
        sw.WriteLine(tx)

        If VoreinEEP12 = True Then
            tx = "VorEEP12  =J"
        Else
            tx = "VorEEP12  =N"
        End If
        sw.WriteLine(tx)

        If VoreinEEP13 = True Then
            tx = "VorEEP13  =J"
        Else
            tx = "VorEEP13  =N"
        End If
        sw.WriteLine(tx)

        If VoreinEEP14 = True Then
            tx = "VorEEP14  =J"
        Else
            tx = "VorEEP14  =N"
        End If
        sw.WriteLine(tx)

        If VoreinEEP15 = True Then
            tx = "VorEEP15  =J"
        Else
            tx = "VorEEP15  =N"
        End If
        sw.WriteLine(tx)

        If KzMeldAus = True Then
            tx = "MelduAus  =J"
        Else
            tx = "MelduAus  =N"
        End If
        sw.WriteLine(tx)

        If KzLuaTrace = True Then
            tx = "LuaTrace  =J"
        Else
            tx = "LuaTrace  =N"
        End If
        sw.WriteLine(tx)

        If KzLuaTraceNormal = True Then
            tx = "LuaTrNor  =J"
        Else
            tx = "LuaTrNor  =N"
        End If
        sw.WriteLine(tx)

        If KzLuaTraceVerweig = True Then
            tx = "LuaTrVwg  =J"
        Else
            tx = "LuaTrVwg  =N"
        End If
        sw.WriteLine(tx)

        If KzStdWeg = True Then
            tx = "StdWegeG  =J"
        Else
            tx = "StdWegeG  =N"
        End If
        sw.WriteLine(tx)

        If KzStdWegObli = True Then
            tx = "StdWegeO  =J"
        Else
            tx = "StdWegeO  =N"
        End If
        sw.WriteLine(tx)

        If KzStdWegNach = True Then
            tx = "StdWegeN  =J"
        Else
            tx = "StdWegeN  =N"
        End If
        sw.WriteLine(tx)

        If KzVersFenster = True Then
            tx = "VersWahl  =J"
        Else
            tx = "VersWahl  =N"
        End If
        sw.WriteLine(tx)

        If KzCheckUpdate = True Then
            tx = "ChkUpdat  =J"
        Else
            tx = "ChkUpdat  =N"
        End If
        sw.WriteLine(tx)

        ' The "0" format writes at least one digit with no padding, so 3 becomes "3" and 12
        ' becomes "12".
        tx = "KzOptHaken=" & KzOpt_Haken.ToString("0")
        sw.WriteLine(tx)

        tx = "KzOptRauch=" & KzOpt_Rauch.ToString("0")
        sw.WriteLine(tx)

        tx = "KzOptWaSig=" & KzOpt_Warnsig.ToString("0")
        sw.WriteLine(tx)

        tx = "KzOptBliLi=" & KzOpt_BlinkLi.ToString("0")
        sw.WriteLine(tx)

        tx = "KzOptBliRe=" & KzOpt_BlinkRe.ToString("0")
        sw.WriteLine(tx)

        tx = "KzOptLicht=" & KzOpt_Licht.ToString("0")
        sw.WriteLine(tx)

        tx = "KzOptStaub=" & KzOpt_Wirbel.ToString("0")
        sw.WriteLine(tx)

        ' KzKrzErm is appended as it is, with no fixed format.
        tx = "KzKrzErm  =" & KzKrzErm
        sw.WriteLine(tx)

        If KzKeineKrz = True Then
            tx = "KzKeineKrz=J"
        Else
            tx = "KzKeineKrz=N"
        End If
        sw.WriteLine(tx)

        ' Closing the writer flushes the buffered lines and also closes the underlying FileStream.
        sw.Close()

    End Sub

    ''' <summary>
    ''' DiInd is ByRef, so the caller's row index moves forward when Fu is True. Fu set to False
    ''' only checks that the current index fits.
    ''' </summary>
    Public Shared Sub P95_DienstplanDimensionieren(ByRef DiInd As Short, ByVal Fu As Boolean)

        'Zeilenindex erhöhen
        If Fu = True Then
            DiInd = DiInd + 1
        End If

        'sicherstellen, dass die DiPla-Arrays eden Zeilenindex DiInd aufnehmen können - ggf. Arrays um eine Zeile erweitern 
        If DiInd > DiPla_Dim Then
            DiPla_Dim = DiPla_Dim + 1
            ' ReDim Preserve can resize only the last dimension of an array. That is why the row
            ' index is the last index, and the two-dimensional arrays keep their first dimension
            ' fixed at 0 to 2.
            ReDim Preserve DiPla_StartSignalInd(DiPla_Dim), DiPla_ZielSignale(2, DiPla_Dim), DiPla_AnzAltZielSig(DiPla_Dim),
                           DiPla_Weg_R(DiPla_Dim), DiPla_Weg_I(2, DiPla_Dim), DiPla_Weg_K(2, DiPla_Dim),
                           DiPla_Weg_W(2, DiPla_Dim), DiPla_Weg_O(2, DiPla_Dim),
                           DiPla_Auswahl_Art(DiPla_Dim), DiPla_Auswahl_Key(DiPla_Dim),
                           DiPla_RichtUmkehr(DiPla_Dim), DiPla_Prioritaet(DiPla_Dim), DiPla_Verzoegerung(DiPla_Dim), DiPla_SigStHalt(DiPla_Dim), DiPla_SigStFahrt(DiPla_Dim),
                           DiPla_SigA1Fahrt(DiPla_Dim), DiPla_SigA2Fahrt(DiPla_Dim), DiPla_Sigkmh(DiPla_Dim), DiPla_Anmeldung(DiPla_Dim), DiPla_AnmeldSlot(DiPla_Dim),
                           DiPla_WegWahlL(2, DiPla_Dim), DiPla_WegWahlR(2, DiPla_Dim), DiPla_WegWahlM(2, DiPla_Dim),
                           DiPla_KzAktiv(DiPla_Dim), DiPla_UrsprZeile(DiPla_Dim)
        End If

    End Sub

End Class
