''' <summary>
''' Properties and the Help menu, through frmMain's menu items on the start of
''' StartTests. The modal dialogs they open are answered from a timer, as a user clicks them; each
''' answer runs after the timer's tick, so a dialog it opens gets its own. (General Topics starts
''' the assistant from Application.StartupPath, here the test host's folder: run by hand.)
''' </summary>
Public Class PropertiesHelpTests
    Implements IDisposable

    ''' <summary>
    ''' Created with each test instance, since xUnit builds one per test, and disposed last in
    ''' Dispose, after PATH is restored and the timer is gone.
    ''' </summary>
    Private ReadOnly moStart As New StartTests
    ''' <summary>
    ''' A Windows Forms timer ticks through the message loop, so its ticks still arrive while a
    ''' modal dialog's own loop runs inside PerformClick; it runs only between Start and Stop in
    ''' Run.
    ''' </summary>
    Private WithEvents moTimer As New Timer With {.Interval = 200}
    ''' <summary>
    ''' Set by each test before Run; the tick looks answers up by the form's exact runtime type, so
    ''' a form of any other type, a subclass included, gets the message-box answer.
    ''' </summary>
    Private ReadOnly moAnswers As New Dictionary(Of Type, Action(Of Form))
    ''' <summary>
    ''' Forms already handed an answer. The answer runs later through BeginInvoke, so the same
    ''' dialog can still be visible on the next tick and must not be answered twice.
    ''' </summary>
    Private ReadOnly moAnswered As New List(Of Form)
    ''' <summary>
    ''' Text of every message box answered by default, each followed by ";". An empty string after
    ''' Run means no message box appeared.
    ''' </summary>
    Private msMessages As String = ""
    ''' <summary>
    ''' PATH as it was before the constructor puts gsAppPath in front; Dispose puts it back.
    ''' </summary>
    Private ReadOnly msPath As String = Environment.GetEnvironmentVariable("PATH")

    Public Sub New()
        ' The metadata masks the data-field dialog lists (Bin\Templates).
        StartTests.CopyItem(Path.Combine(StartTests.msOut, "Bin"), Path.Combine(gsAppPath, "Bin"))
        ' The system's opener (xdg-open) first in PATH notes what it is given.
        File.WriteAllText(Path.Combine(gsAppPath, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & Path.Combine(gsAppPath, "opened.txt") & """" & vbLf)
        ' The script must be executable before any menu calls the opener; WaitForExit keeps chmod
        ' from racing the test.
        Process.Start("chmod", "+x """ & Path.Combine(gsAppPath, "xdg-open") & """").WaitForExit()
        ' ":" is the Unix PATH separator. With gsAppPath first, the stub is found before the real
        ' opener.
        Environment.SetEnvironmentVariable("PATH", gsAppPath & ":" & msPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' PATH is process-wide, so later tests in the same process would otherwise still reach the
        ' stub.
        Environment.SetEnvironmentVariable("PATH", msPath)
        moTimer.Dispose()
        moStart.Dispose()
    End Sub

    ''' <summary>What the system's opener was given, once it has run.</summary>
    Private Function Opened() As String
        Dim sFile As String = Path.Combine(gsAppPath, "opened.txt")
        ' The opener is a separate process, so its output may land after the menu returns. Polling
        ' 50 times at 100 ms gives it about 5 seconds; after that the result is "" and the
        ' caller's assertion fails on that value.
        For i As Integer = 1 To 50
            If File.Exists(sFile) Then Return File.ReadAllText(sFile).Trim
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    ''' <summary>Runs the menu item with the timer answering the dialogs it opens.</summary>
    Private Sub Run(ByVal oItem As MenuItem)
        ' Started before the click, because PerformClick does not return until every modal dialog
        ' it opens has closed; the dialogs are answered by ticks during that wait.
        moTimer.Start()
        oItem.PerformClick()
        moTimer.Stop()
        ' A visible modal form left after the click means some dialog was never answered.
        Assert.Empty(Application.OpenForms.Cast(Of Form).Where(Function(oForm) oForm.Modal AndAlso oForm.Visible))
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For Each oForm As Form In Application.OpenForms
            ' Only shown, modal and not yet answered forms are taken.
            If Not oForm.Visible OrElse Not oForm.Modal OrElse moAnswered.Contains(oForm) Then Continue For
            moAnswered.Add(oForm)
            Dim oAnswer As Action(Of Form) = Nothing
            If Not moAnswers.TryGetValue(oForm.GetType, oAnswer) Then
                ' A message box: noted, then its first button (OK, Yes).
                oAnswer = Sub(oBox)
                              ' Every control named lblMessage, searched through nested controls,
                              ' is joined, so a box with none adds just ";".
                              msMessages &= String.Join("", oBox.Controls.Find("lblMessage", True).Select(Function(c) c.Text)) & ";"
                              CObj(oBox.Controls.Find("btn1", True)(0)).PerformClick()
                          End Sub
            End If
            ' BeginInvoke queues the answer to run after this tick returns. A dialog the answer
            ' opens then runs its modal loop outside the tick handler and is answered by a later
            ' tick.
            oForm.BeginInvoke(oAnswer, oForm)
            ' Only one form per tick; any other waiting dialog is taken on a following tick.
            Return
        Next
    End Sub

    <Fact>
    Public Sub Properties_OkSavesEveryTabToPrefAndAppliesIt()
        ' The opposite of the current value, so the saved and applied value proves the checkbox
        ' was stored, whatever the start state.
        Dim bGlobalColor As Boolean = Not gbShowGlobalColor
        moAnswers(GetType(frmProperties)) = Sub(oForm)
                                                With CType(oForm, frmProperties)
                                                    .chkGlobalColor.Checked = bGlobalColor
                                                    .Tabs.SelectedTab = .tbDataView
                                                    ' Indicator metadata double-clicked into the columns, then
                                                    ' its fields chosen in the data-field dialog (a click on
                                                    ' the item's icon).
                                                    ClickItem(.lstDVAvl.Items.Cast(Of ListViewItem).First(Function(oItem) oItem.Tag.ToString = "MD_IND"), 2)
                                                    ' The last selected column is the one just added,
                                                    ' which is why the dataview_cols pattern below
                                                    ' expects an MD_IND_ field at the end.
                                                    ClickItem(.lstDVSel.Items(.lstDVSel.Items.Count - 1), 1)
                                                    .btnOk.PerformClick()
                                                End With
                                            End Sub
        moAnswers(GetType(frmPropertiesDataField)) = Sub(oForm)
                                                         With CType(oForm, frmPropertiesDataField)
                                                             ' Ticks the first field under the first group of the
                                                             ' field tree.
                                                             .tvFields.Nodes(0).Nodes(0).Checked = True
                                                             .btnOk.PerformClick()
                                                         End With
                                                     End Sub
        Run(goFrmMain.mnuProperties)

        Assert.Empty(Application.OpenForms.OfType(Of frmProperties))
        ' No error and no restart: the data language kept is the database's own.
        Assert.Equal("", msMessages)
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(gsAppPath, "Pref.xml"))
        ' The columns must start with timeperiod and end with the MD_IND_ field chosen in the
        ' data-field dialog.
        Assert.Matches("^timeperiod,.*,source_name,MD_IND_\w+$", oPref.GetIniValue("dataview", "dataview_cols"))
        Assert.Equal(bGlobalColor.ToString, oPref.GetIniValue("general", "show_global_color"))
        Assert.Equal("0", oPref.GetIniValue("language", "fontstyle"))
        Assert.Equal("DI_English [en]", oPref.GetIniValue("language", "dblanguagename"))
        ' Applied: the preferences are read back into the program.
        Assert.Equal(oPref.GetIniValue("dataview", "dataview_cols"), gsDataViewCols)
        Assert.Equal(bGlobalColor, gbShowGlobalColor)
    End Sub

    <Fact>
    Public Sub Properties_PlayButtonSwitchesTheSoundAndItsStatusBarIcon()
        ' Mute state and icon are taken before the dialog, so the assertions compare against the
        ' starting state.
        Dim bMute As Boolean = gbSoundMute
        Dim oIcon As Drawing.Icon = goStatusBar.Panels(4).Icon
        moAnswers(GetType(frmProperties)) = Sub(oForm)
                                                With CType(oForm, frmProperties)
                                                    .Tabs.SelectedTab = .tbSound
                                                    ' A mouse click at the button's centre; for a 75×23
                                                    ' button, integer division gives (37, 11).
                                                    Click(.btnPlay, New Drawing.Point(.btnPlay.Width \ 2, .btnPlay.Height \ 2))
                                                    ' Cancel is pressed, yet the assertions expect a
                                                    ' change, so the switch takes effect on the click
                                                    ' itself rather than on OK.
                                                    .btnCancel.PerformClick()
                                                End With
                                            End Sub
        Run(goFrmMain.mnuProperties)
        Assert.Equal("", msMessages)
        Assert.NotEqual(bMute, gbSoundMute)
        Assert.NotNull(goStatusBar.Panels(4).Icon)
        ' The panel must hold a different icon object, not the one it had before.
        Assert.NotSame(oIcon, goStatusBar.Panels(4).Icon)
    End Sub

    <Fact>
    Public Sub Properties_ShowsTheClassicViewBoxWhereTheAdaptationOffersIt()
        Dim oUI As New DI5_INIFile.DI5_IniFileReader(Path.Combine(gsAppPath, "DI5UI.xml"))
        oUI.SetIniValue("application", "classic_view_available", "True")
        oUI.Save()
        ' Settings are reread after the save so the flag is in force before the dialog opens.
        LoadSystemSettings()
        Dim bShown As Boolean
        moAnswers(GetType(frmProperties)) = Sub(oForm)
                                                With CType(oForm, frmProperties)
                                                    ' Read while the dialog is shown, because the
                                                    ' checkbox is no longer visible once the form
                                                    ' closes.
                                                    bShown = .chkClassicView.Visible
                                                    .btnCancel.PerformClick()
                                                End With
                                            End Sub
        Run(goFrmMain.mnuProperties)
        Assert.True(bShown)
    End Sub

    <Fact>
    Public Sub About_ShowsTheProgramAndItsDatabase()
        Dim sShown As String = ""
        moAnswers(GetType(frmAbout)) = Sub(oForm)
                                           With CType(oForm, frmAbout)
                                               sShown = .lblAppName.Text & "|" & .lblDatabase.Text
                                               .btnOk.PerformClick()
                                           End With
                                       End Sub
        Run(goFrmMain.mnuAbout)
        ' Program name and version joined by a space, then "|" and the database label.
        Assert.Equal(gsAppName & " " & gsAppVer & "|Database Name: DevInfo.mdb", sShown)
    End Sub

    <Fact>
    Public Sub ReadEBook_WritesTheDatabasesEBookToAFile()
        Dim abBook As Byte() = Text.Encoding.ASCII.GetBytes("%PDF-1.4 eBook")
        ' The eBook is written straight into the sample database, so the menu has something to
        ' read.
        Using oDB As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, goUserSelection.DbName, "", "", "")
            Using oCommand As Common.DbCommand = oDB.GetConnection.CreateCommand
                oCommand.CommandText = "INSERT INTO UT_Assistant_eBook_en (EBook) VALUES (@book)"
                Dim oParam As Common.DbParameter = oCommand.CreateParameter
                oParam.ParameterName = "@book"
                oParam.Value = abBook
                oCommand.Parameters.Add(oParam)
                oCommand.ExecuteNonQuery()
            End Using
        End Using
        ' The folder the PDF is expected in exists before the menu runs.
        Directory.CreateDirectory(Path.Combine(gsAppPath, "Stock", "Temp"))
        Run(goFrmMain.mnuReadEBook)
        Assert.Equal(abBook, File.ReadAllBytes(Path.Combine(gsAppPath, "Stock", "Temp", "EBook.pdf")))
        ' GetFullPath normalises the path the stub opener recorded, so it compares equal to the
        ' expected path.
        Assert.Equal(Path.Combine(gsAppPath, "Stock", "Temp", "EBook.pdf"), Path.GetFullPath(Opened))
    End Sub

    <Fact>
    Public Sub Contents_OpensTheHelpFileWithTheSystemsOpener()
        Run(goFrmMain.mnuContent)
        Assert.Equal("", msMessages)
        ' The path passed to the opener is compared as written, without normalising.
        Assert.Equal(Path.Combine(gsAppPath, "Content", "Help", "help.html"), Opened)
    End Sub

End Class
