' The login refuses without a valid key file or a licence the licence server knows.
Public Class LoginTests

    Private Shared Function Feld(ByVal f As Form, ByVal Name As String) As Control
        Return f.Controls.Find(Name, True).Single
    End Function

    <Fact>
    Public Sub Login_RefusesAWrongKeyFile_AndWithoutKeyTheUnknownLicence()
        Prepare()
        Antworten("Cancel")
        Dim Key As String = IO.Path.Combine(Application.StartupPath, WINModuleGlobals.GetLicenseNumber() & ".KEY")
        Try
            IO.File.WriteAllText(Key, "kein Schlüssel" & vbCrLf)
            Dim f As New LorleLio.frmLogIn
            f.Show()
            Assert.True(glb_KeyMode)
            Assert.Contains(Meldungen, Function(m) m.Contains("Fehlerhafter Schlüssel"))
            Assert.True(f.IsDisposed)
        Finally
            IO.File.Delete(Key)
            fw_protokoll_close() ' as the end of the program would
        End Try
        Using f As New LorleLio.frmLogIn
            f.Show()
            Assert.False(glb_KeyMode)
            Assert.True(Feld(f, "txtSerienNr").Visible) ' the server knows no licence: the mask of a new user
            For Each kv As String In {"txtSerienNr=1234567", "txtUserName=neu", "txtPassWd=geheim1", "txtPasswortWdhl=geheim1", "txtFirmenname=Muster GmbH", "txtAnrede=Herr",
                                      "txtAnsprechpartnerName=Muster", "txtAnsprechpartnerVorname=Max", "txtEMail=max@muster.de", "txtTelefon=030123456"}
                Feld(f, kv.Split("="c)(0)).Text = kv.Split("="c)(1)
            Next
            CType(Feld(f, "btnOk"), Button).PerformClick() ' the code mailed for the address is not entered
            Assert.Contains(Meldungen, Function(m) m.Contains("Fehler bei der Authentifizierung."))
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(x) TypeOf x Is LorleLio.MainForm)
        End Using
    End Sub

End Class
