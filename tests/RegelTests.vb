''' <summary>Rules the jobs rest on, run on the program's own tables.</summary>
Public Class RegelTests

    <Fact>
    Public Sub Widerspruchspruefung_meldet_Zeilen_mit_Umkehr_auf_einen_belegten_Start()
        ' Three rows, all trains: row 1 runs from signal 0 to signal 1 with reversal, where the
        ' target allows reversal; row 2 starts at signal 1. Row 1 and row 2 contradict.
        Dim Gleis As Integer() = {0, 1, 2}
        ReDim StaZi_GleisIndex(2) : ReDim StaZi_Signal(2) : ReDim StaZi_Verwendung(2) : ReDim StaZi_SigMitElseZeile(2)
        ReDim EEP_SignalRiUm(2) : ReDim EEP_GleisTyp(2)
        For i = 0 To 2
            StaZi_GleisIndex(i) = Gleis(i) : StaZi_Signal(i) = "S000" & (i + 1) : EEP_GleisTyp(i) = "G"c
        Next
        StaZi_Ind = 3 : StaZi_Dim = 3
        EEP_SignalRiUm(1) = True
        P33_DienstPlanLoeschen(3)                       ' rows 0 to 2 and the spare row the program keeps
        For z = 0 To 3
            DiPla_Auswahl_Art(z) = "A"c
            DiPla_ZielSignale(0, z) = 32767 : DiPla_ZielSignale(1, z) = 32767 : DiPla_ZielSignale(2, z) = 32767
        Next
        DiPla_StartSignalInd(0) = 2 : DiPla_ZielSignale(0, 0) = 0
        DiPla_StartSignalInd(1) = 0 : DiPla_ZielSignale(0, 1) = 1 : DiPla_RichtUmkehr(1) = True
        DiPla_StartSignalInd(2) = 1 : DiPla_ZielSignale(0, 2) = 2
        DiPla_Index = 3
        DiWid_Index = 0
        Dim KzFehl As Boolean
        P12_DienstplanWiderspruechePruefen(KzFehl)
        Assert.True(KzFehl)
        Assert.Equal(1S, DiWid_Index)
        Assert.Equal({2S, 3S}, {DiWid_DiPlaZeiQ(0), DiWid_DiPlaZeiZ(0)})
    End Sub

End Class
