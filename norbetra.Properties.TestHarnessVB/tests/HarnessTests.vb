Imports Xunit

Public Class HarnessTests

    <Fact>
    Public Sub Settings_load_Profile2_from_the_program_folder()
        Dim settings = Global.norbetra.Properties.TestHarnessVB.My.MySettings.Default
        Assert.EndsWith("\Data\Profile2DB.mdf;Integrated Security=True;User Instance=True", settings.connectionString)
        ' Loading the settings must also fill the global runtime settings that hold the connection
        ' string key.
        Assert.NotNull(Global.norbetra.Properties.Globals.currentRuntimeSettings)
        Assert.True(Global.norbetra.Properties.Globals.currentRuntimeSettings.keyExists("connectionString"))
    End Sub

    <Fact>
    Public Sub Actions_table_numbers_finds_and_checks_its_rows()
        Dim actions = New ActionsDataSet().Actions
        ' New rows get ids counting down from -1, so the second row is -2, and FindByid finds it
        ' by that key.
        Assert.Equal(-1, actions.AddActionsRow("first").id)
        Dim second = actions.AddActionsRow("second")
        Assert.Equal(-2, second.id)
        Assert.Same(second, actions.FindByid(-2))
        ' A new row whose name was never set breaks the column's not-null rule.
        Assert.Throws(Of System.Data.NoNullAllowedException)(Sub() actions.AddActionsRow(actions.NewActionsRow()))
        Assert.Throws(Of ArgumentException)(Sub() actions.AddActionsRow(New String("x"c, 51)))
        ' Both rejected adds left the table unchanged, so only the two good rows count.
        Assert.Equal(2, actions.Count)
    End Sub
End Class
