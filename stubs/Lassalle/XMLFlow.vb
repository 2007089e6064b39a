' Stand-in for Lassalle.XMLFlow (the AddFlow diagram's XML reader), with the member the callers
' use: Serial.XMLToFlow adds to an AddFlow control the nodes and links that an XML text holds.
' The text is this stand-in's own plain form: any root element holding <Node> and <Link>
' elements, each value given as an attribute or as a child element of that name (names in any
' case):
'   <Flow>
'     <Node Id="a" Left="10" Top="10" Width="140" Height="40" Text="Goal 1" Url="12"
'           FillColor="White" TextColor="Black" DrawColor="Navy" DrawWidth="1"/>
'     <Link Org="a" Dst="b" Text="" DrawColor="Gray" DashStyle="Dash"/>
'   </Flow>
' A node's Id (its position among the nodes when left out) is what links name as Org and Dst;
' colours are names or #RRGGBB. Links left without DashStyle, DrawColor or DrawWidth take the
' control's default link settings (DefLinkProp).

Imports System.Xml
Imports System.Drawing.Drawing2D
Imports Lassalle.Flow

Namespace Lassalle.XMLFlow

    Public Class Serial

        ''' <summary>Reads the nodes and links of an XML text into the control (adding to what it holds).</summary>
        Public Shared Sub XMLToFlow(ByVal reader As XmlReader, ByVal flow As AddFlow)
            Dim oDoc As New XmlDocument()
            oDoc.XmlResolver = Nothing
            oDoc.Load(reader)
            Dim oNodesById As New Dictionary(Of String, Node)(StringComparer.OrdinalIgnoreCase)
            Dim arrLinks As New List(Of XmlElement)
            For Each oElement As XmlElement In oDoc.DocumentElement.SelectNodes("descendant-or-self::*")
                If String.Equals(oElement.LocalName, "Node", StringComparison.OrdinalIgnoreCase) Then
                    Dim oNode As New Node(ReadSingle(oElement, "Left", 0), ReadSingle(oElement, "Top", 0),
                                          ReadSingle(oElement, "Width", 100), ReadSingle(oElement, "Height", 40), Read(oElement, "Text"))
                    ReadItem(oElement, oNode)
                    Dim sColor As String = Read(oElement, "FillColor")
                    If sColor IsNot Nothing Then oNode.FillColor = ColorTranslator.FromHtml(sColor)
                    sColor = Read(oElement, "TextColor")
                    If sColor IsNot Nothing Then oNode.TextColor = ColorTranslator.FromHtml(sColor)
                    oNodesById(If(Read(oElement, "Id"), CStr(flow.Nodes.Count))) = flow.Nodes.Add(oNode)
                ElseIf String.Equals(oElement.LocalName, "Link", StringComparison.OrdinalIgnoreCase) Then
                    arrLinks.Add(oElement)
                End If
            Next
            ' Links after the nodes, so that a link may name a node written after it.
            For Each oElement As XmlElement In arrLinks
                Dim oOrg As Node = Nothing, oDst As Node = Nothing
                If Not oNodesById.TryGetValue(If(Read(oElement, "Org"), ""), oOrg) OrElse
                   Not oNodesById.TryGetValue(If(Read(oElement, "Dst"), ""), oDst) Then
                    Throw New XmlException("A link names a node that the text does not hold: " & oElement.OuterXml)
                End If
                Dim oLink As Link = flow.NewLink()
                oLink.Org = oOrg
                oLink.Dst = oDst
                oLink.Text = Read(oElement, "Text")
                ReadItem(oElement, oLink)
                Dim sDash As String = Read(oElement, "DashStyle")
                If sDash IsNot Nothing Then oLink.DashStyle = CType([Enum].Parse(GetType(DashStyle), sDash, True), DashStyle)
                flow.Links.Add(oLink)
            Next
        End Sub

        Private Shared Sub ReadItem(ByVal element As XmlElement, ByVal item As Item)
            item.Url = If(Read(element, "Url"), String.Empty)
            Dim sValue As String = Read(element, "DrawColor")
            If sValue IsNot Nothing Then item.DrawColor = ColorTranslator.FromHtml(sValue)
            sValue = Read(element, "DrawWidth")
            If sValue IsNot Nothing Then item.DrawWidth = Integer.Parse(sValue, Globalization.CultureInfo.InvariantCulture)
        End Sub

        ''' <summary>A value given as an attribute or as a child element, or Nothing.</summary>
        Private Shared Function Read(ByVal element As XmlElement, ByVal name As String) As String
            For Each oAttribute As XmlAttribute In element.Attributes
                If String.Equals(oAttribute.LocalName, name, StringComparison.OrdinalIgnoreCase) Then Return oAttribute.Value
            Next
            For Each oChild As XmlNode In element.ChildNodes
                If oChild.NodeType = XmlNodeType.Element AndAlso String.Equals(oChild.LocalName, name, StringComparison.OrdinalIgnoreCase) Then Return oChild.InnerText
            Next
            Return Nothing
        End Function

        Private Shared Function ReadSingle(ByVal element As XmlElement, ByVal name As String, ByVal defaultValue As Single) As Single
            Dim sValue As String = Read(element, name)
            If sValue Is Nothing Then Return defaultValue
            Return Single.Parse(sValue, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
