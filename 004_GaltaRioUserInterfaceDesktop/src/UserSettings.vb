Imports System.Xml

''' <summary>
''' A map font template: the font, font colour and back colour of each map text (keys "0" to "5":
''' title, subtitle, disclaimer, legend title, legend body and label), kept as "name.pref" (XML)
''' in the stock Map folder.
''' </summary>
Public Class UserSettings
    Inherits Collections.Generic.Dictionary(Of String, UserSettings.Settings)

    Public Structure Settings
        Public Font As Font
        Public FontColor As Color
        Public BackColor As Color
    End Structure

    Private Const FILE_EXT As String = ".pref"

    ''' <summary>The template sFileName (without .pref) of the folder sPath.</summary>
    Public Shared Function Load(ByVal sPath As String, ByVal sFileName As String) As UserSettings
        Dim oSettings As New UserSettings
        Dim oXmlDoc As New XmlDocument
        Dim oFontConverter As New FontConverter
        oXmlDoc.Load(sPath & "\" & sFileName & FILE_EXT)
        For Each oNode As XmlElement In oXmlDoc.DocumentElement.SelectNodes("setting")
            Dim oItem As Settings
            oItem.Font = CType(oFontConverter.ConvertFromInvariantString(oNode.GetAttribute("font")), Font)
            oItem.FontColor = Color.FromArgb(CInt(oNode.GetAttribute("fontcolor")))
            oItem.BackColor = Color.FromArgb(CInt(oNode.GetAttribute("backcolor")))
            oSettings.Add(oNode.GetAttribute("key"), oItem)
        Next
        Return oSettings
    End Function

    ''' <summary>Writes the template as sFileName (without .pref) in the folder sPath.</summary>
    Public Sub Save(ByVal sPath As String, ByVal sFileName As String)
        Dim oXmlDoc As New XmlDocument
        Dim oFontConverter As New FontConverter
        oXmlDoc.AppendChild(oXmlDoc.CreateElement("usersettings"))
        For Each oPair As Collections.Generic.KeyValuePair(Of String, Settings) In Me
            Dim oNode As XmlElement = oXmlDoc.CreateElement("setting")
            oNode.SetAttribute("key", oPair.Key)
            oNode.SetAttribute("font", oFontConverter.ConvertToInvariantString(oPair.Value.Font))
            oNode.SetAttribute("fontcolor", oPair.Value.FontColor.ToArgb.ToString)
            oNode.SetAttribute("backcolor", oPair.Value.BackColor.ToArgb.ToString)
            oXmlDoc.DocumentElement.AppendChild(oNode)
        Next
        IO.Directory.CreateDirectory(sPath)
        oXmlDoc.Save(sPath & "\" & sFileName & FILE_EXT)
    End Sub

End Class
