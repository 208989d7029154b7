Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the PlanEx Lua script as text, one line per array element. Prologue lines go into
    ''' C1.Vor_Zeile at C1.Vor_Ind, and every function definition goes into C1.Pfu_Zeile at
    ''' C1.Pfu_Ind. Each stored line is followed by P03_VorIndErhöhen(1) or P05_PfuIndErhöhen(1),
    ''' and the pattern depends on that call to move the index past the line just written. The
    ''' emitted Lua functions talk to each other only through shared Plx_ globals and
    ''' EEPLoadData/EEPSaveData slots. The C1.KzLuaTrace flags and KzPrio change which lines are
    ''' emitted, not the order of the sections.
    ''' </summary>
    Private Sub P41_PlanExFunktionenGenerieren()

        ' Holds the slot number as text so it can be joined into the emitted EEPSaveData call, for
        ' example "12" for slot 12.
        Dim Vor_SlotAnzKeyId As String             ' Vorspann, Slotnr.
        ' Match flag shared by both prologue scans. In the second scan it first tests for the "X"
        ' end marker, then for a real match.
        Dim Plx_SigLoeschen As Boolean
        ' Index into the C1.FuP_ arrays. It runs from 0 up to C1.FuP_Ind - 1 in each of the two
        ' label loops.
        Dim Ind_PlSta As Short
        ' Holds the plan row number in the first loop. The second loop reuses it for the signal
        ' key of the same entry.
        Dim Ind_AblauPlanZeile As Short


        '   .---------------------------------------------------------------------------.
        '   |  Keine Vor-Anmeldungen:           --> Kein VorspannCode generieren       |
        '   '---------------------------------------------------------------------------'
        If Not (C1.FuP_Ind <> 0) Then
            ' With C1.FuP_Ind equal to zero there is nothing to pre-register, so the whole
            ' prologue, including its if/end wrapper, is left out and generation starts with the
            ' functions.
            GoTo Lbl_PFU23
        End If

        '   ----------------------- Vorspann: Anmeldungen aufrufen  -------------------------
        C1.Vor_Zeile(C1.Vor_Ind) = "------------- Vorhandene Zuege (sofern nicht im Depot) anmelden und die Ziele besetzen"
        ' Each prologue line is written at C1.Vor_Ind and then P03_VorIndErhöhen(1) is called.
        ' Without that call the next assignment would land on the same element and overwrite the
        ' line.
        P03_VorIndErhöhen(1)
        C1.Vor_Zeile(C1.Vor_Ind) = "-- "
        P03_VorIndErhöhen(1)
        C1.Vor_Zeile(C1.Vor_Ind) = " "
        P03_VorIndErhöhen(1)
        '
        Ind_PlSta = 0
        '       ....................................................... Zug-Anfang, INFO_Anmeldung_17(),  Kontakt-True
        C1.Vor_Zeile(C1.Vor_Ind) = "if Plx_EEPStatus ~= " & Chr(34) & "1" & Chr(34) & " then"
        P03_VorIndErhöhen(1)
' Post-test loop built from a label and GoTo, so the body runs once before the bound is checked.
' With C1.FuP_Ind = 3 the body runs for indexes 0, 1 and 2, and the GoTo at the bottom then falls
' through.
Lbl_Vor_010:
        ' Reads the plan row of this entry. Ind_AblauPlanZeile is a Short, so the value must fit
        ' that type.
        Ind_AblauPlanZeile = C1.FuP_DAZeile(Ind_PlSta).ToString
        ' Entries holding 32767, the largest Short value, are skipped, and no registration line is
        ' emitted for them.
        If Not (Ind_AblauPlanZeile = 32767) Then
            ' Scans slot entries 1 to 1000; slot 0 is never examined. Exit For keeps only the
            ' first slot that matches, and a row with no matching slot produces no output.
            For P_Zei As Short = 1 To 1000
                ' A slot matches when its status is "P", its object type is "D", and its
                ' C1.Slo_Ind equals the plan row. All three tests are evaluated because VB's And
                ' does not short-circuit.
                Plx_SigLoeschen = (C1.Slo_Sta(P_Zei) = "P") And
                                  (C1.Slo_Obj(P_Zei) = "D") And
                                  (C1.Slo_Ind(P_Zei) = Ind_AblauPlanZeile)
                If Plx_SigLoeschen Then
                    Vor_SlotAnzKeyId = P_Zei.ToString
                    ' Example: if slot 12 matches and its key is 7, the emitted line is the
                    ' EEPSaveData call for slot 12 with value "1", followed by a Lua comment
                    ' naming plan row 7.
                    C1.Vor_Zeile(C1.Vor_Ind) = "   EEPSaveData(" & Vor_SlotAnzKeyId & ", " & Chr(34) & "1" & Chr(34) & ") -- Zug aus Ablaufplan-Zeile " & C1.Slo_Key(P_Zei)
                    P03_VorIndErhöhen(1)
                    Exit For
                End If
            Next
        End If
        ' Advances to the next FuP entry. The test below jumps back while the index is still below
        ' C1.FuP_Ind.
        Ind_PlSta = Ind_PlSta + 1
        If Ind_PlSta < C1.FuP_Ind Then
            GoTo Lbl_Vor_010
        End If


        '       ................................................... Ziel-Freigabe, INFO_PlanStatus_11,  Kontakt-False (siehe Plx_ZugAnmeld)
        Ind_PlSta = 0
' Second pass over the same FuP entries. This time it marks target signals held by the
' pre-registered trains, so they start out as occupied.
Lbl_Vor_030:
        ' The signal key is compared later against the numeric slot key. The skip test below still
        ' uses C1.FuP_DAZeile, so both passes skip the same entries.
        Ind_AblauPlanZeile = C1.FuP_SignalKeyId(Ind_PlSta)
        ' Uses the same 32767 skip rule as the first pass, so a skipped train marks neither a row
        ' slot nor a signal slot.
        If Not (C1.FuP_DAZeile(Ind_PlSta) = 32767) Then
            For P_Zei As Short = 1 To 1000
                ' A key of "X" ends the slot table. The loop stops there instead of going on to
                ' slot 1000.
                Plx_SigLoeschen = C1.Slo_Key(P_Zei) = "X"
                If Plx_SigLoeschen Then
                    Exit For
                End If
                ' The key is turned into a Short only after the "X" test, because converting a
                ' letter such as "X" to Short raises an exception in VB.
                Dim P_SigKey As Short = C1.Slo_Key(P_Zei)
                ' A slot matches when its status is "P", its object type is "S", and its numeric
                ' key equals the signal key of this FuP entry. Exit For keeps the first match.
                Plx_SigLoeschen = (C1.Slo_Sta(P_Zei) = "P") And
                                  (C1.Slo_Obj(P_Zei) = "S") And
                                  (P_SigKey = Ind_AblauPlanZeile)
                If Plx_SigLoeschen Then
                    Vor_SlotAnzKeyId = P_Zei.ToString
                    ' Example: signal key 34 found in slot 40 produces a save of "1" into slot 40,
                    ' with a trailing Lua comment naming signal 34.
                    C1.Vor_Zeile(C1.Vor_Ind) = "   EEPSaveData(" & Vor_SlotAnzKeyId & ", " & Chr(34) & "1" & Chr(34) & ") -- Zug besetzt Ziel-Signal " & C1.Slo_Key(P_Zei)
                    P03_VorIndErhöhen(1)
                    Exit For
                End If
            Next
        End If
        Ind_PlSta = Ind_PlSta + 1
        If Ind_PlSta < C1.FuP_Ind Then
            GoTo Lbl_Vor_030
        End If

        ' Closes the Plx_EEPStatus if-block opened before the first loop. Without it the generated
        ' prologue would not parse.
        C1.Vor_Zeile(C1.Vor_Ind) = "end "
        P03_VorIndErhöhen(1)

' Reached either after the prologue or directly when there were no pre-registrations. Everything
' from here on is always emitted into C1.Pfu_Zeile.
Lbl_PFU23:

        '   -------------------------------------------------------------------------------------
        '      Funktion 'ZugAnmeld' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxZugAnmeld' Anmeldungen (Kontakte Zug-Anfang)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' PlxZugAnmeld(Plx_Zeile) first looks up the registration slot and row index for a plan
        ' row, then uses the row's first KoMa entry to decide whether the registration is
        ' accepted. It accepts by saving "1" into that slot.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxZugAnmeld(Plx_Zeile)"
        P05_PfuIndErhöhen(1)
        ' Lua numeric for loops include both bounds, so indexes 0 through Plx_DipAnz are checked.
        ' If no key matches, Plx_SlotNr and Plx_TempNum keep whatever values they held before the
        ' call.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   for Plx_Index = 0, Plx_DipAnz, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      if Plx_DipKey[Plx_Index] == Plx_Zeile then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         Plx_SlotNr = Plx_DipSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         Plx_TempNum = Plx_DipInd[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)

        ' Looks for the first KoMa entry whose Plx_KoMaDip equals the row index found above. The
        ' break at the end of the matching branch means only that one entry is acted on.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   for Plx_Index = 0, Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      if Plx_KoMaDip[Plx_Index] == Plx_TempNum then"
        P05_PfuIndErhöhen(1)
        ' Plx_ElseSperr works as a toggle per row. On "N" the registration is saved as "1". On any
        ' other value the registration is dropped and the flag is set back to "N". Example: "N"
        ' registers, and a later call that finds "J" only resets it to "N".
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_ElseSperr[Plx_KoMaDip[Plx_Index]] == " & Chr(34) & "N" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            EEPSaveData(Plx_SlotNr, " & Chr(34) & "1" & Chr(34) & ")"
        P05_PfuIndErhöhen(1)
        '           ....................................................... Ggf. Besetzt-Kontakt zurück setzen
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            if Plx_KoMaAkt[Plx_Index] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               Plx_ElseSperr[Plx_KoMaAkt[Plx_Index]] = " & Chr(34) & "J" & Chr(34)
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            end"
        P05_PfuIndErhöhen(1)
        ' Trace output is optional. It changes only the printed log, not the slot writes.
        If C1.KzLuaTraceNormal Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "            print(" & Chr(34) & "PlanEx: Anmeldung: Zug aus Zeile: " & Chr(34) & ", Plx_Zeile, " & Chr(34) & ", Slot: " & Chr(34) & ", Plx_SlotNr)"
            P05_PfuIndErhöhen(1)
        End If
        ' Refused path. Nothing is saved to the slot; only the toggle is reset so the next call
        ' for this row can register.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            Plx_ElseSperr[Plx_KoMaDip[Plx_Index]] = " & Chr(34) & "N" & Chr(34)
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)
        ' Leaves the KoMa scan after the first entry for the row, whether or not the registration
        ' was accepted.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'ZielFreg' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'ZielFreig' Ziel-Freigaben (Kontakte Zug-Ende)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' PlxZielFreig releases a target reservation by saving "0" into its slot. PlxCheckZiel and
        ' the other checks treat only "0" as free.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxZielFreig(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   EEPSaveData(Plx_SlotNr, " & Chr(34) & "0" & Chr(34) & ")"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceNormal Then
            ' The lookup is emitted only with tracing. PlxZuSigKey sets the global Plx_SigKeyAnz,
            ' which the print on the next line reads.
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   PlxZuSigKey(Plx_SlotNr)"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   print(" & Chr(34) & "PlanEx: Reservierungs-Freigabe: fuer Signal " & Chr(34) & ", Plx_SigKeyAnz)"
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'WcheFreig' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxWcheFreig' Weichen-Freigaben (Kontakte Zug-Ende)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' Same release pattern as PlxZielFreig, for a switch slot. Its trace lookup, PlxZuWeiKey,
        ' returns nothing and reports through the global Plx_WeiId instead.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxWcheFreig(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   EEPSaveData(Plx_SlotNr, " & Chr(34) & "0" & Chr(34) & ")"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceNormal Then
            ' PlxZuWeiKey has to run before the print, because the print reads the global
            ' Plx_WeiId that it fills.
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   PlxZuWeiKey(Plx_SlotNr)"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   print(" & Chr(34) & "PlanEx: Konfliktpunkt-Freigabe: fuer Weiche " & Chr(34) & ", Plx_WeiId)"
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'KreuFreig' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxKreuFreig' Kreuzungs-Freigaben (Kontakte Zug-Ende)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' Same release pattern for a crossing slot. In trace mode PlxZuKzgKey fills Plx_KzgID
        ' before it is printed.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxKreuFreig(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   EEPSaveData(Plx_SlotNr, " & Chr(34) & "0" & Chr(34) & ")"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceNormal Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   PlxZuKzgKey(Plx_SlotNr)"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   print(" & Chr(34) & "PlanEx: Konfliktpunkt-Freigabe: fuer Kreuzung " & Chr(34) & ", Plx_KzgID)"
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'UseEvEnde' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxUseEvEnde' Strecken-Abschnitt-Ende (Kontakte Zug-Ende)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' PlxUseEvEnde decrements a counter kept in a slot, with a floor of zero. Example: a
        ' stored 2 becomes 1, and a stored 0 stays 0.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxUseEvEnde(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        ' Plx_RC reports whether the slot could be read. Only a successful read keeps the loaded
        ' count.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   Plx_RC, Plx_TempNum = EEPLoadData(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   if Plx_RC == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      if Plx_TempNum > 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         Plx_TempNum = Plx_TempNum - 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   else"
        P05_PfuIndErhöhen(1)
        ' A failed read resets the counter to 0, so the value written back below is then 0.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       Plx_TempNum = 0           "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)
        ' The new count is written back as a number, unlike the "0"/"1" strings used for
        ' reservations elsewhere.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   EEPSaveData(Plx_SlotNr, Plx_TempNum)"
        P05_PfuIndErhöhen(1)

        If C1.KzLuaTraceNormal Then
            ' In trace mode the segment ID is looked up and printed. PlxZuUEvKey itself is not
            ' emitted by this routine.
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   PlxZuUEvKey(Plx_SlotNr)"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   print(" & Chr(34) & "PlanEx Strecken-Abschnitt-Ende fuer: " & Chr(34) & ", Plx_UEvID)"
            P05_PfuIndErhöhen(1)
        End If

        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)

        '=========================================================================================================================================
        '   Funktionen 'SignReSet(Plx_SigId)' -- Ruecksetzen der Start-Signale
        '=========================================================================================================================================

        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxSignReSet' Ruecksetzen der Start-Signale (Kontakte Optional Zug-Anf. oder -Ende)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' PlxSignReSet puts a start signal back to its halt position. The position is looked up
        ' per signal ID in Plx_SigFuHalt, so every signal passed in needs an entry there.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxSignReSet(Plx_SigId)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   Plx_SigFu = Plx_SigFuHalt[Plx_SigId]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   EEPSetSignal(Plx_SigId, Plx_SigFu)"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceNormal Then
            ' Prints the signal ID and the position it was set to, which makes a missing
            ' Plx_SigFuHalt entry visible in the log.
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   print(" & Chr(34) & "PlanEx: Reset Signal: " & Chr(34) & ", Plx_SigId, " & Chr(34) & " auf " & Chr(34) & ", Plx_SigFu)"
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxCheckAusfahrt' Pruefung aller Ressourcen fuer eine Fahrt-Freigabe"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' PlxCheckAusfahrt runs a series of checks for the row registered in Plx_AktZeiSlo. Any
        ' failing check leaves through return without reserving anything. Only when every check
        ' passes does it select one variant and call PlxFreigabeAusfahrt.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxCheckAusfahrt()"
        P05_PfuIndErhöhen(1)
        ' Finds the row key and row index for the slot in Plx_AktZeiSlo. The generated function
        ' reads that global but never sets it, so the caller must set it first. If no slot
        ' matches, the values from the previous call remain.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    for Plx_Index = 0, Plx_AnzDip, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        if Plx_DipSlo[Plx_Index] == Plx_AktZeiSlo then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           Plx_AktZeiKey = Plx_DipKey[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           Plx_AktZeiInd = Plx_DipInd[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        '   ------------------------------------------------------------------------------------------------------
        '  Start-Freigabe Reservierungs-Variable zurücksetzen
        '   ------------------------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        '       ....................................................... Reservierungs Weichen
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_ResW1Ind = 0"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_ResW2Ind = 0"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_ResW3Ind = 0"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_ResGUInd = 0"
        P05_PfuIndErhöhen(1)
        '       ....................................................... Reservierungs Sonstige
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_ResSoInd = 0"
        P05_PfuIndErhöhen(1)
        '       ....................................................... Reservierungs Fahrstrassen-Konflikte
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_ResFplSlot = 0"
        P05_PfuIndErhöhen(1)

        '   ------------------------------------------------------------------------------------------------------
        '   Set Sonstige, stört weder Ziele noch Wege, wird aber immer reserviert
        '   ------------------------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Ablaufplan-neutrale Weichen, Kreuzungen und Passiv-Ziele ----------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        ' Scans the KoMa entries at the head of the table whose Plx_KoMaDip is 0 and stops at the
        ' first nonzero one. This only works if the entries that belong to no row are stored
        ' first.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    for Plx_Index = 0, Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        if Plx_KoMaDip[Plx_Index] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        end"
        P05_PfuIndErhöhen(1)

        '           ....................................................... Ablaufplan-neutrale Weichen, Kreuzung zurücksetzen .....
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "W" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "K" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "P" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)

        '                             ....................................................... Ablaufplan-neutrale Weichen, Kreuzung zurücksetzen, FahrStrapla, Alternativ-Signal mit Bild
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaAll[Plx_Index] == " & Chr(34) & "A" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_RC, Plx_Status = EEPLoadData(Plx_KoMaSlo[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              if Plx_Status ~= " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        ' The three prints name the row, the object type and the slot that blocked the departure,
        ' and appear only when C1.KzLuaTraceVerweig is set. Every blocking branch below uses the
        ' same triple.
        If C1.KzLuaTraceVerweig Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Keine Ausfahrt aus Zeile " & Chr(34) & ", Plx_AktZeiKey, " & Chr(34) & ", weil: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Objekt: " & Chr(34) & ", Plx_KoMaObj[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Slot  : " & Chr(34) & ", Plx_KoMaSlo[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = " "
            P05_PfuIndErhöhen(1)
        End If
        ' Ends PlxCheckAusfahrt with nothing reserved. Plx_AktZeiSlo keeps its registration, so a
        ' later call can try again.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 return"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              end"
        P05_PfuIndErhöhen(1)
        ' A free entry is queued in Plx_ResSonst only when its Plx_KoMaSta is "A". Other free
        ' entries are checked but not reserved here.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              if Plx_KoMaSta[Plx_Index] == " & Chr(34) & "A" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 Plx_ResSonst[Plx_ResSoInd] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 Plx_ResSoInd = Plx_ResSoInd + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        '   ----------------------------------------------------------------------------------------------------------------------
        '   Wenn Prioritäts-Prüfung, dann Andere Stört Wenn
        '   ----------------------------------------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' KzPrio is read while the script is generated. When it is false, the priority block is
        ' left out of the script entirely.
        If Not KzPrio Then
            GoTo Lbl_PFUX2
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Prioritaeten ------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        ' The row scan used from here on starts at Plx_KoMaStart of the current row and stops at
        ' the first entry of another row. The KoMa table must therefore keep each row's entries in
        ' one contiguous block.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    for Plx_Index = Plx_KoMaStart[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        if Plx_KoMaDip[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        end"
        P05_PfuIndErhöhen(1)

        '           ....................................................... andere Rangier-Fahrstrasse
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "R" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaSta[Plx_Index] ~= " & Chr(34) & "Y" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_RC, Plx_Status = EEPLoadData(Plx_KoMaSlo[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              if Plx_Status ~= " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceVerweig Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Keine Ausfahrt aus Zeile " & Chr(34) & ", Plx_AktZeiKey, " & Chr(34) & ", weil: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Objekt: " & Chr(34) & ", Plx_KoMaObj[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Slot  : " & Chr(34) & ", Plx_KoMaSlo[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = " "
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 return"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
' Jump target for the case without priority checks. Both paths continue with the route-neutral
' checks.
Lbl_PFUX2:

        '   ------------------------------------------------------------------------------------------------------
        '   Wege-neutrale Weichen, Kreuzungen, Passiv-Ziele: Erste Anhäufung
        '   ------------------------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Wege-neutrale Weichen, Kreuzungen und Passiv-Ziele ---------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        ' Uses the same row scan as the priority block, so only entries of the current row are
        ' examined.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    for Plx_Index = Plx_KoMaStart[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        if Plx_KoMaDip[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        end"
        P05_PfuIndErhöhen(1)

        '           ....................................................... Wege-neutrale Weichen, Kreuzung zurücksetzen .....
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "W" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "K" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "P" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        '                             ....................................................... Wege-neutrale Weichen, Kreuzung zurücksetzen, TreiWeg, Alternativ-Signal ohne Bild
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaAll[Plx_Index] == " & Chr(34) & "N" & Chr(34) & " and Plx_KoMaWeg[Plx_Index] == 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_RC, Plx_Status = EEPLoadData(Plx_KoMaSlo[Plx_Index])"
        P05_PfuIndErhöhen(1)
        ' A single occupied route-neutral item blocks all three variants at once, so the function
        ' returns before any target is checked.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              if Plx_Status ~= " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceVerweig Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Keine Ausfahrt aus Zeile " & Chr(34) & ", Plx_AktZeiKey, " & Chr(34) & ", weil: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Objekt: " & Chr(34) & ", Plx_KoMaObj[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                 print(" & Chr(34) & "PlanEx: Slot  : " & Chr(34) & ", Plx_KoMaSlo[Plx_Index])"
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 return"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              end"
        P05_PfuIndErhöhen(1)
        ' Reached only when the slot holds "0". The item is queued for reservation together with
        ' the head-section entries.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_ResSonst[Plx_ResSoInd] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_ResSoInd = Plx_ResSoInd + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        '   ----------------------------------------------------------------------------------------------------------------------
        '   Wege-neutrales Folge-Signal
        '   ----------------------------------------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Wege-neutrales Folge-Ziel ----------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        ' Cleared on every call. PlxFreigabeAusfahrt reserves a follow target only when this is
        ' nonzero, so a value from an earlier call must not survive.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_SloFoZ = 0"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    for Plx_Index = Plx_KoMaStart[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_KoMaDip[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)

        '           ....................................................... Folge-Signal, Kein Alternativ- oder Partnerziel
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "Z" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        ' Only "Z" entries with Plx_KoMaSta "X" count as the follow target. Other "Z" entries are
        ' alternative targets.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            if Plx_KoMaSta[Plx_Index] == " & Chr(34) & "X" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               Plx_RC, Plx_Status = EEPLoadData(Plx_KoMaSlo[Plx_Index])"
        P05_PfuIndErhöhen(1)
        ' If the slot cannot be read, the follow target neither blocks nor gets recorded, so no
        ' follow reservation is made.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               if Plx_RC == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  if Plx_Status ~= " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceVerweig Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                     print(" & Chr(34) & "PlanEx: Keine Ausfahrt aus Zeile " & Chr(34) & ", Plx_AktZeiKey, " & Chr(34) & ", weil: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                     print(" & Chr(34) & "PlanEx: Objekt: " & Chr(34) & ", Plx_KoMaObj[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                     print(" & Chr(34) & "PlanEx: Slot  : " & Chr(34) & ", Plx_KoMaSlo[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = " "
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     return"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  else"
        P05_PfuIndErhöhen(1)
        ' Remembers the free follow-target slot. If the row has several, the last one in scan
        ' order wins.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     Plx_SloFoZ = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        '   ----------------------------------------------------------------------------------------------------------------------
        '   Wege-neutrales Partner-Signal
        '   ----------------------------------------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Wege-neutrales Partner-Signal ----------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        ' Cleared for the same reason as Plx_SloFoZ. Index 1 is the route-neutral partner; indexes
        ' 2 and 3 are cleared in the next section.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_SloPaZi[1] = 0"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    for Plx_Index = Plx_KoMaStart[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_KoMaDip[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)

        '           ....................................................... Partner-Signal
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "R" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            if Plx_KoMaSta[Plx_Index] == " & Chr(34) & "Y" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        ' A partner signal with status "Y" and route 0 applies to every variant. A partner with a
        ' route number is assigned per variant below.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               if Plx_KoMaWeg[Plx_Index] == 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  Plx_RC, Plx_Status = EEPLoadData(Plx_KoMaSlo[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  if Plx_RC == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     if Plx_Status ~= " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceVerweig Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                     print(" & Chr(34) & "PlanEx: Keine Ausfahrt aus Zeile " & Chr(34) & ", Plx_AktZeiKey, " & Chr(34) & ", weil: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                     print(" & Chr(34) & "PlanEx: Objekt: " & Chr(34) & ", Plx_KoMaObj[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                     print(" & Chr(34) & "PlanEx: Slot  : " & Chr(34) & ", Plx_KoMaSlo[Plx_Index])"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = " "
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                        return"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     else"
        P05_PfuIndErhöhen(1)
        ' The free partner slot is kept in index 1. PlxFreigabeAusfahrt reserves it only when
        ' variant 1 is chosen, even though it was checked as route-neutral.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                        Plx_SloPaZi[1] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '   Zuweisen der Alternativ-Ziele und Wege
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Alternativ-Ziele und Wege festlegen ------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        ' All three target slots are reset before they are filled from the row's "Z" entries. A
        ' variant with no entry keeps the reset value.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_SloZi[1] = " & Chr(34) & "0" & Chr(34)
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_SloZi[2] = " & Chr(34) & "0" & Chr(34)
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_SloZi[3] = " & Chr(34) & "0" & Chr(34)
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_SloPaZi[2] = 0"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_SloPaZi[3] = 0"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "    for Plx_Index = Plx_KoMaStart[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_KoMaDip[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)

        '           ....................................................... andere Zug-Fahrstrasse, Alternativ-Ziel verwenden
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "Z" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        ' The follow target ("X") also fills alternative target 2. Every other "Z" entry is placed
        ' at Plx_AktAnzZie, which is then advanced. Example: with Plx_AktAnzZie at 1, the first
        ' two such entries land in 1 and 2 and the counter ends at 3.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            if Plx_KoMaSta[Plx_Index] == " & Chr(34) & "X" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               Plx_SloZi[2] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            else"
        P05_PfuIndErhöhen(1)
        ' Plx_AktAnzZie is not reset inside this function, so its value on entry decides where the
        ' first non-follow target is placed.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               Plx_SloZi[Plx_AktAnzZie] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               Plx_AktAnzZie = Plx_AktAnzZie + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)
        '           ....................................................... Partner-Signal
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "R" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        ' Partner signals are stored by their route number. Example: Plx_KoMaWeg 2 puts the slot
        ' into Plx_SloPaZi[2]. Route 0 would write index 0, which the reservation code never
        ' reads.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            Plx_SloPaZi[Plx_KoMaWeg[Plx_Index]] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "     end"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '   Ziel-Check
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' PlxCheckZiel is defined further down the script. In Lua a global function is resolved
        ' when the call runs, so it only has to be defined before PlxCheckAusfahrt is first
        ' called.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "     PlxCheckZiel()"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        '   .......................................................    Alle Ziele besetzt
        P05_PfuIndErhöhen(1)
        ' Departure is refused when none of the three targets reads "0". At least one free target
        ' is needed before any route is checked.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        if Plx_AktZieFrei[1] == false and Plx_AktZieFrei[2] == false and Plx_AktZieFrei[3] == false then"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceVerweig Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             print(" & Chr(34) & "PlanEx: Keine Ausfahrt aus Zeile " & Chr(34) & ", Plx_AktZeiKey, " & Chr(34) & ", weil: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             print(" & Chr(34) & "PlanEx: Ziel besetzt: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             if Plx_AktZieFrei[1] == false then"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                print(" & Chr(34) & "PlanEx: Alternativ-Ziel 1 besetzt" & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             end"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             if Plx_AktZieFrei[2] == false then"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                print(" & Chr(34) & "PlanEx: Alternativ-Ziel 2 besetzt" & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             end"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             if Plx_AktZieFrei[3] == false then"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "                print(" & Chr(34) & "PlanEx: Alternativ-Ziel 3 besetzt" & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             end"
            P05_PfuIndErhöhen(1)
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           return"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '   Wege-Konflikt Pruefe
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "     PlxCheckWege()"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        '   .......................................................   Alle Wege besetzt
        C1.Pfu_Zeile(C1.Pfu_Ind) = "     if Plx_AktWegFrei[1] == false and Plx_AktWegFrei[2] == false and Plx_AktWegFrei[3] == false then"
        P05_PfuIndErhöhen(1)
        If C1.KzLuaTraceVerweig Then
            C1.Pfu_Zeile(C1.Pfu_Ind) = "          print(" & Chr(34) & "PlanEx: Keine Ausfahrt aus Zeile " & Chr(34) & ", Plx_AktZeiKey, " & Chr(34) & ", weil: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "          print(" & Chr(34) & "PlanEx: Wege-Konflikt: " & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "          if Plx_AktWegFrei[1] == false then"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             print(" & Chr(34) & "PlanEx: Alternativ-Weg 1 besetzt" & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "          end"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "          if Plx_AktWegFrei[2] == false then"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             print(" & Chr(34) & "PlanEx: Alternativ-Weg 2 besetzt" & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "          end"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "          if Plx_AktWegFrei[3] == false then"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "             print(" & Chr(34) & "PlanEx: Alternativ-Weg 3 besetzt" & Chr(34) & ")"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = "          end"
            P05_PfuIndErhöhen(1)

        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        return"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "     end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '   Zuweisen der Ziel-Variante und Weg-Variante anhand der Versorgung
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Ziel- und Weg-Variante festlegen ---------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)


        P05_PfuIndErhöhen(1)
        ' Picks exactly one variant: the lowest-numbered i where both target and route are free.
        ' That block clears the other two pairs, so the later blocks see false. Example: target
        ' [true, true, false] and route [false, true, false] skips block 1 and keeps variant 2.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[1] == true and Plx_AktWegFrei[1] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktZieFrei[2] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktZieFrei[3] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktWegFrei[2] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktWegFrei[3] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        ' Runs only when variant 1 was not selected, because selecting variant 1 has already set
        ' index 2 to false.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[2] == true and Plx_AktWegFrei[2] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktZieFrei[1] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktZieFrei[3] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktWegFrei[1] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktWegFrei[3] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        ' Reached only when neither variant 1 nor variant 2 is usable. It clears those pairs,
        ' which are false in their route flag anyway.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[3] == true and Plx_AktWegFrei[3] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktZieFrei[1] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktZieFrei[2] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktWegFrei[1] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "        Plx_AktWegFrei[2] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "-- ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "-- Konflikt-Pruefung abgeschlossen, Freigabe wird erteilt "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "-- ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++"
        P05_PfuIndErhöhen(1)
        ' Called only after every check above has passed. It works from the single variant left
        ' standing in Plx_AktZieFrei and Plx_AktWegFrei.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   PlxFreigabeAusfahrt()"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'PlxCheckZiel' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxCheckZiel' Ermitteln mögliche, freie Ziele"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' PlxCheckZiel sets Plx_AktZieFrei[i] to true only when slot Plx_SloZi[i] can be read and
        ' holds the string "0". All three flags start as false, so an unreadable slot counts as
        ' occupied.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxCheckZiel()"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_AktZieFrei[1] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_AktZieFrei[2] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_AktZieFrei[3] = false"
        P05_PfuIndErhöhen(1)

        ' The three targets are checked one after another in the same way. The result depends only
        ' on the current slot contents, not on earlier calls.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_RC, Plx_Status = EEPLoadData(Plx_SloZi[1])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_RC == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_Status == " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          Plx_AktZieFrei[1] = true"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_RC, Plx_Status = EEPLoadData(Plx_SloZi[2])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_RC == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_Status == " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          Plx_AktZieFrei[2] = true"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "    Plx_RC, Plx_Status = EEPLoadData(Plx_SloZi[3])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_RC == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_Status == " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          Plx_AktZieFrei[3] = true"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "end"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'PlxCheckWege' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxCheckWege' Ermitteln mögliche, alternative Wege"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' PlxCheckWege sets route i to true when target i is free, then checks every row item
        ' assigned to route i. While all of them read "0" their slots are collected in
        ' Plx_ResWeg<i>. The first occupied item sets the route to false and stops further
        ' collection.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxCheckWege()"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        '       ...................................................... Weg 1
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[1] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       Plx_AktWegFrei[1] = true"
        P05_PfuIndErhöhen(1)
        ' Uses the same contiguous per-row scan as PlxCheckAusfahrt, starting from Plx_KoMaStart
        ' of the current row.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       for Plx_Index = Plx_KoMaStart[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaDip[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)

        '               ....................................................... Wege-neutrale Weichen, Kreuzung zurücksetzen .....
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "W" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "K" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "P" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        '                 ....................................................... Wege-neutrale Weichen, Kreuzung zurücksetzen, Alternativ-Signal ohne Bild
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              if Plx_KoMaAll[Plx_Index] == " & Chr(34) & "N" & Chr(34) & " and Plx_KoMaWeg[Plx_Index] == 1 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 Plx_RC, Plx_Status = EEPLoadData(Plx_KoMaSlo[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 if Plx_Status == " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        ' Once the route is false, later free items are no longer collected. The partial list is
        ' harmless because PlxFreigabeAusfahrt copies it only for the selected variant. Example:
        ' items reading "0", "1", "0" collect one slot and end with route 1 false.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    if Plx_AktWegFrei[1] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_ResWeg1[Plx_ResW1Ind] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_ResW1Ind = Plx_ResW1Ind + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_AktWegFrei[1] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    Plx_AktWegFrei[1] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    else"
        P05_PfuIndErhöhen(1)
        ' An occupied target rules out its route without checking any of the route's items.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       Plx_AktWegFrei[1] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        '       ...................................................... Weg 2
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' Route 2 follows the same rules as route 1, using items with route number 2, the list
        ' Plx_ResWeg2 and the counter Plx_ResW2Ind.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[2] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       Plx_AktWegFrei[2] = true"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       for Plx_Index = Plx_KoMaStart[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaDip[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)

        '               ....................................................... Wege-neutrale Weichen, Kreuzung zurücksetzen .....
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "W" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "K" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "P" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        '                      ....................................................... Wege-neutrale Weichen, Kreuzung zurücksetzen, Alternativ-Signal ohne Bild
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              if Plx_KoMaAll[Plx_Index] == " & Chr(34) & "N" & Chr(34) & " and Plx_KoMaWeg[Plx_Index] == 2 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 Plx_RC, Plx_Status = EEPLoadData(Plx_KoMaSlo[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 if Plx_Status == " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    if Plx_AktWegFrei[2] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_ResWeg2[Plx_ResW2Ind] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_ResW2Ind = Plx_ResW2Ind + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_AktWegFrei[2] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    Plx_AktWegFrei[2] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       Plx_AktWegFrei[2] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        '       ...................................................... Weg 3
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' Route 3 follows the same rules, using items with route number 3, the list Plx_ResWeg3
        ' and the counter Plx_ResW3Ind.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[3] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       Plx_AktWegFrei[3] = true"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       for Plx_Index = Plx_KoMaStart[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaDip[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)

        '               ....................................................... Wege-neutrale Weichen, Kreuzung zurücksetzen .....
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           if Plx_KoMaObj[Plx_Index] == " & Chr(34) & "W" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "K" & Chr(34) & " or Plx_KoMaObj[Plx_Index] == " & Chr(34) & "P" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        '                      ....................................................... Wege-neutrale Weichen, Kreuzung zurücksetzen, Alternativ-Signal ohne Bild
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              if Plx_KoMaAll[Plx_Index] == " & Chr(34) & "N" & Chr(34) & "and Plx_KoMaWeg[Plx_Index] == 3 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 Plx_RC, Plx_Status = EEPLoadData(Plx_KoMaSlo[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 if Plx_Status == " & Chr(34) & "0" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    if Plx_AktWegFrei[3] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_ResWeg3[Plx_ResW3Ind] = Plx_KoMaSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_ResW3Ind = Plx_ResW3Ind + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                       Plx_AktWegFrei[3] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                    Plx_AktWegFrei[3] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                 end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       Plx_AktWegFrei[3] = false"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        '       ...................................................... Ende
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'PlxFreigabeAusfahrt' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxFreigabeAusfahrt' Fahrt-Freigabe, Weichen, Signale u.s.w"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' PlxFreigabeAusfahrt carries out the chosen variant. It blocks the registration, reserves
        ' targets and queued resources, sets the switches, and finally sets the signals. Its steps
        ' read the flags left by the selection in PlxCheckAusfahrt.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxFreigabeAusfahrt()"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '   Anmeldung auf besetzt und Sperrung loeschen
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Anmeldung loeschen, ELSE-Anmeldung sperren-----------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' Saving "0" into the row's registration slot comes first, so the same registration cannot
        ' start another departure.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    EEPSaveData(Plx_AktZeiSlo, " & Chr(34) & "0" & Chr(34) & ")                -- Anmeldung sperren"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '   Zuweisen der Ziel-Reservierungen
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Ziele reservieren ------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        ' Only one of the three blocks can be true after the selection, so exactly one target,
        ' with its partner if set, is reserved by saving "1".
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[1] == true and Plx_AktWegFrei[1] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       EEPSaveData(Plx_SloZi[1], " & Chr(34) & "1" & Chr(34) & ")          -- Ziel 1 reservieren"
        P05_PfuIndErhöhen(1)
        '       ....................................................... Ggf. Partner-Ziel reservieren
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_SloPaZi[1] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         EEPSaveData(Plx_SloPaZi[1], " & Chr(34) & "1" & Chr(34) & ")       -- Partner-Ziel 1 reservieren"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[2] == true and Plx_AktWegFrei[2] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       EEPSaveData(Plx_SloZi[2], " & Chr(34) & "1" & Chr(34) & ")            -- Ziel 2 reservieren"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_SloPaZi[2] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         EEPSaveData(Plx_SloPaZi[2], " & Chr(34) & "1" & Chr(34) & ")       -- Partner-Ziel 2 reservieren"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[3] == true and Plx_AktWegFrei[3] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       EEPSaveData(Plx_SloZi[3], " & Chr(34) & "1" & Chr(34) & ")            -- Ziel 3 reservieren"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_SloPaZi[3] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         EEPSaveData(Plx_SloPaZi[3], " & Chr(34) & "1" & Chr(34) & ")       -- Partner-Ziel 1 reservieren"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        ' The follow target is reserved whatever variant was chosen, but only when a free one was
        ' found during the check.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_SloFoZ ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      EEPSaveData(Plx_SloFoZ, " & Chr(34) & "1" & Chr(34) & ")               -- Folge-Ziel reservieren"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '   Die restlichen Ziel-Reservierungen
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Restliche Ressourcen reservieren --------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        '       ....................................................... Weichen für alternatives Ziel 1
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[1] == true and Plx_AktWegFrei[1] == true then"
        P05_PfuIndErhöhen(1)

        '           ....................................................... Weichen
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_ResW1Ind ~= 0 then"
        P05_PfuIndErhöhen(1)
        ' Copies indexes 0 to Plx_ResW1Ind - 1. The guard above skips the loop when no switch was
        ' collected. Example: Plx_ResW1Ind 2 copies indexes 0 and 1.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          for Plx_Index = 0, (Plx_ResW1Ind - 1), 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_ResSonst[Plx_ResSoInd] = Plx_ResWeg1[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_ResSoInd = Plx_ResSoInd + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)


        '       ....................................................... Weichen für alternatives Ziel 2
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[2] == true and Plx_AktWegFrei[2] == true then"
        P05_PfuIndErhöhen(1)

        '           ....................................................... Weichen
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_ResW2Ind ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          for Plx_Index = 0, (Plx_ResW2Ind - 1), 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_ResSonst[Plx_ResSoInd] = Plx_ResWeg2[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_ResSoInd = Plx_ResSoInd + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        '       ....................................................... Weichen für altenatives Ziel 3
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktZieFrei[3] == true and Plx_AktWegFrei[3] == true then"
        P05_PfuIndErhöhen(1)

        '           ....................................................... Weichen
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_ResW3Ind ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          for Plx_Index = 0, (Plx_ResW3Ind - 1), 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_ResSonst[Plx_ResSoInd] = Plx_ResWeg3[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              Plx_ResSoInd = Plx_ResSoInd + 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        '       ....................................................... Sonstige
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        ' Walks every queued slot and writes a reservation for it. The inner loop only finds the
        ' KoMa entry that owns the slot, so the entry's type and status can be checked.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_ResSoInd ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       for Plx_Index = 0, (Plx_ResSoInd - 1), 1 do"
        P05_PfuIndErhöhen(1)
        ' The Lua for-loop variable is local to the loop, so using the name Plx_TempNum here does
        ' not change the global of the same name.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "           for Plx_TempNum = 0, Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               if Plx_KoMaDip[Plx_TempNum] == Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  if Plx_ResSonst[Plx_Index] == Plx_KoMaSlo[Plx_TempNum] then"
        P05_PfuIndErhöhen(1)
        '                     ....................................................... noch keine Reservierung
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     if Plx_KoMaSta[Plx_TempNum] ~= " & Chr(34) & "P" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                        if Plx_KoMaObj[Plx_TempNum] ~= " & Chr(34) & "F" & Chr(34) & " and Plx_KoMaObj[Plx_TempNum] ~= " & Chr(34) & "U" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                           if Plx_KoMaObj[Plx_TempNum] ~= " & Chr(34) & "G" & Chr(34) & " and Plx_KoMaObj[Plx_TempNum] ~= " & Chr(34) & "R" & Chr(34) & " then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                              Plx_RC, Plx_Status = EEPLoadData(Plx_ResSonst[Plx_Index])"
        P05_PfuIndErhöhen(1)
        ' A slot that can be read is set to "1". A slot that cannot be read is written as "0".
        ' Example: slot 55 reads fine and ends up as "1".
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                                  if Plx_RC == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                                      Plx_Status = " & Chr(34) & "1" & Chr(34) & "                 -- Reserviert"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                                  else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                                      Plx_Status = " & Chr(34) & "0" & Chr(34)
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                                  end"
        P05_PfuIndErhöhen(1)
        ' If one slot is queued twice, or is owned by several entries of the row, it is simply
        ' written again with the same result.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                                  EEPSaveData(Plx_ResSonst[Plx_Index], Plx_Status)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                            end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                         end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                      end"
        P05_PfuIndErhöhen(1)

        C1.Pfu_Zeile(C1.Pfu_Ind) = "                   end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '   Weichenstraße schalten
        '   -------------------------------------------------------------------------------------
        If C1.Weiche_Ind = 0 Then
            GoTo Lbl_PFU85
        End If

        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Weichenstraße schalten ------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        ' Scans the switch table from the row's start index and stops at the first entry of
        ' another row, so switch entries must also be grouped by row. The upper bound is
        ' Plx_AnzKoMa.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    for Plx_Index = Plx_WeicheSt[Plx_AktZeiInd], Plx_AnzKoMa, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_WeicheZe[Plx_Index] ~= Plx_AktZeiInd then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)

        ' An entry is acted on when it names either a switch ID or a signal in Plx_SignalGK3. The
        ' signal takes precedence when both are set.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         if Plx_WeicheId[Plx_Index] ~= 0 or Plx_SignalGK3[Plx_Index] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            if Plx_AktWegFrei[1] == true then"
        P05_PfuIndErhöhen(1)
        ' Switch route numbers are offset by one from the variant numbers: 0 goes with route 1, 1
        ' with route 2, and 2 with route 3.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "              if Plx_WeicheWg[Plx_Index] == 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  if Plx_SignalGK3[Plx_Index] ~= 0 then"
        P05_PfuIndErhöhen(1)
        ' A signal entry is set to the position in Plx_WeicheFu using the three-argument
        ' EEPSetSignal call. Plain switches go through EEPSetSwitch with the same position table.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     EEPSetSignal(Plx_SignalGK3[Plx_Index], Plx_WeicheFu[Plx_Index],1)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     EEPSetSwitch(Plx_WeicheId[Plx_Index], Plx_WeicheFu[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            if Plx_AktWegFrei[2] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               if Plx_WeicheWg[Plx_Index] == 1 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  if Plx_SignalGK3[Plx_Index] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     EEPSetSignal(Plx_SignalGK3[Plx_Index], Plx_WeicheFu[Plx_Index],1)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     EEPSetSwitch(Plx_WeicheId[Plx_Index], Plx_WeicheFu[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            if Plx_AktWegFrei[3] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               if Plx_WeicheWg[Plx_Index] == 2 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  if Plx_SignalGK3[Plx_Index] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     EEPSetSignal(Plx_SignalGK3[Plx_Index], Plx_WeicheFu[Plx_Index],1)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                     EEPSetSwitch(Plx_WeicheId[Plx_Index], Plx_WeicheFu[Plx_Index])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "                  end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "               end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "            end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "         end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
Lbl_PFU85:

        '   -------------------------------------------------------------------------------------
        '   Ausfahrt-Signal auf Fahrt schalten
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  --------- Ausfahrt-Signal auf Fahrt schalten ------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)

        '       ....................................................... Primäre Signal-Fahrt
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktWegFrei[1] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       EEPSetSignal(Plx_StartSigId[Plx_AktZeiInd], Plx_StartSigFu[Plx_AktZeiInd])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        '       ....................................................... Alternativ-Signal1
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktWegFrei[2] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       EEPSetSignal(Plx_StartSigId[Plx_AktZeiInd], Plx_StartAlt1Fu[Plx_AktZeiInd])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        '       ....................................................... Alternativ-Signal2
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_AktWegFrei[3] == true then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       EEPSetSignal(Plx_StartSigId[Plx_AktZeiInd], Plx_StartAlt2Fu[Plx_AktZeiInd])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        '       ....................................................... Folge-Signal
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_StartFoSigId[Plx_AktZeiInd] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       EEPSetSignal(Plx_StartFoSigId[Plx_AktZeiInd], Plx_StartFoSigFu[Plx_AktZeiInd])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)
        '       ....................................................... Partner-Signal
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    if Plx_StartPaSigId[Plx_AktZeiInd] ~= 0 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       EEPSetSignal(Plx_StartPaSigId[Plx_AktZeiInd], Plx_StartPaSigFu[Plx_AktZeiInd])"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "    end"
        P05_PfuIndErhöhen(1)

        If C1.KzLuaTraceNormal Then
            ' Prints Plx_AktZeiInd + 1, which shows the row counting from 1 while the tables count
            ' from 0.
            C1.Pfu_Zeile(C1.Pfu_Ind) = "   print(" & Chr(34) & "PlanEx: Ausfahrt: Zug aus Zeile: " & Chr(34) & ", (Plx_AktZeiInd + 1))"
            P05_PfuIndErhöhen(1)
            C1.Pfu_Zeile(C1.Pfu_Ind) = " "
            P05_PfuIndErhöhen(1)
        End If

        C1.Pfu_Zeile(C1.Pfu_Ind) = "end"
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'PlxZuSigKey' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = " "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxZuSigKey' Zuweisen: Plx_SigKey mit Plx_SlotNr "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' PlxZuSigKey is a linear search for the first signal slot matching Plx_SlotNr. With no
        ' match it returns whatever Plx_SigKeyAnz held before.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxZuSigKey(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   for Plx_Index = 0, Plx_AnzSlo, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_SigSlo[Plx_Index] == Plx_SlotNr then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          Plx_SigKeyAnz = Plx_SigKey[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   return Plx_SigKeyAnz"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)

        '   -------------------------------------------------------------------------------------
        '      Funktion 'PlxZuWeiKey' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxZuWeiKey' Zuweisen: Plx_WeiKey mit Plx_SlotNr "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' Same search over the switch slots. It returns nothing and leaves its result in the
        ' global Plx_WeiId, which is how PlxWcheFreig reads it.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxZuWeiKey(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   for Plx_Index = 0, Plx_AnzSlo, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_WeiSlo[Plx_Index] == Plx_SlotNr then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          Plx_WeiId = Plx_WeiKey[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)
        '   -------------------------------------------------------------------------------------
        '      Funktion 'PlxZuKzgKey' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxZuKzgKey' Zuweisen: Plx_KzgKey mit Plx_SlotNr "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' Same search over the crossing slots. It sets Plx_KzgID and also returns it.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxZuKzgKey(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   for Plx_Index = 0, Plx_AnzSlo, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_KzgSlo[Plx_Index] == Plx_SlotNr then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          Plx_KzgID = Plx_KzgKey[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   return Plx_KzgID"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)
        '   -------------------------------------------------------------------------------------
        '      Funktion 'PlxZuGEvKey' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  ----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxGEvKey' Zuweisen: Plx_GEvKey mit Plx_SlotNr "
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' Same search over the Plx_GEv tables. It sets Plx_GEvID and also returns it.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxZuGEvKey(Plx_SlotNr)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   for Plx_Index = 0, Plx_AnzSlo, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_GEvSlo[Plx_Index] == Plx_SlotNr then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          Plx_GEvID = Plx_GEvKey[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   return Plx_GEvID"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end   "
        P05_PfuIndErhöhen(1)
        '   -------------------------------------------------------------------------------------
        '      Funktion 'PlxZuDipSlo' generieren
        '   -------------------------------------------------------------------------------------
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'PlxZuDipSlo' Zuweisen: SlotNr mit Plx_KoMaAkt (Plx_SigID)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' Reverse lookup from a row key to its registration slot, using the same
        ' Plx_DipKey/Plx_DipSlo tables as PlxZugAnmeld. It writes the global Plx_SlotNr as a side
        ' effect.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function PlxZuDipSlo(Plx_KoMaAkt)"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   for Plx_Index = 0, Plx_AnzDip, 1 do"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       if Plx_DipKey[Plx_Index] == Plx_KoMaAkt then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          Plx_SlotNr = Plx_DipSlo[Plx_Index]"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "          break"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "       end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   return Plx_SlotNr"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end"
        P05_PfuIndErhöhen(1)

        '=========================================================================================================================================
        '   Funktion  -- Abfragen, ob AutoStart-Signal rückgemeldet wird
        '      EEPOnSignal_1(Prx_Status)
        '   -------------------------------------------------------------------------------------
        If Trim(C1.SigID_AutoStart) = "0000" Or Trim(C1.SigID_AutoStart) = Nothing Then
            GoTo Lbl_PFU99
        End If
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  Funktion 'EEPOnSignal_n' Zuweisen: Abfrage des Start-Stopp-Signals"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "--  -----------------------------------------------------------------------------------"
        P05_PfuIndErhöhen(1)
        ' The signal ID goes into the function name, so the value written here decides which
        ' callback name appears in the script. Example: ID 0042 gives EEPOnSignal_0042.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "function EEPOnSignal_" & Trim(C1.SigID_AutoStart) & "(Prx_Status)"
        P05_PfuIndErhöhen(1)
        ' The callback turns the incoming status into Plx_StS: 1 stays 1, and any other status
        ' becomes 2.
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   if Prx_Status == 1 then"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      Plx_StS = 1"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   else"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "      Plx_StS = 2"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "   end"
        P05_PfuIndErhöhen(1)
        C1.Pfu_Zeile(C1.Pfu_Ind) = "end"
        P05_PfuIndErhöhen(1)

' Common exit for the case where the auto-start callback is skipped. Nothing is emitted after this
' label.
Lbl_PFU99:
    End Sub


End Class
