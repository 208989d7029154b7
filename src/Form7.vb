' Lets the user choose signal types, taken from the .ini files in two signal folders, and keep a
' list of excluded ones in a text file. On load the left list is filled from both folders with the
' ".ini" removed, and the exclusion file is read into TabSigName and shown in the right list.
' Clicking an item in either list sets SignalName and enables the add or the remove button. Both
' of those change TabSigName, redraw the right list and enable the save button. Save rewrites the
' file, while the close button drops any changes made in memory.
Imports System.IO

Public Class Form7


    Dim KzFehler As Boolean

    ''' <summary>
    ''' SignaleAnz holds the upper bound of Signale, not its count, so it is -1 when no .ini file
    ''' was found.
    ''' </summary>
    Dim SignaleAnz As Int16
    Dim Signale(0) As String

    Dim SignalName As String = Nothing
    Dim DSNAusschl As String = Nothing
    ''' <summary>
    ''' Valid excluded names sit in slots 0 to TabSig_Ind - 1, and TabSig_Dim is the array's upper
    ''' bound. P12 keeps that bound at least TabSig_Ind, so slot TabSig_Ind always exists for the
    ''' next write.
    ''' </summary>
    Dim TabSigName(0) As String
    Dim TabSig_Ind As Int16
    Dim TabSig_Dim As Int16
    ''' <summary>
    ''' Scratch copy used by Button2 while it filters out the removed name.
    ''' </summary>
    Dim TempSigName(0) As String


    Private Sub Form7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        DSNAusschl = Pfad_PlanEx & "SignalTypAuschl.txt"

        Button3.Enabled = False ' Speichern
        Button3.Cursor = Cursors.No
        Button3.BackColor = System.Drawing.Color.Silver
        Button3.ForeColor = System.Drawing.Color.Gray

        Call P05_ListView1Vorbereiten()

        Call P06_SignalTabellefuellen()
        Call P07_SignalNamenSeparieren()

        Call P08_SignaleAnzeigen()

        Call P09_ListView2Vorbereiten()
        Call P10_AusgeschlGleisstileEinlesen()

        Call P11_AusgeschlGleisstileAnzeigen()

        Me.Show()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Index As Int16


        ' Names are compared after trimming, so one that differs only by surrounding spaces counts
        ' as a duplicate and is rejected.
        For Index = 0 To TabSig_Ind - 1
            If Trim(SignalName) = Trim(TabSigName(Index)) Then
                Call P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"c
                Fehl_Code = "E-E07-BU101"
                Fehl_Inserts(0) = SignalName
                Call P99_FehlerBehandlung()
                GoTo Button1_Ende
            End If
        Next

        ' This slot is free because P12 grew the array after the last add.
        TabSigName(TabSig_Ind) = SignalName

        Call P12_TabSigIndErhoehen()

        Call P11_AusgeschlGleisstileAnzeigen()

Button1_Ende:

        ' Both the duplicate path and the add path reach this point, so the add button is turned
        ' off and save is turned on either way.
        Button1.Enabled = False
        Button1.Cursor = Cursors.No
        Button1.BackColor = System.Drawing.Color.Silver
        Button1.ForeColor = System.Drawing.Color.Gray

        Button3.Enabled = True ' Speichern
        Button3.Cursor = Cursors.Hand
        Button3.BackColor = System.Drawing.Color.Lime
        Button3.ForeColor = System.Drawing.Color.Black

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Index_Alt As Int16
        Dim Index_Neu As Int16
        Dim TempSigInd As Int16

        ' Each entry whose trimmed name matches is dropped and the rest are packed toward the
        ' front. TempSigName is sized to TabSig_Dim so that every entry can fit.
        TempSigInd = 0
        ReDim TempSigName(TabSig_Dim)
        For Index_Alt = 0 To TabSig_Ind - 1
            If Trim(SignalName) <> Trim(TabSigName(Index_Alt)) Then
                TempSigName(TempSigInd) = TabSigName(Index_Alt)
                TempSigInd += 1
            End If
        Next

        ' Slots from TempSigInd upward keep their old names, but they are never shown or saved
        ' because TabSig_Ind limits both.
        For Index_Neu = 0 To TempSigInd - 1
            TabSigName(Index_Neu) = TempSigName(Index_Neu)
        Next

        ' The count becomes the number of entries kept.
        TabSig_Ind = TempSigInd


        Call P11_AusgeschlGleisstileAnzeigen()


        Button2.Enabled = False
        Button2.Cursor = Cursors.No
        Button2.BackColor = System.Drawing.Color.Silver
        Button2.ForeColor = System.Drawing.Color.Gray

        Button3.Enabled = True ' Speichern
        Button3.Cursor = Cursors.Hand
        Button3.BackColor = System.Drawing.Color.Lime
        Button3.ForeColor = System.Drawing.Color.Black

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' The file is written before the form closes, and Button4 closes without this step.
        Call P13_GleisStilAusschlussSpeichern()

        Me.Close()

    End Sub


    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Me.Close()

    End Sub


    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        Dim ListInd As Int16

        ' The list position maps straight to Signale because P08 added the items in array order.
        ListInd = Me.ListView1.FocusedItem.Index

        SignalName = Signale(ListInd)

        Button1.Enabled = True
        Button1.Cursor = Cursors.Hand
        Button1.BackColor = System.Drawing.Color.Lime
        Button1.ForeColor = System.Drawing.Color.Black

    End Sub


    Private Sub ListView2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.Click
        Dim ListInd As Short

        ' This maps straight to TabSigName because P11 rebuilds ListView2 in table order.
        ListInd = Me.ListView2.FocusedItem.Index

        SignalName = TabSigName(ListInd)

        Button2.Enabled = True
        Button2.Cursor = Cursors.Hand
        Button2.BackColor = System.Drawing.Color.Lime
        Button2.ForeColor = System.Drawing.Color.Black

    End Sub


    Private Sub P05_ListView1Vorbereiten()

        With ListView1
            ' Clear removes the columns as well as the items, so both columns are added again each
            ' time.
            .Clear()
            .Columns.Add("Lfd.Nr.", 60, HorizontalAlignment.Center)
            .Columns.Add("Signal-Name (verfügbar)", 380, HorizontalAlignment.Left)
        End With

    End Sub


    Private Sub P06_SignalTabellefuellen()
        Dim SignalDir As DirectoryInfo
        Dim SignalDirUnp As DirectoryInfo
        Dim SignaleFiles() As FileInfo
        Dim SignaleFilesUnp() As FileInfo
        Dim Extension As String
        Dim Ext2 As String
        Dim Index As Int16
        Dim SInd As Int16


        ' The error flag is reset first, and each failure below sets it again after P99 has
        ' reported the error code with the folder path as its insert.
        C1.KzFehler = False

        SignalDir = New DirectoryInfo(Pfad_EEP & "Signale\Signale")
        SignalDirUnp = New DirectoryInfo(Pfad_EEP_Unp & "Signale\Signale")

        SInd = 0


        Try

            SignaleFiles = SignalDir.GetFiles

        Catch

            Call P98_FehlerBehandlungGrundstellen()

            Fehl_Art = "E"c
            Fehl_Code = "E-E07-P0601"
            Fehl_Inserts(0) = Pfad_EEP & "Signale\Signale"
            Fehl_Detail = False
            Call P99_FehlerBehandlung()

            C1.KzFehler = True
            Exit Sub

        End Try


        If SignaleFiles.Length = 0 Then

            Call P98_FehlerBehandlungGrundstellen()

            Fehl_Art = "E"c
            Fehl_Code = "E-E07-P0602"
            Fehl_Detail = False
            Fehl_Inserts(0) = Pfad_EEP & "Signale\Signale"
            Call P99_FehlerBehandlung()

            C1.KzFehler = True
            Exit Sub

        End If


        ' The array is first sized for every file in the folder and then trimmed to the .ini
        ' count. Example: 5 files with 3 .ini gives bound 4, trimmed to 0..2 with SignaleAnz 2.
        SignaleAnz = SignaleFiles.Length - 1
        ReDim Signale(SignaleAnz)

        For Index = 0 To SignaleFiles.Length - 1

            Extension = SignaleFiles(Index).Extension

            ' The extension check ignores case, so ".ini" and ".INI" both match.
            If UCase(Extension) = ".INI" Then

                Signale(SInd) = SignaleFiles(Index).Name
                SInd += 1

            End If

        Next

        ReDim Preserve Signale(SInd - 1)

        SignaleAnz = SInd - 1


        Try

            SignaleFilesUnp = SignalDirUnp.GetFiles

        Catch

            Call P98_FehlerBehandlungGrundstellen()

            Fehl_Art = "E"c
            Fehl_Code = "E-E07-P0603"
            Fehl_Inserts(0) = Pfad_EEP_Unp & "Signale\Signale"
            Fehl_Detail = False
            Call P99_FehlerBehandlung()

            C1.KzFehler = True
            Exit Sub

        End Try


        If SignaleFilesUnp.Length = 0 Then

            Call P98_FehlerBehandlungGrundstellen()

            Fehl_Art = "E"c
            Fehl_Code = "E-E07-P0604"
            Fehl_Detail = False
            Fehl_Inserts(0) = Pfad_EEP_Unp & "Signale\Signale"
            Call P99_FehlerBehandlung()

            C1.KzFehler = True
            Exit Sub

        End If


        ' The bound grows by the second folder's full file count so its .ini names can follow the
        ' first folder's. SInd carries on from where it stopped. Example: 3 kept and 4 new files
        ' gives bound 6 before trimming.
        SignaleAnz += SignaleFilesUnp.Length
        ReDim Preserve Signale(SignaleAnz)

        For Index = 0 To SignaleFilesUnp.Length - 1

            Ext2 = SignaleFilesUnp(Index).Extension

            If UCase(Ext2) = ".INI" Then
                Signale(SInd) = SignaleFilesUnp(Index).Name
                SInd += 1
            End If

        Next

        ReDim Preserve Signale(SInd - 1)

        SignaleAnz = SInd - 1


    End Sub


    Private Sub P07_SignalNamenSeparieren()

        Dim Index As Int16
        Dim Index2 As Int16
        Dim Zeichen As String = Nothing

        For Index = 0 To SignaleAnz

            ' Zeichen is reset for each name. A name with no ".ini" is kept whole.
            Zeichen = Nothing

            For Index2 = 1 To Len(Signale(Index))

                ' A ".ini" in any case ends the name. Example: "Ks_Signal.ini" becomes
                ' "Ks_Signal".
                If UCase(Mid(Signale(Index), Index2, 4)) = ".INI" Then
                    Exit For
                End If

                Zeichen &= Mid(Signale(Index), Index2, 1)

            Next

            Signale(Index) = Zeichen

        Next

    End Sub


    Private Sub P08_SignaleAnzeigen()
        Dim ListItem As ListViewItem
        Dim Index As Int16

        If SignaleAnz >= 0 Then

            With ListView1

                For Index = 0 To SignaleAnz
                    ' Numbers run from 001 and are formatted with three digits. EnsureVisible
                    ' scrolls the list to each item as it is added.
                    ListItem = New ListViewItem((Index + 1).ToString("000"))
                    ListItem.SubItems.Add(Signale(Index))
                    ListView1.Items.Add(ListItem)
                    ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
                Next

            End With

        End If

    End Sub


    Private Sub P09_ListView2Vorbereiten()

        With ListView2
            .Clear()
            .Columns.Add("Lfd.Nr.", 60, HorizontalAlignment.Center)
            .Columns.Add("Signal-Name (ausgeschlossen)", 380, HorizontalAlignment.Left)
        End With

    End Sub


    Private Sub P10_AusgeschlGleisstileEinlesen()
        Dim SR As StreamReader
        Dim SZeile As String

        ' The table is reset before reading, so a missing file leaves an empty exclusion list.
        ReDim TabSigName(0)
        TabSig_Ind = 0
        TabSig_Dim = 0

        If File.Exists(DSNAusschl) = True Then

        Else

            Exit Sub

        End If


        SZeile = Nothing

        SR = File.OpenText(DSNAusschl)
        While SR.Peek() > -1

            SZeile = SR.ReadLine
            ' Takes as many characters from the start as the trimmed line is long. This drops
            ' trailing spaces, so "Ks  " becomes "Ks".
            TabSigName(TabSig_Ind) = Mid(SZeile, 1, Len(Trim(SZeile)))
            ' Advances the count and grows the array so the next line has a slot.
            Call P12_TabSigIndErhoehen()

        End While


        SR.Close()


    End Sub


    Private Sub P11_AusgeschlGleisstileAnzeigen()
        Dim ListItem As ListViewItem
        Dim Index As Int16

        ' The columns and items are rebuilt on every call, so adds and removes are always shown in
        ' current table order.
        Call P09_ListView2Vorbereiten()

        ' A count that is not zero is treated as True.
        If TabSig_Ind Then

            With ListView2

                For Index = 0 To TabSig_Ind - 1
                    ListItem = New ListViewItem((Index + 1).ToString("000"))
                    ListItem.SubItems.Add(TabSigName(Index))
                    ListView2.Items.Add(ListItem)
                    ListView2.Items(ListView2.Items.Count - 1).EnsureVisible()
                Next

            End With

        End If


    End Sub


    Private Sub P12_TabSigIndErhoehen()

        TabSig_Ind += 1

        ' Grows by one slot only when the count passes the bound. Example: the first add takes Ind
        ' to 1 and Dim from 0 to 1, giving slots 0 and 1.
        If TabSig_Ind > TabSig_Dim Then

            TabSig_Dim += 1

            ReDim Preserve TabSigName(TabSig_Dim)

        End If

    End Sub


    Private Sub P13_GleisStilAusschlussSpeichern()
        Dim StreamW1 As FileStream
        Dim StreamW2 As Object
        Dim ZeileMod As String
        Dim Index As Int16

        ' The old file is deleted first, so an empty table leaves no file behind.
        If File.Exists(DSNAusschl) Then

            My.Computer.FileSystem.DeleteFile(DSNAusschl)

        End If

        If TabSig_Ind < 1 Then
            Exit Sub
        End If


        StreamW1 = New FileStream(DSNAusschl, FileMode.OpenOrCreate)
        StreamW2 = New StreamWriter(StreamW1)

        ZeileMod = Nothing

        For Index = 0 To TabSig_Ind - 1

            ' The line is built as spaces of the name's length and then overwritten with the name,
            ' so it ends up equal to the name.
            ZeileMod = Space(Len(TabSigName(Index)))
            Mid(ZeileMod, 1, Len(TabSigName(Index))) = TabSigName(Index)

            ' StreamW2 is declared as Object, so WriteLine and Close are resolved at run time.
            StreamW2.WriteLine(ZeileMod)

        Next

        ' Closing the StreamWriter also closes the FileStream under it.
        StreamW2.Close()

    End Sub

End Class
