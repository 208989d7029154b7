' Gathers the program's settings from a text parameter file and from the registry, and measures
' the primary screen. P04_ParameterLesen reads the parameter file line by line, splits each line
' with P05_ParmSeparieren into a name and a value, stores the result in shared fields of C1, and
' then calls P94_ParameterSpeichern. P01_RegistryEintraege reads install paths, the plant folder
' and a version number from HKLM and HKCU, trying the Wow6432Node view when a normal read fails,
' and then either saves or raises an error. P01 honours KzEEPAnlOrdner, and P02_HandbuchReader
' acts on Pfad_PDF, both as P04 leaves them. Errors are reported by calling P98, filling the
' Fehl_* fields, and then calling P99.
Imports System.IO
Imports Microsoft.Win32

Partial Public Class C1

    '################################################################################################################################
    '   Datum  Änderung
    '   ****** ************************************************************************************************
    '   130412 EEP-Version 11/12 - Reg-Eintrag
    '################################################################################################################################


    '################################################################################################################################
    '   Allgemeine Variablen
    '################################################################################################################################

    '################################################################################################################################
    '   Variablen für Fehlerbehandlung
    '################################################################################################################################

    '################################################################################################################################
    '   Variablen Dateien / Speicher-Strukturen
    '################################################################################################################################

    '   EEP Anlagen Verzeichnis

    '   Reset Signale bei Blockfreigabe

    '   Automatischer Aufbau EEP-Signale

    '   Check Updates

    '   LUA-Trace

    '   Steuerung für Weichen

    '   Optionen

    '   Kurzzug-Schreibweise

    '################################################################################################################################
    '
    '   P01-RegistryEintraege()
    '
    '################################################################################################################################
    Public Shared Sub P01_RegistryEintraege(ByRef KzFehler As Boolean, ByRef MyForm As Form1)

        Dim PathAppl As String = ""                                         '   Pfad PlanEx
        Dim RegKey_EEPder_Kunde As RegistryKey                              '   Version, Installations-Pfad und LUA-Support 
        Dim EEPVersion As Double
        Dim EEP_Aktuell_String As String
        Dim EEP_Vers_String As String
        Dim Leer_String As String = ""
        Dim EEP_Aktuell As String = Application.StartupPath

        EEP_Vers_String = Nothing                               '   installierte EEP-Version ALS String
        EEP_Aktuell_String = Nothing                            '   aktuelle EEP-Version ALS String
        ' KzFehler starts False, so only the version check at the end can set it. The subkey names
        ' below come from EEP_AktVers formatted with "00": 11 gives "11" and 9 gives "09", so the
        ' key segment reads "11.00" or "09.00".
        KzFehler = False

        '   Aufbereiten der EEP-Version für Registry
        '   ----------------------------------------
        EEP_Aktuell_String = EEP_AktVers.ToString("00")         '   aktuelle EEP-Version ALS String

        '   Eintrag : Pfad der EEP-Installation (Kunde)  -- Settings.EEP_Install                             
        '   Eintrag : Pfad Anlagen-Verzeichnis EEP       -- Settings.ANLPath                                
        '   Eintrag : Etzwerk-Verzeichnis-Anlagen ?      -- Settings.EEPANL_Actived
        '   ---------------------------------------------------------------------------------------------------
        '   HKEY_LOCAL_MACHINE/Software/Trend/EEP  11.00        
        '   HKEY_LOCAL_MACHINE/Software/Trend/EEP  12.00
        '   HKEY_LOCAL_MACHINE/Software/Trend/EEP  13.00        
        '   HKEY_LOCAL_MACHINE/Software/Trend/EEP  14.00
        '   HKEY_LOCAL_MACHINE/Software/Trend/EEP  15.00        
        '   ---------------------------------------------------------------------------------------------------
        Try

            ' OpenSubKey returns Nothing when the key does not exist. The next GetValue then
            ' throws, which lands in the Catch and retries under Wow6432Node.
            RegKey_EEPder_Kunde = Registry.LocalMachine.OpenSubKey("Software\Trend\EEP " & EEP_Aktuell_String & ".00\EEXP", False)      '   EEP-Eintrag
            ' The three paths share one base, the Directory value, which is taken to have no
            ' trailing backslash. A backslash and the folder name are appended each time.
            Pfad_EEP = RegKey_EEPder_Kunde.GetValue("Directory") & "\" & "Resourcen\"                                                   '   Pfad der EEP-Installation
            Pfad_EEP_Unp = RegKey_EEPder_Kunde.GetValue("Directory") & "\Resourcen.Unp\"                                                '   Pfad der EEP-Installation
            Pfad_EEP_Lua = RegKey_EEPder_Kunde.GetValue("Directory") & "\LUA\"                                                          '   Pfad der EEP-Installation
            ' VERSION is converted implicitly to Double. ToString("000000") pads it to six digits,
            ' for example 12345 becomes "012345".
            EEPVersion = RegKey_EEPder_Kunde.GetValue("VERSION")                                                                        '   Versuchsweise immer umsetzen !
            EEP_Vers_String = EEPVersion.ToString("000000")
            RegKey_EEPder_Kunde.Close()

        Catch ex As Exception

            ' On 64-bit Windows, HKLM\Software entries of 32-bit applications live under
            ' Wow6432Node. If this read also fails, Pfad_EEP and the other shared paths keep their
            ' earlier values, and EEPVersion stays 0.
            Try
                ' This fallback sets the same paths as the main branch.
                RegKey_EEPder_Kunde = Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Trend\EEP " & EEP_Aktuell_String & ".00\EEXP", False)  '   EEP-Eintrag
                Pfad_EEP = RegKey_EEPder_Kunde.GetValue("Directory") & "\" & "Resourcen\"                                                       '   Pfad der EEP-Installation
                Pfad_EEP_Unp = RegKey_EEPder_Kunde.GetValue("Directory") & "\Resourcen.Unp\"                                                    '   Pfad der EEP-Installation
                Pfad_EEP_Lua = RegKey_EEPder_Kunde.GetValue("Directory") & "\LUA\"                                                              '   Pfad der EEP-Installation
                EEPVersion = RegKey_EEPder_Kunde.GetValue("VERSION")                                                                            '   Nur feststellen, ob EEP-Eintrag vorhanden ?
                EEP_Vers_String = EEPVersion.ToString("000000")                                                                                 '   installierte EEP-Version ALS String 

                RegKey_EEPder_Kunde.Close()

            Catch ex2 As Exception
                '   EEP nicht vorhanden
            End Try
        End Try

        ' The plant folder is read from HKCU, independent of whether the HKLM read succeeded. It
        ' uses the same Wow6432Node retry.
        Try
            '   Anlagen-Verzeichnis
            '   -------------------
            RegKey_EEPder_Kunde = Registry.CurrentUser.OpenSubKey("Software\Trend\EEP " & EEP_Aktuell_String & ".00\EEXP", False)    '   EEP-Eintrag
            ' Pfad_EEP_Anlagen_Reg always takes the registry value. Pfad_EEP_Anlagen_Akt takes it
            ' only under the condition below.
            Pfad_EEP_Anlagen_Reg = RegKey_EEPder_Kunde.GetValue("ANLPath") & "\"                                                    '   Pfad Anlagen-Verzeichnis EEP
            ' Not binds more loosely than =, so this tests KzEEPAnlOrdner = False. When the
            ' parameter file set EEPOrdner=J, the current plant folder from PathEEPAnl is kept.
            If Not KzEEPAnlOrdner = True Then
                Pfad_EEP_Anlagen_Akt = RegKey_EEPder_Kunde.GetValue("ANLPath") & "\"                                                '   Pfad Anlagen-Verzeichnis EEP
            End If
            RegKey_EEPder_Kunde.Close()

        Catch ex As Exception
            Try
                '   EEP-Eintrag Anlagenverzeichnis
                '   ------------------------------
                RegKey_EEPder_Kunde = Registry.CurrentUser.OpenSubKey("Software\Wow6432Node\Trend\EEP " & EEP_Aktuell_String & ".00\EEXP", False)
                Pfad_EEP_Anlagen_Reg = RegKey_EEPder_Kunde.GetValue("ANLPath") & "\"                                                    '   Pfad Anlagen-Verzeichnis EEP
                If Not KzEEPAnlOrdner = True Then
                    Pfad_EEP_Anlagen_Akt = RegKey_EEPder_Kunde.GetValue("ANLPath") & "\"                                                '   Pfad Anlagen-Verzeichnis EEP
                End If

                RegKey_EEPder_Kunde.Close()

            Catch ex2 As Exception
                '   EEP-Eintrag fehlt !
            End Try
        End Try

        ' This compares numbers, so versions of any digit count order correctly. If neither
        ' registry read succeeded, EEPVersion is still 0, so this takes the error branch.
        If EEPVersion >= 720896 Then                                                                                                '   älteste Version mit Programmierung
            ' Settings are saved only when the version passes. The error branch saves nothing.
            P94_ParameterSpeichern()

        Else
            '   Fehler: PlanEx verfügt nicht über die nötigen Programmierungs-Funktionen
            '   ------------------------------------------------------------------------
            P98_FehlerBehandlungGrundstellen()
            ' These fields are filled after P98 and before P99, so the reset does not wipe them
            ' and P99 sees them.
            Fehl_Art = "A"
            Fehl_Code = "A-E00-P0105"
            P99_FehlerBehandlung()
            ' Tells the caller that the version check failed.
            KzFehler = True
        End If

    End Sub

    '################################################################################################################################
    '
    '   P02-HandbuchReader()
    '
    '################################################################################################################################
    Public Shared Sub P02_HandbuchReader(ByRef KzFehler As Boolean, ByRef MyForm As Form1)

        Dim RegKey_Win As RegistryKey                               '   Pfad Runddirectory Acrobat-Reader  
        Dim RegStr_RegReader As String                              '   String fuer Read Path Acrobat
        Dim WortPos As Short
        Dim LängeRest As Short

        ' A path that came from the parameter file ends the method here. The registry is searched
        ' only when Pfad_PDF is empty, only blanks, or the literal placeholder "PathReader", for
        ' example from a file line "PathReader=PathReader".
        If Not (Len(RTrim(Pfad_PDF)) = 0) And Not (Pfad_PDF = "PathReader") Then
            '   ---------------------------------------------------------
            '   Pfad aus Parameter-Datei, davon Erm. Letztes Zeichen "\"
            '   ---------------------------------------------------------
            Return
        Else
            ' A missing key makes OpenSubKey return Nothing, and the GetValue call then throws.
            ' The Catch blanks the path and reports the error through P03.
            Try
                '   Pfad des Acrobat-Reader aus Registry ermitteln.
                '   -----------------------------------------------
                RegKey_Win = Registry.ClassesRoot.OpenSubKey("Software\Adobe\Acrobat\Exe", False)
                ' A value made only of blanks passes the outer test but fails this one. It is left
                ' as it is, with no lookup.
                If Pfad_PDF = Nothing Or Pfad_PDF = "" Or Pfad_PDF = "PathReader" Then
                    Pfad_PDF = ""
                    ' GetValue("") reads the key's unnamed default value.
                    RegStr_RegReader = RegKey_Win.GetValue("")
                    '   ----------------------------------------------
                    '   Zeichen übertragen wg. Nullwert im Registry ?!?
                    '   ----------------------------------------------- 
                    For WortPos = 1 To Len(RTrim(RegStr_RegReader))
                        ' Character code 34, the double quote, is skipped and every other
                        ' character is kept. A quoted value such as "C:\R\r.exe" in quotes becomes
                        ' C:\R\r.exe, and trailing blanks are dropped by the RTrim in the loop
                        ' bound.
                        If Not Asc(Mid(RegStr_RegReader, WortPos, 1)) = 34 Then
                            Pfad_PDF = Pfad_PDF & Mid(RegStr_RegReader, WortPos, 1)
                        End If
                    Next WortPos
                End If
                ' The key is closed only when it was opened.
                If RegKey_Win IsNot Nothing Then RegKey_Win.Close()

            Catch ex As Exception
                '   -----------------------------------------
                '   Fehlermeldung Acrobat-Reader fehlt !
                '   -----------------------------------------
                Pfad_PDF = ""
                ' Pfad_PDF is blanked first, so callers see an empty path after a failed lookup.
                P03_TextHandbuchReaderFehlt()
            End Try

        End If

    End Sub

    '################################################################################################################################
    '
    '   P03-TextHandbuchReaderFehlt()
    '
    '################################################################################################################################
    Public Shared Sub P03_TextHandbuchReaderFehlt()
        '   ---------------------------------------------------
        ' Fehler: PDF-Abreader / Handbuch-Adobe fehlt
        '   ---------------------------------------------------
        P98_FehlerBehandlungGrundstellen()
        ' The detail flag and Fehl_Inserts(0) pass the current Pfad_PDF into the message that P99
        ' builds.
        Fehl_Art = "E"
        Fehl_Code = "E-E00-P9200"
        Fehl_Detail = True
        Fehl_Inserts(0) = Pfad_PDF
        P99_FehlerBehandlung()

    End Sub

    '################################################################################################################################
    '
    '   P04-ParameterLesen()
    '
    '################################################################################################################################
    Public Shared Sub P04_ParameterLesen()

        Dim File_Parameter As String                    '   Parameter-Datei für Registry                          
        Dim ParmName As String = ""                 '   Parameter-Name
        Dim ParmValue As String = ""                '   Parameter-Wert

        ' An empty Pfad_PlanEx falls back to the fixed default folder, and that folder is stored,
        ' so RegDSN and later users share the same base. A value that is set must end with "\",
        ' because file names are appended directly.
        If Pfad_PlanEx = Nothing Or Pfad_PlanEx = "" Then
            File_Parameter = "C:\Program Files (x86)\PlanEx\Einstellungen\Parameter_100.txt"
            Pfad_PlanEx = "C:\Program Files (x86)\PlanEx\"
        Else
            File_Parameter = Pfad_PlanEx & "Einstellungen\Parameter_100.txt"
        End If
        ' RegDSN is built after the fallback, so it always has a non-empty base.
        RegDSN = Pfad_PlanEx & "Einstellungen\Registrierung_100.dsn"
        ' Cleared so that, without a PathReader line in the file, P02 finds an empty path and
        ' searches the registry.
        Pfad_PDF = ""

        Dim MeinReader As StreamReader                          '   File_Open = Nicht verwalteter Code: Notausstieg ?
        ' The file is opened before the Try. A missing file throws to the caller with nothing to
        ' close, and once the file is open the Finally always closes it.
        MeinReader = System.IO.File.OpenText(File_Parameter)
        Try
        '   -------------------------------------------------------
        '   Schleife Steuer-Satz ===> Registry
        '   -------------------------------------------------------
        Do While MeinReader.Peek() > -1
            '   --------------------------------------------------- 
            '   Steuer-Satz lesen, Parameter-Name / Wert separieren   
            '   --------------------------------------------------- 
            Dim ParmSatz As String = MeinReader.ReadLine()
            ' P05 assigns both outputs on every call, so the values of the previous line never
            ' leak into this one.
            P05_ParmSeparieren(ParmSatz, ParmName, ParmValue)

            '   --------------------------------------------
            '   Parameter auswerten
            '   --------------------------------------------
            Select Case True
                '   Pfade
                '   ------
                Case ParmName = "PathEEP"                         '   EEP-Installations-Pfad
                    ' Select Case True runs the first Case whose test is True. A name not listed
                    ' does nothing, and a name that appears twice in the file ends with the value
                    ' of its last line.
                    Pfad_EEP = ParmValue
                Case ParmName = "PathEEPAnl"                      '   EEP Anlagen-Pfad 
                    Pfad_EEP_Anlagen_Akt = ParmValue
                Case ParmName = "PathReader"                      '   Acrobat Reader-Pfad
                    Pfad_PDF = ParmValue
                Case ParmName = "PathReg"                         '   Signale Registry-Pfad 
                    Pfad_Reg = ParmValue
                Case ParmName = "PathFM"                          '   .FMD-Pfad für Import unter Office.nn 
                    Pfad_FM = ParmValue

                    '   Blöcke / automatische Features usw
                    '   --------------------------
                Case ParmName = "FreigaVerz"                      '   Freigabe-Verzögerung Sekunden
                    ' The preset (Vor_) and the working value both receive the same text, which is
                    ' converted implicitly to each field's type.
                    Vor_FreigVerz = ParmValue
                    FreigVerz = ParmValue
                Case ParmName = "SigAbst"                         '   automatischer Signal-Abstand vor EEP-Feld
                    Vor_SigAbst = ParmValue
                    SigAbst = ParmValue
                Case ParmName = "SigVerz"                         '   Signal-Aufbau Verzögerung Sekunden
                    Vor_SigVerz = ParmValue
                    SigVerz = ParmValue
                Case ParmName = "EEPOrdner"                       '   EEP Anlagen-Verzeichnis ja/nein                                                                                                                                         
                    ' Only the exact text "J" gives True. "j", "Ja" or " J" all give False, and
                    ' the same holds for every J flag below.
                    If ParmValue = "J" Then
                        KzEEPAnlOrdner = True
                    Else
                        KzEEPAnlOrdner = False
                    End If
                Case ParmName = "SigStoppA"                       '   Stopp-Signal vor / nach Block wegschalten
                    If ParmValue = "J" Then
                        KzSigStoppAnf = True
                    Else
                        KzSigStoppAnf = False
                    End If
                Case ParmName = "SigStoDis"                       '   Distanz der Stopp-Signal für den "Reset" Block
                    ' SigStoDis sets only the working distance and VorStoDis only the preset,
                    ' unlike the pairs above.
                    SigResetDistanz = ParmValue
                Case ParmName = "VorStoDis"                       '   Vor-Distanz der Stopp-Signal für den "Reset" Block
                    Vor_SigResetDistanz = ParmValue

                    '   LUA 
                    '   ---        
                Case ParmName = "LuaTrace"                        '   LUA-Traces Steuerung
                    If ParmValue = "J" Then
                        KzLuaTrace = True
                    Else
                        KzLuaTrace = False
                    End If

                Case ParmName = "LuaTrNor"                        '   LUA-Traces Signale Normalwege 
                    If ParmValue = "J" Then
                        KzLuaTraceNormal = True
                    Else
                        KzLuaTraceNormal = False
                    End If

                Case ParmName = "LuaTrVwg"                        '   LUA-Traces Signale Entfernungsverweigerung 
                    If ParmValue = "J" Then
                        KzLuaTraceVerweig = True
                    Else
                        KzLuaTraceVerweig = False
                    End If

                    '   Weichen
                    '   -------
                Case ParmName = "StdWegeG"                        '   Standard-Weichen gerade wegstellen
                    If ParmValue = "J" Then
                        KzStdWeg = True
                    Else
                        KzStdWeg = False
                    End If
                Case ParmName = "StdWegeO"                        '   Standard-Weichen obligator. wegstellen
                    If ParmValue = "J" Then
                        KzStdWegObli = True
                    Else
                        KzStdWegObli = False
                    End If
                Case ParmName = "StdWegeN"                        '   Standard-Weichen Nachbahnhof wegstellen
                    If ParmValue = "J" Then
                        KzStdWegNach = True
                    Else
                        KzStdWegNach = False
                    End If

                    '   Commands
                    '   --------
                Case ParmName = "VorEEP11"                        '   verlängerte Funktionsbausteine EEP 1.1
                    If ParmValue = "J" Then
                        VoreinEEP11 = True
                    Else
                        VoreinEEP11 = False
                    End If
                Case ParmName = "VorEEP12"                        '   verlängerte Funktionsbausteine EEP 1.2
                    If ParmValue = "J" Then
                        VoreinEEP12 = True
                    Else
                        VoreinEEP12 = False
                    End If
                Case ParmName = "VorEEP13"                        '   verlängerte Funktionsbausteine EEP 1.3
                    If ParmValue = "J" Then
                        VoreinEEP13 = True
                    Else
                        VoreinEEP13 = False
                    End If
                Case ParmName = "VorEEP14"                        '   verlängerte Funktionsbausteine EEP 1.4
                    If ParmValue = "J" Then
                        VoreinEEP14 = True
                    Else
                        VoreinEEP14 = False
                    End If
                Case ParmName = "VorEEP15"                        '   verlängerte Funktionsbausteine EEP 1.5
                    If ParmValue = "J" Then
                        VoreinEEP15 = True
                    Else
                        VoreinEEP15 = False
                    End If

                    '   Meldungen 
                    '   --------
                Case ParmName = "MelduAus"                        '   Meldungs-Fenster ausgeben
                    If ParmValue = "J" Then
                        KzMeldAus = True
                    Else
                        KzMeldAus = False
                    End If
                Case ParmName = "VersWahl"                        '   Versions-Fenster starten ?
                    If ParmValue = "J" Then
                        KzVersFenster = True
                    Else
                        KzVersFenster = False
                    End If

                    '   Internet-Check
                    '   --------------
                Case ParmName = "ChkUpdat"                        '   Check Updates ?                     
                    If ParmValue = "J" Then
                        KzCheckUpdate = True
                    Else
                        KzCheckUpdate = False
                    End If

                    '   Optionen
                    '   --------
                Case ParmName = "KzOptHaken"                      '   Optionen Haken
                    ' The option fields receive the raw text, with no mapping to Boolean.
                    KzOpt_Haken = ParmValue
                Case ParmName = "KzOptRauch"                      '   Optionen Rauch
                    KzOpt_Rauch = ParmValue
                Case ParmName = "KzOptWaSig"                      '   Optionen Warnsignal
                    KzOpt_Warnsig = ParmValue
                Case ParmName = "KzOptBliLi"                      '   Optionen Blinklicht links
                    KzOpt_BlinkLi = ParmValue
                Case ParmName = "KzOptBliRe"                      '   Optionen Blinklicht rechts
                    KzOpt_BlinkRe = ParmValue
                Case ParmName = "KzOptLicht"                      '   Optionen Licht
                    KzOpt_Licht = ParmValue
                Case ParmName = "KzOptStaub"                      '   Optionen Wirbel / Staub
                    KzOpt_Wirbel = ParmValue
                    '   Zugbeschreibung
                    '   Kurzzug-Schreibweise 
                Case ParmName = "KzKrzErm"                        '   Buchstaben-Kurzzug "X", "Y", "Z"               
                    ' Stored as raw text, like the option fields.
                    KzKrzErm = ParmValue
                Case ParmName = "KzKeineKrz"                      '   keinen Buchstaben-Kurzzug einsetzen    
                    If ParmValue = "J" Then
                        KzKeineKrz = True
                    Else
                        KzKeineKrz = False
                    End If

            End Select
            '   --------------------------------------------------- 
            '   nächster Satz der Parameter-Datei            
            '   --------------------------------------------------- 
        Loop
        Finally
            ' Also runs when a conversion throws partway through the file. Settings assigned
            ' before the failing line stay, and P94 below then does not run.
            MeinReader.Close()
        End Try

        '   --------------------------------------------------- 
        '   und zum Update des Registry-Eintrages            
        '   --------------------------------------------------- 
        P94_ParameterSpeichern()

    End Sub

    '################################################################################################################################
    '
    '   P05-ParmSeparieren()
    '
    '################################################################################################################################
    Public Shared Sub P05_ParmSeparieren(ByRef Parmsatz As String,
                                         ByRef Parameter As String,
                                         ByRef ParmInhalt As String)

        ' The name is built in a buffer of 50 blanks that the Mid statement overwrites, and RTrim
        ' then cuts the unused blanks.
        Dim ParmBlank As String = Space(50)                                 '   Parameter-Feld
        Dim Str_Pos As Short                                                '   Prosition im String
        Dim Inh_Pos As Short                                                '   Position im String für den Wert
        Dim Par_Pos As Short = 1                                            '   Position in Parameter-Feld

        ' The scan stops at the first "=" or at two blanks in a row, and it never reaches the last
        ' character. Par_Pos advances in step with Str_Pos, so on exit it equals the stop
        ' position.
        For Str_Pos = 1 To (Len(Parmsatz) - 1)
            '   ------------------------------------------
            '   Name des Parameters bis Gleich oder 2 blank
            '   ------------------------------------------
            If Mid(Parmsatz, Str_Pos, 1) = "=" Or Mid(Parmsatz, Str_Pos, 2) = "  " Then Exit For
            Mid(ParmBlank, Par_Pos, 1) = Mid(Parmsatz, Str_Pos, 1)
            Par_Pos = Par_Pos + 1
        Next
        ' For "SigAbst=25", positions 1 to 7 are copied and the scan stops at 8, giving Parameter
        ' "SigAbst" and Par_Pos 8.
        Parameter = RTrim(ParmBlank)

        ' The search restarts at the stop position and looks for the first "=", so "PathEEP
        ' =C:\x" still yields the value.
        For Str_Pos = (Par_Pos) To (Len(Parmsatz) - 1)
            '   -----------------------------------------------------------
            '   bis Ende Zeile kopieren, 1. = stehen lassen, alles andere doppelte = ===> blank
            '   -----------------------------------------------------------
            If Mid(Parmsatz, Str_Pos, 1) = "=" Then
                ' The buffer is replaced by 250 blanks for the value. Copying starts right after
                ' the "=", so for "SigAbst=25" positions 9 and 10 give "25".
                ParmBlank = " "
                ParmBlank = ParmBlank.PadRight(250, " ")
                Par_Pos = 1
                For Inh_Pos = (Str_Pos + 1) To Len(Parmsatz)
                    ' Two blanks end the value, so "25  note" gives "25". A later "=" is copied as
                    ' an ordinary character.
                    If Mid(Parmsatz, Inh_Pos, 2) = "  " Then Exit For
                    Mid(ParmBlank, Par_Pos, 1) = Mid(Parmsatz, Inh_Pos, 1)
                    Par_Pos = Par_Pos + 1
                Next
                Exit For
            End If
        Next
        ' Only the right side is trimmed, so "SigAbst= 25" gives " 25". Without any "=", ParmBlank
        ' still holds the name, so the value equals the name. An empty line gives "" for both.
        ParmInhalt = RTrim(ParmBlank)

    End Sub

    '################################################################################################################################
    '
    '   P06-BildschirmAufloesung() : Haupt-Bildschirm-Größe ermitteln
    '
    '################################################################################################################################
    Public Shared Sub P06_BildschirmAufloesung()

        Dim Bildschirm As Screen
        Dim BildGrößeAll As String = ""
        Dim BildBreite_Str As String = "      "
        Dim BildHöhe_Str As String = "      "
        Dim Bild_Pos As Short

        ' Only the primary screen's WorkingArea is kept. That area excludes taskbars and docked
        ' bars.
        For Each Bildschirm In Screen.AllScreens
            If Bildschirm.Primary = True Then
                Dim Breite_und_Höhe As Rectangle = Bildschirm.WorkingArea
                ' Rectangle.ToString yields text such as "{X=0,Y=0,Width=1920,Height=1040}", which
                ' the next loop parses.
                BildGrößeAll = Breite_und_Höhe.ToString()
            End If
        Next

        For Bild_Pos = 1 To (Len(BildGrößeAll))
            ' Four characters are taken after each label. For a three-digit value such as
            ' "Width=800," the fourth character is the comma or brace that follows.
            If Mid(BildGrößeAll, Bild_Pos, 6) = "Width=" Then BildBreite_Str = Mid(BildGrößeAll, Bild_Pos + 6, 4)
            If Mid(BildGrößeAll, Bild_Pos, 7) = "Height=" Then BildHöhe_Str = Mid(BildGrößeAll, Bild_Pos + 7, 4)
        Next Bild_Pos
        '   ---------------------------------------------------------
        '   Abschluß-Geräusche löschen
        '   ---------------------------------------------------------
        For Bild_Pos = 1 To (Len(BildBreite_Str))
            ' Any character outside 0 to 9 becomes a blank, so "800," turns into "800 " and "1040"
            ' is unchanged.
            If Mid(BildBreite_Str, Bild_Pos, 1) > "9" Or
               Mid(BildBreite_Str, Bild_Pos, 1) < "0" Then
                Mid(BildBreite_Str, Bild_Pos, 1) = " "
            End If
        Next
        For Bild_Pos = 1 To (Len(BildHöhe_Str))
            If Mid(BildHöhe_Str, Bild_Pos, 1) > "9" Or
               Mid(BildHöhe_Str, Bild_Pos, 1) < "0" Then
                Mid(BildHöhe_Str, Bild_Pos, 1) = " "
            End If
        Next

        ' Convert.ToInt16 accepts surrounding blanks, so "800 " gives 800.
        BildBreite = Convert.ToInt16(BildBreite_Str)
        BildHöhe = Convert.ToInt16(BildHöhe_Str)

    End Sub

End Class
