
''' <summary>The online connection picker lists Pref.xml's connections and data sets.</summary>
Public Class DBConnectOnlineTests

    <Fact>
    Public Sub PickingADataSetRaisesItsNameConnectionAndTag()
        ' A fresh folder per run keeps this Pref.xml apart from any other; the Finally block
        ' removes it even when an assertion fails.
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "DI5Online" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sFolder)
        Try
            Dim oIni As New DI5_INIFile.DI5_IniFileReader(Path.Combine(sFolder, "Pref.xml"))
            oIni.SetIniValue("onlinedb", "db1.connection_name", "Local")
            oIni.SetIniValue("onlinedb", "db1.name", "devinfo")
            oIni.SetIniValue("onlinedb", "db2.connection_name", "Regional")
            oIni.SetIniValue("onlinedb", "db2.name", "regional_db")
            ' The data-set value packs entries as {caption||tag}, so db1 offers World (tag UT) and
            ' Asia (tag AS), in that order.
            oIni.SetIniValue("onlinedataset", "db1", "{World||UT}{Asia||AS}")
            oIni.Save()

            Dim oPicker As New DI5_DBConnectOnline.DI5_DBConnectOnline
            Dim oRaised As New List(Of String)
            ' Each event is recorded as name|server|tag, so one assertion at the end checks both
            ' the order and the payload of every selection.
            AddHandler oPicker.ListOnlineDB_selection, Sub(sName As String, sServer As String, sTag As String) oRaised.Add(sName & "|" & sServer & "|" & sTag)
            ' The handler is attached before ApplicationPath is set. Setting the path is what
            ' fills cmbOnline from Pref.xml, as the next assertion shows.
            oPicker.ApplicationPath = sFolder
            Assert.Equal(New String() {"Local", "Regional"}, oPicker.cmbOnline.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray)

            oPicker.CmbOnlineText = "Local"
            Assert.Equal(New Object() {"World", "Asia"}, oPicker.lstOnlineDB.Items.Cast(Of Object).ToArray)
            ' Picking Asia raises "Asia|1|AS". The middle field is the connection's number from
            ' its db1 key, not its name.
            oPicker.lstOnlineDB.SelectedIndex = 1
            ' A connection without data sets offers its own database, which is chosen at once.
            oPicker.CmbOnlineText = "Regional"
            ' Only two events arrive, so switching to Local and filling its list raised nothing.
            ' Regional has no data-set entry, so its db2.name is raised with server 2 and an empty
            ' tag.
            Assert.Equal(New String() {"Asia|1|AS", "regional_db|2|"}, oRaised.ToArray)
            Assert.Equal("Regional", oPicker.CmbOnlineText)
        Finally
            Directory.Delete(sFolder, True)
        End Try
    End Sub

End Class
