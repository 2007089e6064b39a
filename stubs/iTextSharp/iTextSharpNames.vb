' Stand-in: the older iTextSharp names that 004's PDF export (ExportData.Pdf.vb) calls and that the
' served package iTextSharp.LGPLv2.Core names otherwise. Color is the package's BaseColor, Table's
' WidthPercentage is the package's Table.Width (a percentage), and PageSize hands on the package's
' page sizes. All drawing and writing is done by the package.

Namespace iTextSharp.text

    Public Class Color
        Inherits BaseColor

        Public Shared ReadOnly LIGHT_GRAY As BaseColor = BaseColor.LightGray

        Public Sub New(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer)
            MyBase.New(red, green, blue)
        End Sub

    End Class

End Namespace

Namespace GaltaRio.UserInterface.Desktop

    ' In the callers' own namespace so that it is found before the package's Table and PageSize.
    Public Class Table
        Inherits iTextSharp.text.Table

        Public Sub New(ByVal columns As Integer, ByVal rows As Integer)
            MyBase.New(columns, rows)
        End Sub

        Public Property WidthPercentage() As Single
            Get
                Return Me.Width
            End Get
            Set(ByVal value As Single)
                Me.Width = value
            End Set
        End Property

    End Class

    Public Class PageSize
        Public Shared ReadOnly A3 As iTextSharp.text.Rectangle = iTextSharp.text.PageSize.A3
    End Class

End Namespace

Namespace GaltaRio.UserInterface.Desktop

    ' The package's BaseFont loads a font only from a file; where the export hands it a family name
    ' (gsAppFontName), this machine's DejaVu Sans file (Debian fonts-dejavu-core) is loaded instead.
    Public Class BaseFont
        Public Const IDENTITY_H As String = iTextSharp.text.pdf.BaseFont.IDENTITY_H
        Public Const EMBEDDED As Boolean = iTextSharp.text.pdf.BaseFont.EMBEDDED
        Private moFont As iTextSharp.text.pdf.BaseFont

        Public Shared Function CreateFont(ByVal name As String, ByVal encoding As String, ByVal embedded As Boolean) As BaseFont
            If Not IO.File.Exists(name) Then name = "/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf"
            Return New BaseFont With {.moFont = iTextSharp.text.pdf.BaseFont.CreateFont(name, encoding, embedded)}
        End Function

        Public Shared Widening Operator CType(ByVal oFont As BaseFont) As iTextSharp.text.pdf.BaseFont
            Return oFont.moFont
        End Operator
    End Class

End Namespace
