''' <summary>
''' Shapes a borderless window from an image: the pixels of the image's transparent colour (the
''' colour of its top-left pixel, or the image's own transparency) are cut out of the window.
''' </summary>
Public Class Clipping

    Private moBitmap As Bitmap
    Private moRegion As Region

    ''' <summary>Keeps the image and builds the region of its shown pixels, row by row.</summary>
    Public Sub ScanBitmap(ByVal oBitmap As Bitmap)
        moBitmap = oBitmap
        moRegion = New Region(Rectangle.Empty)
        If oBitmap Is Nothing Then Exit Sub
        Dim oKey As Color = oBitmap.GetPixel(0, 0)
        For iY As Integer = 0 To oBitmap.Height - 1
            Dim iStart As Integer = -1
            For iX As Integer = 0 To oBitmap.Width
                Dim bShown As Boolean = False
                If iX < oBitmap.Width Then
                    Dim oPixel As Color = oBitmap.GetPixel(iX, iY)
                    bShown = oPixel.A > 0 AndAlso oPixel.ToArgb <> oKey.ToArgb
                End If
                If bShown AndAlso iStart < 0 Then
                    iStart = iX
                ElseIf Not bShown AndAlso iStart >= 0 Then
                    moRegion.Union(New Rectangle(iStart, iY, iX - iStart, 1))
                    iStart = -1
                End If
            Next
        Next
        ' An image with no cut-out colour (every pixel like the top-left one) keeps the whole window.
        Using oGraphics As Graphics = Graphics.FromImage(New Bitmap(1, 1))
            If moRegion.IsEmpty(oGraphics) Then
                moRegion = New Region(New Rectangle(0, 0, oBitmap.Width, oBitmap.Height))
            End If
        End Using
    End Sub

    ''' <summary>Sizes the window to the scanned image.</summary>
    Public Sub SetFormScannedBitmapSize(ByVal oForm As Form)
        If moBitmap Is Nothing Then Exit Sub
        oForm.ClientSize = moBitmap.Size
    End Sub

    ''' <summary>Gives the scanned image (the window's background).</summary>
    Public Sub ApplyScannedBitmap(ByRef oImage As Image)
        If Not moBitmap Is Nothing Then oImage = moBitmap
    End Sub

    ''' <summary>Gives the scanned region (the window's shape).</summary>
    Public Sub ApplyScannedBitmapRegion(ByRef oRegion As Region)
        If Not moRegion Is Nothing Then oRegion = moRegion
    End Sub

End Class
