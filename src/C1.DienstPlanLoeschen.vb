' Resets the plan state held in shared arrays of C1, sized from the highest index d. It resizes
' the per-entry DiPla arrays to indices 0 to d, cuts the switch, crossing and target connection
' tables to one slot with their counters zeroed, and clears the AbPla and Krz_Ausschl tables.
' Afterwards DiPla_Index is zero and DiPla_Dim equals d, so filling can start again at index zero.
Partial Public Class C1


#Region "Deklarationen"


    ' Verteiler


    ' Abfahrplan Vorbereitung


    ' Stammzieltabelle


#End Region


#Region "Redimensionierungen"

    ''' <summary>
    ''' d is the highest index, so each array gets d + 1 slots. For example, d = 4 gives indices 0
    ''' to 4. ReDim without Preserve drops the old contents and sets every element to its default.
    ''' </summary>
    Public Shared Sub P33_DienstPlanLoeschen(ByVal d As Short)

        Dim z1, z As Short


        ReDim DiPla_StartSignalInd(d)
        ReDim DiPla_ZielSignale(2, d)
        ReDim DiPla_AnzAltZielSig(d)
        ReDim DiPla_Weg_R(d)
        ReDim DiPla_Weg_I(2, d)
        ReDim DiPla_Weg_K(2, d)
        ReDim DiPla_Weg_W(2, d)
        ReDim DiPla_Weg_O(2, d)
        ReDim DiPla_RichtUmkehr(d)
        ReDim DiPla_Prioritaet(d)
        ReDim DiPla_Verzoegerung(d)
        ReDim DiPla_SigStHalt(d)
        ReDim DiPla_SigStFahrt(d)
        ReDim DiPla_SigA1Fahrt(d)
        ReDim DiPla_SigA2Fahrt(d)
        ReDim DiPla_Sigkmh(d)
        ReDim DiPla_Anmeldung(d)
        ReDim DiPla_AnmeldSlot(d)
        ReDim DiPla_WegWahlL(2, d)
        ReDim DiPla_WegWahlR(2, d)
        ReDim DiPla_WegWahlM(2, d)
        ReDim DiPla_KzAktiv(d)
        ReDim DiPla_UrsprZeile(d)
        ReDim DiPla_Auswahl_Art(d)
        ReDim DiPla_Auswahl_Key(d)

        ' The connection tables get one slot, not d + 1, and their Dim and Ind counters are set to
        ' zero beside them.
        ReDim DiPla_KonWeichen(2, 0)
        ReDim DiPla_KonWeiStat(2, 0)
        ReDim DiPla_KonWeiVerz(2, 0)
        ReDim DiPla_KonWeiAOrt(2, 0)
        ReDim DiPla_KonGemWeichen(0)
        ReDim DiPla_KonGemWeiStat(0)
        ReDim DiPla_KonGemWeiVerz(0)
        ReDim DiPla_KonGemWeiAOrt(0)
        DiPla_WeiDim = 0
        DiPla_Plx_WeiInd = 0

        ReDim DiPla_KonKreuz(2, 0)
        ReDim DiPla_KonKrAOrt(2, 0)
        ReDim DiPla_KonGemKreuz(0)
        ReDim DiPla_KonGemKrAOrt(0)
        DiPla_KreuzDim = 0
        DiPla_KreuzInd = 0


        ReDim DiPla_KonPaZiel(2, 0)
        ReDim DiPla_KonPaZielAOrt(2, 0)
        ReDim DiPla_KonGemPaZiel(0)
        ReDim DiPla_KonGemPaZielAOrt(0)
        DiPla_PaZielDim = 0
        DiPla_PaZielInd = 0

        DiPla_Index = 0
        DiPla_Dim = d
        DiPla_StartZiel_OK = False
        ' Int16.MaxValue marks an unset signal index, kept apart from the zero that ReDim leaves.
        DiPla_StartSignalInd(0) = Int16.MaxValue
        ' Only the StaZi entries in use, 0 to StaZi_Ind - 1, are marked "N"; the table keeps its
        ' size. When StaZi_Ind is 0, nothing runs.
        For z = 0 To StaZi_Ind - 1
            StaZi_Verwendung(z) = "N"c
        Next
        For z = 0 To d
            DiPla_ZielSignale(0, z) = Int16.MaxValue
            DiPla_ZielSignale(1, z) = Int16.MaxValue
            DiPla_ZielSignale(2, z) = Int16.MaxValue
        Next
        ' The AbPla arrays keep their size, and only the entries below AbPla_Ind are cleared
        ' before both counters are zeroed.
        For z = 0 To AbPla_Ind - 1
            AbPla_Auswahl_Art(z) = " "c
            AbPla_Auswahl_Key(z) = Nothing
            AbPla_StartSig(z) = Nothing
            AbPla_ZielSig(z) = Nothing
            AbPla_SigStHalt(z) = Nothing
            AbPla_SigStFahrt(z) = Nothing
            AbPla_SigA1Fahrt(z) = Nothing
            AbPla_SigA2Fahrt(z) = Nothing
            AbPla_Sigkmh(z) = Nothing
            AbPla_RichtUmkehr(z) = False
            AbPla_Verzoegerung(z) = Nothing
            AbPla_Prioritaet(z) = Nothing
            AbPla_KzStdVerbind(z) = Nothing
            AbPla_TeiltartZiel(z) = Nothing
            AbPla_WeichenStr(z) = Nothing
            AbPla_DiPlaZeilen(z) = Nothing
        Next
        AbPla_Ind = 0
        AbPla_Dim = 0
        ' Each pass shrinks the three exclusion arrays to one slot. With Krz_Ausschl_Ind = 2 the
        ' loop runs three times and ends in the same state.
        For z1 = 0 To Krz_Ausschl_Ind
            ReDim Krz_Ausschl_G1(0)
            ReDim Krz_Ausschl_G2(0)
            ReDim Krz_Ausschl_KID(0)
        Next
        Krz_Ausschl_Ind = 0
        Krz_Ausschl_Dim = 0
    End Sub

#End Region


End Class
