' A DataGrid text column that lets outside code decide, cell by cell, how a cell is painted and
' whether it can be edited, and that makes rows taller to fit wrapped text. Paint and Edit both
' raise CheckCellGlobal with a DataGridEnableEventArgs for the row and column, and the handler's
' answers choose the brushes, font, footnote icon, alignment and edit access. Row heights are
' changed through reflection on the grid's internal row objects, which GetHeightList caches in
' arHeights. That cache needs dg, which is set on the first Paint.
Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Reflection

Public Class DataGridGlobalTextBoxColumn
    Inherits DataGridTextBoxColumn

    ' delegate a global evaluation of columns to another class
    Private _col As Integer
    ''' <summary>
    ''' When True, Edit opens the editor even for cells the handler reports as disabled.
    ''' </summary>
    Private _chgClrOnly As Boolean = False
    Private WithEvents _icons As ImageList
    Private arHeights As ArrayList
    Private WithEvents dg As DataGrid
    Dim mDrawTxt As New System.Drawing.StringFormat
    Private icon1 As Image
    Public Event CheckCellGlobal As GlobalCellEventHandler

    Public Sub New(ByVal column As Integer, Optional ByVal p_ImageList As ImageList = Nothing, Optional ByVal ChangeClrOnly As Boolean = False)
        ' The column sent in the event args is one more than the constructor argument, so column 0
        ' is reported as 1.
        _col = column + 1
        _chgClrOnly = ChangeClrOnly
        _icons = p_ImageList
    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        ' A Static local in an instance method is kept per column object, so the grid lookup and
        ' the first row scan run only on this column's first Paint.
        Static replayed As Boolean = False
        If Not replayed Then
            dg = Me.DataGridTableStyle.DataGrid
            GetHeightList()
        End If

        g.FillRectangle(backBrush, bounds)

        Dim displayText As String = Me.GetColumnValueAtRow(source, rowNum).ToString
        Dim rectTxt As New RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height)
        rectTxt.Inflate(0, -1)

        Dim TempStr As SizeF
        ' The text is measured against the column width with a default StringFormat, which wraps,
        ' so long text yields a height of several lines.
        TempStr = g.MeasureString(displayText, TextBox.Font, Me.Width, mDrawTxt)
        Dim nHeight As Integer = CInt(TempStr.Height)

        Try
            Dim Pif As PropertyInfo = CType((arHeights(rowNum)), Object).GetType().GetProperty("Height")
            Dim Val As Integer = CInt(Pif.GetValue(arHeights(rowNum), Nothing))
            Dim nGridSize As Size
            ' Example: text measuring 45 px in a 20 px row sets the row to 48. Shrinking the grid
            ' by one pixel and then restoring it makes the grid lay out again with the new height.
            If nHeight > Val Then
                Pif.SetValue(arHeights(rowNum), nHeight + 3, Nothing)
                nGridSize = dg.Size
                dg.Size = New Size(nGridSize.Width - 1, nGridSize.Height - 1)
                dg.Size = nGridSize
            End If
        Catch
            GetHeightList()
        End Try

        Dim bEnable As Boolean = True
        Dim strDisableBrush As New SolidBrush(goGlobalColor)
        Dim bgBrush As SolidBrush = Nothing
        Dim bgForeBrush As SolidBrush = Nothing

        Dim ev As New DataGridEnableEventArgs(rowNum, _col, bEnable)
        RaiseEvent CheckCellGlobal(Me, ev)
        If ev.EnableValue = False AndAlso ev.ClrGlobal = True Then
            foreBrush = strDisableBrush
        End If
        If ev.ApplyBGClr = True Then
            ' BackClr and ForeClr are HTML colour strings. Here the text brush takes BackClr as
            ' well, unless ApplyForeClr replaces it below.
            bgBrush = New SolidBrush(System.Drawing.ColorTranslator.FromHtml(ev.BackClr))
            backBrush = bgBrush
            bgForeBrush = New SolidBrush(System.Drawing.ColorTranslator.FromHtml(ev.BackClr))
            foreBrush = bgForeBrush
        End If
        If ev.ApplyForeClr = True Then
            strDisableBrush.Dispose()
            strDisableBrush = New SolidBrush(System.Drawing.ColorTranslator.FromHtml(ev.ForeClr))
            foreBrush = strDisableBrush
        End If
        If ev.ApplyFont = True Then
            TextBox.Font = ev.TextFont
        End If
        ' The footnote is image 17 of the ImageList, so the list must hold at least 18 images. It
        ' is drawn over the right end of the cell after the base paint.
        If ev.ShowFootnote = True Then
            MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, False)
            icon1 = _icons.Images(17)
            Dim rect As New Rectangle(bounds.X + bounds.Width - icon1.Size.Width, bounds.Y, icon1.Size.Width, icon1.Size.Height)
            g.FillRectangle(backBrush, rect)
            g.DrawImage(icon1, rect)
            icon1.Dispose()
            bounds.X += rect.Width
            bounds.Width -= rect.Width
        Else
            If ev.ApplyBGClr = True Then
                If gbRTL = True Then
                    MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
                Else
                    MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
                End If
            Else
                ' With no background override, the text is drawn here, wrapped inside the cell
                ' shrunk by one pixel at the top and bottom.
                g.DrawString(displayText, Me.TextBox.Font, foreBrush, rectTxt, mDrawTxt)
            End If
        End If

        ' Only the brushes created in this call are disposed; the ones passed in belong to the
        ' caller.
        strDisableBrush.Dispose()
        If bgBrush IsNot Nothing Then bgBrush.Dispose()
        If bgForeBrush IsNot Nothing Then bgForeBrush.Dispose()

        replayed = True
    End Sub

    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        Dim bEnable As Boolean = True
        Dim ev As New DataGridEnableEventArgs(rowNum, _col, bEnable)
        RaiseEvent CheckCellGlobal(Me, ev)
        If _chgClrOnly = True Then
            MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
        Else
            If ev.EnableValue = True Then
                MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
            End If
        End If
        If ev.AlignRight = True Then
            Me.TextBox.TextAlign = HorizontalAlignment.Right
        End If
        Me.TextBox.Multiline = True
        ' Editing the last row rebuilds the cached row list, so later Paint calls see the current
        ' rows.
        If rowNum = source.Count - 1 Then
            GetHeightList()
        End If
    End Sub

    Private Sub GetHeightList()

        Try
            Dim DataGridRows As Reflection.MethodInfo = dg.GetType.GetMethod("get_DataGridRows", Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)
            Dim ar As Array = CType(DataGridRows.Invoke(dg, Nothing), Array)

            arHeights = New ArrayList
            For Each itm As Object In ar
                ' Only objects whose ToString ends with DataGridRelationshipRow are kept, in array
                ' order, and Paint indexes this list by row number.
                If itm.ToString.EndsWith("DataGridRelationshipRow") Then
                    arHeights.Add(itm)
                End If
            Next
        Catch ex As Exception

        End Try


    End Sub


    Private Sub InitializeComponent()

    End Sub
    Private Sub Iconclicked(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox("YES..")
    End Sub

    ''' <summary>
    ''' Handlers fill in the DataGridEnableEventArgs fields, which Paint and Edit read after
    ''' RaiseEvent returns.
    ''' </summary>
    Public Delegate Sub GlobalCellEventHandler(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)

End Class
'class
'namespace
