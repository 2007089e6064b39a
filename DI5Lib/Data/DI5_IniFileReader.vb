Namespace Global.DI5_INIFile

    ''' <summary>
    ''' Reads and writes settings kept as sections of keys in one XML format (DI5UI.xml, pref.xml,
    ''' report files):
    ''' &lt;ini&gt;&lt;section name="locations"&gt;&lt;key name="dbfolder" value="Data" /&gt;&lt;/section&gt;&lt;/ini&gt;
    ''' Section and key names match without regard to case; key names may hold dots
    ''' ("db1.data_type"). Changes stay in memory until Save writes them to OutputFilename.
    ''' </summary>
    Public Class DI5_IniFileReader

#Region " Variables "
        Private Const ROOT_ELEMENT As String = "ini"
        Private Const SECTION_ELEMENT As String = "section"
        Private Const KEY_ELEMENT As String = "key"
        Private moXmlDoc As Xml.XmlDocument
        Private msOutputFilename As String
#End Region

#Region " Constructors "
        ''' <summary>Loads the file; a missing file starts an empty document.</summary>
        Public Sub New(ByVal sFilename As String)
            Me.New(sFilename, False)
        End Sub

        ''' <summary>bCreate: write the empty document to the file at once when the file is missing.</summary>
        Public Sub New(ByVal sFilename As String, ByVal bCreate As Boolean)
            moXmlDoc = New Xml.XmlDocument
            msOutputFilename = sFilename
            If IO.File.Exists(sFilename) Then
                Using oStream As New IO.FileStream(sFilename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    moXmlDoc.Load(oStream)
                End Using
            Else
                moXmlDoc.AppendChild(moXmlDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
                moXmlDoc.AppendChild(moXmlDoc.CreateElement(ROOT_ELEMENT))
                If bCreate Then Me.Save()
            End If
        End Sub
#End Region

#Region " Properties "
        ''' <summary>The file that Save writes; by default the file that was read.</summary>
        Public Property OutputFilename() As String
            Get
                Return msOutputFilename
            End Get
            Set(ByVal value As String)
                msOutputFilename = value
            End Set
        End Property
#End Region

#Region " Methods "
        ''' <summary>The key's value, or "" when the section or the key is missing.</summary>
        Public Function GetIniValue(ByVal sSection As String, ByVal sKey As String) As String
            Dim oKey As Xml.XmlElement = FindKey(FindSection(sSection, False), sKey, False)
            If oKey Is Nothing Then Return ""
            Return oKey.GetAttribute("value")
        End Function

        ''' <summary>Sets the key's value, creating the section and the key when missing.</summary>
        Public Sub SetIniValue(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
            Dim oKey As Xml.XmlElement = FindKey(FindSection(sSection, True), sKey, True)
            oKey.SetAttribute("value", If(sValue Is Nothing, "", sValue))
        End Sub

        ''' <summary>
        ''' Renames section sSection to sNewSection, keeping its keys; when sSection is missing,
        ''' sNewSection is created empty (if it is not there already).
        ''' </summary>
        Public Sub SetIniSection(ByVal sSection As String, ByVal sNewSection As String)
            Dim oSection As Xml.XmlElement = FindSection(sSection, False)
            If oSection Is Nothing Then
                FindSection(sNewSection, True)
            Else
                oSection.SetAttribute("name", sNewSection)
            End If
        End Sub

        ''' <summary>The names of the keys in the section, in file order (empty when missing).</summary>
        Public Function AllKeysInSection(ByVal sSection As String) As Specialized.StringCollection
            Dim oKeys As New Specialized.StringCollection
            Dim oSection As Xml.XmlElement = FindSection(sSection, False)
            If Not oSection Is Nothing Then
                For Each oKey As Xml.XmlElement In oSection.GetElementsByTagName(KEY_ELEMENT)
                    oKeys.Add(oKey.GetAttribute("name"))
                Next
            End If
            Return oKeys
        End Function

        ''' <summary>The keys of the section as "name=value" strings, in file order.</summary>
        Public Function AllItemsInSection(ByVal sSection As String) As Specialized.StringCollection
            Dim oItems As New Specialized.StringCollection
            Dim oSection As Xml.XmlElement = FindSection(sSection, False)
            If Not oSection Is Nothing Then
                For Each oKey As Xml.XmlElement In oSection.GetElementsByTagName(KEY_ELEMENT)
                    oItems.Add(oKey.GetAttribute("name") & "=" & oKey.GetAttribute("value"))
                Next
            End If
            Return oItems
        End Function

        ''' <summary>Writes the document to OutputFilename.</summary>
        Public Sub Save()
            Using oStream As New IO.FileStream(msOutputFilename, IO.FileMode.Create, IO.FileAccess.Write)
                moXmlDoc.Save(oStream)
            End Using
        End Sub

        Private Function FindSection(ByVal sSection As String, ByVal bCreate As Boolean) As Xml.XmlElement
            Dim oRoot As Xml.XmlElement = moXmlDoc.DocumentElement
            For Each oSection As Xml.XmlElement In oRoot.GetElementsByTagName(SECTION_ELEMENT)
                If String.Compare(oSection.GetAttribute("name"), sSection, True) = 0 Then Return oSection
            Next
            If Not bCreate Then Return Nothing
            Dim oNew As Xml.XmlElement = moXmlDoc.CreateElement(SECTION_ELEMENT)
            oNew.SetAttribute("name", sSection)
            oRoot.AppendChild(oNew)
            Return oNew
        End Function

        Private Function FindKey(ByVal oSection As Xml.XmlElement, ByVal sKey As String, ByVal bCreate As Boolean) As Xml.XmlElement
            If oSection Is Nothing Then Return Nothing
            For Each oKey As Xml.XmlElement In oSection.GetElementsByTagName(KEY_ELEMENT)
                If String.Compare(oKey.GetAttribute("name"), sKey, True) = 0 Then Return oKey
            Next
            If Not bCreate Then Return Nothing
            Dim oNew As Xml.XmlElement = moXmlDoc.CreateElement(KEY_ELEMENT)
            oNew.SetAttribute("name", sKey)
            oSection.AppendChild(oNew)
            Return oNew
        End Function
#End Region

    End Class

End Namespace
