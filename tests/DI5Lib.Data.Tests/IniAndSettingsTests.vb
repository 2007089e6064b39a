Imports DI5_INIFile

Public Class IniAndSettingsTests

    ' frmSelectDBOnline's save: dotted keys in a new section, AllKeysInSection/AllItemsInSection,
    ' OutputFilename and Save, read back by a new reader.
    <Fact>
    Public Sub WritesAndReadsSectionsAndDottedKeys()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "di5ini_" & Guid.NewGuid().ToString("N") & ".xml")
        File.Copy(Path.Combine(OutFolder(), "Pref.xml"), sFile)
        Dim oIni As New DI5_IniFileReader(sFile)
        Assert.Equal("", oIni.GetIniValue("onlinedb", "db9.name"))
        Assert.Equal("", oIni.GetIniValue("nosection", "x"))
        oIni.SetIniValue("onlinedb", "db3.data_type", "4")
        oIni.SetIniValue("newsection", "db2", "A||B")
        oIni.SetIniSection("newsection", "onlinedataset2")
        oIni.OutputFilename = sFile
        oIni.Save()

        oIni = New DI5_IniFileReader(sFile)
        Assert.Equal("4", oIni.GetIniValue("onlinedb", "db3.data_type"))
        Assert.Equal(15, oIni.AllKeysInSection("onlinedb").Count)
        Assert.Equal("db2=A||B", oIni.AllItemsInSection("onlinedataset2")(0))
        Assert.Equal(0, oIni.AllItemsInSection("newsection").Count)
    End Sub

    ' Both spellings of the preference file are one file, and the numbers it stores are the
    ' DBServerType values of both enums.
    <Fact>
    Public Sub PrefFileServesBothSpellingsWithStoredServerType()
        Dim sOut As String = OutFolder()
        Dim oUpper As New DI5_IniFileReader(Path.Combine(sOut, "Pref.xml"))
        Dim oLower As New DI5_IniFileReader(sOut & "\pref.xml")
        Assert.Equal(oUpper.GetIniValue("database", "dbname"), oLower.GetIniValue("database", "dbname"))
        Assert.True(File.Exists(oLower.GetIniValue("database", "dbname")))
        Dim iStored As Integer = CInt(oLower.GetIniValue("database", "servertype"))
        Assert.Equal(iStored, CInt(DI5_DB.DBServerType.ACCESS))
        Assert.Equal(iStored, CInt(Galtario.Userinterface.Queries.DBServerType.ACCESS))
        Assert.Equal(CInt(DI5_DB.DBServerType.MYSQL), CInt(oLower.GetIniValue("onlinedb", "db1.data_type")))
        Assert.Equal(CInt(DI5_DB.DBServerType.MYSQL), CInt(Galtario.Userinterface.Queries.DBServerType.MYSQL))
    End Sub

    ' GetLngStringValue of the parts finds keys by GetElementById, which needs the DTD's ID.
    <Fact>
    Public Sub LanguageFileKeysAreFoundById()
        Dim oDoc As New Xml.XmlDocument()
        oDoc.Load(Path.Combine(OutFolder(), "Language", "DI_English [en].xml"))
        Assert.Equal("Time Period", oDoc.GetElementById("TIMEPERIOD").Attributes("value").Value)
        Assert.Equal("Path not found.", oDoc.GetElementById("MSG_30").Attributes("value").Value)
    End Sub

End Class
