' Shared routines of C1 that fill and adjust the StaZi signal tables and some layout-wide values.
' P77 walks every StaZi entry, locates the signal's .ini under Pfad_EEP or Pfad_EEP_Unp, reads
' function numbers and names through P78 and checks the slot 1 name with P77A. It then calls P77B,
' which adds signals without a usable function section to the SigKon list and calls P46, and
' finally calls P74. P79 makes signal partner links mutual and spreads the EEP_SignalRiUm flag
' across partners, P80 picks the following track at a direction-change switch, and P81 with P82
' and P82A builds a table of distinct track heights. P84 reads the size of the layout file and P85
' parses click position and marked track IDs out of the EEP_Daten text.
Partial Public Class C1

  ''' <summary>
  ''' Any KzFu other than "L" skips the logging of missing files; nothing runs when StaZi_Dim is
  ''' below 1.
  ''' </summary>
  Public Shared Sub P77_SignalDetailsErmitteln(ByVal KzFu As Char)

    ' KzFu = "L"   > Fehlende Signale in Datei SigFehl.in schreiben

    Dim i As Short
    Dim j As Short
    Dim k As Short

    Dim SigFun As String

    Dim h As Short
    Dim z As System.IO.StreamReader

    Dim Zeile As String
    Dim SigNam As String
    Dim ParameterWert As String = ""
    Dim SigCod As String

    Dim SigPfad As String

    Dim KzHaltStellung As Boolean
    If StaZi_Dim < 1 Then Exit Sub

    For i = 0 To StaZi_Dim - 1
      For j = 0 To StaZi_DimFuCode
        StaZi_SigFunCode(i, j) = 0
        StaZi_SigFunName(i, j) = Nothing
      Next j


      ' Slot 1 is preset to code 2 "Halt"; an entry whose .ini is missing keeps just this and is
      ' marked as having no function section.
      StaZi_SigFunCode(i, 1) = 2
      StaZi_SigFunName(i, 1) = "Halt"

      SigCod = EEP_SignalKeyId(StaZi_GleisIndex(i)).ToString
      SigNam = EEP_SignalName(StaZi_GleisIndex(i))

      SigPfad = Pfad_EEP & "Signale\Signale\" & SigNam & ".ini"
      ' The main folder is tried first and the unpacked folder second; the first existing file
      ' wins and control jumps to the label that opens it.
      If System.IO.File.Exists(SigPfad) = True Then GoTo 45

      SigPfad = Pfad_EEP_Unp & "Signale\Signale\" & SigNam & ".ini"
      If System.IO.File.Exists(SigPfad) = True Then GoTo 45


      If KzFu = "L" Then
        ' Signalname gibt es nicht... > Zum Logbuch geben ...

        SigFehlID(SigFehlInd) = SigCod
        SigFehlName(SigFehlInd) = SigNam

        SigFehlInd = SigFehlInd + 1
        If SigFehlInd > SigFehlDim Then
          SigFehlDim = SigFehlDim + 1
          ReDim Preserve SigFehlID(SigFehlDim)
          ReDim Preserve SigFehlName(SigFehlDim)
        End If
      End If

      StaZi_SigKzFunc(i) = False
      ' Jumps to the Next i label, so no parsing happens for this entry.
      GoTo 47

45:   z = System.IO.File.OpenText(SigPfad)
      ' The flag is switched on once the [Model_SignalFunc] header is seen and is never switched
      ' off again within the same file.
      StaZi_SigKzFunc(i) = False

      Do While z.Peek > -1
        Zeile = z.ReadLine

        If Mid$(Zeile, 1, 18) = "[Model_SignalFunc]" Then StaZi_SigKzFunc(i) = True

        If StaZi_SigKzFunc(i) = True Then

          ' P78 strips blanks and double quotes and uppercases, so characters 4 to 5 of the result
          ' hold the two-digit function number and characters 7 to 17 must read FN_NAME_GER.
          P78_SignalParameterSeparieren(Zeile, ParameterWert)

          If UCase$(Mid$(ParameterWert, 7, 11)) = "FN_NAME_GER" Then

            SigFun = Mid$(ParameterWert, 4, 2)
            ' The highest number seen widens the second dimension of both tables; ReDim Preserve
            ' can only change that last dimension.
            h = CByte(SigFun)
            If h > StaZi_DimFuCode Then
              StaZi_DimFuCode = h

              ReDim Preserve StaZi_SigFunCode(StaZi_Dim, StaZi_DimFuCode)
              ReDim Preserve StaZi_SigFunName(StaZi_Dim, StaZi_DimFuCode)

            End If

            StaZi_SigFunCode(i, h) = h

            ' Leaves j just after the first "="; without "=" the loop ends at Len+1 and the name
            ' below is not rewritten.
            For j = 1 To Len(Zeile)
              If Mid$(Zeile, j, 1) = "=" Then
                j = j + 1
                Exit For
              End If
            Next j

            SigNam = Nothing
            ' Copies everything after "=" except double quotes and left-trims it, so a value part
            ' "Hp 0" in quotes becomes Hp 0.
            For k = j To Len(Zeile)
              If Asc(Mid$(Zeile, k, 1)) <> 34 Then SigNam = SigNam & Mid$(Zeile, k, 1)
              StaZi_SigFunName(i, h) = LTrim(SigNam)
            Next k

          End If
        Else
          ' Lines before the section header keep resetting slots 1 and 2 to code 1 Fahrt and code
          ' 2 Halt, so a file without the section ends with this default pair.
          StaZi_SigFunCode(i, 1) = 1
          StaZi_SigFunName(i, 1) = "Fahrt"
          StaZi_SigFunCode(i, 2) = 2
          StaZi_SigFunName(i, 2) = "Halt"
        End If

      Loop

      z.Close()


      If StaZi_SigKzFunc(i) = True Then
        ' A function section only counts when the function 1 name is a halt name known to P77A;
        ' otherwise the entry is treated as having no section and gets the default pair back.
        P77A_AbfrageHaltStellungen(StaZi_SigFunName(i, 1), KzHaltStellung)
        If KzHaltStellung = False Then
          StaZi_SigKzFunc(i) = False
          StaZi_SigFunCode(i, 1) = 1
          StaZi_SigFunName(i, 1) = "Fahrt"

          StaZi_SigFunCode(i, 2) = 2
          StaZi_SigFunName(i, 2) = "Halt"
        End If
      End If

47:   Next i

    'Signalkontrolldatei neu anlegen
    P77B_SignalKontrollDateiAnlegen()
    ' P77B runs only after every entry is filled, since it reads StaZi_SigKzFunc and the slot 2
    ' names.
    P74_KorrekturDurchSignalKontrolle()
  End Sub


  ''' <summary>
  ''' Exact, case-sensitive match after trimming outer blanks; any unlisted text, such as "halt" or
  ''' "Hp  0" with two spaces, leaves KzHalt False.
  ''' </summary>
  Public Shared Sub P77A_AbfrageHaltStellungen(ByVal FuName As String, ByRef KzHalt As Boolean)

    Dim FunName As String = Nothing

    KzHalt = False
    FunName = Trim$(FuName)
    Select Case FunName
      Case "Halt" : KzHalt = True
      Case "Hl 13" : KzHalt = True
      Case "Hl13" : KzHalt = True
      Case "Hp 0" : KzHalt = True
      Case "Hp 00" : KzHalt = True
      Case "Hf 0" : KzHalt = True
      Case "Hp 0 -Halt" : KzHalt = True
      Case "Halt, Hl13" : KzHalt = True
      Case "Halt, Hl 13" : KzHalt = True

      Case "Stop" : KzHalt = True
      Case "Stop (292)" : KzHalt = True
      Case "Stop 292" : KzHalt = True

      Case "Halt, Verschub Verboten" : KzHalt = True
      Case "Hp0 - Halt" : KzHalt = True
      Case "Hp0 - Halt!" : KzHalt = True
      Case "Ra 11a;Halt" : KzHalt = True

      Case "Hl 13 (Hp0); Halt" : KzHalt = True
      Case "Hl 13; Hp 0" : KzHalt = True

      Case Else
    End Select

  End Sub

  ''' <summary>
  ''' For each StaZi entry without a function section the signal name is looked up in SigKon: an
  ''' unchecked existing entry sets KzSigKontr, and an unknown name is appended with defaults and
  ''' also sets KzSigKontr.
  ''' </summary>
  Public Shared Sub P77B_SignalKontrollDateiAnlegen()

    Dim SigNam As String = Nothing
    Dim i As Short = 0
    Dim j As Short

    Do
      SigNam = EEP_SignalName(StaZi_GleisIndex(i))

      If StaZi_SigKzFunc(i) = True Then GoTo 50

      For j = 0 To SigKon_Ind - 1
        If SigKon_Name(j) = SigNam Then
          If SigKon_KzGeprueft(j) = False Then KzSigKontr = True
          GoTo 50
        End If
      Next j

      KzSigKontr = True

      SigKon_Name(SigKon_Ind) = SigNam
      SigKon_BauArt(SigKon_Ind) = "A"c
      SigKon_SigFunHalt(SigKon_Ind) = 2
      SigKon_SigFunHaName(SigKon_Ind) = StaZi_SigFunName(i, 2)
      ' Fahrt column 0 gets code 1 and columns 1 to 10 are blanked; the halt entry takes code 2
      ' with the slot 2 name filled by P77.
      SigKon_SigFunFahrt(0, SigKon_Ind) = 1
      SigKon_SigFunFaName(0, SigKon_Ind) = "Fahrt"
      For j = 1 To 10
        SigKon_SigFunFahrt(j, SigKon_Ind) = Nothing
        SigKon_SigFunFaName(j, SigKon_Ind) = " "
      Next j
      SigKon_KzGeprueft(SigKon_Ind) = False

      SigKon_Ind = SigKon_Ind + 1
      ' SigKon_Ind stays one below the bound; the two Fahrt tables keep rows 0 to 100 when the
      ' column count grows.
      If SigKon_Ind > SigKon_Dim Then
        SigKon_Dim = SigKon_Dim + 1
        ReDim Preserve SigKon_Name(SigKon_Dim)
        ReDim Preserve SigKon_BauArt(SigKon_Dim)
        ReDim Preserve SigKon_SigFunHalt(SigKon_Dim)
        ReDim Preserve SigKon_SigFunHaName(SigKon_Dim)

        ReDim Preserve SigKon_SigFunFahrt(100, SigKon_Dim)
        ReDim Preserve SigKon_SigFunFaName(100, SigKon_Dim)

        ReDim Preserve SigKon_KzGeprueft(SigKon_Dim)
      End If

50:   i = i + 1
    Loop While i < StaZi_Dim

    Call P46_SignalKontrolleSpeichern()

  End Sub

  ''' <summary>
  ''' Returns in a the input with every space and double quote removed and the rest uppercased, e.g.
  ''' Fn = "Hp 0" gives FN=HP0; e is ByVal, so the caller's line is untouched.
  ''' </summary>
  Public Shared Sub P78_SignalParameterSeparieren(ByVal e As String, ByRef a As String)

    Dim i As Short

    e = RTrim$(e)
    e = LTrim(e)
    a = Nothing
    For i = 1 To Len(e)
      If Mid$(e, i, 1) <> " " And Asc(Mid$(e, i, 1)) <> 34 Then a = a & UCase$(Mid$(e, i, 1))
    Next i

  End Sub

  Public Shared Sub P79_WendePaarKomplettieren()

    ' Fehlende ReversTrenn- / Verzweigungssignal eintragen

    Dim i As Short
    Dim j As Short
    Dim h As Integer

    Dim PsX As String
    Dim SiX As String
    Dim SgX As String

    Dim RuX As Short


    For i = 0 To StaZi_Ind - 1
      ' S0000 means no partner; when A names B as partner, the first entry for B gets A as its
      ' partner, so links become mutual.
      If StaZi_PartSig(i) <> "S0000" Then

        PsX = StaZi_PartSig(i)
        SgX = StaZi_Signal(i)

        For j = 0 To StaZi_Ind - 1

          If StaZi_Signal(j) = PsX Then
            StaZi_PartSig(j) = SgX
            Exit For
          End If
        Next j
      End If
    Next i

    For i = 0 To EEP_Ind - 1
      If EEP_SignalRiUm(i) = True Then


        ' Key 42 gives "S0042" for comparison with StaZi_Signal.
        SiX = "S" & EEP_SignalKeyId(i).ToString("0000")

        For j = 0 To StaZi_Ind - 1
          PsX = StaZi_PartSig(j)
          If StaZi_Signal(j) = SiX Then
            ' Characters 2 to 5 of a partner such as "S0107" convert to 107, and each EEP signal
            ' with that key is flagged too; since i runs upwards, a signal flagged at a higher
            ' index is processed later itself, spreading flags along chains.
            RuX = Mid$(PsX, 2, 4)

            For h = 0 To EEP_Ind - 1
              If RuX = EEP_SignalKeyId(h) Then EEP_SignalRiUm(h) = True
            Next h


          End If
        Next j


      End If
    Next i

  End Sub



  Public Shared Sub P80_FolgeGleisWennRichtungswechselWeiche(ByVal GL As Char, ByVal VxA As Integer, ByRef VgA As Integer, ByRef PaX As Integer)

    'Sucht bei Richtungswechselweichen, welches der beiden GleisID
    'zu der eingeben GleisID gehört und gibt diese zurück.

    'Eingaben: GL      = Gleisbuchstabe (G/A) der GleisID
    '          VxA     = Index für VErbAnf bzw. EEP_VerbAnschlussID
    '          VgA     = GleisID, die zurückgegeben werden soll
    '          PaX     = Hilfsfeld für aktuelles Gleis-Paar der Richtungswechselweiche
    '                    Es wird für Suchdurchlauf weiter gegeben...

    'Rückg.:   VGA     = die zweite GleisID die zurückgegeben wird

    Dim u As Integer
    Dim PaU As Integer
    Dim PaV As Integer
    Dim KzReturn As Boolean


    ' When the first letter of the start position equals GL the start connection is returned and
    ' PaX becomes 999999 instead of a pair index.
    If Mid$(EEP_LageAnfang(VxA), 1, 1) = GL Then
      VgA = EEP_VerbAnf_MitID(VxA)
      PaX = 999999
    Else
      u = EEP_VerbEnde_MitID(VxA)
      Call P09_TabellenplatzSuchen(u, PaU, KzReturn)
      u = EEP_VerbEndA_MitID(VxA)
      Call P09_TabellenplatzSuchen(u, PaV, KzReturn)

      ' Of the two end neighbours found through P09, one of type "G" supplies its end connection;
      ' if both are "G" the second wins, and if neither, VgA and PaX keep their incoming values.
      If EEP_GleisTyp(PaU) = "G" Then
        VgA = EEP_VerbEnde_MitID(PaU)
        PaX = PaU
      End If
      If EEP_GleisTyp(PaV) = "G" Then
        VgA = EEP_VerbEnde_MitID(PaV)
        PaX = PaV
      End If
    End If

  End Sub


  Public Shared Sub P81_HoehenErmittlung()

    Dim i As Integer
    Dim k As Integer
    Dim p As Short
    Dim HoehenSuchen As Boolean
    Dim HohenLaengeMax As Integer

    HohenLaengeMax = 0

    ' Tables restart with one slot; P82A adds one after each new height, so index TInd is always
    ' free.
    ReDim THoehe(0)
    ReDim TLaenge(0)
    TDim = 0
    TInd = 0


    For i = 0 To EEP_Ind - 1
      ' Equal heights add up their lengths: Z values 5, 7, 5 with lengths 10, 30, 25 give rows
      ' 5:35 and 7:30.
      Call P82_HoehenSuchen(EEP_Z(i), p, HoehenSuchen)

      If HoehenSuchen = True Then
        TLaenge(p) = TLaenge(p) + EEP_Laenge(i)
      Else
        ' neue Höhe

        THoehe(TInd) = EEP_Z(i)
        TLaenge(TInd) = EEP_Laenge(i)

        'Höhentabellen_PLätze durchzählen
        Call P82A_NaechsterTabellenPlatz()
      End If
      ' HLow and HHigh are only widened here, not reset first.
      If EEP_Z(i) < HLow Then HLow = EEP_Z(i)
      If EEP_Z(i) > HHigh Then HHigh = EEP_Z(i)
    Next i


    ' Strict > keeps the first of equal totals; if all totals are 0 or less LaengsteHoehe keeps
    ' its previous value. In the example above it becomes 5.
    For k = 0 To TInd - 1
      If TLaenge(k) > HohenLaengeMax Then
        LaengsteHoehe = THoehe(k)
        HohenLaengeMax = TLaenge(k)
      End If
    Next k

  End Sub

  Public Shared Sub P82_HoehenSuchen(ByVal h As Integer, ByRef p As Short, ByRef RC As Boolean)

    ' RC = true, Höhe gefunden; RC = false, neue Höhe
    RC = False

    ' On a miss p leaves the loop equal to TInd, the free slot.
    For p = 0 To TInd - 1
      If h = THoehe(p) Then
        RC = True
        Exit Sub
      End If
    Next p

  End Sub

  Public Shared Sub P82A_NaechsterTabellenPlatz()

    TInd = TInd + 1
    ReDim Preserve THoehe(TInd)
    ReDim Preserve TLaenge(TInd)

  End Sub


  ''' <summary>
  ''' LetztUpdate receives the byte size, as text, of the .anl3 file named after EEPAnl_Name;
  ''' without such a file it stays unchanged.
  ''' </summary>
  Public Shared Sub P84_LetztesUpdateEEPAnlage(ByVal EEPPfad As String, ByRef LetztUpdate As String)

    Dim i As Short
    Dim k As Short
    Dim AnlagenPfad As String = Nothing
    Dim Anlage As String

    Dim Ext As String


    Anlage = EEPAnl_Name & ".anl3"

    ' Copies EEPPfad up to the backslash of the first "\Anlagen" and appends Anlagen, so
    ' C:\EEP\Anlagen\Demo gives C:\EEP\Anlagen; without that text the whole path gets Anlagen
    ' appended.
    For i = 1 To Len(EEPPfad)
      AnlagenPfad = AnlagenPfad & Mid$(EEPPfad, i, 1)
      If Mid$(EEPPfad, i, 8) = "\Anlagen" Then Exit For
    Next i
    AnlagenPfad = AnlagenPfad & "Anlagen"


    Dim AnlagenDir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(AnlagenPfad)
    Dim AnlagenDetail As System.IO.FileInfo() = AnlagenDir.GetFiles()

    For k = 0 To AnlagenDetail.Length - 1
      Ext = AnlagenDetail(k).Extension
      If Ext = ".anl3" Then
        If AnlagenDetail(k).Name = Anlage Then
          LetztUpdate = AnlagenDetail(k).Length
          Exit For
        End If
      End If
    Next k

  End Sub

  Public Shared Sub P85_EEPDatenVomClipBoard()

    Dim i As Integer
    Dim j As Integer

    Dim PosS As String = ""

    Dim KeyX As Single
    Dim KeyY As Single

    Dim PosPfeil As Byte

    Dim RX As String

    Dim SNr As Integer


    i = 1
    PosPfeil = 0


    ' Each search starts where the previous value ended, so x must precede y, then the track
    ' system ID and track ID; a missing x marker leaves j past the end and KeyX at 0.
    For j = 1 To Len(EEP_Daten)

      If Mid$(EEP_Daten, j, 14) = "ClickPoint_x =" Then
        PosPfeil = 14
        Exit For
      End If

    Next j
    i = j + 14
    For j = i To Len(EEP_Daten)


      If Mid$(EEP_Daten, j, 4) = "[cm]" Then Exit For
      ' Keeps only digits, dots and minus signs up to "[cm]", so "= -1234.5 [cm]" collects
      ' -1234.5.
      If (Asc(Mid$(EEP_Daten, j, 1)) > 47 And Asc(Mid$(EEP_Daten, j, 1)) < 58) Or Mid$(EEP_Daten, j, 1) = "." Or Mid$(EEP_Daten, j, 1) = "-" Then
        PosS = PosS & Mid$(EEP_Daten, j, 1)
      End If
    Next j


    Call P90_PunktKommaWandlung(PosS)

    If PosS = Nothing Then
      KeyX = 0
    Else
      KeyX = Convert.ToSingle(PosS)
    End If


    i = j
    PosS = ""
    PosPfeil = 0

    For j = i To Len(EEP_Daten)
      If Mid$(EEP_Daten, j, 14) = "ClickPoint_y =" Then
        PosPfeil = 14
        Exit For
      End If
    Next j

    i = j + 14

    For j = i To Len(EEP_Daten)


      If Mid$(EEP_Daten, j, 4) = "[cm]" Then Exit For

      If (Asc(Mid$(EEP_Daten, j, 1)) > 47 And Asc(Mid$(EEP_Daten, j, 1)) < 58) Or Mid$(EEP_Daten, j, 1) = "." Or Mid$(EEP_Daten, j, 1) = "-" Then
        PosS = PosS & Mid$(EEP_Daten, j, 1)
      End If
    Next j


    Call P90_PunktKommaWandlung(PosS)

    If PosS = Nothing Then
      KeyY = 0
    Else
      KeyY = Convert.ToSingle(PosS)
    End If

    i = j
    PosS = ""

    ' Division by 100 turns 1234.5 into 12.345.
    PosX = KeyX / 100
    PosY = KeyY / 100

    RX = Nothing
    SNr = 0
    For j = i To Len(EEP_Daten)

      ' Without this marker the routine ends with PosX and PosY set but GleisSystemID and GleisID
      ' unchanged.
      If Mid$(EEP_Daten, j, 27) = "MarkedTrack_GleissystemID =" Then GoTo 40
    Next j

    Exit Sub


40: i = j + 27
    For j = i To Len(EEP_Daten)


      ' Digits are gathered until the next text starting with Mark.
      If Mid$(EEP_Daten, j, 4) = "Mark" Then Exit For
      If Asc(Mid$(EEP_Daten, j, 1)) > 47 And Asc(Mid$(EEP_Daten, j, 1)) < 58 Then
        PosS = PosS & Mid$(EEP_Daten, j, 1)
      End If
    Next j
    RX = PosS

    i = j
    PosS = ""

    For j = i To Len(EEP_Daten)
      If Mid$(EEP_Daten, j, 21) = "MarkedTrack_GleisID =" Then GoTo 72
    Next j

    Exit Sub

72: i = j + 21
    ' The track ID takes every digit up to the end of the text.
    For j = i To Len(EEP_Daten)
      If Asc(Mid$(EEP_Daten, j, 1)) > 47 And Asc(Mid$(EEP_Daten, j, 1)) < 58 Then
        PosS = PosS & Mid$(EEP_Daten, j, 1)
      End If
    Next j

    Call P90_PunktKommaWandlung(PosS)
    SNr = Convert.ToSingle(PosS)

    i = j
    PosS = ""
    GleisSystemID = RX
    GleisID = SNr

  End Sub


End Class
