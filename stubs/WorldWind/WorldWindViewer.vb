' Stand-in for the World Wind globe viewer (WorldWind.exe), a host program that can't be had here.
' 004's map screen writes the map as an image under the viewer's folder and names it in the layer
' set Config\Earth\World.xml (an ImageLayer with Name, BoundingBox North/South/West/East and
' TexturePath relative to the folder), then starts the viewer. This stand-in draws no globe: it
' opens that layer set and shows each image layer's picture with its name and bounding box.
' Start: mono WorldWind.exe   (from the folder that holds Config\Earth\World.xml)

Public Class WorldWindViewer
    Inherits Form

    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New WorldWindViewer(Path.Combine(Application.StartupPath, "Config", "Earth", "World.xml")))
    End Sub

    Public Sub New(ByVal sLayerSet As String)
        Text = "World Wind"
        Size = New Size(640, 520)
        Dim oTabs As New TabControl
        oTabs.Dock = DockStyle.Fill
        Controls.Add(oTabs)
        If Not File.Exists(sLayerSet) Then
            Controls.Add(New Label With {.Text = sLayerSet & " not found", .Dock = DockStyle.Top})
            Exit Sub
        End If
        Dim oDoc As New XmlDocument
        oDoc.Load(sLayerSet)
        Text = "World Wind - " & oDoc.DocumentElement.GetAttribute("Name")
        For Each oLayer As XmlElement In oDoc.SelectNodes("//ImageLayer")
            Dim oPage As New TabPage(Value(oLayer, "Name"))
            Dim oBox As New Label
            oBox.Dock = DockStyle.Top
            oBox.Text = String.Format("{0}   North {1}  South {2}  West {3}  East {4}", Value(oLayer, "Name"), _
                Value(oLayer, "BoundingBox/North/Value"), Value(oLayer, "BoundingBox/South/Value"), _
                Value(oLayer, "BoundingBox/West/Value"), Value(oLayer, "BoundingBox/East/Value"))
            Dim oPicture As New PictureBox
            oPicture.Dock = DockStyle.Fill
            oPicture.SizeMode = PictureBoxSizeMode.Zoom
            ' The texture path is relative to the viewer's folder and written with backslashes.
            Dim sImage As String = Path.Combine(Application.StartupPath, Value(oLayer, "TexturePath").Replace("\"c, Path.DirectorySeparatorChar))
            If File.Exists(sImage) Then
                oPicture.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(sImage)))
            Else
                oBox.Text &= "   (" & sImage & " not found)"
            End If
            oPage.Controls.Add(oPicture)
            oPage.Controls.Add(oBox)
            oTabs.TabPages.Add(oPage)
        Next
    End Sub

    Private Shared Function Value(ByVal oLayer As XmlElement, ByVal sPath As String) As String
        Dim oNode As XmlNode = oLayer.SelectSingleNode(sPath)
        Return If(oNode Is Nothing, "", oNode.InnerText.Trim)
    End Function

End Class
