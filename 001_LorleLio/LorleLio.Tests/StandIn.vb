' What LorleLio's tests set up first: the texts of W() (Const_Load), the web-service URLs, and what a successful login sets.
' The tests share one database and the program's one main window, so they run one after another.
Imports System.Reflection
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module StandIn

    ''' <summary>
    ''' Mono's settings provider reads the config of the entry assembly, which the xunit runner's test domain lacks, so the
    ''' URLs of LorleLio.Tests.dll.config are handed to the settings of GarlaVex and LorleLio here.
    ''' </summary>
    Sub Prepare()
        Const_Load()
        Meldungen.Clear()
        For Each a As Assembly In {GetType(COMDB).Assembly, GetType(LorleLio.MainForm).Assembly}
            Dim n As String = a.GetName.Name & ".My.MySettings", settings As Object = a.GetType(n).GetProperty("Default").GetValue(Nothing)
            For Each s As Configuration.SettingElement In CType(Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None).GetSection("applicationSettings/" & n), Configuration.ClientSettingsSection).Settings
                settings(s.Name) = s.Value.ValueXml.InnerText
            Next
        Next
    End Sub

    ''' <summary>What frmLogIn leaves in glb_Par after a successful login of user TEST of company 04711 with these licensed modules.</summary>
    Sub Einloggen(ParamArray Module_() As String)
        Prepare()
        glb_Par.ProgrammStatus = 0 : glb_Par.DemoOnly = False : glb_Par.Firmen_Nummer = "04711" : glb_Par.LizenzNummer = "0123456789"
        glb_Par.UserKennung = "TEST" : glb_Par.User = "01" : glb_Par.Ueberschrift = "PriraLio - Lizensiert für Fa. Test"
        glb_Par.ProgrammModule = New DataTable ' the rows of ASP_LizenzModule, without a time limit
        glb_Par.ProgrammModule.Columns.Add("Modulname") : glb_Par.ProgrammModule.Columns.Add("Grenzdatum")
        For Each m As String In Module_
            glb_Par.ProgrammModule.Rows.Add(m, Nothing)
        Next
    End Sub

    ''' <summary>A new main window, the one main.vb reaches (My.Forms.MainForm); one a failed test left open is dropped.</summary>
    Function Hauptfenster() As LorleLio.MainForm
        Dim forms As Object = GetType(LorleLio.MainForm).Assembly.GetType("LorleLio.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim p As PropertyInfo = forms.GetType.GetProperty("MainForm", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        p.SetValue(forms, Nothing)
        Return CType(p.GetValue(forms), LorleLio.MainForm)
    End Function

    ''' <summary>Texts of the modal dialogs Antworten answered.</summary>
    Public Meldungen As New List(Of String)
    Private Antwort As String, Eingabe As String, Uhr As Timer

    ''' <summary>From now on every modal dialog is answered with the button whose text starts with Knopf (else closed), after Eingabe went into its first text box; its text goes into Meldungen.</summary>
    Sub Antworten(ByVal Knopf As String, Optional ByVal Text As String = Nothing)
        Antwort = Knopf : Eingabe = Text
        If Uhr IsNot Nothing Then Return
        Uhr = New Timer With {.Interval = 200}
        AddHandler Uhr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                     Dim m As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance) ' a MessageBox under Mono
                                     Meldungen.Add(f.GetType.Name & ": " & If(m Is Nothing, f.Text, CStr(m.GetValue(f))))
                                     Dim t As TextBox = Alle(f).OfType(Of TextBox).FirstOrDefault
                                     If Eingabe IsNot Nothing AndAlso t IsNot Nothing Then t.Text = Eingabe
                                     Dim b As Button = Alle(f).OfType(Of Button).FirstOrDefault(Function(k) k.Text.Replace("&", "").StartsWith(Antwort, StringComparison.OrdinalIgnoreCase))
                                     If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                 Next
                             End Sub
        Uhr.Start()
    End Sub

    Function Alle(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Alle(x)))
    End Function

End Module
