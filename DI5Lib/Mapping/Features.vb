Imports System.Drawing.Drawing2D
Imports System.IO

Namespace Global.Galtario.Userinterface.Mapping

    ''' <summary>A label the user moved or edited: its text, place (map coordinates) and leader line.</summary>
    Public Class CustomLabel
        Public AreaId As String = ""
        Public Caption As String = ""
        Public LabelField As String = ""
        Public MultiRow As Boolean
        Public Indent As Boolean
        ''' <summary>The box of the label in map coordinates (Y is the bottom edge).</summary>
        Public PlaceHolder As RectangleF
        ''' <summary>Where the label is centred, in map coordinates.</summary>
        Public DrawPoint As PointF
        Public LabelFont As New Font("Arial", 8)
        Public ForeColor As Color = Color.Black
        Public Visible As Boolean = True
        Public LeaderVisible As Boolean
        Public LeaderColor As Color = Color.Black
        Public LeaderStyle As DashStyle = DashStyle.Solid
        Public LeaderWidth As Integer = 1
    End Class

    ''' <summary>How one value of a custom feature layer is drawn on the areas having it.</summary>
    <Serializable()> Public Class FeatureInfo
        Public Caption As String = ""
        Public FillSet As Boolean
        Public FillColor As Color = Color.Orange
        Public FillStyle As Integer = Mapping.FillStyle.Solid
        Public BorderColor As Color = Color.Black
        Public BorderSize As Integer = 1
        Public BorderStyle As Integer = DashStyle.Solid
        Public SymbolSet As Boolean
        Public SymbolChar As Char = "l"c
        Public SymbolFont As New Font("Wingdings", 10)
        Public SymbolColor As Color = Color.Black
        Public SymbolSize As Integer = 10
        ''' <summary>An Image or the path of an image file ("" none).</summary>
        Public SymbolImage As Object
        Public LabelSet As Boolean
        Public LabelFont As New Font("Arial", 8)
        Public LabelColor As Color = Color.Black

        Public Sub New()
        End Sub

        Public Sub New(ByVal sCaption As String)
            Caption = sCaption
        End Sub
    End Class

    ''' <summary>
    ''' A custom feature layer: the areas of the map's data grouped by one field (source, area,
    ''' indicator, unit, subgroup, time or a metadata field); each value's FeatureInfo (by the
    ''' value's key, lower case) says how its areas are drawn. Saved with BinaryFormatter.
    ''' </summary>
    <Serializable()> Public Class CustomFeature
        Public Enum FeatureField
            iSource = 0
            iArea = 1
            iIndicator = 2
            iUnit = 3
            iSubGroupVal = 4
            iTime = 5
            iUniqueIds = 6
            iMetadata = 7
        End Enum

        Public Name As String = ""
        Public Visible As Boolean = True
        Public FeatureType As FeatureField = FeatureField.iSource
        Public MetadataField As String = ""
        Public FeatureCol As New Hashtable
    End Class

    ''' <summary>A saved view of the map (its extent) shown beside it.</summary>
    Public Class Inset
        Public Name As String = ""
        Public Visible As Boolean = True
        Public Extent As RectangleF

        ''' <summary>Writes the inset's name as a small picture to folder\name.ext (PNG data).</summary>
        Public Sub GetInsetName(ByVal sFolder As String, ByVal sName As String, ByVal sExt As String)
            Using f As New Font("Arial", 9, FontStyle.Bold)
                Dim oSize As Size
                Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                    oSize = Size.Ceiling(g.MeasureString(Name, f))
                End Using
                Using bmp As New Bitmap(Math.Max(1, oSize.Width), Math.Max(1, oSize.Height)), g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.DrawString(Name, f, Brushes.Black, 0, 0)
                    SavePng(bmp, Path.Combine(sFolder, sName & "." & sExt))
                End Using
            End Using
        End Sub
    End Class

    ''' <summary>The insets of a map; SelIndex is the one shown instead of the map (-1 none).</summary>
    Public Class Insets
        Inherits CollectionBase

        Public SelIndex As Integer = -1

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As Inset
            Get
                Return CType(List(iIndex), Inset)
            End Get
        End Property

        Public Function Add(ByVal oInset As Inset) As Integer
            Return List.Add(oInset)
        End Function
    End Class

End Namespace
