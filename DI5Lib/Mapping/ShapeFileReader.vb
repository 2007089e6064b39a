Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Namespace Global.Galtario.Userinterface.Mapping

    ''' <summary>
    ''' One record of a layer: its area id and name (the first two columns of the .dbf), its parts
    ''' in map coordinates (a single point for point layers) and the attribute row.
    ''' </summary>
    Public Class Shape
        ''' <summary>
        ''' ReadShapeFile fills this from the first .dbf column. When there is no .dbf or that value
        ''' is blank, it uses the record's zero-based position instead, so every read shape has a
        ''' non-empty id.
        ''' </summary>
        Public AreaId As String = ""
        Public AreaName As String = ""
        ''' <summary>PointF() arrays, one per ring or line part.</summary>
        Public Parts As New ArrayList
        ''' <summary>
        ''' ReadRecord sets this bounding box of all parts when the record has at least one part.
        ''' WriteShapeFile does not use it and computes the box again.
        ''' </summary>
        Public Extent As RectangleF
        ''' <summary>The attribute values of the .dbf record, in column order.</summary>
        Public Attributes() As String = New String() {}

        ''' <summary>Where the label and symbols go: the centre of the largest part's box.</summary>
        Public ReadOnly Property Centroid() As PointF
            Get
                Dim oBest As PointF() = Nothing
                ' Starting at -1 lets a zero-area box win, such as a point or a straight line.
                ' Strict comparison keeps the first of several equal parts. For a point part
                ' {(3,4)} the box is 0×0 and the result is (3,4).
                Dim fArea As Single = -1
                For Each pts As PointF() In Parts
                    Dim r As RectangleF = ShapeFileReader.GetBounds(pts)
                    If r.Width * r.Height > fArea Then fArea = r.Width * r.Height : oBest = pts
                Next
                ' A shape with no parts has no largest part, so (0,0) is returned.
                If oBest Is Nothing Then Return PointF.Empty
                Dim rb As RectangleF = ShapeFileReader.GetBounds(oBest)
                Return New PointF(rb.X + rb.Width / 2, rb.Y + rb.Height / 2)
            End Get
        End Property
    End Class

    ''' <summary>What GetShapeInfoEx reads from a shapefile's header.</summary>
    Public Class ShapeInfo
        Public ShapeType As ShapeType
        Public Extent As RectangleF
        Public RecordCount As Integer
    End Class

    ''' <summary>The value one area has in a theme (most recent time unless a time is chosen).</summary>
    Public Class AreaInfo
        Public AreaId As String = ""
        Public AreaName As String = ""
        Public Time As String = ""
        Public DataValue As Double
        Public Source As String = ""
        Public AreaLevel As Integer
    End Class

    ''' <summary>
    ''' Reads and writes ESRI shapefiles (.shp geometry, .shx index, .dbf attributes). Point,
    ''' polyline, polygon and multipoint records are read (Z and M values are skipped).
    ''' </summary>
    Public Class ShapeFileReader

        ''' <summary>The layer kind and extent of folder\name.shp, or Nothing if it isn't a shapefile.</summary>
        Public Shared Function GetShapeInfoEx(ByVal sFolder As String, ByVal sName As String) As ShapeInfo
            Dim sFile As String = Path.Combine(sFolder, sName & ".shp")
            If Not File.Exists(sFile) Then Return Nothing
            Using br As New BinaryReader(File.OpenRead(sFile))
                ' The header is 100 bytes and starts with the big-endian file code 9994. A file
                ' that is shorter or has another code is not taken as a shapefile.
                If br.BaseStream.Length < 100 OrElse ReadBigInt(br) <> 9994 Then Return Nothing
                ' Offset 32 holds the little-endian shape type. It is followed by four doubles:
                ' minimum X, minimum Y, maximum X and maximum Y.
                br.BaseStream.Position = 32
                Dim oInfo As New ShapeInfo
                oInfo.ShapeType = ToLayerType(br.ReadInt32())
                Dim x1 As Double = br.ReadDouble(), y1 As Double = br.ReadDouble()
                Dim x2 As Double = br.ReadDouble(), y2 As Double = br.ReadDouble()
                ' Y is the minimum Y, so Top is the smallest Y and Bottom the largest. WriteHeader
                ' writes them back in the same order.
                oInfo.Extent = New RectangleF(CSng(x1), CSng(y1), CSng(x2 - x1), CSng(y2 - y1))
                ' Each .shx index entry is 8 bytes after a 100-byte header. A 180-byte .shx
                ' therefore gives (180 - 100) \ 8 = 10 records, without scanning the .shp.
                oInfo.RecordCount = CInt((New FileInfo(Path.ChangeExtension(sFile, ".shx"))).Length - 100) \ 8
                Return oInfo
            End Using
        End Function

        ''' <summary>Reads folder\name.shp and .dbf into a new layer (ID and name = file name).</summary>
        Public Shared Function ReadShapeFile(ByVal sFolder As String, ByVal sName As String) As Layer
            Dim sFile As String = Path.Combine(sFolder, sName & ".shp")
            If Not File.Exists(sFile) Then Return Nothing
            Dim oLayer As New Layer
            oLayer.ID = sName
            oLayer.LayerName = sName
            oLayer.LayerPath = sFolder
            ' The .dbf is read first so its column names are added to the layer's fields. When
            ' there is no .dbf, oRows is Nothing and shapes get no attributes.
            Dim oRows As List(Of String()) = ReadDbf(Path.ChangeExtension(sFile, ".dbf"), oLayer.Fields)
            Using br As New BinaryReader(File.OpenRead(sFile))
                ' If the header check fails, the whole layer is discarded.
                If br.BaseStream.Length < 100 OrElse ReadBigInt(br) <> 9994 Then Return Nothing
                br.BaseStream.Position = 32
                oLayer.LayerType = ToLayerType(br.ReadInt32())
                ' Records begin right after the 100-byte header.
                br.BaseStream.Position = 100
                Dim iRec As Integer = 0
                ' Each record starts with an 8-byte big-endian header. The loop stops once fewer
                ' than 8 bytes remain.
                While br.BaseStream.Position + 8 <= br.BaseStream.Length
                    ' The record number is skipped, because attribute rows are paired by position
                    ' (iRec) instead.
                    ReadBigInt(br)
                    ' Content length is stored in 16-bit words. A stored 10 means 20 bytes, which
                    ' is a point record: a type and two doubles.
                    Dim iLen As Integer = ReadBigInt(br) * 2
                    Dim lNext As Long = br.BaseStream.Position + iLen
                    Dim oShape As Shape = ReadRecord(br)
                    ' Seeking to the end given by the stated length skips whatever ReadRecord left
                    ' unread, such as Z and M values. This puts the next header at the right
                    ' place.
                    br.BaseStream.Position = lNext
                    ' The n-th .shp record takes the n-th .dbf row. Its first two trimmed values
                    ' become id and name.
                    If oRows IsNot Nothing AndAlso iRec < oRows.Count Then
                        oShape.Attributes = oRows(iRec)
                        If oShape.Attributes.Length > 0 Then oShape.AreaId = oShape.Attributes(0).Trim
                        If oShape.Attributes.Length > 1 Then oShape.AreaName = oShape.Attributes(1).Trim
                    End If
                    If oShape.AreaId.Length = 0 Then oShape.AreaId = CStr(iRec)
                    ' The counter also advances for records with no parts, so later shapes stay
                    ' paired with their own rows.
                    iRec += 1
                    ' Null shapes and record types ReadRecord does not read give no parts, and
                    ' those records are not added.
                    If oShape.Parts.Count > 0 Then oLayer.AddShape(oShape)
                End While
            End Using
            Return oLayer
        End Function

        ''' <summary>
        ''' Writes a layer's shapes to folder\name.shp/.shx/.dbf (polygons for polygon and buffer
        ''' layers, polylines for lines, points otherwise) with the AREA_ID and AREA_NAME columns.
        ''' </summary>
        Public Shared Sub CreateShapeFile(ByVal oLayer As Layer, ByVal sFolder As String, ByVal sName As String)
            Dim iType As Integer
            ' Custom and feature variants collapse through BaseKind. Images and everything else
            ' that is not point or polyline are written as type 5.
            Select Case BaseKind(oLayer.LayerType)
                Case ShapeType.Point : iType = 1
                Case ShapeType.PolyLine : iType = 3
                Case Else : iType = 5
            End Select
            Dim oShapes As New List(Of Shape)
            For Each oShape As Shape In oLayer.Records.Values
                oShapes.Add(oShape)
            Next
            WriteShapeFile(Path.Combine(sFolder, sName), iType, oShapes)
        End Sub

        ''' <summary>Writes sBase.shp/.shx/.dbf from shapes (iType 1 point, 3 polyline, 5 polygon).</summary>
        Public Shared Sub WriteShapeFile(ByVal sBase As String, ByVal iType As Integer, ByVal oShapes As List(Of Shape))
            ' Record contents are built in memory first. The headers need the total .shp length,
            ' and the .shx needs every record's offset, before anything is written.
            Dim oAll As RectangleF = RectangleF.Empty
            Dim bFirst As Boolean = True
            Dim oContents As New List(Of Byte())
            For Each oShape As Shape In oShapes
                Dim ms As New MemoryStream
                Dim bw As New BinaryWriter(ms)
                Dim r As RectangleF = ShapeBounds(oShape)
                ' Seeding the union with the first box instead of RectangleF.Empty keeps (0,0)
                ' out. Otherwise the extent would be stretched to the origin.
                oAll = If(bFirst, r, RectangleF.Union(oAll, r))
                bFirst = False
                bw.Write(iType)
                ' A point record holds only the first point of the first part, so with iType 1
                ' every shape needs at least one non-empty part.
                If iType = 1 Then
                    Dim p As PointF = CType(oShape.Parts(0), PointF())(0)
                    bw.Write(CDbl(p.X)) : bw.Write(CDbl(p.Y))
                Else
                    Dim iPoints As Integer = 0
                    For Each pts As PointF() In oShape.Parts : iPoints += pts.Length : Next
                    ' A RectangleF's Top is its minimum Y and its Bottom its maximum Y, so the box
                    ' goes out as Xmin, Ymin, Xmax, Ymax.
                    bw.Write(CDbl(r.Left)) : bw.Write(CDbl(r.Top)) : bw.Write(CDbl(r.Right)) : bw.Write(CDbl(r.Bottom))
                    bw.Write(oShape.Parts.Count) : bw.Write(iPoints)
                    Dim iStart As Integer = 0
                    ' Part starts are running point counts. Parts of 5 and 4 points give starts 0
                    ' and 5, with 9 points in all.
                    For Each pts As PointF() In oShape.Parts : bw.Write(iStart) : iStart += pts.Length : Next
                    For Each pts As PointF() In oShape.Parts
                        For Each p As PointF In pts : bw.Write(CDbl(p.X)) : bw.Write(CDbl(p.Y)) : Next
                    Next
                End If
                bw.Flush()
                oContents.Add(ms.ToArray)
            Next
            ' The .shp size is the 100-byte header plus an 8-byte header and the content for each
            ' record.
            Dim iShpLen As Integer = 100
            For Each b As Byte() In oContents : iShpLen += 8 + b.Length : Next
            Using shp As New BinaryWriter(File.Create(sBase & ".shp")), shx As New BinaryWriter(File.Create(sBase & ".shx"))
                WriteHeader(shp, iShpLen, iType, oAll)
                WriteHeader(shx, 100 + 8 * oContents.Count, iType, oAll)
                Dim iOffset As Integer = 100
                For i As Integer = 0 To oContents.Count - 1
                    ' Record numbers are 1-based and lengths are in 16-bit words. Content is made
                    ' only of Int32s and doubles, so its byte count is even and halving loses
                    ' nothing.
                    WriteBigInt(shp, i + 1) : WriteBigInt(shp, oContents(i).Length \ 2) : shp.Write(oContents(i))
                    ' The .shx offset is also in words. The first record sits at byte 100, which
                    ' is word 50; after a 20-byte point record the next sits at byte 128, word 64.
                    WriteBigInt(shx, iOffset \ 2) : WriteBigInt(shx, oContents(i).Length \ 2)
                    iOffset += 8 + oContents(i).Length
                Next
            End Using
            ' The .dbf gets one row per shape, in .shp order, holding only id and name. Other
            ' attributes are not written.
            Dim oRows As New List(Of String())
            For Each oShape As Shape In oShapes
                oRows.Add(New String() {oShape.AreaId, oShape.AreaName})
            Next
            WriteDbf(sBase & ".dbf", New String() {"AREA_ID", "AREA_NAME"}, oRows)
        End Sub

#Region " Helpers "
        ''' <summary>
        ''' Maps a layer type to the kind it is stored as. Any type not listed counts as polygon.
        ''' </summary>
        Friend Shared Function BaseKind(ByVal eType As ShapeType) As ShapeType
            Select Case eType
                Case ShapeType.Point, ShapeType.PointCustom, ShapeType.PointFeature : Return ShapeType.Point
                Case ShapeType.PolyLine, ShapeType.PolyLineCustom, ShapeType.PolyLineFeature : Return ShapeType.PolyLine
                Case ShapeType.Image : Return ShapeType.Image
                Case Else : Return ShapeType.Polygon
            End Select
        End Function

        ''' <summary>
        ''' Nothing or an empty array gives RectangleF.Empty. A single point gives a zero-size box
        ''' at that point.
        ''' </summary>
        Friend Shared Function GetBounds(ByVal pts As PointF()) As RectangleF
            If pts Is Nothing OrElse pts.Length = 0 Then Return RectangleF.Empty
            Dim x1 As Single = pts(0).X, x2 As Single = pts(0).X, y1 As Single = pts(0).Y, y2 As Single = pts(0).Y
            For Each p As PointF In pts
                x1 = Math.Min(x1, p.X) : x2 = Math.Max(x2, p.X) : y1 = Math.Min(y1, p.Y) : y2 = Math.Max(y2, p.Y)
            Next
            Return RectangleF.FromLTRB(x1, y1, x2, y2)
        End Function

        ''' <summary>
        ''' Seeds with the first part's box for the same reason as WriteShapeFile. A shape without
        ''' parts gives RectangleF.Empty.
        ''' </summary>
        Friend Shared Function ShapeBounds(ByVal oShape As Shape) As RectangleF
            Dim r As RectangleF = RectangleF.Empty
            Dim bFirst As Boolean = True
            For Each pts As PointF() In oShape.Parts
                Dim b As RectangleF = GetBounds(pts)
                r = If(bFirst, b, RectangleF.Union(r, b))
                bFirst = False
            Next
            Return r
        End Function

        ''' <summary>
        ''' Taking the type Mod 10 folds the Z types (11, 13, 15, 18) and the M types (21, 23, 25,
        ''' 28) onto their base kinds. Multipoint (8) becomes point, and everything else, including
        ''' 0, becomes polygon.
        ''' </summary>
        Private Shared Function ToLayerType(ByVal iShpType As Integer) As ShapeType
            Select Case iShpType Mod 10
                Case 1, 8 : Return ShapeType.Point
                Case 3 : Return ShapeType.PolyLine
                Case Else : Return ShapeType.Polygon
            End Select
        End Function

        ''' <summary>
        ''' Reads one record's content from the current position and leaves the stream wherever it
        ''' stopped. Types other than 1, 3, 5 and 8 (after Mod 10) give a shape with no parts.
        ''' </summary>
        Private Shared Function ReadRecord(ByVal br As BinaryReader) As Shape
            Dim oShape As New Shape
            Dim iType As Integer = br.ReadInt32()
            Select Case iType Mod 10
                Case 1
                    oShape.Parts.Add(New PointF() {New PointF(CSng(br.ReadDouble()), CSng(br.ReadDouble()))})
                Case 8
                    ' Skips the 32-byte box. Each point of a multipoint becomes a separate
                    ' one-point part.
                    br.BaseStream.Position += 32
                    Dim n As Integer = br.ReadInt32()
                    For i As Integer = 0 To n - 1
                        oShape.Parts.Add(New PointF() {New PointF(CSng(br.ReadDouble()), CSng(br.ReadDouble()))})
                    Next
                Case 3, 5
                    br.BaseStream.Position += 32
                    Dim nParts As Integer = br.ReadInt32(), nPoints As Integer = br.ReadInt32()
                    ' The extra slot holds nPoints as an end marker, so the last part's length is
                    ' worked out like the others. Starts 0 and 5 with 9 points give parts of 5 and
                    ' 4 points.
                    Dim aStart(nParts) As Integer
                    For i As Integer = 0 To nParts - 1 : aStart(i) = br.ReadInt32() : Next
                    aStart(nParts) = nPoints
                    For i As Integer = 0 To nParts - 1
                        Dim pts(aStart(i + 1) - aStart(i) - 1) As PointF
                        For j As Integer = 0 To pts.Length - 1
                            pts(j) = New PointF(CSng(br.ReadDouble()), CSng(br.ReadDouble()))
                        Next
                        oShape.Parts.Add(pts)
                    Next
            End Select
            If oShape.Parts.Count > 0 Then oShape.Extent = ShapeBounds(oShape)
            Return oShape
        End Function

        ''' <summary>
        ''' Returns one array of trimmed values per record, in column order. Column names are
        ''' appended to oFields, which is not cleared first. Returns Nothing if the file is missing.
        ''' </summary>
        Private Shared Function ReadDbf(ByVal sFile As String, ByVal oFields As List(Of String)) As List(Of String())
            If Not File.Exists(sFile) Then Return Nothing
            Dim oRows As New List(Of String())
            ' Code page 1252 uses one byte per character, so field widths in bytes equal character
            ' counts. WriteDbf uses the same encoding.
            Dim enc As Encoding = Encoding.GetEncoding(1252)
            Using br As New BinaryReader(File.OpenRead(sFile))
                ' Skips the version byte and the three-byte update date.
                br.ReadBytes(4)
                Dim iCount As Integer = br.ReadInt32()
                Dim iHeader As Integer = br.ReadInt16(), iRecLen As Integer = br.ReadInt16()
                br.BaseStream.Position = 32
                Dim oLens As New List(Of Integer)
                ' Field descriptors are 32 bytes each, starting at offset 32. They end at the 0x0D
                ' terminator or at the header's end.
                While br.BaseStream.Position < iHeader - 1
                    Dim aDesc As Byte() = br.ReadBytes(32)
                    If aDesc(0) = &HD Then Exit While
                    ' Bytes 0 to 10 hold the nul-padded name, and byte 16 holds the field width.
                    oFields.Add(enc.GetString(aDesc, 0, 11).TrimEnd(Chr(0), " "c))
                    oLens.Add(aDesc(16))
                End While
                ' Rows start exactly at the stated header length.
                br.BaseStream.Position = iHeader
                For r As Integer = 0 To iCount - 1
                    Dim aRec As Byte() = br.ReadBytes(iRecLen)
                    ' A truncated last record ends the read rather than giving a partial row.
                    If aRec.Length < iRecLen Then Exit For
                    Dim aVals(oLens.Count - 1) As String
                    ' Offset 1 skips each record's deletion flag. Values are cut by width only, so
                    ' every field type comes back as text.
                    Dim iPos As Integer = 1
                    For f As Integer = 0 To oLens.Count - 1
                        aVals(f) = enc.GetString(aRec, iPos, oLens(f)).Trim
                        iPos += oLens(f)
                    Next
                    oRows.Add(aVals)
                Next
            End Using
            Return oRows
        End Function

        ''' <summary>
        ''' Every value is written as a character field. Each column is as wide as its longest
        ''' value, at least 1 and at most 254, because the width is stored in one byte.
        ''' </summary>
        Private Shared Sub WriteDbf(ByVal sFile As String, ByVal aFields As String(), ByVal oRows As List(Of String()))
            Dim aLens(aFields.Length - 1) As Integer
            For f As Integer = 0 To aFields.Length - 1
                aLens(f) = 1
                For Each aRow As String() In oRows : aLens(f) = Math.Max(aLens(f), Math.Min(254, aRow(f).Length)) : Next
            Next
            ' The record length is the flag byte plus all widths. Widths 3 and 12 give 16.
            Dim iRecLen As Integer = 1
            For Each l As Integer In aLens : iRecLen += l : Next
            Dim enc As Encoding = Encoding.GetEncoding(1252)
            Using bw As New BinaryWriter(File.Create(sFile))
                ' The header starts with version byte 3 and today's date as years since 1900,
                ' month and day.
                bw.Write(CByte(3)) : bw.Write(CByte(Now.Year - 1900)) : bw.Write(CByte(Now.Month)) : bw.Write(CByte(Now.Day))
                ' The header length is 32 bytes, plus 32 per field, plus the one-byte terminator.
                bw.Write(oRows.Count) : bw.Write(CShort(32 + 32 * aFields.Length + 1)) : bw.Write(CShort(iRecLen))
                bw.Write(New Byte(19) {})
                For f As Integer = 0 To aFields.Length - 1
                    ' The name field is 11 nul-filled bytes, so names longer than 10 characters
                    ' are cut to 10.
                    Dim aName(10) As Byte
                    enc.GetBytes(aFields(f), 0, Math.Min(10, aFields(f).Length), aName, 0)
                    ' Name, type 'C', a four-byte zero (Write's Int32 overload), width, zero
                    ' decimals and 14 padding bytes add up to 32.
                    bw.Write(aName) : bw.Write(CByte(AscW("C"c))) : bw.Write(0) : bw.Write(CByte(aLens(f))) : bw.Write(CByte(0))
                    bw.Write(New Byte(13) {})
                Next
                bw.Write(CByte(&HD))
                For Each aRow As String() In oRows
                    bw.Write(CByte(AscW(" "c)))
                    For f As Integer = 0 To aFields.Length - 1
                        Dim s As String = aRow(f)
                        ' Longer values are cut to the column width and shorter ones are padded
                        ' with spaces. A 300-character name keeps its first 254.
                        If s.Length > aLens(f) Then s = s.Substring(0, aLens(f))
                        bw.Write(enc.GetBytes(s.PadRight(aLens(f))))
                    Next
                Next
                bw.Write(CByte(&H1A))
            End Using
        End Sub

        ''' <summary>
        ''' Writes the 100-byte header shared by .shp and .shx. iBytes is the file size in bytes and
        ''' is stored in words.
        ''' </summary>
        Private Shared Sub WriteHeader(ByVal bw As BinaryWriter, ByVal iBytes As Integer, ByVal iType As Integer, ByVal r As RectangleF)
            WriteBigInt(bw, 9994)
            For i As Integer = 1 To 5 : WriteBigInt(bw, 0) : Next
            WriteBigInt(bw, iBytes \ 2)
            ' Version 1000, the type and the box are little-endian, unlike the big-endian fields
            ' before them.
            bw.Write(1000) : bw.Write(iType)
            bw.Write(CDbl(r.Left)) : bw.Write(CDbl(r.Top)) : bw.Write(CDbl(r.Right)) : bw.Write(CDbl(r.Bottom))
            ' The Z and M ranges are written as zeros because no Z or M values are stored.
            For i As Integer = 1 To 4 : bw.Write(0.0R) : Next
        End Sub

        ''' <summary>
        ''' Returns -1 when fewer than four bytes remain, which fails the 9994 check.
        ''' </summary>
        Private Shared Function ReadBigInt(ByVal br As BinaryReader) As Integer
            Dim b As Byte() = br.ReadBytes(4)
            If b.Length < 4 Then Return -1
            Return (CInt(b(0)) << 24) Or (CInt(b(1)) << 16) Or (CInt(b(2)) << 8) Or b(3)
        End Function

        ''' <summary>
        ''' Most significant byte first, which is the counterpart of ReadBigInt.
        ''' </summary>
        Private Shared Sub WriteBigInt(ByVal bw As BinaryWriter, ByVal i As Integer)
            bw.Write(New Byte() {CByte((i >> 24) And &HFF), CByte((i >> 16) And &HFF), CByte((i >> 8) And &HFF), CByte(i And &HFF)})
        End Sub
#End Region
    End Class

End Namespace
