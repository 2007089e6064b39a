''' <summary>
''' The map screens (frmMap and its dialogs) on the sample data, opened with the data view's Map
''' button after a search from the home page. The map screen builds its map when it is activated,
''' which only a window manager does: the tests run openbox on their display meanwhile.
''' </summary>
Public Class MapScreensTests
    Implements IDisposable

    ''' <summary>
    ''' StartTests is built as a field initializer, so it runs before the constructor body and
    ''' before msFolder reads gsAppPath on the next line. The constructor relies on this, because it
    ''' expects the home page to be loaded already.
    ''' </summary>
    Private ReadOnly moStart As New StartTests
    ''' <summary>
    ''' Holds the copied data folders, openbox's ready flag, the saved images and workbooks, and the
    ''' Districts shapefile copies.
    ''' </summary>
    Private ReadOnly msFolder As String = gsAppPath
    ''' <summary>
    ''' The openbox process started by the constructor. Dispose kills it if it is still running.
    ''' </summary>
    Private ReadOnly moWindowManager As Process
    ''' <summary>
    ''' Set by OnMap's readiness check when the map screen is shown. Field and Map read the screen's
    ''' private state through it, and Dispose disposes it if a case left it open.
    ''' </summary>
    Private moMap As frmMap
    ''' <summary>
    ''' Every timer that WhenShown starts. OnMap and Dispose dispose them all, so a watcher that
    ''' never fired cannot act on a later case's forms.
    ''' </summary>
    Private ReadOnly moTimers As New List(Of Timer)

    ''' <summary>
    ''' Copies the data, starts a window manager, and then searches from the home page, so that the
    ''' data view is up and its Map button can be clicked.
    ''' </summary>
    Public Sub New()
        ' Copies Stock, Bin and Gallery from the build output into the program's folder.
        For Each sItem As String In New String() {"Stock", "Bin", "Gallery"}
            StartTests.CopyItem(Path.Combine(StartTests.msOut, sItem), Path.Combine(msFolder, sItem))
        Next
        ' openbox's startup command creates this file, so its existence marks that the window
        ' manager is running.
        Dim sReady As String = Path.Combine(msFolder, "openbox.ready")
        ' --replace takes over the display from any running window manager. UseShellExecute False
        ' runs the openbox program directly rather than through a shell.
        moWindowManager = Process.Start(New ProcessStartInfo("openbox", "--replace --startup ""touch '" & sReady & "'""") With {.UseShellExecute = False})
        ' Stops waiting when the flag appears, when openbox exits, or after 20 seconds. Nothing is
        ' asserted here, so a failed start only shows later, when the map never builds.
        WaitFor(Function() File.Exists(sReady) OrElse moWindowManager.HasExited)
        Dim oHome As frmHome = CType(IsFormLoaded("frmHome"), frmHome)
        oHome.txtSearch.Text = "mortality"
        ' A click at (3, 3) lands inside the Go picture, as a user's would, which starts the
        ' search for "mortality".
        UserInput.Click(oHome.picGo, New System.Drawing.Point(3, 3))
    End Sub

    ''' <summary>
    ''' Stops the window manager first, then the timers, then a map screen left open, and last the
    ''' program itself.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' WaitForExit makes sure this openbox is gone before the next test starts its own with
        ' --replace.
        If Not moWindowManager.HasExited Then moWindowManager.Kill() : moWindowManager.WaitForExit()
        For Each oTimer As Timer In moTimers
            oTimer.Dispose()
        Next
        If moMap IsNot Nothing AndAlso Not moMap.IsDisposed Then moMap.Dispose()
        moStart.Dispose()
    End Sub

    ''' <summary>Handles the program's events until bDone holds (at most 20 seconds).</summary>
    Private Shared Sub WaitFor(ByVal bDone As Func(Of Boolean))
        ' The deadline is computed once, so the 20 seconds count from the call and not from each
        ' pass.
        Dim dUntil As Date = Now.AddSeconds(20)
        ' The condition is checked before each pass, so the method returns at once if it already
        ' holds. On timeout it returns silently, and callers assert the condition afterwards.
        Do Until bDone() OrElse Now > dUntil
            ' Pumps the message loop on the test thread, which is what lets the WhenShown timers
            ' tick and the screens react to the simulated input.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Opens the map screen with the data view's Map button and runs the case on it once it has
    ''' built its map; then closes it, unless the case did, and rethrows what the case threw. A
    ''' dialog still open a minute on (where the case would hang) is closed and fails the case.
    ''' </summary>
    Private Sub OnMap(ByVal aCase As Action)
        ' The case's exception, kept so it can be rethrown only after the map is closed and the
        ' timers are disposed.
        Dim oError As Exception = Nothing
        ' Set by the map's FormClosed handler. The WaitFor below waits on it.
        Dim bClosed As Boolean
        ' Name of a modal dialog that the watchdog had to close. A non-Nothing value fails the
        ' case.
        Dim sLeftOpen As String = Nothing
        ' One shared deadline: readiness gives up at 20 seconds, and the watchdog acts 40 seconds
        ' after that, that is, a minute after the start.
        Dim dUntil As Date = Now.AddSeconds(20)
        ' Runs once the map screen is the active, visible form and the readiness check below holds
        ' for it.
        WhenShown("frmMap", Sub(f)
                                ' Registered before the case runs, so a Close done by the case
                                ' itself is also noticed.
                                AddHandler moMap.FormClosed, Sub() bClosed = True
                                Try
                                    ' If readiness ended by the deadline rather than by the load
                                    ' flag, this assertion fails the case instead of running it on
                                    ' a map that was never built.
                                    Assert.True(CBool(Field("mb_FormLoad")))
                                    aCase()
                                Catch ex As Exception
                                    oError = ex
                                End Try
                                ' Closes the map only if the case left it open, which in turn ends
                                ' the WaitFor below.
                                If Not bClosed Then moMap.Close()
                            End Sub, Function(f)
                                         ' The readiness check also captures the form, so that
                                         ' Field and Map can read it during the check.
                                         moMap = CType(f, frmMap)
                                         ' Ready once mb_FormLoad is set. After 20 seconds it is
                                         ' treated as ready anyway, so the action runs and the
                                         ' assertion above fails the case rather than leaving it
                                         ' to wait.
                                         Return CBool(Field("mb_FormLoad")) OrElse Now > dUntil
                                     End Function)
        ' The watchdog: an empty type name matches every visible form, active or not, and the
        ' check returns False, so its timer is never disposed by a match and keeps ticking inside
        ' any modal loop.
        WhenShown("", Nothing, Function(f)
                                   ' Started at t = 0, this closes a modal form other than the map
                                   ' only after t = 60 s. The case blocked in that form's loop can
                                   ' then return.
                                   If f.Modal AndAlso f IsNot moMap AndAlso Now > dUntil.AddSeconds(40) Then sLeftOpen = f.Name : f.Close()
                                   Return False
                               End Function)
        ' The data view's Map label opens the map screen, whose build and case then run from the
        ' timers during the wait below.
        UserInput.Click(CType(IsFormLoaded("frmData"), frmData).lblPresentationMap, New System.Drawing.Point(3, 3))
        ' Returns when the map closes or after 20 seconds. While the case sits inside a modal
        ' dialog, this wait cannot return until that dialog's loop ends.
        WaitFor(Function() bClosed)
        ' Disposes the watchdog and any watcher that never matched, so none of them acts in a
        ' later case.
        For Each oTimer As Timer In moTimers
            oTimer.Dispose()
        Next
        ' A dialog left open is reported before the case's own error, since that error is most
        ' likely its consequence.
        Assert.True(sLeftOpen Is Nothing, sLeftOpen & " was left open")
        ' ExceptionDispatchInfo rethrows the case's exception with its original stack trace.
        If oError IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(oError).Throw()
        ' Fails when the map never closed within the wait, for example when it never appeared.
        Assert.True(bClosed)
    End Sub

    ''' <summary>
    ''' Reads a private instance field of the map screen by reflection. A misspelt name makes
    ''' GetField return Nothing, and the call on it then throws.
    ''' </summary>
    Private Function Field(ByVal sName As String) As Object
        Return GetType(frmMap).GetField(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(moMap)
    End Function

    ''' <summary>
    ''' The map object that the screen keeps in its mo_Map field. Every read goes back to the field,
    ''' so a map rebuilt by the screen is picked up.
    ''' </summary>
    Private ReadOnly Property Map() As Galtario.Userinterface.Mapping.Map
        Get
            Return CType(Field("mo_Map"), Galtario.Userinterface.Mapping.Map)
        End Get
    End Property

    ''' <summary>The pixel at the middle of an area of the sample map.</summary>
    Private Function AreaPixel(ByVal sAreaId As String) As System.Drawing.Point
        ' The bounding rectangle of the area's shape in the provinces layer, in map coordinates.
        Dim oExtent As System.Drawing.RectangleF = CType(Map.Layers("UTO_Provinces").Records(sAreaId), Galtario.Userinterface.Mapping.Shape).Extent
        Dim m() As Single = Map.TransMatrix
        ' The centre of the bounding rectangle: for X 10 and Width 4, the x is 12.
        Dim aPoints() As System.Drawing.PointF = {New System.Drawing.PointF(oExtent.X + oExtent.Width / 2, oExtent.Y + oExtent.Height / 2)}
        ' TransMatrix holds the six elements of the affine map-to-screen transform, in the order
        ' the Matrix constructor takes them (m11, m12, m21, m22, dx, dy). TransformPoints converts
        ' the centre in place.
        Call New System.Drawing.Drawing2D.Matrix(m(0), m(1), m(2), m(3), m(4), m(5)).TransformPoints(aPoints)
        ' Rounds to the nearest whole pixel, so (12.6, 7.4) becomes (13, 7).
        Return System.Drawing.Point.Round(aPoints(0))
    End Function

    ''' <summary>
    ''' Acts once on the program's next shown form of the type named, once it is the active form, as a
    ''' user finds it, and bReady holds for it (its dialogs are modal; a timer ticks in each of their
    ''' loops, also in one a click opened). Mono ignores a Close while another modal form is active.
    ''' </summary>
    Private Sub WhenShown(ByVal sType As String, ByVal aAction As Action(Of Form), Optional ByVal bReady As Func(Of Form, Boolean) = Nothing)
        ' One timer per watcher, ticking every 100 ms. It ticks in whatever message loop is
        ' running, including a modal dialog's.
        Dim oTimer As New Timer With {.Interval = 100}
        ' Recorded so that OnMap and Dispose can dispose it if it never matches.
        moTimers.Add(oTimer)
        AddHandler oTimer.Tick, Sub()
                                    ' Works on a snapshot, because the action may open or close
                                    ' forms while the loop runs.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                        ' AndAlso binds tighter than OrElse, so an empty sType
                                        ' matches any form, active or not, while a named type must
                                        ' also be the active form. bReady is called for each
                                        ' candidate and may have effects, as OnMap's does.
                                        If (sType = "" OrElse f.GetType.Name = sType AndAlso f Is Form.ActiveForm) AndAlso f.Visible AndAlso (bReady Is Nothing OrElse bReady(f)) Then
                                            ' Disposed before the action, so a modal loop opened
                                            ' by the action cannot make the same watcher fire
                                            ' again.
                                            oTimer.Dispose()
                                            aAction(f)
                                            ' Only the first matching form is acted on in each
                                            ' tick.
                                            Exit Sub
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
    End Sub

    Private Shared Function Ctl(ByVal oParent As Control, ByVal sName As String) As Control
        ' Searches the whole control tree and takes the first match. A missing name throws
        ' IndexOutOfRangeException.
        Return oParent.Controls.Find(sName, True)(0)
    End Function

    ''' <summary>The middle of a control, or of a cell of a grid, where the user clicks it.</summary>
    Private Shared Function Middle(ByVal r As System.Drawing.Rectangle) As System.Drawing.Point
        ' Uses integer halves: Rectangle(10, 20, 31, 8) gives (25, 24).
        Return New System.Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
    End Function

    ''' <summary>The colour of a pixel of the map's image as it is saved.</summary>
    Private Function MapPixel(ByVal p As System.Drawing.Point) As Integer
        ' Writes the map's image to Pixel.png in msFolder, overwriting the previous one, so each
        ' call sees the map as it is now.
        Map.GetMapImage(msFolder, "Pixel", "png", True)
        ' The bytes go through a memory stream so that the Bitmap does not keep Pixel.png open and
        ' the next call can overwrite it.
        Using oImage As New System.Drawing.Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(msFolder, "Pixel.png"))))
            ' ToArgb gives a plain integer that compares by value in the assertions.
            Return oImage.GetPixel(p.X, p.Y).ToArgb
        End Using
    End Function

    ''' <summary>The colours of a picture's pixels, row by row.</summary>
    Private Shared Function Pixels(ByVal oImage As System.Drawing.Image) As Integer()
        ' The image is copied into a Bitmap because only Bitmap has GetPixel.
        Using oBitmap As New System.Drawing.Bitmap(oImage)
            ' y is the outer loop and x the inner one, so a 2×2 image yields (0,0), (1,0), (0,1),
            ' (1,1). Two equal pictures give equal arrays.
            Return (From y In Enumerable.Range(0, oBitmap.Height) From x In Enumerable.Range(0, oBitmap.Width) Select oBitmap.GetPixel(x, y).ToArgb).ToArray
        End Using
    End Function

    ''' <summary>The counts of a theme's legends, the "no data" legend last.</summary>
    Private Shared Function Counts(ByVal oTheme As Galtario.Userinterface.Mapping.Theme) As Integer()
        ' One ShapeCount per legend, in the theme's legend order.
        Return oTheme.Legends.Cast(Of Galtario.Userinterface.Mapping.Legend).Select(Function(l) l.ShapeCount).ToArray
    End Function

    ''' <summary>Opens a collapsed pane of the map's left side (layers, features) with a click on its header.</summary>
    Private Shared Sub Expand(ByVal oPane As SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial)
        ' The point (40, 10) falls on the pane's header, where a click toggles the pane.
        UserInput.Click(oPane, New System.Drawing.Point(40, 10))
        ' The pane opens through the message loop, so the wait lets it finish before the
        ' assertion.
        WaitFor(Function() oPane.IsExpanded)
        Assert.True(oPane.IsExpanded)
    End Sub

    ''' <summary>Clicks a button of the map's tool bar.</summary>
    Private Sub ClickTool(ByVal eButton As DI5_ToolBar.clsButton.ButtonTypes)
        ' The tool bar's first child is taken as its ToolStrip, and each item is looked up by the
        ' button type's name. PerformClick raises the click without any mouse input.
        CType(moMap.DI5_ToolBar1.Controls(0), ToolStrip).Items(eButton.ToString).PerformClick()
    End Sub

    ''' <summary>Clicks a button of the step bar (btnBack, btnNext, btnFinish), iTimes times.</summary>
    Private Sub ClickStep(ByVal sButton As String, Optional ByVal iTimes As Integer = 1)
        ' ClickStep("btnBack", 2) moves two steps back, from the map step to the step with the
        ' theme and break controls.
        For i As Integer = 1 To iTimes
            ' The step buttons are found by name anywhere inside the step bar.
            CType(Ctl(moMap.DI5_NavBar, sButton), Button).PerformClick()
        Next
    End Sub

    ''' <summary>Adds a theme of the kind named (its option in the theme dialog) with the first step's New.</summary>
    Private Sub NewTheme(ByVal sKind As String)
        ' Registered before the click, because New opens the theme dialog modally and PerformClick
        ' only returns after it closes. The watcher ticks inside that dialog's loop.
        WhenShown("frmMapTheme", Sub(f)
                                     ' sKind is also the name of the kind's radio button in the
                                     ' dialog.
                                     CType(Ctl(f, sKind), RadioButton).Checked = True
                                     CType(Ctl(f, "btnApply"), Button).PerformClick()
                                 End Sub)
        ' Returns after the dialog has been answered, so callers can assert on the theme added.
        moMap.btnThemeNew.PerformClick()
    End Sub

    ''' <summary>Adds a shapefile (a copy of the provinces' named Districts) through the add-layer dialog's Browse.</summary>
    Private Sub AddDistricts()
        ' File.Copy throws if the copies already exist, so a case can add Districts only once.
        For Each sExt As String In New String() {".shp", ".shx", ".dbf"}
            ' Districts is a copy of the provinces' shapefile, so it has the same shapes over the
            ' same areas.
            File.Copy(Path.Combine(Map.SpatialMapFolder, "UTO_Provinces" & sExt), Path.Combine(msFolder, "Districts" & sExt))
        Next
        ' The add-layer dialog opens a file dialog of its own. The nested watcher for that dialog
        ' is registered before Browse, because Browse blocks until the file dialog closes.
        WhenShown("frmMapAddLayer", Sub(f)
                                        Dim oAdd As frmMapAddLayer = CType(f, frmMapAddLayer)
                                        ' Hands the path of the copied shapefile and the button
                                        ' text "Open" to UserInput.SaveAs.
                                        WhenShown("DialogForm", Sub(d) UserInput.SaveAs(d, Path.Combine(msFolder, "Districts.shp"), "Open"))
                                        oAdd.btnBrowse.PerformClick()
                                        ' OK is pressed only once the add-layer dialog is active
                                        ' again, that is, once the file dialog is really gone.
                                        WaitFor(Function() Form.ActiveForm Is oAdd)
                                        oAdd.btnOk.PerformClick()
                                    End Sub)
        ' The ADDLAYER tool opens the dialog that the watcher above answers.
        ClickTool(DI5_ToolBar.clsButton.ButtonTypes.ADDLAYER)
    End Sub

    ''' <summary>
    ''' Checks the initial colour theme, then the area-level tab, then equal-interval breaks applied
    ''' from the screen's controls.
    ''' </summary>
    <Fact>
    Public Sub Theme_ColourThemeOfTheDataWithBreaksAppliedFromTheScreen()
        OnMap(Sub()
                  Dim oTheme As Galtario.Userinterface.Mapping.Theme = Map.Themes.GetActiveTheme
                  Assert.Equal(Galtario.Userinterface.Mapping.ThemeType.Color, oTheme.Type)
                  Assert.Equal("Under-five mortality rate", moMap.txtTitle.Text)
                  ' The screen starts with two layers.
                  Assert.Equal(2, Map.Layers.Count)
                  ' Shown by area at the provinces' level: Utopia, not drawn there, is not counted as missing.
                  ClickTool(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYAREA)
                  ' Tab 3 of the area levels is the provinces' level.
                  Assert.Equal("Province", moMap.tcAreaLevel.TabPages(3).Text)
                  ' The tab is clicked at its middle, as a user would, rather than selected in
                  ' code.
                  UserInput.Click(moMap.tcAreaLevel, Middle(moMap.tcAreaLevel.GetTabRect(3)))
                  ' The theme is rebuilt through the message loop. Five province areas are
                  ' expected to have data.
                  WaitFor(Function() oTheme.AreaIndexes.Count = 5)
                  Assert.Equal(5, oTheme.AreaIndexes.Count)
                  ' Goes back from the map step to the step with the break controls.
                  ClickStep("btnBack", 2)
                  moMap.nudBreakCount.Value = 2
                  moMap.cboBreakMethod.SelectedIndex = 1 ' equal size
                  moMap.btnBreakApply.PerformClick()
                  Assert.Equal(2, oTheme.BreakCount)
                  Assert.Equal(Galtario.Userinterface.Mapping.BreakType.EqualInterval, oTheme.BreakType)
                  ' Sums the areas over every legend, the "no data" one included.
                  Dim iCount As Integer = 0
                  For i As Integer = 0 To oTheme.Legends.Count - 1
                      iCount += oTheme.Legends(i).ShapeCount
                  Next
                  ' Two breaks and the "no data" legend; every area with data falls in one break.
                  Assert.Equal(3, oTheme.Legends.Count)
                  ' The third legend is the "no data" one, and it holds none of the areas.
                  Assert.Equal(0, oTheme.Legends(2).ShapeCount)
                  Assert.Equal(oTheme.AreaIndexes.Count, iCount)
                  ' The first range ends below where the second begins, so the two breaks do not
                  ' overlap.
                  Assert.True(oTheme.Legends(0).RangeTo < oTheme.Legends(1).RangeFrom)
              End Sub)
    End Sub

    ''' <summary>
    ''' Adds one theme of each other kind, draws each, and then checks the legend swatches of two of
    ''' them.
    ''' </summary>
    <Fact>
    Public Sub Theme_EachKindAddedFromTheThemeDialogIsShownAndDrawn()
        OnMap(Sub()
                  ' The New theme button is on the step two back from the map step.
                  ClickStep("btnBack", 2)
                  For Each sKind As String In New String() {"rbHatch", "rbDotDensity", "rbChart", "rbSymbol", "rbLabel"}
                      NewTheme(sKind)
                      ' Each new theme becomes the last one and is the one selected.
                      Assert.Equal(Map.Themes.Count - 1, moMap.cboTheme.SelectedIndex)
                      ' Each drawing is saved under the kind's name, and a non-empty file shows
                      ' that the kind was drawn.
                      Map.GetMapImage(msFolder, sKind, "png", True)
                      Assert.True(New FileInfo(Path.Combine(msFolder, sKind & ".png")).Length > 0)
                  Next
                  ' The initial theme plus the five added.
                  Assert.Equal(6, Map.Themes.Count)
                  ' On the map step the legend shows each range of the hatch and symbol themes in its own swatch.
                  ClickStep("btnNext", 2)
                  ' In adding order, hatch is theme 1 and symbol theme 4 (after dot density 2 and
                  ' chart 3).
                  For Each iTheme As Integer In New Integer() {1, 4}
                      ' Swatch labels carry the index of their theme in Tag. For each theme, the
                      ' images of its first two ranges are collected.
                      Dim aSwatches As Integer()() = (From sName In New String() {"lblColor0", "lblColor1"} _
                                                      From c In moMap.xptbsThemeLegend.Controls.Find(sName, True) _
                                                      Where CInt(c.Tag) = iTheme Select Pixels(CType(c, Label).Image)).ToArray
                      ' Exactly one swatch each for the first and the second range of the theme.
                      Assert.Equal(2, aSwatches.Length)
                      ' The pixel arrays differ, so each range has its own picture.
                      Assert.NotEqual(aSwatches(0), aSwatches(1))
                  Next
              End Sub)
    End Sub

    ''' <summary>
    ''' Checks that a theme dialog cancelled after its name was blanked adds nothing and changes no
    ''' selection.
    ''' </summary>
    <Fact>
    Public Sub Theme_NewCancelledAfterABlankNameLeavesTheSelection()
        OnMap(Sub()
                  ClickStep("btnBack", 2)
                  ' After this, the selection is the hatch theme at index 1.
                  NewTheme("rbHatch")
                  Assert.Equal(1, moMap.cboTheme.SelectedIndex)
                  ' The second New: the name is blanked and Apply is pressed, which raises a
                  ' message form that the nested watcher closes.
                  WhenShown("frmMapTheme", Sub(f)
                                               CType(Ctl(f, "txtTheme"), TextBox).Text = ""
                                               ' Matches a form whose type is exactly Form, the
                                               ' message's, and closes it.
                                               WhenShown("Form", Sub(m) m.Close())
                                               CType(Ctl(f, "btnApply"), Button).PerformClick()
                                               ' Cancel is pressed only once the theme dialog is
                                               ' active again, after the message has closed.
                                               WaitFor(Function() Form.ActiveForm Is f)
                                               CType(Ctl(f, "btnCancel"), Button).PerformClick()
                                           End Sub)
                  moMap.btnThemeNew.PerformClick()
                  ' Still the initial theme and the hatch theme.
                  Assert.Equal(2, Map.Themes.Count)
                  Assert.Equal(1, moMap.cboTheme.SelectedIndex)
              End Sub)
    End Sub

    ''' <summary>
    ''' Edits a hatch theme into a colour theme and checks where the themes end up.
    ''' </summary>
    <Fact>
    Public Sub Theme_HatchThemeEditedIntoAColourTheme()
        OnMap(Sub()
                  ClickStep("btnBack", 2)
                  NewTheme("rbHatch")
                  ' The hatch theme object is kept, so its removal can be checked after the edit.
                  Dim oHatch As Galtario.Userinterface.Mapping.Theme = Map.Themes(1)
                  WhenShown("frmMapTheme", Sub(f)
                                               ' Only the kind is changed in the edit dialog, which
                                               ' Edit opens modally.
                                               CType(Ctl(f, "rbColor"), RadioButton).Checked = True
                                               CType(Ctl(f, "btnApply"), Button).PerformClick()
                                           End Sub)
                  moMap.btnThemeEdit.PerformClick()
                  ' The new colour theme goes first, the first colour theme after it; the hatch theme is gone.
                  Assert.Equal(2, Map.Themes.Count)
                  ' IndexOf gives -1 when the object is no longer in the collection.
                  Assert.Equal(-1, Map.Themes.IndexOf(oHatch))
                  Assert.Equal(Galtario.Userinterface.Mapping.ThemeType.Color, Map.Themes(0).Type)
                  Assert.Equal(Galtario.Userinterface.Mapping.ThemeType.Color, Map.Themes(1).Type)
                  Assert.Equal(0, moMap.cboTheme.SelectedIndex)
              End Sub)
    End Sub

    ''' <summary>
    ''' Checks that the information tool, clicked on an area, opens the identify window and selects
    ''' that area.
    ''' </summary>
    <Fact>
    Public Sub Identify_ShowsTheAreaClicked()
        OnMap(Sub()
                  ClickTool(DI5_ToolBar.clsButton.ButtonTypes.INFORMATION)
                  ' AreaPixel gives the screen point of UTO001's middle on the picture box.
                  UserInput.Click(moMap.picMap, AreaPixel("UTO001"))
                  ' The identify window is kept in a private field of the screen, so its
                  ' appearance is awaited through Field.
                  WaitFor(Function() Field("mo_frmMapIdentify") IsNot Nothing)
                  Dim oIdentify As frmMapIdentify = CType(Field("mo_frmMapIdentify"), frmMapIdentify)
                  Assert.NotNull(oIdentify)
                  Assert.True(oIdentify.Visible)
                  Assert.Contains("UTO001", Map.Layers("UTO_Provinces").SelectedArea.Cast(Of String)())
                  ' The case closes the identify window itself before OnMap closes the map.
                  oIdentify.Close()
              End Sub)
    End Sub

    ''' <summary>
    ''' Zooms in with a dragged rectangle and then pans, checking the map's extent after each.
    ''' </summary>
    <Fact>
    Public Sub Zoom_RectangleDraggedOnTheMapAndPan()
        OnMap(Sub()
                  ' The extent before zooming, which both later checks compare against.
                  Dim oFull As System.Drawing.RectangleF = Map.CurrentExtent
                  ClickTool(DI5_ToolBar.clsButton.ButtonTypes.ZOOMIN_RUBBER)
                  ' Drags from (10, 10) to the middle of the picture box. For a 400-pixel-wide
                  ' box, that rectangle is 190 pixels wide, under half of the view.
                  UserInput.Drag(moMap.picMap, New System.Drawing.Point(10, 10), New System.Drawing.Point(moMap.picMap.Width \ 2, moMap.picMap.Height \ 2))
                  WaitFor(Function() Map.CurrentExtent.Width < oFull.Width * 0.75)
                  ' The rubber-band label is hidden once the drag ends.
                  Assert.False(moMap.lblDrag.Visible)
                  Assert.True(Map.CurrentExtent.Width < oFull.Width * 0.75)
                  Dim oZoomed As System.Drawing.RectangleF = Map.CurrentExtent
                  ClickTool(DI5_ToolBar.clsButton.ButtonTypes.PAN)
                  ' A 50-pixel drag to the right moves the view west, so the extent's X decreases.
                  UserInput.Drag(moMap.picMap, New System.Drawing.Point(100, 100), New System.Drawing.Point(150, 100))
                  WaitFor(Function() Map.CurrentExtent.X < oZoomed.X)
                  Assert.True(Map.CurrentExtent.X < oZoomed.X)
                  ' Panning keeps the width, compared to 3 decimal places.
                  Assert.Equal(oZoomed.Width, Map.CurrentExtent.Width, 3)
              End Sub)
    End Sub

    ''' <summary>
    ''' Enters two custom buffer points by clicks and checks the layer that they become.
    ''' </summary>
    <Fact>
    Public Sub Buffer_CustomPointsClickedOnTheMapBecomeALayer()
        OnMap(Sub()
                  ' The buffer dialog is answered with a name, a radius of 10, and custom points,
                  ' which are then entered on the map.
                  WhenShown("frmMapBuffer", Sub(f)
                                                With CType(f, frmMapBuffer)
                                                    .txtName.Text = "Clinics"
                                                    .nudRadius.Value = 10
                                                    .rbCustom.Checked = True
                                                    .btnOk.PerformClick()
                                                End With
                                            End Sub)
                  ' The BUFFER tool opens the dialog that the watcher above answers.
                  ClickTool(DI5_ToolBar.clsButton.ButtonTypes.BUFFER)
                  Dim p As System.Drawing.Point = AreaPixel("UTO002")
                  UserInput.Click(moMap.picMap, p)
                  ' The second point is 20 pixels to the right of the first.
                  UserInput.Click(moMap.picMap, New System.Drawing.Point(p.X + 20, p.Y))
                  ' The screen keeps the points entered so far in moBufferPts.
                  WaitFor(Function() Field("moBufferPts") IsNot Nothing AndAlso CType(Field("moBufferPts"), System.Drawing.PointF()).Length = 2)
                  Assert.Equal(2, CType(Field("moBufferPts"), System.Drawing.PointF()).Length)
                  ' This drag starts and ends at the first point. Point entry is over once the
                  ' screen clears moBufferPts.
                  UserInput.Drag(moMap.picMap, p, p, 3)
                  WaitFor(Function() Field("moBufferPts") Is Nothing)
                  ' The new layer takes the name given in the dialog and has one record per point.
                  Dim oLayer As Galtario.Userinterface.Mapping.Layer = Map.Layers("Clinics")
                  Assert.NotNull(oLayer)
                  Assert.Equal(2, oLayer.Records.Count)
                  Assert.Null(Field("moBufferPts"))
                  ' The layer's shapefile is written to the Temp folder of the stock folder.
                  Assert.True(File.Exists(Path.Combine(gsFldrStock & "Temp", "Clinics.shp")))
              End Sub)
    End Sub

    ''' <summary>
    ''' Goes to the last step and finishes into msFolder, then opens the workbook that this writes.
    ''' </summary>
    <Fact>
    Public Sub Finish_SavesTheMapWorkbookToTheGallery()
        OnMap(Sub()
                  ' Two steps forward, from the start to the last step, where the gallery fields
                  ' are.
                  ClickStep("btnNext", 2)
                  moMap.txtGallery.Text = msFolder
                  moMap.txtPresentation.Text = "Mortality"
                  ClickStep("btnFinish")
              End Sub)
        ' The map sheet holds the title, map, legend and disclaimer pictures.
        Dim oBook As Object = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Path.Combine(msFolder, "Mortality - Map.xls"))
        ' The workbook is named after the presentation with " - Map.xls" added, and it is opened
        ' through Excel only after OnMap has closed the map.
        Assert.Equal(4, CInt(oBook.Sheets(1).Pictures.Count))
    End Sub

    ''' <summary>
    ''' Saves the legend, changes the breaks, and then loads the legend back with its ranges.
    ''' </summary>
    <Fact>
    Public Sub Legend_SavedAndLoadedBackAsCustomRanges()
        OnMap(Sub()
                  ClickStep("btnBack", 2)
                  Dim oTheme As Galtario.Userinterface.Mapping.Theme = Map.Themes.GetActiveTheme
                  ' The first range's upper bound before saving, which must come back after the
                  ' load.
                  Dim dTo As Double = oTheme.Legends(0).RangeTo
                  ' The save dialog is given the name "Four". The load dialog lists it as
                  ' Four.plf.
                  WhenShown("DialogForm", Sub(d) UserInput.SaveAs(d, "Four"))
                  moMap.btnSaveLegend.PerformClick()
                  ' Two breaks, so that the loaded four ranges show as a change.
                  moMap.nudBreakCount.Value = 2
                  moMap.btnBreakApply.PerformClick()
                  WhenShown("frmMapLoadLegend", Sub(f)
                                                    With CType(f, frmMapLoadLegend)
                                                        .lstLegend.SelectedIndex = .lstLegend.FindStringExact("Four.plf")
                                                        ' chkRange makes the load take the saved ranges.
                                                        .chkRange.Checked = True
                                                        .btnApply.PerformClick()
                                                    End With
                                                End Sub)
                  moMap.btnLoadLegend.PerformClick()
                  ' The four saved ranges come back; the "no data" legend stays last.
                  Assert.Equal(Galtario.Userinterface.Mapping.BreakType.CustomBreak, oTheme.BreakType)
                  ' Four ranges plus the "no data" legend.
                  Assert.Equal(5, oTheme.Legends.Count)
                  Assert.Equal(dTo, oTheme.Legends(0).RangeTo)
                  ' The last legend's title is the map's missing-value text.
                  Assert.Equal(Map.MissingValue, oTheme.Legends(4).Title)
              End Sub)
    End Sub

    ''' <summary>
    ''' Adds the Districts copy and checks its layer, its row in the layers pane, and that it is
    ''' drawn over the themed provinces.
    ''' </summary>
    <Fact>
    Public Sub AddLayer_BrowsedShapeFileIsDrawnInItsOwnStyle()
        OnMap(Sub()
                  AddDistricts()
                  ' The added layer comes last.
                  Dim oLayer As Galtario.Userinterface.Mapping.Layer = Map.Layers(Map.Layers.Count - 1)
                  ' The layer takes its ID from the file name.
                  Assert.Equal("Districts", oLayer.ID)
                  Assert.Equal(Galtario.Userinterface.Mapping.ShapeType.PolygonCustom, oLayer.LayerType)
                  ' lblLayer2 is the row of the second layer, the one added.
                  Assert.NotEmpty(moMap.xptbsLayers.Controls.Find("lblLayer2", True))
                  ' The theme colours the provinces, not the layer added over them.
                  Using bmp As New System.Drawing.Bitmap(Map.Width, Map.Height), g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                      ' Draws the whole map into a bitmap of the map's size, so the pixel is read
                      ' from the drawing itself.
                      Map.DrawMap("", g)
                      Dim p As System.Drawing.Point = AreaPixel("UTO002")
                      ' Districts has the same shapes as the provinces, so UTO002's middle shows
                      ' the added layer's fill colour over the theme's.
                      Assert.Equal(oLayer.FillColor.ToArgb, bmp.GetPixel(p.X, p.Y).ToArgb)
                  End Using
              End Sub)
    End Sub

    ''' <summary>
    ''' Sets the fill style of the added layer from its settings dialog, opened with the layer's
    ''' button in the layers pane.
    ''' </summary>
    <Fact>
    Public Sub LayerSettings_FillStyleOfAnAddedLayer()
        OnMap(Sub()
                  AddDistricts()
                  WhenShown("frmMapLayerSetting", Sub(f)
                                                      ' The combo index chosen here is 5, and the stored
                                                      ' FillStyle is expected to be 3.
                                                      CType(f, frmMapLayerSetting).cboPolyFillStyle.SelectedIndex = 5
                                                      CType(f, frmMapLayerSetting).btnOk.PerformClick()
                                                  End Sub)
                  Expand(moMap.xptbsLayers)
                  ' btnLayer2 belongs to the row of the added layer.
                  Dim oButton As Control = Ctl(moMap.xptbsLayers, "btnLayer2")
                  UserInput.Click(oButton, Middle(oButton.ClientRectangle))
                  WaitFor(Function() CInt(Map.Layers("Districts").FillStyle) = 3)
                  Assert.Equal(3, CInt(Map.Layers("Districts").FillStyle))
              End Sub)
    End Sub

    ''' <summary>
    ''' Makes the provinces the active layer, then chooses label fields with the label tool and
    ''' checks the text built for one area.
    ''' </summary>
    <Fact>
    Public Sub Labels_FieldsChosenForTheActiveLayer()
        OnMap(Sub()
                  Expand(moMap.xptbsLayers)
                  ' lblLayer1 is the provinces' row in the layers pane.
                  Dim oProvinces As Control = Ctl(moMap.xptbsLayers, "lblLayer1")
                  UserInput.Click(oProvinces, New System.Drawing.Point(3, 3))
                  ' The active layer's row is shown in LightGray, which marks the click as having
                  ' taken effect.
                  WaitFor(Function() oProvinces.BackColor = System.Drawing.Color.LightGray)
                  Assert.Equal(System.Drawing.Color.LightGray, oProvinces.BackColor)
                  WhenShown("frmMapLabel", Sub(f)
                                               With CType(f, frmMapLabel)
                                                   .chkLabel.Checked = True
                                                   .chkDataValue.Checked = True
                                                   .chkTimePeriod.Checked = True
                                                   .btnOk.PerformClick()
                                               End With
                                           End Sub)
                  ' The EDITLABEL tool opens the label dialog for the active layer.
                  ClickTool(DI5_ToolBar.clsButton.ButtonTypes.EDITLABEL)
                  Dim oLayer As Galtario.Userinterface.Mapping.Layer = Map.Layers("UTO_Provinces")
                  Assert.True(oLayer.LabelVisible)
                  ' The name, data value and period, in that order and separated by spaces, make
                  ' UTO002's label.
                  Assert.Equal("South 104.3 2007", Map.GetLabel(oLayer, CType(oLayer.Records("UTO002"), Galtario.Userinterface.Mapping.Shape), Nothing))
              End Sub)
    End Sub

    ''' <summary>
    ''' Saves the current view as an inset, shows it instead of the map, and then returns to the
    ''' map.
    ''' </summary>
    <Fact>
    Public Sub Insets_ViewSavedAndShownInsteadOfTheMap()
        OnMap(Sub()
                  ' The file-name dialog is accepted with its proposed name.
                  WhenShown("frmGetFileName", Sub(f) CType(f, frmGetFileName).btnOk.PerformClick())
                  ClickTool(DI5_ToolBar.clsButton.ButtonTypes.ADDTOINSET)
                  Assert.Equal(1, Map.Insets.Count)
                  ' rbInset0 is the first inset's option in the insets pane.
                  UserInput.Click(Ctl(moMap.xptbsInsets, "rbInset0"), New System.Drawing.Point(7, 7))
                  ' The tool bar is disabled while an inset is shown, which marks the switch as
                  ' done.
                  WaitFor(Function() Not moMap.DI5_ToolBar1.Enabled)
                  Assert.NotNull(moMap.picMap.Image)
                  Assert.False(moMap.DI5_ToolBar1.Enabled)
                  ' rbInset-1 is the option for the map itself.
                  UserInput.Click(Ctl(moMap.xptbsInsets, "rbInset-1"), New System.Drawing.Point(7, 7))
                  WaitFor(Function() moMap.DI5_ToolBar1.Enabled)
                  Assert.True(moMap.DI5_ToolBar1.Enabled)
              End Sub)
    End Sub

    ''' <summary>
    ''' Labels areas in the custom-feature dialog, applied or cancelled, saves the layer as Regions,
    ''' and checks each area's label flag.
    ''' </summary>
    <Fact>
    Public Sub CustomFeatureLayer_LabelOfOneAreaSavedAndShown()
        OnMap(Sub()
                  WhenShown("frmMapCFL", Sub(f)
                                             Dim oCFL As frmMapCFL = CType(f, frmMapCFL)
                                             Dim iRow As Integer = 0
                                             ' Finds UTO003's row by its first cell. An absent
                                             ' area would run past the last row and throw.
                                             While CStr(oCFL.dgvCFL.Rows(iRow).Cells(0).Value) <> "UTO003" : iRow += 1 : End While
                                             Dim bLabelled As Boolean
                                             ' Registered before the click, since the label cell
                                             ' opens the label dialog modally.
                                             WhenShown("frmMapLabel", Sub(l)
                                                                          bLabelled = True
                                                                          CType(l, frmMapLabel).btnOk.PerformClick()
                                                                      End Sub)
                                             ' Column 3 is the label cell that opens the dialog.
                                             ' It is clicked at its middle.
                                             UserInput.Click(oCFL.dgvCFL, Middle(oCFL.dgvCFL.GetCellDisplayRectangle(3, iRow, False)))
                                             WaitFor(Function() bLabelled)
                                             ' The label dialog of UTO004 cancelled: no label; that of UTO001 applied, then cancelled: labelled.
                                             For Each sArea As String In New String() {"UTO004", "UTO001"}
                                                 iRow = 0
                                                 While CStr(oCFL.dgvCFL.Rows(iRow).Cells(0).Value) <> sArea : iRow += 1 : End While
                                                 ' A fresh flag for each area, so each wait is on
                                                 ' that area's own dialog.
                                                 Dim bClosed As Boolean = False
                                                 WhenShown("frmMapLabel", Sub(l)
                                                                              ' For UTO001, Apply keeps the label even though
                                                                              ' Cancel follows.
                                                                              If sArea = "UTO001" Then CType(l, frmMapLabel).btnApply.PerformClick()
                                                                              CType(l, frmMapLabel).btnCancel.PerformClick()
                                                                              bClosed = True
                                                                          End Sub)
                                                 UserInput.Click(oCFL.dgvCFL, Middle(oCFL.dgvCFL.GetCellDisplayRectangle(3, iRow, False)))
                                                 WaitFor(Function() bClosed)
                                             Next
                                             oCFL.cboCFL.Text = "Regions"
                                             ' Save is pressed only once the custom-feature dialog
                                             ' is active again.
                                             WaitFor(Function() Form.ActiveForm Is oCFL)
                                             oCFL.btnSave.PerformClick()
                                         End Sub)
                  Expand(moMap.xptbsFeatures)
                  ' The toolbar's custom-feature button is clicked at the middle of its rectangle,
                  ' which opens the dialog answered above.
                  UserInput.Click(moMap.tbFeatures, Middle(moMap.tbbCFL.Rectangle))
                  ' Map.CFL grows when the layer is saved.
                  WaitFor(Function() Map.CFL.Count > 0)
                  ' The saved layer is written as Regions.dif.
                  Assert.True(File.Exists(Path.Combine(gsFldrStock & "Map\Custom Feature Layers", "Regions.dif")))
                  Assert.True(CType(CType(Map.CFL(0), Galtario.Userinterface.Mapping.CustomFeature).FeatureCol("uto003"), Galtario.Userinterface.Mapping.FeatureInfo).LabelSet)
                  Assert.False(CType(CType(Map.CFL(0), Galtario.Userinterface.Mapping.CustomFeature).FeatureCol("uto004"), Galtario.Userinterface.Mapping.FeatureInfo).LabelSet)
                  Assert.True(CType(CType(Map.CFL(0), Galtario.Userinterface.Mapping.CustomFeature).FeatureCol("uto001"), Galtario.Userinterface.Mapping.FeatureInfo).LabelSet)
                  ' chkCFL0 is the first custom layer's box in the features pane.
                  Assert.NotEmpty(moMap.xptbsFeatures.Controls.Find("chkCFL0", True))
              End Sub)
    End Sub

    ''' <summary>
    ''' Saves two custom layers, deletes the second from its own dialog, and then checks that Move
    ''' Up has nothing to act on.
    ''' </summary>
    <Fact>
    Public Sub CustomFeatureLayer_SelectedOneDeletedInItsDialogThenMoveUp()
        OnMap(Sub()
                  Expand(moMap.xptbsFeatures)
                  ' Regions, then Zones, each saved from a new dialog opened from the toolbar.
                  For Each sName As String In New String() {"Regions", "Zones"}
                      WhenShown("frmMapCFL", Sub(f)
                                                 CType(f, frmMapCFL).cboCFL.Text = sName
                                                 CType(f, frmMapCFL).btnSave.PerformClick()
                                             End Sub)
                      ' The count before the save, so the wait below ends only when this layer has
                      ' been added.
                      Dim iCount As Integer = Map.CFL.Count
                      UserInput.Click(moMap.tbFeatures, Middle(moMap.tbbCFL.Rectangle))
                      WaitFor(Function() Map.CFL.Count > iCount)
                  Next
                  ' Zones selected, then deleted in the dialog of its row; Move Up has nothing selected to move.
                  UserInput.Click(Ctl(moMap.xptbsFeatures, "lblCFL1"), New System.Drawing.Point(3, 3))
                  ' In the dialog, Delete raises a confirmation form whose btn1 is pressed. The
                  ' dialog is then cancelled once it is active again.
                  WhenShown("frmMapCFL", Sub(f)
                                             WhenShown("Form", Sub(m) CType(Ctl(m, "btn1"), Button).PerformClick())
                                             CType(f, frmMapCFL).btnDelete.PerformClick()
                                             WaitFor(Function() Form.ActiveForm Is f)
                                             CType(f, frmMapCFL).btnCancel.PerformClick()
                                         End Sub)
                  ' btnCFL1 opens the dialog for the second row, Zones.
                  Dim oButton As Control = Ctl(moMap.xptbsFeatures, "btnCFL1")
                  UserInput.Click(oButton, Middle(oButton.ClientRectangle))
                  ' Only Regions is left.
                  WaitFor(Function() Map.CFL.Count = 1)
                  Assert.Equal(1, Map.CFL.Count)
                  UserInput.Click(moMap.tbFeatures, Middle(moMap.tbbFeatureUp.Rectangle))
                  ' Regions stays first after Move Up.
                  Assert.Equal("Regions.dif", CType(Map.CFL(0), Galtario.Userinterface.Mapping.CustomFeature).Name)
                  ' Move Up opened no dialog, so the map is still the active form.
                  Assert.Same(moMap, Form.ActiveForm)
              End Sub)
    End Sub

    ''' <summary>
    ''' Toggles labels with the tool bar twice. The button's checked state, the theme and the
    ''' provinces layer follow each time.
    ''' </summary>
    <Fact>
    Public Sub Toolbar_LabelsShownThenHiddenAgain()
        OnMap(Sub()
                  ' The first click shows the labels, and the second hides them.
                  For Each bShown As Boolean In New Boolean() {True, False}
                      ClickTool(DI5_ToolBar.clsButton.ButtonTypes.LABELS)
                      Assert.Equal(bShown, moMap.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.LABELS))
                      Assert.Equal(bShown, Map.Themes.GetActiveTheme.LabelVisible)
                      Assert.Equal(bShown, Map.Layers("UTO_Provinces").LabelVisible)
                  Next
              End Sub)
    End Sub

    ''' <summary>
    ''' Checks the time-period tabs, maps the 1990 values, checks the legend counts, and saves a
    ''' sheet per period.
    ''' </summary>
    <Fact>
    Public Sub ShowByTime_ATabPerPeriodAndTheOtherPeriodMappedAndSaved()
        OnMap(Sub()
                  Dim oTheme As Galtario.Userinterface.Mapping.Theme = Map.Themes.GetActiveTheme
                  ' UTO002's middle and its saved colour before any change of period.
                  Dim p As System.Drawing.Point = AreaPixel("UTO002")
                  Dim iRecent As Integer = MapPixel(p)
                  ' Shown, hidden, shown: three clicks leave the tabs visible for the rest of the
                  ' case.
                  For Each bShown As Boolean In New Boolean() {True, False, True}
                      ClickTool(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME)
                      Assert.Equal(bShown, moMap.tcTimePeriod.Visible)
                  Next
                  ' Most recent, auto cycle, then 1990, 2000, 2005 and 2007.
                  Assert.Equal(6, moMap.tcTimePeriod.TabCount)
                  ' Tab 2 is 1990, after the most-recent and auto-cycle tabs.
                  Assert.Equal("1990", moMap.tcTimePeriod.TabPages(2).Text)
                  ' A click on the 1990 tab: the map, on screen and as saved, shows the 1990 values.
                  UserInput.Click(moMap.tcTimePeriod, Middle(moMap.tcTimePeriod.GetTabRect(2)))
                  ' The theme's area entry records the period it is showing, so the wait ends when
                  ' UTO002 shows 1990.
                  WaitFor(Function() CType(oTheme.AreaIndexes("UTO002"), Galtario.Userinterface.Mapping.AreaInfo).Time = "1990")
                  Dim oSouth As Galtario.Userinterface.Mapping.AreaInfo = CType(oTheme.AreaIndexes("UTO002"), Galtario.Userinterface.Mapping.AreaInfo)
                  Assert.Equal("1990", oSouth.Time)
                  ' UTO002's value for 1990.
                  Assert.Equal(154, oSouth.DataValue)
                  ' The saved map's colour at UTO002 differs from the one before, so the saved
                  ' image follows the tab.
                  Assert.NotEqual(iRecent, MapPixel(p))
                  ' The legend counts the 1990 values in the ranges (of every period), then the 2007 tab's again.
                  Assert.Equal(New Integer() {0, 0, 0, 6, 0}, Counts(oTheme))
                  ' Tab 5 is 2007, the last period.
                  UserInput.Click(moMap.tcTimePeriod, Middle(moMap.tcTimePeriod.GetTabRect(5)))
                  WaitFor(Function() CType(oTheme.AreaIndexes("UTO002"), Galtario.Userinterface.Mapping.AreaInfo).Time = "2007")
                  ' Back to the counts for 2007. Each array has four ranges and then "no data".
                  Assert.Equal(New Integer() {1, 2, 1, 2, 0}, Counts(oTheme))
                  ' Finish saves a map sheet for each period after the summary's.
                  ClickStep("btnNext", 2)
                  moMap.txtGallery.Text = msFolder
                  moMap.txtPresentation.Text = "Periods"
                  ClickStep("btnFinish")
              End Sub)
        ' Opened after OnMap has closed the map and the finish has written the workbook.
        Dim oBook As Object = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Path.Combine(msFolder, "Periods - Map.xls"))
        Dim asPeriods() As String = {"1990", "2000", "2005", "2007"}
        For i As Integer = 0 To 3
            ' Sheet 1 is the summary's, so i = 0 gives sheet 2, named 1990, and i = 3 gives sheet
            ' 5, named 2007.
            Assert.Equal(asPeriods(i), CStr(oBook.Sheets(i + 2).Name))
            ' Each period's sheet has four pictures, like the summary's map sheet.
            Assert.Equal(4, CInt(oBook.Sheets(i + 2).Pictures.Count))
        Next
    End Sub

    ''' <summary>
    ''' Writes the map and its layer settings for a copied viewer, checks them against the map's
    ''' extent, and ends the viewer.
    ''' </summary>
    <Fact>
    Public Sub WorldWind_MapAndLayerSetWrittenForTheViewerItStarts()
        Dim sViewer As String = Path.Combine(msFolder, "WorldWind")
        ' A copy of the viewer in msFolder, which gsWorldWindPath then points the program at.
        StartTests.CopyItem(Path.Combine(StartTests.msOut, "WorldWind"), sViewer)
        gsWorldWindPath = sViewer
        ' Captured inside the case, because the map is closed when OnMap returns.
        Dim oExtent As System.Drawing.RectangleF
        OnMap(Sub()
                  ClickTool(DI5_ToolBar.clsButton.ButtonTypes.WORLDWIND)
                  oExtent = Map.CurrentExtent
              End Sub)
        ' The map image is written into the viewer's add-on folder.
        Assert.True(New FileInfo(Path.Combine(sViewer, "Add-ons", "Earth", "DI5", "di5.png")).Length > 0)
        Dim oDoc As New System.Xml.XmlDocument
        oDoc.Load(Path.Combine(sViewer, "Config", "Earth", "World.xml"))
        ' The layer takes the theme title as its name.
        Assert.Equal("Under-five mortality rate", oDoc.SelectSingleNode("//ImageLayer/Name").InnerText)
        For Each aBound As Object() In New Object()() {New Object() {"North", oExtent.Bottom}, New Object() {"South", oExtent.Top}, _
                New Object() {"West", oExtent.Left}, New Object() {"East", oExtent.Right}}
            ' North is the extent's Bottom (Y + Height) and South its Top, so Y rising northward
            ' is expected: Y -10 with Height 20 gives South -10 and North 10. Values are parsed
            ' culture-free and compared to 3 decimal places.
            Assert.Equal(CSng(aBound(1)), Single.Parse(oDoc.SelectSingleNode("//BoundingBox/" & CStr(aBound(0)) & "/Value").InnerText, Globalization.CultureInfo.InvariantCulture), 3)
        Next
        ' The viewer runs from its folder; this test ends it.
        Dim iViewer As Integer = -1
        ' Up to 50 scans, 200 ms apart, which is about 10 seconds for the viewer to start.
        For i As Integer = 1 To 50
            ' Every numeric entry under /proc is a process, and its cmdline holds its command
            ' line.
            For Each sProcess As String In Directory.GetDirectories("/proc")
                Try
                    ' A process whose command line contains the viewer's folder is taken as the
                    ' viewer. A process that ends while being read raises IOException and is
                    ' skipped.
                    If IsNumeric(Path.GetFileName(sProcess)) AndAlso File.ReadAllText(Path.Combine(sProcess, "cmdline")).Contains(sViewer) Then iViewer = CInt(Path.GetFileName(sProcess))
                Catch ex As IOException
                End Try
            Next
            If iViewer <> -1 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.NotEqual(-1, iViewer)
        ' Ends the viewer found, so it does not outlive the test.
        Process.GetProcessById(iViewer).Kill()
    End Sub

    ''' <summary>
    ''' Adds a symbol theme and chooses "#" for its first range from the symbol dialog, opened from
    ''' the legend grid.
    ''' </summary>
    <Fact>
    Public Sub Symbol_ChosenForARangeOfASymbolTheme()
        OnMap(Sub()
                  ClickStep("btnBack", 2)
                  ' The symbol theme is added last, so Themes.Count - 1 finds it below.
                  NewTheme("rbSymbol")
                  WhenShown("frmMapSymbol", Sub(f)
                                                With CType(f, frmMapSymbol)
                                                    ' A click on "#", the fourth character of the grid.
                                                    UserInput.Click(.dgSymbol, Middle(.dgSymbol.GetCellDisplayRectangle(3, 0, False)))
                                                    ' OK is pressed only once the grid's current cell is
                                                    ' in column 3.
                                                    WaitFor(Function() .dgSymbol.CurrentCell IsNot Nothing AndAlso .dgSymbol.CurrentCell.ColumnIndex = 3)
                                                    .btnOk.PerformClick()
                                                End With
                                            End Sub)
                  ' The Color cell of the legend grid's first row opens the symbol dialog for that
                  ' range.
                  UserInput.Click(moMap.dgvColorLegend, Middle(moMap.dgvColorLegend.GetCellDisplayRectangle(moMap.dgvColorLegend.Columns("Color").Index, 0, False)))
                  WaitFor(Function() Map.Themes(Map.Themes.Count - 1).Legends(0).MarkerChar = "#"c)
                  Dim oLegend As Galtario.Userinterface.Mapping.Legend = Map.Themes(Map.Themes.Count - 1).Legends(0)
                  ' A character chosen from the grid makes the range's marker a custom one.
                  Assert.Equal(Galtario.Userinterface.Mapping.MarkerStyle.Custom, oLegend.MarkerType)
                  Assert.Equal("#"c, oLegend.MarkerChar)
              End Sub)
    End Sub
End Class
