Imports SharedUtils.Shared
Imports VMShared.VM_Shared

' 003 SharedUtils (exceptions store against the MariaDB that stubs/mariadb/ci-start.sh starts, Utils)
' and 002 VMShared (lookups in the XML files shipped in AppData beside the program).
Public Class ExceptionsDALTests
    ' Mono's settings provider reads the entry program's .config, and a test has none, so the
    ' connection string is handed from this project's app.config to SharedUtils' settings here.
    Public Sub New()
        ' Reads the section from this test project's own config.
        Dim section = CType(Configuration.ConfigurationManager.GetSection("applicationSettings/SharedUtils.My.MySettings"), Configuration.ClientSettingsSection)
        ' SharedUtils' settings object is found by name in the ExceptionsDAL assembly and read
        ' through its Default property.
        Dim settings = GetType(ExceptionsDAL).Assembly.GetType("SharedUtils.My.MySettings").GetProperty("Default").GetValue(Nothing)
        ' The XML value is written into SharedUtils' settings, so ExceptionsDAL calls in the test
        ' use this connection string.
        CType(settings, Configuration.ApplicationSettingsBase)("ExceptionsConnectionString") = section.Settings.Get("ExceptionsConnectionString").Value.ValueXml.InnerText
    End Sub

    <Fact>
    Public Sub AddsFindsByDateAndDeletesAll()
        ' A new GUID makes the message unique, so rows from other runs don't match; N format has
        ' no hyphens or quotes to upset the Select filter.
        Dim message As String = "test " & Guid.NewGuid().ToString("N")
        Assert.Equal(1, ExceptionsDAL.AddException("source", message, "page", "site", "stack"))
        Dim today = ExceptionsDAL.GetExceptionsByDate(Date.Today)
        Dim row = today.Select("exMessage = '" & message & "'").Single()
        Assert.Equal("source", row("exSource"))
        Assert.Equal("stack", row("stackTrace"))
        ' Yesterday's query must not include the row just added.
        Assert.Equal(0, ExceptionsDAL.GetExceptionsByDate(Date.Today.AddDays(-1)).Select("exMessage = '" & message & "'").Length)
        Assert.True(ExceptionsDAL.GetExceptions().Rows.Count >= 1)
        ' This deletes every stored exception, not just this test's, so the table is expected to
        ' be empty afterwards.
        Assert.True(ExceptionsDAL.DeleteAllExceptions() >= 1)
        Assert.Equal(0, ExceptionsDAL.GetExceptions().Rows.Count)
    End Sub
End Class

Public Class VMUtilsTests
    <Fact>
    Public Sub LooksUpFlagsAndInterfacesInShippedXml()
        Dim folder As String = SharedConstants.HOST_APP_LOCATION
        Dim flagID As Long = VMUtils.GetDBFlagID(folder, 1, 0, 255, "SSP_ADDRESS")
        Assert.Equal(1L, flagID)
        ' The name lookup returns an array whose first element is the flag name; an unknown ID
        ' gives Nothing.
        Assert.Equal("SSP_ADDRESS", VMUtils.GetDBFlagName(folder, flagID)(0))
        Assert.Null(VMUtils.GetDBFlagName(folder, 999))
        ' Interface lookups return the names in order, or Nothing for an unknown ID.
        Assert.Equal({"SSP", "CC2"}, VMUtils.GetValidInterfaces(folder, 39))
        Assert.Null(VMUtils.GetValidInterfaces(folder, 12345))
    End Sub
End Class

Public Class SharedUtilsRulesTests
    <Fact>
    Public Sub EnumDescriptionIsTheNameOrNothing()
        ' DayOfWeek value 1 is Monday; 99 is not defined, so Nothing is expected rather than a
        ' number string.
        Assert.Equal("Monday", Utils.GetEnumDescription(1UI, GetType(DayOfWeek)))
        Assert.Null(Utils.GetEnumDescription(99UI, GetType(DayOfWeek)))
    End Sub

    <Fact>
    Public Sub NumbersFromBadTextAreZero()
        Assert.Equal(12, Utils.GetNumberInt2("12"))
        ' Text that is not wholly a number, and Nothing, both give 0 instead of an exception.
        Assert.Equal(0, Utils.GetNumberInt2("x1"))
        Assert.Equal(0, Utils.GetNumberInt2(Nothing))
        Assert.Equal(0.0, Utils.GetNumberDouble("abc"))
    End Sub

    <Fact>
    Public Sub BooleanAndTitleCaseFromText()
        ' "Yes" is expected to read as true, and "off" and Nothing as false.
        Assert.True(Utils.GetBooleanFromString("Yes"))
        Assert.False(Utils.GetBooleanFromString("off"))
        Assert.False(Utils.GetBooleanFromString(Nothing))
        Assert.Equal("Not Enough Value", Utils.ConvertStringToTitleCase("NOT ENOUGH VALUE"))
    End Sub
End Class
