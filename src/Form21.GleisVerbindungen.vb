' Keeps the per-track EEP_ arrays and records connections between tracks in them.
' P15_EEP_Ind_Erhoehen advances the fill counter EEP_Ind and, once it passes EEP_Dim, grows every
' parallel array together in steps of 10, so one index addresses one track across all arrays.
' P16_GleisverbindungenVerwalten turns the two connector names of a connection into one-letter
' codes and finds both track ids through P17_TabellenplatzSuchen, which reports failure through
' the shared flag KzFehler. It then writes each track's id into the other track's slot for the
' matching end, so every stored connection is visible from both tracks.
Partial Public Class Form21
    Inherits System.Windows.Forms.Form

#Region "System + General Data"

    ' Some general data definitions
    ' only for P16_GleisverbindungenVerwalten

    ' Data definition for "neu" Zugriff auf EEP-Datei

#End Region

#Region "Orginal Code"

    Private Sub P15_EEP_Ind_Erhoehen()
        ' ############################################################################
        ' #  Aufgabe: EEP_Ind um 1 erhöhen                                           #
        C1.EEP_Ind = C1.EEP_Ind + 1
        ' EEP_Ind is the highest used index, so growth happens only when it steps past the
        ' allocated bound. Example: with EEP_Dim = 20, the increment from 20 to 21 raises EEP_Dim
        ' to 30, and the arrays then hold indices 0 to 30.
        If C1.EEP_Ind > C1.EEP_Dim Then
            C1.EEP_Dim = C1.EEP_Dim + 10

            ' Every array below must get the same new bound, or a track index valid in one array
            ' would overflow another. Preserve keeps the entries already stored.
            ReDim Preserve C1.EEP_GleisId(C1.EEP_Dim)
            ReDim Preserve C1.EEP_GleisTyp(C1.EEP_Dim)

            ReDim Preserve C1.EEP_KeyId(C1.EEP_Dim)
            ReDim Preserve C1.EEP_GK3KeyId(C1.EEP_Dim)

            ReDim Preserve C1.EEP_KontaktZiel(C1.EEP_Dim)
            ReDim Preserve C1.EEP_KontaktPos(C1.EEP_Dim)
            ReDim Preserve C1.EEP_KontaktSetType(C1.EEP_Dim)
            ReDim Preserve C1.EEP_KontaktParaOderAnti(C1.EEP_Dim)
            ReDim Preserve C1.EEP_KontaktfireOnPara(C1.EEP_Dim)
            ReDim Preserve C1.EEP_KontaktfireOnAnti(C1.EEP_Dim)

            ReDim Preserve C1.EEP_Pos_X(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Pos_Y(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Dir_X(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Dir_Y(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Nor_X(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Nor_Y(C1.EEP_Dim)

            ReDim Preserve C1.EEP_End_X(C1.EEP_Dim)
            ReDim Preserve C1.EEP_End_Y(C1.EEP_Dim)

            ReDim Preserve C1.EEP_Max_X(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Max_Y(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Min_X(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Min_Y(C1.EEP_Dim)

            ReDim Preserve C1.EEP_Z(C1.EEP_Dim)

            ReDim Preserve C1.EEP_Kruemmung(C1.EEP_Dim)
            ReDim Preserve C1.EEP_WinkelAnfang(C1.EEP_Dim)
            ReDim Preserve C1.EEP_WinkelEnde(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Radius(C1.EEP_Dim)

            ReDim Preserve C1.EEP_Laenge(C1.EEP_Dim)

            ReDim Preserve C1.EEP_LageAnfang(C1.EEP_Dim)
            ReDim Preserve C1.EEP_LageEnde(C1.EEP_Dim)

            ReDim Preserve C1.EEP_VerbAnf_MitID(C1.EEP_Dim)
            ReDim Preserve C1.EEP_VerbAnf_MitAS(C1.EEP_Dim)
            ReDim Preserve C1.EEP_VerbEnde_MitID(C1.EEP_Dim)
            ReDim Preserve C1.EEP_VerbEndA_MitID(C1.EEP_Dim)
            ReDim Preserve C1.EEP_VerbEndK_MitID(C1.EEP_Dim)

            ReDim Preserve C1.EEP_WeichenTyp(C1.EEP_Dim)
            ReDim Preserve C1.EEP_AnzWeichVerw(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Kreuzung1Nr(C1.EEP_Dim)
            ReDim Preserve C1.EEP_Kreuzung2Nr(C1.EEP_Dim)

            ReDim Preserve C1.EEP_SignalKeyId(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SignalRicht(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SignalUrRicht(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SignalRiAend(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SignalLage(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SignalName(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SigWeiKontZiel(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SignalStellung(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SignalPos(C1.EEP_Dim)
            ReDim Preserve C1.EEP_VorSigGleisInd(C1.EEP_Dim)
            ReDim Preserve C1.EEP_VorSigLage(C1.EEP_Dim)
            ReDim Preserve C1.EEP_VorSigPos(C1.EEP_Dim)

            ReDim Preserve C1.EEP_HauptSigGleisInd(C1.EEP_Dim)
            ReDim Preserve C1.EEP_HauptSigLage(C1.EEP_Dim)

            ReDim Preserve C1.EEP_SignalWirkDis(C1.EEP_Dim)         ' neu
            ReDim Preserve C1.EEP_SignalPosKorr(C1.EEP_Dim)         ' neu
            ReDim Preserve C1.EEP_SignalDelay(C1.EEP_Dim)
            ReDim Preserve C1.EEP_SignalActDelay(C1.EEP_Dim)

            ReDim Preserve C1.EEP_SignalRiUm(C1.EEP_Dim)
            ReDim Preserve C1.EEP_KzStartGleis(C1.EEP_Dim)
            ReDim Preserve C1.EEP_KzZielSignalInd(C1.EEP_Dim)

            ReDim Preserve C1.EEP_AnzMerker(C1.EEP_Dim)
            ReDim Preserve C1.EEP_DKWLfdNr(C1.EEP_Dim)
            ReDim Preserve C1.EEP_DKWID(C1.EEP_Dim)
            ReDim Preserve C1.EEP_GK3DKWID(C1.EEP_Dim)
            ReDim Preserve C1.EEP_GleisStil(C1.EEP_Dim)
            ReDim Preserve C1.EEP_GbsName(C1.EEP_Dim)
        End If
    End Sub

    ''' <summary>
    ''' Because each end of a track has a single slot, repeating the same connection overwrites the
    ''' same slots instead of adding entries. A later connection on the same end replaces the
    ''' earlier one.
    ''' </summary>
    Private Sub P16_GleisverbindungenVerwalten()
        ' ############################################################################
        ' #  Aufgabe:                                                                #
        ' #    Doppelte Datensätze streichen , d.h. jede Verbindung wird nur so oft  #
        ' #    abgespeichert, wie sie benötigt wird                                  #
        Dim Id1, Id2 As Integer
        ' A connector name that matches none of the four cases leaves its code at the Char
        ' default, and then nothing is written for that end below.
        Dim Anschl1, Anschl2 As Char

        ' Convert.ToInt32 throws if a connection's id cannot be converted to an integer.
        Id1 = Convert.ToInt32(EEP_Asch_GleisId1)
        Id2 = Convert.ToInt32(EEP_Asch_GleisId2)
        Select Case EEP_Asch_Anschluss1
            Case "Anfang"
                Anschl1 = "A"c
            Case "Ende"
                Anschl1 = "E"c
            Case "EndeAbzweig"
                Anschl1 = "Z"c
            Case "EndeKoAbzweig"
                Anschl1 = "K"c
        End Select

        Select Case EEP_Asch_Anschluss2
            Case "Anfang"
                Anschl2 = "A"c
            Case "Ende"
                Anschl2 = "E"c
            Case "EndeAbzweig"
                Anschl2 = "Z"c
            Case "EndeKoAbzweig"
                Anschl2 = "K"c
        End Select

        Dim x_ As Integer
        Dim y_ As Integer

        ' Each lookup sets KzFehler itself, so the flag is checked right after each call, before
        ' the next call resets it.
        P17_TabellenplatzSuchen(Id1, x_)
        ' An unknown first id skips the second lookup and stores nothing, so a connection is
        ' recorded only when both tracks are already in the table.
        If KzFehler = True Then
        Else
            P17_TabellenplatzSuchen(Id2, y_)
            If KzFehler = True Then
            Else
                ' The side of track x_ that is addressed by Anschl1 receives the partner id Id2.
                ' Example: Id1 = 5 at "Ende" and Id2 = 7 at "Anfang" set VerbEnde_MitID(5's slot)
                ' = 7.
                Select Case Anschl1
                    Case "A"c
                        C1.EEP_VerbAnf_MitID(x_) = Id2
                        ' Only the start end also stores which connector of the partner it meets.
                        ' The other three ends keep only the partner id.
                        C1.EEP_VerbAnf_MitAS(x_) = Anschl2
                    Case "E"c
                        C1.EEP_VerbEnde_MitID(x_) = Id2
                    Case "Z"c
                        C1.EEP_VerbEndA_MitID(x_) = Id2
                    Case "K"c
                        C1.EEP_VerbEndK_MitID(x_) = Id2
                End Select
                ' This mirrors the step above for the second track. In the example, track 7's
                ' start slot gets 5, and its VerbAnf_MitAS gets 'E'.
                Select Case Anschl2
                    Case "A"c
                        C1.EEP_VerbAnf_MitID(y_) = Id1
                        C1.EEP_VerbAnf_MitAS(y_) = Anschl1
                    Case "E"c
                        C1.EEP_VerbEnde_MitID(y_) = Id1
                    Case "Z"c
                        C1.EEP_VerbEndA_MitID(y_) = Id1
                    Case "K"c
                        C1.EEP_VerbEndK_MitID(y_) = Id1
                End Select
            End If
        End If
    End Sub

    '^ p17_TabellenplatzSuchen
    Private Sub P17_TabellenplatzSuchen(ByVal i As Integer, ByRef x As Integer)
        ' #################################################################################################################
        ' #  Aufgabe:                                                                                                     #
        ' #    Indezierung einer Tabelle                                                                                  #
        ' #  Parameter :                                                                                                  #
        ' #   ByVal i As Integer : Suchbegriff                                                                            #
        ' #   ByRef x As Integer : Gefundener Tabellenplatz                                                               #
        KzFehler = False
        ' Only the filled slots 0 to EEP_Ind - 1 are searched. With EEP_Ind = 0 the loop does not
        ' run, and the lookup fails.
        For x = 0 To C1.EEP_Ind - 1
            ' On a match x stays at the found slot, and the first match wins if an id occurs
            ' twice.
            If i = C1.EEP_GleisId(x) Then Exit Sub
        Next x

        ' After a full pass without a match, x is left at EEP_Ind, which callers must not use
        ' because KzFehler is True.
        KzFehler = True
        Exit Sub
    End Sub

#End Region

End Class
