Imports System.IO
Imports WeifenLuo.WinFormsUI

' The tests share one database and make windows, so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Rules of ATLAS and WINModuleGlobals that the jobs rest on, and the menu that starts them. Needs the SQL Server stand-in.
Public Class RenroTorTests

    ''' <summary>
    ''' xUnit creates a new instance of the test class for each test, so this preparation runs
    ''' before every test, not once for the whole class.
    ''' </summary>
    Public Sub New()
        StandIn.Prepare()
    End Sub

    ''' <summary>The owner a WINMenu calls: records the IDs its Call_Fkt gets.</summary>
    Public Class MenuOwner
        Inherits Form
        ''' <summary>
        ''' Calls are recorded in the order they arrive, so the assertion on this list also checks
        ''' the order in which the menu clicks reached Call_Fkt.
        ''' </summary>
        Public Calls As New List(Of Long)
        Public Sub Call_Fkt(ByVal ID As Long)
            Calls.Add(ID)
        End Sub
    End Class

    <Fact>
    Public Sub WINMenu_ClickOnRowFromMenuitems_ReachesCallFktWithItsID()
        Using f As New MenuOwner
            Dim m As New WINMenu("MAILEINGANG", f, Nothing)
            Dim status As ToolStripMenuItem = m.menu.Items.OfType(Of ToolStripMenuItem).Single(Function(i) i.Text = "Status")
            status.DropDownItems.OfType(Of ToolStripItem).Single(Function(i) i.Text = "gelesen").PerformClick()
            m.menu.Items.OfType(Of ToolStripItem).Single(Function(i) i.Text = "Mails suchen").PerformClick()
            ' The expected IDs are in click order: first "gelesen" under "Status", then "Mails
            ' suchen".
            Assert.Equal({92007L, 92002L}, f.Calls)
            Assert.Empty(m.tools(0).Items) ' Ort 1: menu only
        End Using
    End Sub

    <Fact>
    Public Sub Zollstatus_TextsOfTheStatusListsLeadBackToTheirCodes()
        ' Every code in both status lists must give a non-empty text, and that text must lead back
        ' to the same code, so the two lookups stay inverse. "Alle" is expected to give the empty
        ' code.
        For Each code As String In _ZollStatus_historie.Concat(_ZollStatus_unversendet)
            Dim text As String = ATLAS.Zollstatus_GetText(code)
            Assert.NotEqual("", text)
            Assert.Equal(code, ATLAS.Zollstatus_Get(text))
        Next
        Assert.Equal("", ATLAS.Zollstatus_Get("Alle"))
    End Sub

    <Fact>
    Public Sub InputText_ReturnsTheTextConfirmed_AndTheDefaultOnCancel()
        Dim Knopf As String = "Ok"
        ' Input_Text shows a modal dialog and blocks here. The timer ticks on the message loop
        ' that the dialog runs, finds the open WinInput, types "VIP" and presses the button whose
        ' text, without '&' mnemonics, equals Knopf.
        Using t As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.OfType(Of WinInput).ToList
                                       f.Controls.Find("TextBox1", True)(0).Text = "VIP"
                                       f.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = Knopf).PerformClick()
                                   Next
                               End Sub
            Assert.Equal("VIP", WINModuleGlobals.Input_Text("Markierung:", False, "", 50))
            ' The tick handler captures Knopf, so changing it here makes the next tick press
            ' Abbrechen. The typed "VIP" is then dropped and the default "alt" comes back.
            Knopf = "Abbrechen"
            Assert.Equal("alt", WINModuleGlobals.Input_Text("Markierung:", False, "alt", 50))
        End Using
    End Sub

    ''' <summary>Cut in a text box with nothing selected cuts nothing, without an error.</summary>
    <Fact>
    Public Sub MenuCut_NothingSelected_CutsNothing()
        Using t As New TextBox With {.Text = "Zoll"}
            WINModuleGlobals.Menu_Cut(t)
            Assert.Equal("Zoll", t.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SplitText_WrapsAtBlanksAndCutsLongWords()
        ' "Ware aus" is exactly 8 characters and fits on one line, so "Stahl" moves to the next.
        ' "cdefghijk" is longer than 4, so it is cut into 4-character pieces: "cdef", "ghij", "k".
        ' Input made only of blanks gives no lines.
        Assert.Equal({"Ware aus", "Stahl"}, ATLAS.SplitText("Ware aus Stahl", 8).ToArray)
        Assert.Equal({"ab", "cdef", "ghij", "k"}, ATLAS.SplitText("ab cdefghijk", 4).ToArray)
        Assert.Empty(ATLAS.SplitText("   ", 5))
    End Sub

    <Fact>
    Public Sub SucheDatensatz_ShowsTheTableInTheDockPanel_WithoutDelete()
        Using main As New Form With {.IsMdiContainer = True}
            Dim panel As New DockPanel
            main.Controls.Add(panel)
            main.Show()
            ' The DockPanel is the container, so the query window is expected to be the panel's
            ' only document.
            ATLAS.SucheDatensatz("AES", True, False, "Übersicht Atlas Ausfuhr", True, panel)
            Dim q As WinQuery = CType(panel.Documents.Single, WinQuery)
            ' The given title is expected back with " (Verwaltung)" appended.
            Assert.Equal("Übersicht Atlas Ausfuhr (Verwaltung)", q.Text)
            Assert.True(q.dt_query.Columns.Contains("Zollstatus"))
            Dim items = q.Controls.OfType(Of MenuStrip).Single.Items.OfType(Of ToolStripItem)
            Assert.True(items.Single(Function(i) i.Text = "Dokument öffnen").Available)
            ' Under these arguments the delete item still exists in the menu but is not Available.
            Assert.False(items.Single(Function(i) i.Text = "Dokumente löschen").Available)
        End Using
    End Sub

    <Fact>
    Public Sub GetLicenseNumber_KeepsTheNumberItWrites_AndReadsTheStartupFileFirst()
        ' The test works on real files: the ini in the system directory and the CN ini next to the
        ' executable.
        Dim sys As String = Environment.SystemDirectory & "\WinClt60.ini", cn As String = Application.StartupPath & "\WinClt60CN.ini"
        ' The bytes of an existing system ini are kept so that Finally can restore them. If there
        ' was none, Finally deletes the file the test made.
        Dim kept As Byte() = If(File.Exists(sys), File.ReadAllBytes(sys), Nothing)
        Try
            File.Delete(sys)
            Dim made As String = WINModuleGlobals.GetLicenseNumber()
            ' With no system ini, a ten-digit number is generated and written there. The second
            ' call must return that same number, read back from the file.
            Assert.Matches("^\d{10}$", made)
            Assert.True(File.Exists(sys))
            Assert.Equal(made, WINModuleGlobals.GetLicenseNumber())
            ' The startup-folder file holds the number in the form Umkehren gives, followed by
            ' CRLF. It is read before the system ini, so the call returns the plain number.
            File.WriteAllText(cn, WINModuleGlobals.Umkehren("0123456789") & vbCrLf, Text.Encoding.UTF8)
            Assert.Equal("0123456789", WINModuleGlobals.GetLicenseNumber())
        Finally
            File.Delete(cn)
            If kept Is Nothing Then File.Delete(sys) Else File.WriteAllBytes(sys, kept)
        End Try
    End Sub

End Class
