Namespace Global.GaltaRio.Lib.DI_LibBAL.HomePage.UI.Buttons

    ''' <summary>
    ''' The buttons of the home page, read from the "homepage_buttons" section of DI5UI.xml:
    ''' for each button id the keys "id.image" (file in the adaptation's Buttons folder),
    ''' "id.url" (a web address, or "file://" and a path under the program folder) and "id.text"
    ''' (the language key of its caption, looked up in the language file).
    ''' </summary>
    Public Class DIHomePageButtons

        Public Class DIHomePageButton
            Public Image As String = ""
            Public URL As String = ""
            Public Text As String = ""
        End Class

        Private moButtons As New Generic.Dictionary(Of String, DIHomePageButton)

        Public Sub New(ByVal sUIFile As String, ByVal sLanguageFile As String)
            Dim oIni As New DI5_INIFile.DI5_IniFileReader(sUIFile)
            Dim oLng As New Xml.XmlDocument
            If IO.File.Exists(sLanguageFile) Then oLng.Load(sLanguageFile)
            For Each sKey As String In oIni.AllKeysInSection("homepage_buttons")
                Dim iDot As Integer = sKey.LastIndexOf(".")
                If iDot <= 0 Then Continue For
                Dim sId As String = sKey.Substring(0, iDot)
                If Not moButtons.ContainsKey(sId) Then moButtons.Add(sId, New DIHomePageButton)
                Dim sValue As String = oIni.GetIniValue("homepage_buttons", sKey)
                Select Case sKey.Substring(iDot + 1).ToLower
                    Case "image"
                        moButtons(sId).Image = sValue
                    Case "url"
                        moButtons(sId).URL = sValue
                    Case "text"
                        Dim oNode As Xml.XmlElement = oLng.GetElementById(sValue.ToUpper)
                        If Not oNode Is Nothing Then moButtons(sId).Text = oNode.GetAttribute("value")
                End Select
            Next
        End Sub

        ''' <summary>The buttons by id, in the order of DI5UI.xml.</summary>
        Public ReadOnly Property Buttons() As Generic.Dictionary(Of String, DIHomePageButton)
            Get
                Return moButtons
            End Get
        End Property

    End Class

End Namespace
