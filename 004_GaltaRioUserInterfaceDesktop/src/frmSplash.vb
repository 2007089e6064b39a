' Shows a borderless startup window shaped from an image, then loads settings, creates the main
' form and checks whether the previously selected database can be reached. It reads the
' application name and version from DI5UI.xml first. A progress bar, advanced through SetWidth,
' gives feedback between the blocking steps. If the database is reachable, forms are preloaded in
' five stages. If it is not, the selection is cleared so another can be picked. The window can be
' dragged by remembering the grab offset on mouse down and applying it on mouse move, and it
' closes on double-click or when loading finishes.
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports System.IO

Partial Public Class frmSplash

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Wired here rather than with Handles. frmSplash_MouseMove depends on the offset it
        ' records.
        AddHandler Me.MouseDown, AddressOf frmSplash_MouseDown
    End Sub

    ''' <summary>
    ''' Holds the negated click position inside the form. Added to the cursor's screen position, it
    ''' gives the form's new top-left corner.
    ''' </summary>
    Dim mouse_offset As Point
    ''' <summary>
    ''' Used only in Load, to size and shape the form from the picture in picImage.
    ''' </summary>
    Dim ClsClip1 As New Clipping

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormBorderStyle = FormBorderStyle.None
        ' The form stays hidden while it is shaped and centred, and is shown again once layout is
        ' done.
        Visible = False

        Dim sDbConName As String
        Dim oBmp As Drawing.Bitmap
        Dim bDBAvailable As Boolean

        Dim oDI5Ini As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\DI5UI.xml")
        gsAppName = oDI5Ini.GetIniValue("application", "app_name")
        gsAppVer = oDI5Ini.GetIniValue("application", "app_version")
        oDI5Ini = Nothing

        Me.pnlAdaptationDets.BringToFront()
        Me.pnlAdaptationDets.Top = 50
        Me.lblAdapName.Text = gsAppName & " " & gsAppVer

        ' The calls go in this order: scan picImage's bitmap, size the form to it, then apply it
        ' as the background and as the region. This gives the window the image's outline.
        ClsClip1.ScanBitmap(CType(picImage.Image, Bitmap))
        ClsClip1.SetFormScannedBitmapSize(CType(Me, Form))
        ClsClip1.ApplyScannedBitmap(Me.BackgroundImage)
        ClsClip1.ApplyScannedBitmapRegion(Me.Region)

        ' Centres the form on the primary screen's working area. For example, a 1920-wide area and
        ' a 400-wide form give Left = 960 - 200 = 760.
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2) - (Me.Width / 2)
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height / 2) - (Me.Height / 2)

        sDbConName = ""

        bDBAvailable = False
        Me.Refresh()

        Visible = True

        Me.lblInitializing.BringToFront()
        Me.pnlProgressParent.Top = 200
        Me.pnlProgressParent.BringToFront()
        Me.pnlProgress.BringToFront()

        picProgress.SizeMode = PictureBoxSizeMode.StretchImage
        picProgress.Width = 1
        Me.lblReleaseNumber.Text = Application.ProductVersion

        ' The date shown as the build time is the executable file's last write time.
        Dim MyDTInfo As System.DateTime = System.IO.File.GetLastWriteTime(Application.ExecutablePath)

        Me.lblAppCompileTimeDate.Text = gsAppName & " - " _
                                        & MyDTInfo.Year.ToString("0000") & "-" & MyDTInfo.Month.ToString("00") & "-" & MyDTInfo.Day.ToString("00") _
                                        & " - " & MyDTInfo.Hour.ToString("00") & ":" & MyDTInfo.Minute.ToString("00")
        ' Lets the now visible form paint before the long, blocking loading steps begin.
        System.Windows.Forms.Application.DoEvents()

        Try

            'Loading system default settings
            sDbConName = "LoadSystemSettings"
            LoadSystemSettings()

            Me.SetWidth(10) ' To give visual feedback to user
            sDbConName = "LoadUserPrefrences"
            LoadUserPrefrences(True)

            Me.SetWidth(20)

            'Create Database Folder 
            If Not Directory.Exists(gsFldrStock) Then
                Directory.CreateDirectory(gsFldrStock)
            End If

            ' The Temp folder is recreated empty on each start. Failures are swallowed so that a
            ' locked file there does not stop startup.
            Try
                'Recreate Temp Folder               
                If Directory.Exists(gsFldrStock & "Temp") Then
                    Directory.Delete(gsFldrStock & "Temp", True)
                End If
                Directory.CreateDirectory(gsFldrStock & "Temp")
            Catch ee As Exception

            End Try

            Me.SetWidth(20)
            ' gbLoadingApp is true only while frmMain is constructed and activated.
            gbLoadingApp = True
            goFrmMain = New frmMain
            goFrmMain.ActivateForm()
            gbLoadingApp = False

            Dim sDbName As String = ""
            'Check database availability only if database had been selected
            If Not goUserSelection.SelectedDbName Is Nothing AndAlso goUserSelection.SelectedDbName.Length Then
                ' Online sources are tested by connecting. Offline Access databases are tested
                ' only by checking that the file exists. Other offline server types still connect.
                If geDBLocation = DBLocation.online Then
                    If Not IsNothing(ConnectDB(goUserSelection.ServerType, goUserSelection.DBSource, goUserSelection.DbName, goUserSelection.UserName, goUserSelection.Password, "")) Then
                        bDBAvailable = True
                    End If
                Else
                    If goUserSelection.ServerType = Galtario.UserInterface.Queries.DBServerType.ACCESS Then
                        If File.Exists(goUserSelection.DbName) Then
                            bDBAvailable = True
                        End If
                    Else
                        If Not IsNothing(ConnectDB(goUserSelection.ServerType, goUserSelection.DBSource, goUserSelection.DbName, goUserSelection.UserName, goUserSelection.Password, "")) Then
                            bDBAvailable = True
                        End If
                    End If
                End If

                If bDBAvailable Then
                    If goUserSelection.ServerType = Galtario.UserInterface.Queries.DBServerType.ACCESS Then
                        ' For Access the title shows only the file name, so C:\Data\x.mdb becomes
                        ' x.mdb.
                        sDbName = Path.GetFileName(goUserSelection.DbName)
                    Else
                        sDbName = goUserSelection.SelectedDbName
                    End If

                    Me.SetWidth(30)
                    DatabaseAvailable()

                    Me.SetWidth(35)
                    PreloadForms(1)

                    Me.SetWidth(45)
                    PreloadForms(2)

                    Me.SetWidth(60)
                    PreloadForms(3)

                    Me.SetWidth(75)
                    PreloadForms(4)

                    Me.SetWidth(85)
                    PreloadForms(5)

                    Me.SetWidth(90)
                Else
                    'Database Is Not Available                    
                    'need to reset its environment in order to allow user access DAO tree and let user select another database for the current cultural environment
                    geDBLocation = DBLocation.offline
                    ' Clearing both names also leaves sDbName empty, so the title below omits a
                    ' database name.
                    goUserSelection.SelectedDbName = ""
                    goUserSelection.DbName = ""
                End If
            End If

            If sDbName.Length > 0 Then
                goFrmMain.Text = gsAppName & " " & gsAppVer & " - " & sDbName
            Else
                goFrmMain.Text = gsAppName & " " & gsAppVer
            End If
            goFrmMain.pnlNavigation.Visible = False

            'Load Adaptation ICO
            sDbConName = "DI.ico"
            ' A missing icon file throws into the Catch, which skips Me.Close.
            oBmp = Bitmap.FromFile(gsFldrAdaptaionImages & "DI.ico")
            goFrmMain.Icon = System.Drawing.Icon.FromHandle(oBmp.GetHicon())

            Me.SetWidth(95)

            If Not gsSoundFile.Length = 0 Then PlaySelSound()

            Me.SetWidth(100)

            Me.Close()
        Catch ex As Exception
            ' Any failure in the loading steps shows the error and leaves the splash open, because
            ' Close is not reached.
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Function SetWidth(ByVal iCompleted As Integer) As Integer
        ' Scales the bar to a percentage of the panel. For example, 45 with a 300-pixel panel
        ' gives 135 pixels. Nothing is returned as 0, and callers here ignore the result.
        picProgress.Width = CInt((iCompleted / 100) * pnlProgress.Width)
        picProgress.Refresh()
        Return Nothing
    End Function

    Private Sub frmSplash_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = MouseButtons.Left Then
            Dim newLocation As System.Drawing.Point = MousePosition
            ' Adding the negated grab point keeps the spot that was clicked under the cursor while
            ' dragging.
            newLocation.Offset(mouse_offset.X, mouse_offset.Y)
            Me.Location = newLocation
        End If
    End Sub

    ''' <summary>
    ''' Keeps where the window was grabbed, as the offset from the cursor to the window's corner,
    ''' for the dragging in frmSplash_MouseMove.
    ''' </summary>
    Private Sub frmSplash_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        mouse_offset = New Point(-e.X, -e.Y)
    End Sub

    Private Sub frmSplash_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        Me.Close()
    End Sub

End Class
