' Each test takes shared code through a save and a load and checks that the data survives: a typed
' table through its XML string, and a setting written to the registry.
Imports Xunit
Imports mPos

' Jobs of the shared code that mPos compiles in: keeping a table as XML and the settings in the registry.
Public Class SharedCodeTests

    <Fact>
    Public Sub DataTableSurvivesTheXmlItIsStoredAs()
        Dim dt As New DataTable("TPayment")
        dt.Columns.Add("pymid", GetType(Integer))
        dt.Columns.Add("pymName", GetType(String))
        dt.Rows.Add(1, "Cash")
        ' The ampersand must be escaped in the XML and restored on load, so this row checks more
        ' than plain text.
        dt.Rows.Add(2, "Visa & Master")

        Dim szXml As String = clsUtil.GetDataTableXML(dt)
        ' The clone carries the column types but no rows, so the load has to supply both rows, and
        ' "pymid" comes back as an Integer.
        Dim dtBack As DataTable = dt.Clone()
        Assert.True(clsUtil.SetDataTableXML(dtBack, szXml))

        Assert.Equal(2, dtBack.Rows.Count)
        Assert.Equal("Visa & Master", dtBack.Rows(1)("pymName"))
        Assert.Equal(2, dtBack.Rows(1)("pymid"))
    End Sub

    <Fact>
    Public Sub SettingWrittenToTheRegistryIsReadBack()
        ' The process id makes the name new on every run, so the first read must give the default
        ' "none".
        Dim szName As String = "TestSetting" & Process.GetCurrentProcess().Id
        Assert.Equal("none", mdRegistry.mdRegGetString(szName, "none"))
        Assert.True(mdRegistry.mdRegSetString(szName, "C:\mPos\Work"))
        Assert.Equal("C:\mPos\Work", mdRegistry.mdRegGetString(szName, "none"))
    End Sub

End Class
