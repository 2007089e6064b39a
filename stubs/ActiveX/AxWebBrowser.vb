' Stand-in for AxSHDocVw and SHDocVw (the web browser ActiveX wrapper and its command enums), with
' the members the callers use. No browser engine can be had here (Mono's WebBrowser needs a native
' engine that Debian does not ship): this plain control loads the page that Navigate names (a file
' path, a file: URI or an http(s) URL) and shows its text in a read-only box: an HTML page without
' its tags, scripts and styles, an XML file as indented XML. ExecWB's print command prints that
' text. Scripts in a page are not run.

Imports System.IO
Imports System.Text.RegularExpressions

Namespace SHDocVw

    Public Enum OLECMDID
        OLECMDID_PRINT = 6
    End Enum

    Public Enum OLECMDEXECOPT
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
    End Enum

End Namespace

Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly moText As New TextBox()
        Private moDocument As Object

        Public Sub New()
            With moText
                .Multiline = True
                .AutoSize = False
                .ReadOnly = True
                .ScrollBars = ScrollBars.Both
                .WordWrap = True
                .BackColor = SystemColors.Window
                .BorderStyle = BorderStyle.None
            End With
            Controls.Add(moText)
        End Sub

        ''' <summary>The text fills the control.</summary>
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            moText.Bounds = ClientRectangle
        End Sub

        ''' <summary>The saved control state the designer hands over (kept, not read).</summary>
        Public Property OcxState() As AxHost.State

        ''' <summary>The address of the page shown.</summary>
        Public ReadOnly Property LocationURL() As String = String.Empty

        ''' <summary>The page's source once a page has loaded; Nothing before, or when it could not load.</summary>
        Public ReadOnly Property Document() As Object
            Get
                Return moDocument
            End Get
        End Property

        ''' <summary>Loads the page and shows its text. A page that cannot be loaded shows why.</summary>
        Public Sub Navigate(ByVal URL As String, Optional ByRef Flags As Object = Nothing, Optional ByRef TargetFrameName As Object = Nothing,
                            Optional ByRef PostData As Object = Nothing, Optional ByRef Headers As Object = Nothing)
            _LocationURL = URL
            Dim sSource As String
            Try
                Dim oUri As Uri = Nothing
                If Uri.TryCreate(URL, UriKind.Absolute, oUri) AndAlso (oUri.Scheme = Uri.UriSchemeHttp OrElse oUri.Scheme = Uri.UriSchemeHttps) Then
                    Using oClient As New System.Net.WebClient()
                        sSource = oClient.DownloadString(oUri)
                    End Using
                ElseIf oUri IsNot Nothing AndAlso oUri.IsFile AndAlso URL.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then
                    sSource = File.ReadAllText(oUri.LocalPath)
                Else
                    sSource = File.ReadAllText(URL)
                End If
            Catch ex As Exception
                moDocument = Nothing
                moText.Text = "The page cannot be displayed: " & URL & ControlChars.CrLf & ex.Message
                Return
            End Try
            moDocument = sSource
            moText.Text = PageText(sSource)
            moText.Select(0, 0)
        End Sub

        ''' <summary>The text a reader sees: XML indented, HTML without markup, anything else as it is.</summary>
        Private Shared Function PageText(ByVal source As String) As String
            Dim sStart As String = source.TrimStart()
            Dim bHtml As Boolean = Regex.IsMatch(source, "<(html|body|head|p|div|table|br)\b", RegexOptions.IgnoreCase)
            If sStart.StartsWith("<") AndAlso Not bHtml Then
                Try
                    Return System.Xml.Linq.XDocument.Parse(source).ToString().Replace(vbLf, vbCrLf)
                Catch ex As System.Xml.XmlException
                    Return source
                End Try
            End If
            If Not bHtml Then Return source
            Dim sText As String = Regex.Replace(source, "<(script|style)\b.*?</\1\s*>|<!--.*?-->", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            sText = Regex.Replace(sText, "\s+", " ")
            sText = Regex.Replace(sText, "<br\s*/?>|</(p|div|tr|li|h[1-6]|title|table)\s*>", vbCrLf, RegexOptions.IgnoreCase)
            sText = Regex.Replace(sText, "</t[dh]\s*>", vbTab, RegexOptions.IgnoreCase)
            sText = Regex.Replace(sText, "<[^>]*>", "")
            sText = System.Net.WebUtility.HtmlDecode(sText)
            Return Regex.Replace(sText, "( *\r\n *)+", vbCrLf).Trim()
        End Function

        ''' <summary>Runs a browser command: printing prints the page's text (asking first when told to).</summary>
        Public Sub ExecWB(ByVal cmdID As SHDocVw.OLECMDID, ByVal cmdexecopt As SHDocVw.OLECMDEXECOPT, Optional ByRef pvaIn As Object = Nothing, Optional ByRef pvaOut As Object = Nothing)
            If cmdID <> SHDocVw.OLECMDID.OLECMDID_PRINT Then Return
            Dim arrLines As String() = moText.Lines
            Dim iLine As Integer = 0
            Using oPrint As New System.Drawing.Printing.PrintDocument()
                oPrint.DocumentName = LocationURL
                AddHandler oPrint.PrintPage,
                    Sub(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
                        Dim sY As Single = e.MarginBounds.Top
                        Dim sLine As Single = Font.GetHeight(e.Graphics)
                        While iLine < arrLines.Length AndAlso sY + sLine <= e.MarginBounds.Bottom
                            e.Graphics.DrawString(arrLines(iLine), Font, Brushes.Black, e.MarginBounds.Left, sY)
                            sY += sLine
                            iLine += 1
                        End While
                        e.HasMorePages = iLine < arrLines.Length
                    End Sub
                If cmdexecopt = SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_PROMPTUSER Then
                    Using oDialog As New PrintDialog()
                        oDialog.Document = oPrint
                        If oDialog.ShowDialog(Me) <> DialogResult.OK Then Return
                    End Using
                End If
                oPrint.Print()
            End Using
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
