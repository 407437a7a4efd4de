''' <summary>
''' Checks a first start: with the configuration file deleted, showing the main form brings up the
''' licence dialog. Accepting it leaves the main form visible and saves the agreement to the
''' configuration.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub LicenceComesFirstAndAcceptingShowsTheMainForm()
        Dim seen As Boolean
        IO.File.Delete(ConfigFile)
        WhenShown(Function(f) TypeOf f Is FLicence, Sub(f)
                                                       seen = True
                                                       DirectCast(f, FLicence).AcceptLicenceButton.PerformClick()
                                                   End Sub)
        Using main As New FModbusDoctor
            main.Show()
            Application.DoEvents()
            Assert.True(seen)
            Assert.True(main.Visible)
            Assert.True(Config.Charge().LicenceAgreement)
        End Using
    End Sub
End Class
