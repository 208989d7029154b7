' Declares entry points into a native library, in one pair for 32-bit and one for 64-bit, and
' holds program-wide state as public shared fields. The state includes images, cursors, folder
' paths, coordinates, indexes, flags and error-dialog options. Being Shared, each field exists
' once for the whole process and is read and written directly by any code. Object fields stay
' Nothing, numeric fields zero and Char fields Chr(0) until code assigns them.
Imports System.Windows.Forms.Cursor
Imports System.Drawing
Partial Public Class C1

    ''' <summary>
    ''' Declare Ansi passes each String argument as an ANSI string. A process can load only the
    ''' library of its own bitness, so callers pick either the x32 or the x64 pair.
    ''' </summary>
    Public Declare Ansi Function FNA_x32 Lib "SPSNPEX_x32.dll" (ByVal A1 As String, ByVal B1 As String) As Boolean
    Public Declare Ansi Function FNB_x32 Lib "SPSNPEX_x32.dll" (ByVal A1 As String) As Boolean

    ''' <summary>
    ''' The Alias gives the export name exactly, since the declared name FNA_X64 differs from it in
    ''' letter case.
    ''' </summary>
    Public Declare Ansi Function FNA_X64 Lib "SPSNPEX_x64.dll" Alias "FNA_x64" (ByVal A1 As String, ByVal B1 As String) As Boolean
    ''' <summary>
    ''' Without an Alias, the export is looked up under the declared name FNB_x64.
    ''' </summary>
    Public Declare Ansi Function FNB_x64 Lib "SPSNPEX_x64.dll" (ByVal A1 As String) As Boolean

    Public Shared WegAus_L_Akt, WegAus_R_Akt, WegAus_M_Akt, WegAus_L_Aus, WegAus_R_Aus, WegAus_M_Aus As Image
    Public Shared KreuzAnz_Ein, KreuzAnz_Aus As Image
    ''' <summary>
    ''' As a Byte this holds 0 to 255, while most other counters and indexes here are Short, which
    ''' holds -32768 to 32767.
    ''' </summary>
    Public Shared KzWunschForm As Byte
    Public Shared WHS_SigZiel_Ind As Short
    Public Shared sTest As Boolean
    Public Shared DezTrenn As Char
    Public Shared BildBreite, BildHöhe, DiffBreite, DiffHöhe As Short
    Public Shared SteuStrId As String
    Public Shared FreigVerz As Short
    Public Shared NormWinkel As Single
    Public Shared KzVeraendert, KzExportErfolgt As Boolean
    Public Shared AnzSignale As Short
    Public Shared Form14RC As Byte
    ''' <summary>
    ''' Unlike every other field in this class, this is neither Public nor Shared, so each instance
    ''' has its own copy.
    ''' </summary>
    Private t As Byte

    ''' <summary>
    ''' Three prefixes (33, 36, 42) crossed with eight suffixes (000 to 315 in steps of 45) give 24
    ''' separate image fields rather than an array, so code must name each one.
    ''' </summary>
    Public Shared SigPfeil33_000, SigPfeil36_000, SigPfeil42_000,
                  SigPfeil33_045, SigPfeil36_045, SigPfeil42_045,
                  SigPfeil33_090, SigPfeil36_090, SigPfeil42_090,
                  SigPfeil33_135, SigPfeil36_135, SigPfeil42_135,
                  SigPfeil33_180, SigPfeil36_180, SigPfeil42_180,
                  SigPfeil33_225, SigPfeil36_225, SigPfeil42_225,
                  SigPfeil33_270, SigPfeil36_270, SigPfeil42_270,
                  SigPfeil33_315, SigPfeil36_315, SigPfeil42_315 As Drawing.Image

    Public Shared Easy_SoOpt1, Easy_SoOpt2, Easy_SoOpt3 As Image
    Public Shared Haken_Ein, Haken_Aus As Image
    Public Shared SortBlau, SortRot As Image

    Public Shared CurStart, CurZiel As Cursor

    Public Shared LaengsteHoehe As Integer

    Public Shared Form4_RC, Form51_RC As Char

    Public Shared GBS_Vorhanden As Boolean
    Public Shared GBS_Gewuenscht As Boolean

    Public Shared Gleis_PosX, Gleis_PosY, Cursor_PosX, Cursor_PosY, Gleis_ID As Integer

    Public Shared Sym_CursorFrage, Sym_CursorHaken As Image


    Public Shared Kz2D As Boolean
    Public Shared KzWiderspruch As Boolean

    Public Shared Fehl_Code As String
    Public Shared Fehl_Art As Char

    Public Shared Fehl_Detail As Boolean
    ''' <summary>
    ''' Each option number 1 to 3 has a parallel flag, text and return value across these three
    ''' lines.
    ''' </summary>
    Public Shared Fehl_KzOpt1, Fehl_KzOpt2, Fehl_KzOpt3 As Boolean
    Public Shared Fehl_TextOpt1, Fehl_TextOpt2, Fehl_TextOpt3 As String
    Public Shared Fehl_OptKann As Boolean
    Public Shared Fehl_RetOpt1, Fehl_RetOpt2, Fehl_RetOpt3 As Boolean

    Public Shared Pfad_PlanEx As String
    Public Shared Pfad_EEP, Pfad_EEP_Unp, Pfad_EEP_Lua, Pfad_EEP_Anlagen_Akt, Pfad_EEP_Anlagen_Reg As String
    Public Shared Pfad_PDF, Pfad_Forum, Pfad_Shop, Pfad_FM, Pfad_Reg As String

    Public Shared EigColor As String
    Public Shared UserAnlOrdnerAnz As Short
    Public Shared UserAnlOrdnerGew As String
    Public Shared EEPAnl_PfadUndName As String
    Public Shared EEPAnl_PexPfadUndName As String
    Public Shared EEPAnl_Name As String
    Public Shared EEPAnl_LetzteUpdate As String
    Public Shared EEPAnl_PexName As String
    Public Shared EEPAnl_NormHoehe As Short
    Public Shared EEPAnl_KzNormHoehe As Char

    ''' <summary>
    ''' Three groups of four integers, one group each for the Anl, Akt and Vir prefixes.
    ''' </summary>
    Public Shared EEPAnl_LOX, EEPAnl_LOY, EEPAnl_RUX, EEPAnl_RUY, EEPAkt_LOX, EEPAkt_LOY, EEPAkt_RUX, EEPAkt_RUY,
                  EEPVir_LOX, EEPVir_LOY, EEPVir_RUX, EEPVir_RUY As Integer

    Public Shared Weiche_Ind As Short
    Public Shared Krz_Ausschl_Ind, Krz_Ausschl_Dim As Short
    Public Shared PaZiel_Ind As Short
    Public Shared StartSignalInd As Short
    Public Shared VerbRichtg As String
    Public Shared DiPla_StartZiel_OK As Boolean
    Public Shared AbPla_Ind, Next_AbPla_Index, Aktu_AbPla_Index As Short
    Public Shared AbPla_Dim, Weist_Dim As Short
    Public Shared SigZiel_Ind As Byte
    Public Shared SigLage, RichOW, RichNS, RichOWZiel, RichNSZiel As Char
    Public Shared LowX, LowY, HighX, HighY As Integer
    Public Shared Stift As Byte
    Public Shared xq As Integer
    Public Shared xz As Byte
    Public Shared GleisNr, GpX, GpY As Integer
    ''' <summary>
    ''' As Bytes these hold only 0 to 255, unlike the Integer coordinates GpX and GpY.
    ''' </summary>
    Public Shared SigX, SigY As Byte
    Public Shared Gleisplan As Bitmap
    Public Shared SigStartSave As Short
    Public Shared KzMeldung As Boolean
    Public Shared KonfliktZeile As Short
    Public Shared KzExportAbbruch As Boolean
    Public Shared FehlerNr As Short
    Public Shared Fehler25_Detail As String
    Public Shared Ind_Absch As Short
    Public Shared nDezTest As Single
    Public Shared sDezTest As String
    Public Shared PosX, PosY As Integer

    Public Shared GleisSystemID As String
    Public Shared GleisID, GleisAnz_ID As Integer
    Public Shared GleisStileAnz As Short
    Public Shared PSW_AktName As String

    Public Shared KzWeicheQ, KzWeicheZ As Boolean
    Public Shared F20Funkt As Byte              '   Antwort Form20: 0 Abbruch, 1 ändern, 2 verschieben, 3 entfernen
    Public Shared Krz_Ausschluss As Boolean     '   Antwort Form15
    ''' <summary>
    ''' A VB array bound of 9 gives ten elements, indexes 0 through 9.
    ''' </summary>
    Public Shared Sys_Mess(9) As String         '   Status-Texte
    Public Shared WegLaenge As Single


End Class
