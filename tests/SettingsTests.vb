''' <summary>
''' Checks that both connection string settings give their defaults and that shutdown saves settings
''' once. The shutdown check runs in a fresh AppDomain and passes its save count back through domain
''' data, since the callback returns nothing.
''' </summary>
Public Class SettingsTests
    <Fact>
    Sub MyConnStrGivesTheDefault()
        Assert.Equal("Data Source=.;Initial Catalog=enadb2000;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD", My.Settings.MyConnStr)
    End Sub

    <Fact>
    Sub TemplateConnectionStringGivesTheDefault()
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=|DataDirectory|\template\template.mdb;Persist Security Info=True;Jet OLEDB:Database Password=YOUR_PASSWORD", My.Settings.templateConnectionString)
    End Sub

    ' My.Application belongs to the call context of the first read, so this runs where nothing has read yet.
    <Fact>
    Sub ShutdownSavesTheSettingsOnce()
        Dim domain = AppDomain.CreateDomain("Shutdown", Nothing, AppDomain.CurrentDomain.SetupInformation)
        domain.DoCallBack(AddressOf ReadTwiceAndShutDown)
        Assert.Equal(1, domain.GetData("saves"))
    End Sub

    Shared Sub ReadTwiceAndShutDown()
        Dim saves = 0, settings = My.Settings
        ' Repeated reads must give one instance, or the handler below would miss the save.
        Assert.Same(settings, My.Settings)
        AddHandler settings.SettingsSaving, Sub(sender, e)
                                                saves += 1
                                                ' Cancelling stops the save from writing anything
                                                ' while it is still counted.
                                                e.Cancel = True
                                            End Sub
        My.Application.SaveMySettingsOnExit = True
        ' OnShutdown is not public, so reflection calls it without ending the process.
        My.Application.GetType().GetMethod("OnShutdown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(My.Application, Nothing)
        AppDomain.CurrentDomain.SetData("saves", saves)
    End Sub
End Class
