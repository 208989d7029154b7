Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form21
    Inherits System.Windows.Forms.Form

#Region "Felder-Deklaration"
    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Byte range 0 to 255. It holds the highest SaFe_Kategorie of this import and is Shared across
    ''' all instances.
    ''' </summary>
    Public Shared fc As Byte = 0 'fehler-Code
    Public Shared Mehrf_Sig_Ind As Short = 0
    Public Shared Mehrf_Sig_Dim As Short = 0
    Public Shared WeicheMitSig_Ind As Short = 0
    Public Shared WeicheMitSig_Dim As Short = 0

    Dim KzLesePhase As Boolean = False 'falls false, noch keine Rückfrage
    Dim KzFehler As Boolean = False
    Dim KzAusschluss As Boolean
    Dim TxtEinfueg(10) As String
    Dim KzWeicheQ As Boolean
    Dim KzWeicheZ As Boolean

    Dim Lox As Integer 'EEP-Anlagen-Eckenvariabel. minimale X-Koordinate = Start Links Oben des Bildausschnitt
    Dim Loy As Integer 'EEP-Anlagen-Eckenvariabel: minimale Y-Koordinate = Start Links Unten des Bildausschnittt
    Dim Rux As Integer 'EEP-Anlagen-Eckenvariabel: maximale X-Koordinate = Ende rechts Oben
    Dim Ruy As Integer 'EEP-Anlagen-Eckenvariabel: mamimale Y-Koordinate = Ende rechts unten des Bildausschnitt

    Dim AnzReads As Integer 'zählvariable
    Dim KzKontakt As Boolean 'temp. Wahrheitswert: ist Kontakt derzeit
    Dim AnzKontakte As Short 'Temp. Anzahlder Kontakte für Gleis
    Dim WinkelNeu As Single 'temp. Winkel errechnet aus Dir_X, Dir_Y

    'Felder aus Programmpaket Eisenbahn Construktion 6:
    Dim GleisLage As String  'links oder rechts
    Dim EEP_GleisSystemId As String = "" 'EEP-Variable
    Dim EEP_GleisId As String = "" 'EEP-Variable
    Dim EEP_ClsId As String = "" 'EEP-Variable
    Dim EEP_Data As String = "" 'EEP-Variable
    Dim EEP_KeyId As String = "" 'Eep-Variable
    Dim EEP_GK3KeyId As String = "" 'EEP-Variable
    Dim EEP_KontaktZiel As String = ""
    Dim EEP_KontaktPos As String = ""
    Dim EEP_KontaktSetType As String = ""
    Dim EEP_KontaktParaOderAnti As String = ""
    Dim EEP_KontaktfireOnPara As String = ""
    Dim EEP_KontaktfireOnAnti As String = ""
    Dim EEP_Pos_X As String = ""
    Dim EEP_Pos_Y As String = ""
    Dim EEP_Dir_X As String = ""
    Dim EEP_Dir_Y As String = ""
    Dim EEP_Nor_X As String = ""
    Dim EEP_Nor_Y As String = ""
    Dim EEP_Z As String = ""
    Dim EEP_Vektor As String = ""
    Dim EEP_Kruemmung As String = ""
    Dim EEP_Laenge As String = ""
    Dim EEP_ParaOderAnti As Char
    Dim EEP_fireOnPara As Char
    Dim EEP_fireOnAnti As Char
    Dim EEP_Asch_GleisId1 As String = ""
    Dim EEP_Asch_Anschluss1 As String = ""
    Dim EEP_Asch_GleisId2 As String = ""
    Dim EEP_Asch_Anschluss2 As String = ""
    Dim EEP_GleisStil As String
    Dim EEP_GBSName As String

    Dim SigParm_Pos(10) As Integer 'tab errechnete-Positionsabweichung
    Dim SigParm_EEP_SignalKeyId(10) As Short
    Dim SigParm_EEP_SignalRicht(10) As String
    Dim SigParm_EEP_SignalRiAend(10) As Boolean
    Dim SigParm_EEP_SignalUrRicht(10) As String
    Dim SigParm_EEP_SignalLage(10) As Char
    Dim SigParm_EEP_SignalName(10) As String
    Dim SigParm_EEP_SignalPos(10) As Single
    Dim SigParm_EEP_VorSigGleisInd(10) As Integer
    Dim SigParm_EEP_VorSigLage(10) As Char
    Dim SigParm_EEP_VorSigPos(10) As Single
    Dim SigParm_EEP_SigWeiKontZiel(10) As Short
    Dim SigParm_EEP_SignalRiUm(10) As Boolean
    Dim SigParm_EEP_SignalStellung(10) As Char
    Dim SigParm_EEP_SignalWirkDis(10) As Single
    Dim SigParm_EEP_SignalPosKorr(10) As Short
    Dim SigParm_EEP_SignalDelay(10) As Single
    Dim SigParm_EEP_SignalActDelay(10) As Single
    Dim SigParm_Ind As Short = 0
    ''' <summary>
    ''' Matches the upper bound 10 of the SigParm_ arrays, which hold 11 entries (0 to 10).
    ''' </summary>
    Dim SigParm_Dim As Short = 10
    Dim P25Fehl As Boolean = False

    Dim EEP_SignalName As String
    Dim EEP_SignalPos As String 'EEP-Variable
    Dim EEP_SignalKeyId As String 'EEP-Variable
    Dim EEP_SigWeiKontZiel As String 'EEP-Variable.. wie Key, anzahl-Kontakte, Kontaktziele
    Dim EEP_SignalStellung As Char = Nothing
    Dim EEP_SignalWirkDis As String = ""
    Dim EEP_SignalPosKorr As Short = 0
    Dim EEP_SignalDelay As String = ""
    Dim EEP_SignalActDelay As String = ""

    ''' <summary>
    ''' Starts with one element, index 0.
    ''' </summary>
    Dim Temp_SigKeyID(0) As Short 'Vektor der Key-Id's der Signale, die bereits errechnet sind
    Dim Temp_SigKeyID_Ind As Short = 0 'ind in Temp_KeyID(i) 0; Ist i gleich ZielID, dann ist das signal errechnet
    Dim Temp_SigKeyID_Dim As Short = 0

    Dim StilAus(0) As String
    Dim StilAus_Ind As Short = 0
    Dim StilAus_Dim As Short = 0

    Dim SigAus(0) As String
    Dim SigAus_Ind As Short = 0
    Dim SigAus_Dim As Short = 0
    'Sig_Aus ist in einer Signal KeyID und die diesem jeweils vorgesehenen Ausfahrgleise durch semikolon getrennt:
    'KeyId=GleisSystemID1; GleisId1....;GleisId2, ...; GleisID3, ..; GleisID4,...

    Dim Kol_Id(0) As String '1. Dim Kollateralketten-KeyID's
    ''' <summary>
    ''' ReDim Preserve can change only the last dimension, so the growing chain index must stay
    ''' second. The first index runs 0 to 12, matching Temp_Kol_System.
    ''' </summary>
    Dim Kol_System(12, 0) As String '2.dim Kollateralketten -GleisSystemID
    Dim Kol_GleisID(12, 0) As String '3. Dim Kollateralketten -GleisID
    Dim Kol_Ind As Short = 0
    Dim Kol_Dim As Short = 0
    Dim Temp_Kol_Id As String = Nothing
    Dim Temp_Kol_System(12) As String
    Dim Temp_Kol_GleisID(12) As String

    Dim FuPa_ID As String = Nothing 'EEP-Variable FahrPapier-Nr
    Dim FuPa_ZugID As String = Nothing 'EEP-variable Zug-ID
    Dim FuPa_SpeedIst As String = Nothing 'EEP-variable Tatsächliche Geschwindigkeit
    Dim FuPa_SpeedSoll As String = Nothing 'EEP-variable erlaubte Höchstgeschwindigkeit
    Dim FuPa_Route As String = Nothing 'EEP-variable Stop,Einf, Ausfahrt-... Wartegleissignal
    Dim FuPa_ZugName As String = Nothing 'EEP-variable Zug-Name der Anlage
    Dim FuPa_GleisSystID As String = Nothing 'EEP- Variable gleissystemid der startposition 
    Dim FuPa_GleisID As String = Nothing 'EEP Variable gleisid der Startposition
    Dim FuPa_GleisLage As Char = Nothing 'EEP-Variable position auf dem Gleis
    Dim FuPa_ZugAusr As String = Nothing ' Zugausrichtung
    Dim FuPa_LokName As String = Nothing 'Name der Lok
    Dim FuPa_RollTyp As String = Nothing 'Bezeichnung des Rollmaterials
    Dim FuPa_AutoPilot As String = Nothing 'Autopilot

    ''' <summary>
    ''' Text1 to Text3 are joined without separators, so each part except the last must end with a
    ''' space.
    ''' </summary>
    Dim Text1 As String = "Für diese Anlage liegen Hinweise vor die eine Weiterverarbeitung erlauben. "
    Dim Text2 As String = "Gleichwohl wird empfohlen, diese Hinweise zu beachten, gegebenenfalls "
    Dim Text3 As String = "die Ursachen abzustellen und die EEP-Anlage erneut einzulesen."

    ''' <summary>
    ''' Same joining rule as Text1 to Text3.
    ''' </summary>
    Dim Text4 As String = "Bei der Prüfung dieser Anlage sind Unverträglichkeiten aufgetreten, die vor "
    Dim Text5 As String = "einer Bearbeitung mit PlanEx_Easy 1.0 behoben werden müssen. Erst danach "
    Dim Text6 As String = "muss diese Anlage erneut eingelesen werden."

#End Region ' Ende der Felder-Deklaration

#Region "Designer"
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form21))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "EEP-Anlage:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(166, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(475, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 39)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Wird eingelesen, bitte warten:"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.White
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Blue
        Me.ProgressBar1.Location = New System.Drawing.Point(170, 80)
        Me.ProgressBar1.Maximum = 10
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(471, 23)
        Me.ProgressBar1.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(15, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(626, 73)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Fehler-Hinweis"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightGray
        Me.Button1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.DimGray
        Me.Button1.Location = New System.Drawing.Point(246, 253)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(203, 30)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Liste der Hinweise"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(661, 215)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.LightGray
        Me.Button2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.DimGray
        Me.Button2.Location = New System.Drawing.Point(16, 253)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(203, 30)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Weiter mit Ablaufplan"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.LightGray
        Me.Button3.Cursor = System.Windows.Forms.Cursors.No
        Me.Button3.Enabled = False
        Me.Button3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.DimGray
        Me.Button3.Location = New System.Drawing.Point(474, 253)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(203, 30)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "Übernahme abbrechen"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Form21
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(689, 302)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Cursor = System.Windows.Forms.Cursors.No
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form21"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EEP-Anlage bestimmen (Frm-21)"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region

#Region "Ereignis-Prozeduren"
    Private Sub Form21_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Show the form before the import starts: the whole import runs inside Load on the UI
        ' thread, so without this the dialog stays invisible until the import ends. The Shared fc
        ' is reset here because it keeps its value from the previous import.
        Me.Show()
        '.. Grundstellungen ohne P01-Prozedur 
        fc = 0
        Form14RC = 0
        Temp_SigKeyID = New Short(0) {}  'Vektor der Key-Id's der Signale, die bereits errechnet sind
        Temp_SigKeyID_Ind = 0 'ind in Temp_KeyID(i) 0; Ist i gleich ZielID, dann ist das signal errechnet
        Temp_SigKeyID_Dim = 0

        Temp_Kol_Id = Nothing '1. Dim Hilfstempvariablen - KeyID
        Temp_Kol_System = New String(12) {} '2.dim Hilfstempvariablen - GleisSystemID
        Temp_Kol_GleisID = New String(12) {} '3. Dim Hilfstempvariablen - GleisID

        SaFe_Dim = 0
        SaFe_Ind = 0

        FuP_Ind = 0

        ' Greyed out while P01 runs. It is re-enabled afterwards even when the import failed.
        Button3.Enabled = False '..Back-Button deaktivieren
        Button3.BackColor = System.Drawing.Color.White
        Button3.ForeColor = System.Drawing.Color.DimGray
        Button3.Cursor = Cursors.No

        P01_EEPAnlageLaden()

        Button3.Enabled = True '..Back-Button aktivieren
        Button3.BackColor = System.Drawing.Color.Lime
        Button3.ForeColor = System.Drawing.Color.Black
        Button3.Cursor = Cursors.Hand

        ' Either flag closes the dialog right after loading. When P01 set them, the user never
        ' sees the result. The close waits until Load has returned: Mono cannot close a form
        ' inside its own Load.
        If KzFehler Or C1.KzFehler Then BeginInvoke(New MethodInvoker(AddressOf Close))

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form13.ShowDialog()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim dat As String = Nothing
        Dim SAvePath As String = Nothing
        If KzFehler Then
            C1.KzFehler = True
        Else
            ' Pfad_PlanEx is concatenated without a separator and must end with a backslash.
            SAvePath = Pfad_PlanEx & "Anlagen_100\Pes\"
            dat = SAvePath & EEPAnl_PexName & ".pes"
            ' Nothing was saved for this layout, so there is nothing to continue with and the form
            ' only closes.
            If Not File.Exists(dat) Then
                Close()
                Exit Sub
            End If
        End If
        P98_FehlerBehandlungGrundstellen()
        ' Fehl_Inserts(0) supplies the layout name to the message F-E21-BU021.
        Fehl_Art = "F" : Fehl_Code = "F-E21-BU021" : Fehl_Inserts(0) = EEPAnl_Name
        Fehl_KzOpt1 = True : Fehl_TextOpt1 = "Ja" : Fehl_KzOpt2 = True : Fehl_TextOpt2 = "Nein"
        P99_FehlerBehandlung()
        ' Form14 opens unless the second option ("Nein") was chosen.
        If Not Fehl_RetOpt2 Then Form14.ShowDialog()
        Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If KzLesePhase Then
        End If
        ' C1.KzFehler = True is the cancel signal seen by the caller after the dialog closes.
        C1.KzFehler = True
        Close()
    End Sub

#End Region ' Ende der Ereignis-Prozeduren

#Region "Private-Prozeduren"
    Private Sub P01_EEPAnlageLaden()
        P10_BildGrundstellen()
        P22_AusschlussTabellenAufbauen()
        P35_SigParmTabelleGrundstellen()
        Refresh()

        ' Reset before the import so that SaFe_Ind counts only this run's hints. A value of 0
        ' later means the layout had no hints.
        SaFe_Ind = 0 ' Grundstellung nach Fehler-Behandling
        EEP_Ind = 0 'Grundstellung aller Eep-Anlageninhalte

        EEPAnl_LOX = Lox
        EEPAnl_LOY = Loy
        EEPAnl_RUX = Rux
        EEPAnl_RUY = Ruy
        C1.KzFehler = False
        KzFehler = False 'Grundstellung = Fehler ist noch nicht zugeordnet
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        P12_EEPAnlagenTabelleAufbauen() '.. Tabellen-Aufbau
        ' The later passes build on the tables from P12, so they must not run on a failed read.
        If KzFehler Or C1.KzFehler Then Exit Sub

        P27_GleisFuerHauptsignalZuordnen() 'allen Hauptsignalen sind ihre Ausfahrgleise zugeordnet.!
        P29_SignalParameterAktivieren() '..Aktualität von Durchgangssignale wird ermittelt, 

        P30_VorUndHauptsignalVerknuepfen() 'Signal wird mit seinem Vorsignal verknüpft
        P31_EKWvonDKWunterscheiden() 'Weichen gekennzeichnet
        P25_GleisVertraeglichkeitMitSignal(KzFehler)     '..Gleisanlage wird geprüft
        C1.P81_HoehenErmittlung() '..Gleishöhen werden als absolutwert festgehalten.
        ' Set after P81_HoehenErmittlung, so it takes LaengsteHoehe as it stands after the height
        ' pass.
        EEPAnl_NormHoehe = LaengsteHoehe
        EEPAnl_KzNormHoehe = "A"

        P40_TabelleDerSignaleAufbauen() '..wird verwendet um Hauptsignale mit ihren Vorsignalen als Gruppen zu verknüpfen
        P45_SignalDetailsErmitteln() 'Signal wird mit seinen Ausstattungen versehen
        P48_WendePaarKomplettieren()

        P50_ZuegeErmitteln()

        P52_ZuegeZuordnen() '.. Zuginfo EEP-Info

        P55_SignalStellungenPruefen() 'Prüfung ob Signale ihre Zuläufe frei reserviert haben

        ' Second error check after all passes. It disables both buttons; Load, which runs this,
        ' then closes the form.
        If KzFehler Or C1.KzFehler Then
            Label4.Text = "Schwerwieende Fehler"
            EEP_Ind = 0
            Button1.BackColor = System.Drawing.Color.LightGray
            Button1.ForeColor = System.Drawing.Color.DimGray
            Button1.Enabled = False
            Button1.Cursor = Cursors.No
            Button2.BackColor = System.Drawing.Color.LightGray
            Button2.ForeColor = System.Drawing.Color.DimGray
            Button2.Enabled = False
            Button2.Cursor = Cursors.No
            Exit Sub
        End If
        ' fc 5 and above skips saving below and takes the Case Else branch, which leaves Button2
        ' disabled.
        P02_HinweisSchwereErmitteln(fc)
        'falls fc > 4 weist die Anlage Fehler auf, die eine Weiterverarbeitung verhindern;
        'dann wird die Anlage nicht gespeichert.
        If fc <= 4 Then

            If KzStdWeg Then P70_StandardVerbindungenErmitteln()

            'Anlage speichern
            Label3.Text = "Anlage speichern - bitte warten"
            ' The UI thread is busy saving and does not repaint, so each label must be refreshed
            ' explicitly to show its new text.
            Label3.Refresh()
            Label4.Text = Nothing
            Label4.Refresh()

            C1.P32_AnlageSpeichern("Form21")
        End If

        ' Replaces the WaitCursor set before P12.
        Cursor = Cursors.No

        If SaFe_Ind = 0 Then 'keine fehler vorhenden, alles OK
            Label3.Text = "EEP-Anlage ist    eingelesen"
            Label4.Text = "PlanEx-Easy-Anlage ist angelegt und steht bereit"
        Else
            Button1.BackColor = System.Drawing.Color.Lime
            Button1.ForeColor = System.Drawing.Color.Black
            Button1.Enabled = True
            Button1.Cursor = Cursors.Hand
            ' Only reached when hints exist. fc 5 and above leaves Button2 disabled and exits, so
            ' the enabling code at the end of the method never runs.
            Select Case fc
                Case Is < 5
                    Button2.BackColor = System.Drawing.Color.Lime
                    Button2.ForeColor = System.Drawing.Color.Black
                    Button2.Enabled = True
                    Button2.Cursor = Cursors.Hand
                    Label4.ForeColor = System.Drawing.Color.Blue
                    Label4.Text = Text1 & Text2 & Text3
                Case Else
                    Button2.BackColor = System.Drawing.Color.LightGray
                    Button2.ForeColor = System.Drawing.Color.DimGray
                    Button2.Enabled = False
                    Button2.Cursor = Cursors.No
                    Label4.ForeColor = System.Drawing.Color.Red
                    Label4.Text = Text4 & Text5 & Text6
                    Exit Sub
            End Select
        End If

        ' Reached with no hints, or with hints below 5.
        Button2.BackColor = System.Drawing.Color.Lime
        Button2.ForeColor = System.Drawing.Color.Black
        Button2.Enabled = True
        Button2.Cursor = Cursors.Hand

    End Sub

    ''' <summary>
    ''' fc is passed ByRef and only ever raised, so the caller must reset it first. With no hints
    ''' (SaFe_Ind = 0) it stays unchanged. Example: categories 2, 5, 3 give fc = 5.
    ''' </summary>
    Private Sub P02_HinweisSchwereErmitteln(ByRef fc As Byte)
        Dim j As Integer = 0
        For j = 0 To SaFe_Ind - 1
            If SaFe_Kategorie(j) > fc Then fc = SaFe_Kategorie(j)
        Next j
    End Sub

    Private Sub P03_HinweisBehandlung()
        'Wird erst verwendet, falls "Warnungen/Meldungen vorhanden sind
    End Sub

    Private Sub P10_BildGrundstellen()
        Label2.Text = EEPAnl_Name
        Label3.Text = "Wird eingelesen - bitte warten"
        Label4.Text = Nothing

        Button1.BackColor = System.Drawing.Color.LightGray
        Button1.ForeColor = System.Drawing.Color.DimGray
        Button1.Enabled = False
        Button1.Cursor = Cursors.No

        Button2.BackColor = System.Drawing.Color.LightGray
        Button2.ForeColor = System.Drawing.Color.DimGray
        Button2.Enabled = False
        Button2.Cursor = Cursors.No

        ' Maximum is 10 in the designer.
        ProgressBar1.Value = 0
        ProgressBar1.Refresh()
        'noch ohne Wirkung

        Refresh()

    End Sub

#End Region 'Ende der Prozeduren

End Class
