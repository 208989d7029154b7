Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    Private Sub P03_VorIndErhöhen(ByVal anz As Byte)

        ' When the counter passes the bound, the bound grows by ten; e.g. Vor_Ind 9 plus 3 gives
        ' 12, which is above a bound of 10, so the array is resized to bound 20 and keeps spare
        ' slots for later calls.
        Vor_Ind = Vor_Ind + anz
        If Vor_Ind > Vor_Dim Then
            Vor_Dim = Vor_Dim + 10
            ReDim Preserve Vor_Zeile(Vor_Dim)
        End If

    End Sub

    Private Sub P04_PmaIndErhöhen(ByVal anz As Byte)

        Pma_Ind = Pma_Ind + anz
        If Pma_Ind > Pma_Dim Then
            ' Unlike the Vor and Pfu buffers, the bound is set exactly to the new counter, so
            ' every increment past it causes another resize.
            Pma_Dim = Pma_Ind
            ReDim Preserve Pma_Zeile(Pma_Dim)
        End If

    End Sub

    Private Sub P05_PfuIndErhöhen(ByVal anz As Byte)

        Pfu_Ind = Pfu_Ind + anz
        If Pfu_Ind > Pfu_Dim Then
            Pfu_Dim = Pfu_Dim + 10
            ReDim Preserve Pfu_Zeile(Pfu_Dim)
        End If

    End Sub

    Private Sub P06_EdiSkriptSpeichern()

        Dim datenname As String
        Dim DateiStream As System.IO.FileStream
        Dim Ausdruck As Object
        Dim wert As String
        Dim i As Short

        datenname = Nothing
        datenname = Pfad_PlanEx & "Anlagen_100\Lua\" & EEPAnl_Name & ".plu"
        DateiStream = New IO.FileStream(datenname, IO.FileMode.Create)
        Ausdruck = New IO.StreamWriter(DateiStream)

        ' Bounds are inclusive here: slots 0 to EdiPlu_Ind go to the .plu file, so EdiPlu_Ind
        ' marks the last .plu line.
        For i = 0 To EdiPlu_Ind
            wert = RTrim(Edi_Zeile(i))
            Ausdruck.WriteLine(wert)
        Next
        Ausdruck.Close()

        datenname = Nothing
        datenname = Pfad_PlanEx & "Anlagen_100\Lua\" & EEPAnl_Name & ".pla"
        DateiStream = New IO.FileStream(datenname, IO.FileMode.Create)
        Ausdruck = New IO.StreamWriter(DateiStream)

        ' The .pla file takes the slots after EdiPlu_Ind up to EdiPla_Ind; if both are equal the
        ' loop does not run and an empty .pla file is still created.
        For i = EdiPlu_Ind + 1 To EdiPla_Ind
            wert = RTrim(Edi_Zeile(i))
            Ausdruck.WriteLine(wert)
        Next
        Ausdruck.Close()

    End Sub

    Private Sub P07_VorSkriptSpeichern()

        Dim a, LuaName, wert As String
        Dim DateiStream As System.IO.FileStream
        Dim Ausdruck As Object
        Dim myStreamReader As System.IO.StreamReader
        Dim ganzeAdresse As String
        Dim beitrag As String
        Dim TextDrin As Boolean = False
        Dim x As String
        Dim y As System.Int32
        Dim i As Integer
        Dim beg As Byte

        'Zunächst die Vorspann-Datei speichern und einlesen.
        LuaName = Nothing
        LuaName = Pfad_PlanEx & "TempFile\" _
                & "PlanExVorspann.Lua"

        ' The Vor buffer is first written to a temp file so the pass below can read it back line
        ' by line; closing the writer before that read makes sure all text has reached the file.
        DateiStream = New IO.FileStream(LuaName, IO.FileMode.Create)
        Ausdruck = New IO.StreamWriter(DateiStream)

        For y = 0 To Vor_Ind - 1
            wert = RTrim(Vor_Zeile(y))
            Ausdruck.WriteLine(wert)
        Next
        Ausdruck.Close()


        '========================================================= Lua-Vorspanndatei ablegen

        'Die Quelldatei öffnen und den Inhalt zeilenweise lesen:
        a = Nothing
        LuaName = Nothing
        ganzeAdresse = Nothing

        a = Pfad_PlanEx & "TempFile\" _
                & "PlanExVorspann.Lua"

        LuaName = Pfad_EEP_Lua & EEPAnl_Name _
                & "_PlanExVorspann.Lua"

        'Neue LuaDatei erzeugen:
        DateiStream = New IO.FileStream(LuaName, IO.FileMode.Create)
        Ausdruck = New IO.StreamWriter(DateiStream)

        '=============================== Jetzt den Datenbeitrag in die Datei schreiben:
        'ACHTUNG: Der Datentrenner vor einem Zahlenwert in LUA ist ein Punkt (.) ! ! !
        ganzeAdresse = Nothing
        myStreamReader = System.IO.File.OpenText(a)

        ' Lines are copied verbatim until a header line starts a plan-row block. Inside a block,
        ' blank lines are dropped and the following lines are joined with two spaces into one
        ' output line, which is written when a Plx_KoMaSlo line arrives. A Plx_AnzKoMa line ends
        ' the block.
        Do While myStreamReader.Peek() > -1
            beitrag = myStreamReader.ReadLine()
            If Mid(beitrag, 1, 11) = "Plx_AnzKoMa" Then
                TextDrin = False
                GoTo 50
            ElseIf Trim(beitrag) = "" Then
                If TextDrin = True Then GoTo 60
            Else
                If Len(beitrag) > 71 Then
                    ' The marker may start anywhere from column 45 to 50. With it at column 45,
                    ' "(Index)" starts at column 65, so beg becomes 72 and the six characters from
                    ' column 72 follow "-- Zeile".
                    If Mid(beitrag, 45, 27) = "-- Ablaufplan-Zeile (Index)" _
                        Or Mid(beitrag, 46, 27) = "-- Ablaufplan-Zeile (Index)" _
                        Or Mid(beitrag, 47, 27) = "-- Ablaufplan-Zeile (Index)" _
                        Or Mid(beitrag, 48, 27) = "-- Ablaufplan-Zeile (Index)" _
                        Or Mid(beitrag, 49, 27) = "-- Ablaufplan-Zeile (Index)" _
                        Or Mid(beitrag, 50, 27) = "-- Ablaufplan-Zeile (Index)" Then

                        TextDrin = True
                        ' The loop keeps scanning after a match, so beg ends at the last "(Index)"
                        ' found from column 45 on.
                        For i = 45 To Len(beitrag)
                            If Mid(beitrag, i, 7) = "(Index)" Then beg = i + 7
                        Next

                        '----------------------------------------------------------
                        wert = "-- Zeile" & Mid(beitrag, beg, 6)
                        Ausdruck.WriteLine(wert)
                        ' The first 25 columns of the header line are written indented, and wert
                        ' restarts as 30 spaces that the block's following lines are appended to.
                        wert = "   " & Mid(beitrag, 1, 25)
                        Ausdruck.WriteLine(wert)
                        wert = Space(30)
                        GoTo 60
                        '----------------------------------------------------------
                    End If
                End If
                If TextDrin = False Then GoTo 55

                If Mid(beitrag, 1, 11) = "Plx_KoMaSlo" Then
                    wert = wert & "  " & Trim(beitrag)
                    Ausdruck.WriteLine(wert)
                    wert = Space(30)
                    GoTo 60
                End If
                ' Lines other than Plx_KoMaSlo are only collected in wert; text still in wert when
                ' a Plx_AnzKoMa line or the end of the file comes is not written.
                wert = wert & "  " & Trim(beitrag)
                GoTo 60
            End If
50:
55:

            'Wert in die Datei schreiben:
            wert = beitrag
            Ausdruck.WriteLine(wert)
60:
        Loop
        myStreamReader.Close()

        Ausdruck.Close()

    End Sub

    Private Sub P08_AnmSkriptSpeichern()

        Dim LuaName, wert As String
        Dim DateiStream As System.IO.FileStream
        Dim Ausdruck As Object
        Dim i As Short

        LuaName = Nothing
        LuaName = Pfad_EEP_Lua & EEPAnl_Name _
                & "_PlanExMain.Lua"

        DateiStream = New IO.FileStream(LuaName, IO.FileMode.Create)
        Ausdruck = New IO.StreamWriter(DateiStream)

        For i = 0 To Pma_Ind - 1
            wert = RTrim(Pma_Zeile(i))
            Ausdruck.WriteLine(wert)
        Next
        Ausdruck.Close()

    End Sub

    Private Sub P09_DipSkriptSpeichern()

        Dim LuaName, wert As String
        Dim DateiStream As System.IO.FileStream
        Dim Ausdruck As Object
        Dim i As Short

        LuaName = Nothing
        LuaName = Pfad_EEP_Lua & EEPAnl_Name _
                & "_PlanExFunktionen.Lua"

        DateiStream = New IO.FileStream(LuaName, IO.FileMode.Create)
        Ausdruck = New IO.StreamWriter(DateiStream)

        For i = 0 To Pfu_Ind - 1
            wert = RTrim(Pfu_Zeile(i))
            Ausdruck.WriteLine(wert)
        Next
        Ausdruck.Close()

    End Sub

End Class
