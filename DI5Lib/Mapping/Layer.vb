Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.Drawing.Drawing2D

Namespace Global.Galtario.Userinterface.Mapping

    ''' <summary>A map layer: the shapes of one shapefile and how they are drawn and labelled.</summary>
    Public Class Layer
        Public ID As String = ""
        Public LayerName As String = ""
        Public LayerPath As String = ""
        Public LayerType As ShapeType = ShapeType.Polygon
        Public Visible As Boolean = True
        ''' <summary>Shapes by area id (Shape values).</summary>
        Public Records As New Hashtable
        ''' <summary>The .dbf column names.</summary>
        Public Fields As New List(Of String)
        ''' <summary>Area ids of the selected shapes.</summary>
        Public SelectedArea As New StringCollection
        ''' <summary>Labels the user moved or edited, by area id (CustomLabel values).</summary>
        Public ModifiedLabels As New Hashtable
        Public Extent As RectangleF
        ''' <summary>For buffer layers: the layer whose shapes the buffer counts ("-1" all).</summary>
        Public BufferTargetLayerId As String = "-1"
        Public AreaLevel As Integer = -1

        Public FillColor As Color = Color.FromArgb(230, 230, 210)
        Public FillStyle As FillStyle = FillStyle.Solid
        Public BorderColor As Color = Color.Gray
        Public BorderSize As Single = 1
        Public BorderStyle As DashStyle = DashStyle.Solid
        Public MarkerStyle As MarkerStyle = MarkerStyle.Circle
        Public MarkerSize As Integer = 6
        Public MarkerFont As New Font("Arial", 10)
        Public MarkerChar As Char = "A"c
        Public LabelVisible As Boolean
        ''' <summary>The fields shown as label, as Map.LabelText reads them ("1" = area name).</summary>
        Public LabelField As String = "1"
        Public LabelFont As New Font("Arial", 8)
        Public LabelColor As Color = Color.Black
        Public LabelMultirow As Boolean
        Public LabelIndented As Boolean

        Private mbFirst As Boolean = True

        Friend Sub AddShape(ByVal oShape As Shape)
            Dim sKey As String = oShape.AreaId
            Dim i As Integer = 1
            While Records.ContainsKey(sKey)
                i += 1 : sKey = oShape.AreaId & "_" & i
            End While
            Records.Add(sKey, oShape)
            Extent = If(mbFirst, oShape.Extent, RectangleF.Union(Extent, oShape.Extent))
            mbFirst = False
        End Sub
    End Class

    ''' <summary>The layers of a map, bottom (0) to top.</summary>
    Public Class Layers
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As Layer
            Get
                Return CType(List(iIndex), Layer)
            End Get
        End Property

        ''' <summary>The layer with this ID (case ignored), or Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal sID As String) As Layer
            Get
                For Each oLayer As Layer In List
                    If String.Compare(oLayer.ID, sID, True) = 0 Then Return oLayer
                Next
                Return Nothing
            End Get
        End Property

        Public Function Add(ByVal oLayer As Layer) As Integer
            Return List.Add(oLayer)
        End Function

        Public Sub Remove(ByVal oLayer As Layer)
            List.Remove(oLayer)
        End Sub

        Public Sub Insert(ByVal iIndex As Integer, ByVal oLayer As Layer)
            List.Insert(iIndex, oLayer)
        End Sub

        ''' <summary>Reads folder\name.shp and adds it on top; Nothing if the file can't be read.</summary>
        Public Function AddShapeFile(ByVal sFolder As String, ByVal sName As String) As Layer
            Dim oLayer As Layer
            Try
                oLayer = ShapeFileReader.ReadShapeFile(sFolder, sName)
            Catch ex As Exception
                oLayer = Nothing
            End Try
            If oLayer IsNot Nothing Then List.Add(oLayer)
            Return oLayer
        End Function

        Public Sub MoveUp(ByVal iIndex As Integer)
            Move(iIndex, iIndex + 1)
        End Sub

        Public Sub MoveDown(ByVal iIndex As Integer)
            Move(iIndex, iIndex - 1)
        End Sub

        Public Sub MoveToTop(ByVal iIndex As Integer)
            Move(iIndex, List.Count - 1)
        End Sub

        Public Sub MoveToBottom(ByVal iIndex As Integer)
            Move(iIndex, 0)
        End Sub

        Private Sub Move(ByVal iFrom As Integer, ByVal iTo As Integer)
            If iFrom < 0 OrElse iFrom >= List.Count OrElse iTo < 0 OrElse iTo >= List.Count Then Exit Sub
            Dim oLayer As Object = List(iFrom)
            List.RemoveAt(iFrom)
            List.Insert(iTo, oLayer)
        End Sub
    End Class

End Namespace
