<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the assistant as AppGeneral.main does, on the shipped folder (out/, laid out by the
''' build with the sample database): the folder after "/a" on the command line, the settings and
''' preferences read, frmHelp shown (without main's message loop). The desktop interface's window
''' messages go straight to frmHelp's WndProc, within this process.
''' </summary>
Public Class HelpWindowTests
    Implements IDisposable

    ''' <summary>
    ''' The shipped folder found from the test binaries; Start passes it after "/a".
    ''' </summary>
    Private ReadOnly msFolder As String
    Private mfrmHelp As frmHelp

    ''' <summary>
    ''' The constructor climbs from the test binaries' folder through its parents until one holds
    ''' DI.sln, then takes that folder's "out" subfolder.
    ''' </summary>
    Public Sub New()
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(sDir, "DI.sln"))
            ' TrimEnd drops a trailing separator so that GetDirectoryName returns the parent and
            ' not the same folder again.
            sDir = Path.GetDirectoryName(sDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        msFolder = Path.Combine(sDir, "out")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing_ClearsObjects closes the form itself, and a form shown with Show is disposed on
        ' Close, so the IsDisposed check keeps it from being closed twice.
        If mfrmHelp IsNot Nothing AndAlso Not mfrmHelp.IsDisposed Then mfrmHelp.Close()
    End Sub

    ''' <summary>The steps of AppGeneral.main for a first copy, the form shown without Application.Run.</summary>
    Private Sub Start(ByVal sCommandLine As String)
        ' The first test passes the folder with a trailing "\" and still expects gsDI5Path to
        ' equal msFolder.
        gsDI5Path = GetCommandLineArgs(sCommandLine)
        gofrmHelp = New frmHelp
        ' goGlobalColor is taken from the new form before any settings or preferences are read.
        goGlobalColor = gofrmHelp.ForeColor
        If IO.Directory.Exists(gsDI5Path) Then
            LoadSystemSettings()
            LoadUserPrefrences()
        Else
            ' A missing folder leaves the path empty, so no settings are read and the window shows
            ' with no topics, as Start_WithoutFolder_ShowsAnEmptyWindow checks.
            gsDI5Path = ""
        End If
        mfrmHelp = gofrmHelp
        mfrmHelp.Show()
        ' There is no Application.Run, so DoEvents lets the form's pending messages run, which
        ' fills the topic list before the asserts.
        Application.DoEvents()
    End Sub

    Private Sub SendAssistantType(ByVal eType As ASSISTANT_TYPE)
        ' WndProc is protected on Form, so it is reached by reflection; the call still dispatches
        ' to frmHelp's override.
        Dim oWndProc As Reflection.MethodInfo = GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The message number is the ASSISTANT_TYPE value itself, with both parameters zero.
        oWndProc.Invoke(mfrmHelp, New Object() {Message.Create(mfrmHelp.Handle, eType, IntPtr.Zero, IntPtr.Zero)})
    End Sub

    Private Sub ChooseTopic(ByVal sName As String)
        For Each oItem As ListViewItem In mfrmHelp.lvwTopics.Items
            ' Each item is set, so exactly the named topic ends up selected, or none if no topic
            ' has that name.
            oItem.Selected = (oItem.Text = sName)
        Next
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Start_ReadsSettingsAndDatabase_AndListsTheTopics()
        Start("""DI Assistant.exe"" /a " & msFolder & "\")

        Assert.Equal(msFolder, gsDI5Path)
        Assert.Equal("_en", gsDBLngCode)
        Assert.Equal("Microsoft Sans Serif", gsAppFontName)
        Assert.Equal(8.0!, mfrmHelp.Font.Size)
        Assert.NotNull(goDE_DB)
        Assert.True(mfrmHelp.Visible)
        Assert.Equal(GetLngStringValue(GetLanguageFile(), "DXA_TOPICS"), mfrmHelp.colTopic.Text)
        Assert.Equal(New String() {"Child mortality", "Poverty", "Primary education"}, mfrmHelp.lvwTopics.Items.Cast(Of ListViewItem).Select(Function(o) o.Text).ToArray)
        ' The first topic is chosen at the start.
        Assert.Equal("Child mortality", gsTopicName)
        Assert.Equal("Child mortality", mfrmHelp.lblTopic.Text)
    End Sub

    <Fact>
    Public Sub Start_WithoutFolder_ShowsAnEmptyWindow()
        Start("""DI Assistant.exe""")

        Assert.Equal("", gsDI5Path)
        Assert.True(mfrmHelp.Visible)
        Assert.Empty(mfrmHelp.lvwTopics.Items)
    End Sub

    <Fact>
    Public Sub ChosenTopic_ShowsItsIntroAndAssistantRowsInOrder()
        Start("""DI Assistant.exe"" /a " & msFolder)
        ChooseTopic("Poverty")

        Assert.Equal("Poverty", gsTopicName)
        Assert.Equal("IND_POV1USD", gsIndicatorOrIUSGID)
        Assert.Equal(4, gdtbTempTopic.Rows.Count)
        ' The rich text box may return bare LF: "a\r\nb" becomes "a\r\r\nb" after the first
        ' Replace and "a\r\nb" after the second, so both endings compare as CRLF.
        Assert.Equal(String.Join(vbCrLf & vbCrLf, "How many people live on less than $1 a day.",
                                 "Choose the indicator poverty in the Indicator step.",
                                 "Choose Utopia and its provinces in the Area step.",
                                 "Choose the years 1990 to 2007 in the Time step.",
                                 "The data view shows poverty for each area and year."),
                     mfrmHelp.rtbAssistant.Text.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
    End Sub

    <Fact>
    Public Sub AssistantTypeMessage_ShowsTheRowsOfThatScreen()
        Start("""DI Assistant.exe"" /a " & msFolder)
        ChooseTopic("Primary education")

        SendAssistantType(ASSISTANT_TYPE.TIMEPERIOD)
        Dim sTime As String = mfrmHelp.rtbAssistant.Text
        Assert.Contains("Choose the years 1990 to 2007 in the Time step.", sTime)
        Assert.DoesNotContain("Indicator step", sTime)
        Assert.StartsWith("Enrolment of children of primary school age.", sTime)

        ' RESIZE has no topic type and leaves the text.
        SendAssistantType(ASSISTANT_TYPE.RESIZE)
        Assert.Equal(sTime, mfrmHelp.rtbAssistant.Text)

        ' The screen type stays when another topic is chosen.
        SendAssistantType(ASSISTANT_TYPE.DATA_VIEW)
        ChooseTopic("Child mortality")
        Assert.Contains("The data view shows child mortality for each area and year.", mfrmHelp.rtbAssistant.Text)
        Assert.DoesNotContain("Time step", mfrmHelp.rtbAssistant.Text)
    End Sub

    <Fact>
    Public Sub Closing_ClearsObjects()
        Start("""DI Assistant.exe"" /a " & msFolder)
        Assert.NotNull(goDE_DB)

        mfrmHelp.Close()

        ' Closing the form clears the shared database objects that Start loaded.
        Assert.Null(goDE_DB)
        Assert.Null(goDE_Queries)
    End Sub

End Class
