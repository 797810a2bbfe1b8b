' Holds the state of a dockable DockContent form whose topic labels and option texts describe an
' export declaration entered step by step. It covers disposal, the controls declared for the
' designer, and many fields for the current case, the chosen constellation of parties, per-topic
' flags, grid column layouts and option lists. Thema, ThemaFullname and ThemaKorrekt3 run in
' parallel by index, and the ThemaIndex fields name positions in them. Each grid has name, caption
' and width arrays that also run in parallel. The constructor only runs InitializeComponent, and
' no method shown here reads the other fields.
Imports System.Data.OleDb
Imports System.Collections
Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI

Imports GarlaVex.AESSchema
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.BrabevexTypes
Imports GarlaVex.SQLObjects
Imports GarlaVex.DBAccess
Imports GarlaVex.FileOperations
Imports GarlaVex.Brabevex2DFunctions
Imports GarlaVex.GeneralFunctions
Imports GarlaVex.StringOperations


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WinAESAssist
    Inherits DockContent

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base class run its own cleanup even if releasing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, and other managed objects
            ' must not be touched then. The Nothing check covers a form whose components container
            ' was never assigned.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in the Finally block so DockContent's disposal runs whatever happened
            ' above, with the same disposing flag passed on.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles attach to these controls. Assigning another
    ''' control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelThemaMenu As System.Windows.Forms.Panel
    Friend WithEvents Pan As System.Windows.Forms.Panel
    Friend WithEvents PanTree As System.Windows.Forms.Panel
    Friend WithEvents lblVorgang As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lblErrorAkt As System.Windows.Forms.Label
    ''' <summary>
    ''' TreeView1 is the tree that the root, AktNode and IL fields below refer to by name.
    ''' </summary>
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView

#Region "Deklarationen"
    Dim ComplianceStatusEmpfaenger As type_EmpfChecked
    Dim ComplianceStatusSubunternehmer As type_EmpfChecked

    ''' <summary>
    ''' DemoMode, AnzCheck and chkClicked start at False, 0 and False. Fields without an initializer
    ''' take the VB default for their type.
    ''' </summary>
    Private DemoMode As Boolean
    Private AnzCheck As Integer = 0
    Private chkClicked As Boolean = False

    ''' <summary>
    ''' This is a fixed marker string. Any code comparing against it must use exactly these three
    ''' characters.
    ''' </summary>
    Private Const NOMATCH As String = "???"
    ''' <summary>
    ''' These are German user-facing tooltip texts, kept as constants so their wording lives in one
    ''' place.
    ''' </summary>
    Private Const TOOLTIPTEXT_NEXTCHAPTER As String = "Klicken Sie hier, wenn Sie zum nächsten Abschnitt wechseln möchten ..."
    Private Const TOOLTIPTEXT_PREVCHAPTER As String = "Klicken Sie hier, wenn Sie zum vorigen Abschnitt wechseln möchten ..."
    Private Const TOOLTIPTEXT_RESSOURCE As String = "Klicken Sie hier, wenn Sie nach einem gültigen Code suchen möchten ..."
    Private Const TOOLTIPTEXT_GOTOERR As String = "Klicken Sie hier, wenn Sie das den Fehler betreffende Feld öffnen möchten ..."
    ''' <summary>
    ''' These are German prompt texts for choosing how to proceed and for picking an existing case.
    ''' </summary>
    Private Const MSG_WAHLVORGANG As String = "Bitte wählen Sie eine der folgenden Möglichkeiten aus ..."
    Private Const MSG_FILTERBEZUGSNR As String = "Wählen Sie einen bestehenden Vorgang aus. Sie können die Suche einschränken."
    Private Const MSG_WAHLBEZUG As String = "Wählen Sie den gewünschten Vorgang durch Klicken auf die Zeile und den Button 'weiter' (>)"

    ''' <summary>
    ''' These are the only Public members besides _Container, MainID and ShowMode, so they can be
    ''' set from outside the class, for example right after construction.
    ''' </summary>
    Public ModeLocalHost As Boolean
    Public MnuItemProgress As System.Windows.Forms.ToolStripItem
    Public XMLPath As String

    Public ShowMode As Boolean
    Dim dtFehler As DataTable
    ''' <summary>
    ''' ComplianceFromServer is the only compliance-related flag that starts True.
    ''' </summary>
    Dim ComplianceFromServer As Boolean = True
    Dim Vorgangsnummer As Long = 0
    Dim ImportFormular As Boolean = False
    Dim SuchmodeBeteiligter As Boolean = False

    Dim AktZustand As String = ""
    Dim AktZustandVorher As String = ""

    Dim CheckModeShort As Boolean = True

    ''' <summary>
    ''' FieldLoadedList and KeyPressedList have no New, so they are Nothing until assigned. Calling
    ''' Add on them before that would throw NullReferenceException.
    ''' </summary>
    Dim FieldLoadedList As ArrayList
    Dim KeyPressedList As ArrayList
    Dim dsXMLSave As String = ""

    Dim MaxTabIndex As Integer
    Dim aktZollstatus As String = ""

    Dim FeldNameAktGrid As String
    Dim RowAktGrid As Integer

    Dim StatWertOk As Boolean = True
    Dim ShowFieldOptional As Boolean = True

    Dim KeyPressed As Boolean = False
    Dim MaxLength_Akt As Integer = 0

    Dim GridClicked As Boolean = False

    ''' <summary>
    ''' The three WINMenu fields are also Nothing until something assigns them.
    ''' </summary>
    Dim mnu As WINMenu
    Dim MnuRess As WINMenu
    Dim mnuThema As WINMenu

    ''' <summary>
    ''' AktField gets a fresh, parentless Control at construction, so it is never Nothing even
    ''' before any real field has been focused.
    ''' </summary>
    Dim AktField As New Control

    Dim FormLoaded As Boolean = False
    Dim ControlsLoaded As Boolean = False

    ''' <summary>
    ''' AnzPos starts at 1 while AktPos and SelectedPos start at 0. Thema likewise ends with a
    ''' single 'Pos. 1' entry.
    ''' </summary>
    Dim AnzPos As Integer = 1
    Dim AktPos As Integer = 0
    Dim SelectedPos As Integer = 0

    Dim grpBoxArtAnmeldung As GroupBox
    Dim grpBoxGestellung As GroupBox
    ''' <summary>
    ''' Only VollstAnmeldung starts True, so the form begins with exactly one of these three
    ''' declaration flags set.
    ''' </summary>
    Dim VollstAnmeldung As Boolean = True
    Dim ErgaenzendeAnmeldung As Boolean = False
    Dim AnmeldungGeringerWert As Boolean = False
    Dim FieldListMode As Boolean = False
    Dim EditMode As Boolean = False

    ''' <summary>
    ''' The search mode starts at MODE.AM_NEW.
    ''' </summary>
    Dim AMSearchMode As MODE = MODE.AM_NEW
    Dim FilePathDemoXML As String = ""
    Dim SatzNameImport As String = ""
    Dim AMLocked As Boolean = False

    Dim AutoSavePath As String = ""
    Dim EingabeModus As Boolean = True
    Dim InfoEXP As String = ""
    Dim OeffEXP As String = ""
    ''' <summary>
    ''' Both colour fields start LightGreen. They are separate fields, so each can change without
    ''' affecting the other.
    ''' </summary>
    Dim OeffEXPColor As Drawing.Color = System.Drawing.Color.LightGreen
    Dim OeffEXTColor As Drawing.Color = System.Drawing.Color.LightGreen
    Dim InfoEXT As String = ""
    Dim OeffEXT As String = ""

    Dim LastFieldName As String = ""
    Dim LastdgvName As String = ""
    ''' <summary>
    ''' LastValueField is an untyped Object. LastValuesGrid stays Nothing until it is sized or
    ''' assigned, so indexing it earlier would throw.
    ''' </summary>
    Dim LastValueField As Object
    Dim LastValuesGrid() As Object

    Dim SearchTextBezugsnummer As String = ""
    Dim SearchTextUsername As String = ""
    Dim SearchTextEmpfaengername As String = ""

    Dim EnableCheck As Boolean = True

    Dim LastSendMessage As String = ""
    ''' <summary>
    ''' The colour that goes with LastSendMessage starts as Black.
    ''' </summary>
    Dim LastSendMessageColor As Color = Color.Black

    Dim ImportFormularname As String = ""
    Dim ImportDokumentname As String = ""
    Dim ImportBezugsnummer As String = ""
    Dim StartAnmeldung As Boolean = False
    Dim Bezugsnummer1 As String = ""
    Dim BezugsnummerKopie As String = ""

    Dim ZollstGleichEAMZollst As Boolean
    Dim LandAusfuehrer As String
    Dim LandAnmelder As String

    Dim CursorInField As Boolean = False

    ''' <summary>
    ''' HelpBrowser is set to Nothing explicitly, so a Nothing check tells whether a browser was
    ''' ever created.
    ''' </summary>
    Dim HelpBrowser As System.Windows.Forms.WebBrowser = Nothing
    Dim yPosHelpBrowser As Integer

    Dim LastNodeName As String = ""

    Dim RecLoaded As Boolean = False
    Dim ErrProtOpen As Boolean = False
    ''' <summary>
    ''' _Container is typed Object, so member calls on it are late-bound and only fail at run time.
    ''' </summary>
    Public _Container As Object
    Public MainID As String = ""

    Dim ClickErrMode As Boolean = False
    Dim NodeSelectEnabled As Boolean = True

    ''' <summary>
    ''' MaxThema starts at -1, below the first valid Thema index 0, while AktThema already points at
    ''' topic 0.
    ''' </summary>
    Dim AktThema As Integer = 0
    Dim MaxThema As Integer = -1
    Dim AM_Save As DataSet
    Dim MRN As String = ""
    Dim toolTip1 As System.Windows.Forms.ToolTip

    Dim ShowAnmelderVerteter As Boolean = True
    Dim ShowAusfuehrer As Boolean = True
    Dim ShowSubunternehmer As Boolean = True

    ''' <summary>
    ''' These are compile-time constants, so every use shares the same pair of values, 23 and 30.
    ''' </summary>
    Const yAdd As Integer = 23
    Const yTopField As Integer = 30

    ''' <summary>
    ''' The 18 names are all lower case with spaces, for example "art des geschaefts". Any lookup
    ''' against them must use the same spelling and case.
    ''' </summary>
    Dim FeldNamenHeaderErg() As String = {"empfaengerland", "empfaengertin", "empfaengername", _
                            "empfaengerstrasse", "empfaengerplz", _
                            "empfaengerort", "art des geschaefts", "incoterm", _
                            "lieferbedingung ort", "lieferbedingung text", "rechnungsbetrag", _
                            "waehrung", "verkehrszweig inland", "verkehrszweig grenze", _
                            "art befoerderungsmittel", "nationalitaet befoerderungsmittel", "kennzeichen befoerderungsmittel", _
                            "ausgangszollstelle"}
    ''' <summary>
    ''' These four position-level names are also lower case, while FeldNamenPos spells
    ''' "Statistischer Wert" and "Statistische Menge" capitalised. A case-sensitive comparison
    ''' between the two lists would not match.
    ''' </summary>
    Dim FeldNamenPosErg() As String = {"statistischer wert", "statistische menge", "ursprungsbundesland", "vorpapierart"}

    ''' <summary>
    ''' Thema has 13 entries, indexes 0 to 12. Its order fixes what every ThemaIndex field and every
    ''' parallel array below refers to.
    ''' </summary>
    Dim Thema() As String = {"Ausfuhranmeldung", _
                             "Konstellation", _
                             "Art der Überführung", _
                             "Anmelder", _
                             "Anmelder-Vertreter", _
                             "Ausführer", _
                             "Subunternehmer", _
                             "Empfänger", _
                             "Anmeldung", _
                             "Geschäftsvorgang", _
                             "Transportweg", _
                             "Waren", _
                             "Pos. 1"}

    ''' <summary>
    ''' ThemaFullname currently repeats Thema entry for entry. Because it is a separate array, a
    ''' long name can change without altering the short one.
    ''' </summary>
    Dim ThemaFullname() As String = {"Ausfuhranmeldung", _
                             "Konstellation", _
                             "Art der Überführung", _
                             "Anmelder", _
                             "Anmelder-Vertreter", _
                             "Ausführer", _
                             "Subunternehmer", _
                             "Empfänger", _
                             "Anmeldung", _
                             "Geschäftsvorgang", _
                             "Transportweg", _
                             "Waren", _
                             "Pos. 1"}

    ''' <summary>
    ''' There is one flag per Thema entry, 13 in all. False sits at indexes 3, 8, 9, 10 and 12,
    ''' which are "Anmelder", "Anmeldung", "Geschäftsvorgang", "Transportweg" and "Pos. 1". Adding a
    ''' topic means adding a flag here too.
    ''' </summary>
    Dim ThemaKorrekt3() As Boolean = {True, _
                                    True, _
                                    True, _
                                    False, _
                                    True, _
                                    True, _
                                    True, _
                                    True, _
                                    False, _
                                    False, _
                                    False, _
                                    True, _
                                    False}
    ''' <summary>
    ''' This evaluates to 13 - 1 = 12, the last Thema index. Field initializers run in declaration
    ''' order, so Thema must stay declared above this line or Thema.Length would throw on Nothing.
    ''' </summary>
    Dim ThemaIndexPos1 As Integer = Thema.Length - 1
    ''' <summary>
    ''' Without an As clause these class fields are Object holding boxed Integers, and type
    ''' inference does not apply to fields. Their values 3 to 10 match Thema, so
    ''' Thema(ThemaIndexEmpfaenger) is "Empfänger". They are not constants, so code may reassign
    ''' them.
    ''' </summary>
    Dim ThemaIndexAnmelder = 3
    Dim ThemaIndexAnmelderVertreter = 4
    Dim ThemaIndexAusfuehrer = 5
    Dim ThemaIndexSubunternehmer = 6
    Dim ThemaIndexEmpfaenger = 7
    Dim ThemaIndexAnmeldung = 8
    Dim ThemaIndexGeschaeftsvorgang = 9
    Dim ThemaIndexTransportweg = 10
    Dim AMGeladen As Boolean = False

    ''' <summary>
    ''' This list has two entries, indexes 0 and 1. ArtHilfe below starts at 0, the first of them.
    ''' </summary>
    Dim OptHilfe() As String = {"Fachliche Hilfe", _
                      "Technische Hilfe"}

    ''' <summary>
    ''' OptAnmelder, OptVertreter and OptSubunternehmer each offer exactly two texts, at indexes 0
    ''' and 1.
    ''' </summary>
    Dim OptAnmelder() As String = {"Anmelder ist Ausführer", _
                                   "Anmelder ist indirekter Vertreter des Ausführers"}
    Dim OptVertreter() As String = {"Anmelder lässt sich nicht direkt vertreten", _
                                   "Anmelder lässt sich direkt vertreten"}
    Dim OptSubunternehmer() As String = {"Ausführer beauftragt keinen Subunternehmer", _
                                         "Ausführer beauftragt Subunternehmer"}
    ''' <summary>
    ''' This list has eight option texts. Their positions must stay aligned with
    ''' OptIchMoechteEnabled.
    ''' </summary>
    Dim OptIchMoechte() As String = {"... eine neue Ausfuhranmeldung eingeben", _
                                     "... eine bereits eingegebene Ausfuhranmeldung weiter bearbeiten", _
                                     "... eine bereits eingegebene Ausfuhranmeldung kopieren und daraus einen neuen Vorgang erstellen", _
                                     "... gespeicherte Ausfuhrdokumente (0733,0761/0734) importieren und weiterbearbeiten", _
                                     "... eine Ergänzende Ausfuhranmeldung eingeben", _
                                     "... eine Ergänzende Ausfuhranmeldung eingeben (zu uAM außerhalb von Brabevex)", _
                                     "... Handelsrechnungen importieren", _
                                     "... einen Demo-Datensatz bearbeiten und anmelden"}

    ''' <summary>
    ''' There is one flag per OptIchMoechte entry. Only index 4 is False, which is "... eine
    ''' Ergänzende Ausfuhranmeldung eingeben". Index 5, the variant for declarations made outside,
    ''' stays enabled.
    ''' </summary>
    Dim OptIchMoechteEnabled() As Boolean = {True, True, True, True, False, True, True, True}

    ''' <summary>
    ''' This list has four procedure texts, indexes 0 to 3.
    ''' </summary>
    Dim OptUeberfuehrung() As String = {"Zweistufiges Normalverfahren (KEIN Zugelassener Ausführer)", _
                                        "Zweistufiges Anschreibeverfahren (Zugelassener Ausführer)", _
                                        "Einstufiges Verfahren bei geringem Wert", _
                                        "Einstufiges Verfahren in begründeten Fällen"}

    ''' <summary>
    ''' OptVollstUnvollst and OptGestellung each hold two texts, at indexes 0 and 1.
    ''' </summary>
    Dim OptVollstUnvollst() As String = {"Vollständige Ausfuhranmeldung", _
                                         "Unvollständige Ausfuhranmeldung"}
    Dim OptGestellung() As String = {"Gestellung am Amtsplatz", _
                                         "Gestellung außerhalb des Amtsplatzes"}

    Dim ToolTipText_AllesOk As String = "Der Datensatz ist fehlerfrei, klicken Sie zur Fortsetzung auf dieses Symbol"


    ''' <summary>
    ''' The counter starts at -3 rather than 0. If it rises by one per input, it first reaches 0
    ''' after three inputs.
    ''' </summary>
    Dim EingabeZaehler As Integer = -3                         'Anzahl der getätigten Eingaben

    Dim dgvFehlerCurrentRow As DataGridViewRow = Nothing
    Dim FestwertChangeEnabled As Boolean = True

    Dim root As TreeNode

    ''' <summary>
    ''' All six constellation fields are Integer and start at 0 by default. Each current value has a
    ''' matching ...Vorh field to compare against.
    ''' </summary>
    Dim AnmelderIstAusfuehrer As Integer   'Man könnte auch definieren: BeteilCode: 1 -> Anmelder ist Ausführer, 2 -> Anmelder ist nicht Ausführer aber Vertreter, 3-> Anmelder ist weder Ausführer noch sein indirekter Vertreter
    Dim AnmelderNichtVertreten As Integer
    Dim Subunternehmer As Integer
    Dim AnmelderIstAusfuehrerVorh As Integer     'hält die Information fest, ob zuvor AnmelderIstAusfuehrer=1 war (bei Wechsel zum selben Vorgang VorhAnmediOK = 1)
    Dim AnmelderNichtVertretenVorh As Integer
    Dim SubunternehmerVorh As Integer

    Dim FieldClicked As Boolean = False
    Dim ArtHilfe As Integer = 0

    ''' <summary>
    ''' ArtVerfahren, ArtGestellung and ArtAnmeldung start at 0, the first index of their option
    ''' lists.
    ''' </summary>
    Dim ArtVerfahren As Integer
    Dim ArtGestellung As Integer
    Dim ArtAnmeldung As Integer

    Dim dtpGestellungVon As System.Windows.Forms.DateTimePicker
    Dim dtpGestellungBis As System.Windows.Forms.DateTimePicker
    Dim lblGestellungVon As System.Windows.Forms.Label
    Dim lblGestellungBis As System.Windows.Forms.Label
    Dim dateGestellungVonDefault As Date
    Dim dateGestellungBisDefault As Date
    Dim FileNameProtokoll As String
    Dim IL As ImageList               'Imageliste für die Nodes von Treeview 

    Dim txtGesRohmasse As System.Windows.Forms.TextBox
    Dim txtGesEigenmasse As System.Windows.Forms.TextBox
    Dim txtGesStatWert As System.Windows.Forms.TextBox

    Dim CheckFieldNameAkt As String = Nothing
    ''' <summary>
    ''' The totals are Long rather than Integer, so sums of many positions do not overflow at about
    ''' 2.1 billion. They start at 0.
    ''' </summary>
    Dim GesamtRohmasse As Long = 0
    Dim GesamtEigenmasse As Long = 0
    Dim GesamtStatWert As Long = 0

    Dim lblMassEinheit As Label
    Dim lblVerschlusszeichen As Label

    Dim lblStatMenge As System.Windows.Forms.Label
    Dim txtStatMenge As System.Windows.Forms.TextBox
    Dim txtStatWert As System.Windows.Forms.TextBox

    Dim txtVorpapier As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' FromArgb(255, 192, 192) sets red 255 and green and blue 192 each at full opacity, a light
    ''' red shade.
    ''' </summary>
    Dim colred As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 192, 192)

    Dim lblEmpfaengerName As System.Windows.Forms.Label
    Dim cmbEmpfaengerName As System.Windows.Forms.ComboBox
    Dim lblBezugsnummer As System.Windows.Forms.Label
    Dim cmbBezugsnummer As System.Windows.Forms.ComboBox
    Dim lblUser As System.Windows.Forms.Label
    Dim cmbUser As System.Windows.Forms.ComboBox
    Dim lblBezugsNr As System.Windows.Forms.Label
    Dim txtBezugsNr As System.Windows.Forms.TextBox
    Dim txtMRN As System.Windows.Forms.TextBox
    Dim txtAdresseEmpfaenger As System.Windows.Forms.TextBox
    Dim AdresseEmpfaenger As String

    ''' <summary>
    ''' Both compliance modes start False.
    ''' </summary>
    Dim ModeComplianceEmpfaenger As Boolean = False
    Dim ModeComplianceSubunternehmer As Boolean = False

    'Compliance
    Dim chkComplianceEmpfaenger As System.Windows.Forms.CheckBox
    Dim chkComplianceSubUnternehmer As System.Windows.Forms.CheckBox

    Dim chkPflichtfelder As System.Windows.Forms.CheckBox
    Dim chkSuchMode As System.Windows.Forms.CheckBox
    Dim grpSuche As System.Windows.Forms.GroupBox
    Dim grpDemoHinweis As System.Windows.Forms.GroupBox

    Dim lblFormularname As System.Windows.Forms.Label
    Dim cmbFormularname As System.Windows.Forms.ComboBox
    Dim lblDokumentname As System.Windows.Forms.Label
    Dim cmbDokumentname As System.Windows.Forms.ComboBox
    Dim lblBezugsnummer1 As System.Windows.Forms.Label
    Dim cmbBezugsnummer1 As System.Windows.Forms.ComboBox

    Dim cmbIncoterm As System.Windows.Forms.ComboBox
    Dim cmbOrt As System.Windows.Forms.ComboBox
    Dim cmbText As System.Windows.Forms.ComboBox

    Dim lblOrt As System.Windows.Forms.Label
    Dim lblText As System.Windows.Forms.Label
    Dim lblBewilligungZuordnung As System.Windows.Forms.Label

    Dim lblInfoEXP As System.Windows.Forms.Label
    Dim lblOeffEXP As System.Windows.Forms.Label
    Dim lblInfoEXT As System.Windows.Forms.Label
    Dim lblOeffEXT As System.Windows.Forms.Label
    Dim lblDummy As System.Windows.Forms.Label

    Dim ABDVorhanden As Boolean = False
    Dim AusfuhrNachweisVorh As Boolean = False

    Dim EmpfaengerIsOk As Integer = 0        'gibt an, ob der Empfänger ok ist (wird bei jeder Prüfung auf plausibilität des Empfängers gesetzt), sonst wird Knoten Empfänger im Tree nicht aktualisiert!
    Dim SubunternehmerIsOk As Integer = 0    'gibt an, ob der Subunternehmer ok ist (wird bei jeder Prüfung auf plausibilität des Subunternehmers gesetzt), sonst wird Knoten Subunternehmer im Tree nicht aktualisiert!

    Dim AktNode As TreeNode = Nothing     'aktuell ausgewählter Node (globaler Wert, damit man ihn überall ändern kann)
    Dim RessTool As ToolStrip                           'Ressourcen
    Dim RessThema As ToolStrip                           'Ressourcen

    Dim ShowIchMoechte As Boolean = True
    Dim ShowKonstellation As Boolean = True
    Dim ShowUeberfuehrung As Boolean = True

    Dim txtArtNr As System.Windows.Forms.ComboBox       'Waren
    Dim txtWNr As System.Windows.Forms.ComboBox
    Dim txtWBez As System.Windows.Forms.TextBox
    Dim txtWNrTaric As System.Windows.Forms.TextBox
    Dim txtWNrZus1 As System.Windows.Forms.TextBox
    Dim txtWNrZus2 As System.Windows.Forms.TextBox
    Dim txtWNrNat As System.Windows.Forms.TextBox
    Dim txtRohmasse As System.Windows.Forms.TextBox
    Dim txtEigenmasse As System.Windows.Forms.TextBox
    Dim txtVerfahren1 As System.Windows.Forms.ComboBox
    Dim txtVerfahren2 As System.Windows.Forms.ComboBox

    Dim txtUL As System.Windows.Forms.ComboBox
    Dim txtULBL As System.Windows.Forms.ComboBox

    Dim txtPosVermerk As System.Windows.Forms.TextBox
    Dim txtPosRegNr As System.Windows.Forms.TextBox
    Dim WarenBezSave As String = ""

    Dim txtBeteiligterArt As System.Windows.Forms.TextBox             'Anmelder, Ausführer
    Dim txtBeteiligterName As System.Windows.Forms.ComboBox
    Dim txtBeteiligterStrasse As System.Windows.Forms.TextBox
    Dim txtBeteiligterOrt As System.Windows.Forms.TextBox
    Dim txtBeteiligterPlz As System.Windows.Forms.TextBox
    Dim txtBeteiligterLand As System.Windows.Forms.ComboBox
    Dim txtBeteiligterTIN As System.Windows.Forms.TextBox

    Dim txtEmpfaengerName As System.Windows.Forms.ComboBox                              'Empfänger
    Dim txtEmpfaengerStrasse As System.Windows.Forms.TextBox
    Dim txtEmpfaengerOrt As System.Windows.Forms.TextBox
    Dim txtEmpfaengerPlz As System.Windows.Forms.TextBox
    Dim txtEmpfaengerLand As System.Windows.Forms.ComboBox
    Dim txtBestimmungsLand As System.Windows.Forms.ComboBox
    Dim txtEmpfaengerTIN As System.Windows.Forms.TextBox

    Dim Konstellation As String = ""
    Dim ArtUeberfuehrung As String = ""
    Dim EmpfaengerName As String = ""
    Dim ClearMode As Boolean = False

    Dim dgvAkt As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' These six DataTables are explicitly Nothing until filled, so callers must check for Nothing
    ''' before reading rows.
    ''' </summary>
    Dim dtUnterlagen As DataTable = Nothing
    Dim dtVorpapiere As DataTable = Nothing
    Dim dtPackstuecke As DataTable = Nothing
    Dim dtContainer As DataTable = Nothing
    Dim dtPositionen As DataTable = Nothing
    Dim dtVerschluesse As DataTable = Nothing

    ''' <summary>
    ''' These four strings start empty, so an empty value means nothing is selected yet.
    ''' </summary>
    Dim errSelectedTableName As String = ""
    Dim errSelectedFieldName As String = ""
    Dim errSelectedTablePos As String = ""
    Dim errSelectedFieldBez As String = ""

    Dim dgvFehler As System.Windows.Forms.DataGridView
    Dim dgvPositionen As System.Windows.Forms.DataGridView
    Dim dgvUnterlagen As System.Windows.Forms.DataGridView
    Dim dgvVorpapiere As System.Windows.Forms.DataGridView
    Dim dgvPackstuecke As System.Windows.Forms.DataGridView
    Dim dgvContainer As System.Windows.Forms.DataGridView
    Dim dgvVerschluesse As System.Windows.Forms.DataGridView

    Dim First As Boolean = True

    Dim lblSearchAM As System.Windows.Forms.Label
    Dim dgvSearchAM As System.Windows.Forms.DataGridView
    Dim dtSearchAM As DataTable
    ''' <summary>
    ''' The caption, field name and width arrays have six entries each and are matched by index.
    ''' Visible widths sum to 150 + 200 + 140 + 100 + 120 = 710, and the ID column gets width 0.
    ''' </summary>
    Dim FeldBezSearch() As String = {"Bezugsnummer", "Name des Empfängers", "MRN", "Username", "Datum / Uhrzeit", "ID"}
    Dim FeldNamenSearch() As String = {"Bezugsnummer", "EmpfaengerName", "MRN", "Username", "Zeit_angelegt", "ID"}
    Dim FeldWidSearch() As Integer = {150, 200, 140, 100, 120, 0}

    Dim lblDokImport As System.Windows.Forms.Label
    Dim dgvDokImport As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' This is the same six-column layout as the search grid. The visible widths 110 + 160 + 160 +
    ''' 160 + 120 also total 710, and ID again gets 0.
    ''' </summary>
    Dim FeldBezDokImport() As String = {"Formular", "Dokumentname", "1. Bezugsnummer", "2. Bezugsnummer", "Datum / Uhrzeit", "ID"}
    Dim FeldNamenDokImport() As String = {"Maskenname", "Satzname", "Bezugsnummer1", "Bezugsnummer2", "Zeit_angelegt", "ID"}
    Dim FeldWidDokImport() As Integer = {110, 160, 160, 160, 120, 0}

    ''' <summary>
    ''' There are five columns, with names and captions matched by index. The widths sum to 80 + 130
    ''' + 30 + 100 + 300 = 640.
    ''' </summary>
    Dim FeldNamenFehler() As String = {"Tabellenname", "Feldname", "Zeile", "Code", "Fehlerbeschreibung"}
    Dim FeldBezFehler() As String = {"Tabellenname", "Feldname", "Pos.", "Code", "Fehlerbeschreibung"}
    Dim FeldWidFehler() As Integer = {80, 130, 30, 100, 300}

    ''' <summary>
    ''' There are ten captions, ten field names and ten widths, matched by index. For example,
    ''' caption "UL" pairs with "Ursprungsbundesland" and width 30. The widths total 705.
    ''' </summary>
    Dim FeldBezPos() As String = {"Art.-Nr.", "Waren-Nr.", "Warenbezeichnung", "UL", "Verf.A", "B", "St.Wert (€)", "St.Menge", "Eig.-Masse", "Rohmasse"}
    Dim FeldNamenPos() As String = {"Artikelnummer", "Warennummer", "Warenbezeichnung", "Ursprungsbundesland", _
                               "Verfahren 1", "Verfahren 2", "Statistischer Wert", "Statistische Menge", _
                               "Eigenmasse", "Rohmasse"}

    Dim FeldWidPos() As Integer = {100, 75, 120, 30, 40, 20, 80, 80, 80, 80}

    Dim DokListAES As ArrayList                                         'Liste mit allen importierten Dokumenten
    ''' <summary>
    ''' The four participant IDs are held as strings starting empty, so an empty string means no
    ''' participant of that kind is assigned yet.
    ''' </summary>
    Dim aktAnmelderID As String = ""
    Dim aktAusfuehrerID As String = ""
    Dim aktAnmelderVertreterID As String = ""
    Dim aktSubunternehmerID As String = ""

    ''' <summary>
    ''' ComboKeyDown and MerkBlattVorh start False by default. MerkBlattPath starts as Nothing, not
    ''' as an empty string.
    ''' </summary>
    Dim ComboKeyDown As Boolean
    Dim MerkBlattVorh As Boolean
    Dim MerkBlattPath As String

    Dim ModeLoadExtern As Boolean
#End Region

    ''' <summary>
    ''' VB runs the implicit DockContent constructor, then every field initializer above in
    ''' declaration order, then this body. So the arrays, lists and the AktField placeholder already
    ''' exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
