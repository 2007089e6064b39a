' Builds an arithmetic formula from identifier characters picked in a list view and operators from
' a toolbar, and mirrors it into a second box where each identifier is expanded into its list
' item's first two columns. The click handlers call ValidateFormula to block two operators or two
' identifiers side by side, insert the text, then call SetFullFormula. SetFullFormula rebuilds the
' expanded text and colours the formula red when IsValidFormula rejects it. Typing reaches
' SetFullFormula through KeyUp. The shared msIdentifierChar string matches each identifier
' character, by its position, to the list item at the same index.
Imports System.Windows.Forms
Imports System.Globalization

Imports GaltaRio.UserInterface.Windows.Forms

Partial Public Class frmCalculates
    Inherits RTLForm

#Region "Formula And Conversions"

  ''' <summary>
  ''' Appends the third column of the selected item, which is the identifier character itself, and
  ''' always adds it at the end of the formula.
  ''' </summary>
  Private Sub lv6_1_Available_Click(sender As Object, e As System.EventArgs) Handles lv6_1_Available.Click
    If (ValidateFormula(lv6_1_Available.SelectedItems.Item(0).SubItems(2).Text)) Then
      txt6_1_Formula.Text &= lv6_1_Available.SelectedItems.Item(0).SubItems(2).Text
      SetFullFormula()
    End If

    txt6_1_Formula.Focus()
    txt6_1_Formula.SelectionStart = txt6_1_Formula.Text.Length + 1
  End Sub

  Private Sub tb6_1_Operator_ButtonClick(sender As Object, e As ToolBarButtonClickEventArgs) Handles tb6_1_Operator.ButtonClick
    ' A toolbar button with no Tag acts as clear and empties both boxes.
    If (IsNothing(e.Button.Tag)) Then
      txt6_1_Formula.Text = ""
      txt6_1_FullFormula.Text = ""
    Else
      Dim liPos As Integer
      ' A caret at the end is passed as -1, so ValidateFormula looks back from the end and the
      ' operator is appended rather than spliced in.
      If (txt6_1_Formula.SelectionStart = txt6_1_Formula.Text.Length) Then
        liPos = -1
      Else
        liPos = txt6_1_Formula.SelectionStart
      End If

      If (ValidateFormula(e.Button.Tag.ToString, liPos)) Then
        If (liPos = -1) Then
          ' Operators are padded with spaces, which the validators ignore.
          txt6_1_Formula.Text &= " " & e.Button.Tag.ToString & " "
        Else
          txt6_1_Formula.Text = txt6_1_Formula.Text.Substring(0, liPos) & " " & e.Button.Tag.ToString & " " & txt6_1_Formula.Text.Substring(liPos)
        End If

        SetFullFormula()
      End If
    End If

    txt6_1_Formula.Focus()
    txt6_1_Formula.SelectionStart = txt6_1_Formula.Text.Length
  End Sub

  Private Sub SetFullFormula()
    Dim lcFormulaChar() As Char
    Dim liFormulaCharIndex As Integer

    lcFormulaChar = txt6_1_Formula.Text.ToCharArray
    txt6_1_FullFormula.Text = ""

    For liFormulaCtr As Integer = 0 To lcFormulaChar.Length - 1
      ' The position of the character in msIdentifierChar is used as a list item index, so both
      ' must keep the same order.
      liFormulaCharIndex = msIdentifierChar.IndexOf(lcFormulaChar(liFormulaCtr))
      If (liFormulaCharIndex = -1) Then
        txt6_1_FullFormula.Text &= lcFormulaChar(liFormulaCtr)
      Else
        ' For example, an identifier whose item columns read X and Y becomes "{X ~ Y}".
        txt6_1_FullFormula.Text &= "{" & lv6_1_Available.Items(liFormulaCharIndex).SubItems(0).Text & " ~ " & lv6_1_Available.Items(liFormulaCharIndex).SubItems(1).Text & "}"
      End If
    Next liFormulaCtr

    If (IsValidFormula()) Then
      txt6_1_Formula.ForeColor = Drawing.Color.Black
    Else
      txt6_1_Formula.ForeColor = Drawing.Color.Red
    End If
  End Sub

  ''' <summary>
  ''' Rejects NewString when it repeats the kind (operator or identifier) of the last non-space
  ''' character before Index; an empty formula or Index 0 accepts anything.
  ''' </summary>
  Private Function ValidateFormula(ByVal NewString As String, Optional ByVal Index As Integer = -1) As Boolean
    Dim lsLastOperator As String
    Dim lcFormulaChar() As Char

    If (txt6_1_Formula.Text.Trim = "") Then
      Return True
    End If

    lcFormulaChar = txt6_1_Formula.Text.Trim.ToCharArray
    If (Index = -1) OrElse (Index > lcFormulaChar.Length) Then
      Index = lcFormulaChar.Length
    ElseIf (Index = 0) Then
      Return True
    End If
    ' Walks back over spaces to find the nearest real character before the insertion point.
    For liCtr As Integer = Index - 1 To 0 Step -1
      If (lcFormulaChar(liCtr) = " ") Then
      Else
        lsLastOperator = lcFormulaChar(liCtr)
        Exit For
      End If
    Next liCtr

    If ((("+-*/".IndexOf(NewString) > -1) And ("+-*/".IndexOf(lsLastOperator) > -1)) _
      Or (msIdentifierChar.Contains(NewString) And msIdentifierChar.Contains(lsLastOperator))) Then
      Return False
    End If

    Return True
  End Function

  Private Function IsValidFormula() As Boolean
    Dim lcFormulaChar() As Char
    Dim liLastIndicatorIndex As Integer
    Dim liBracketCtr As Integer = 0

    If (txt6_1_Formula.Text.Trim = "") Then
      Return False
    End If

    ' Spaces are removed first, so all neighbour checks below compare real symbols.
    lcFormulaChar = txt6_1_Formula.Text.Replace(" ", "").ToCharArray

    For liCtr As Integer = 0 To lcFormulaChar.Length - 1
      ' Allowed characters are operators, brackets, digits, the current culture's decimal
      ' separator and identifier characters.
      If (("+-*/()0123456789" & CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator).IndexOf(lcFormulaChar(liCtr)) > -1) _
        Or (msIdentifierChar.Contains(lcFormulaChar(liCtr))) Then
      Else
        Return False
      End If

      If ((liCtr = 0) And ("+-*/)".IndexOf(lcFormulaChar(liCtr)) > -1)) Then
        Return False
      End If

      If ((liCtr = lcFormulaChar.Length - 1) And ("+-*/(".IndexOf(lcFormulaChar(liCtr)) > -1)) Then
        Return False
      End If

      ' An opening bracket must follow an operator or another opening bracket, so "A(" fails.
      If (lcFormulaChar(liCtr) = "(") Then
        liBracketCtr += 1
        If (liCtr > 0) Then
          If ("+-*/(".IndexOf(lcFormulaChar(liCtr - 1)) = -1) Then
            Return False
          End If
        End If
      End If

      If (lcFormulaChar(liCtr) = ")") Then
        ' This counts closing brackets; the totals are compared after the loop, so "(A))" fails
        ' with 1 against 2.
        liLastIndicatorIndex += 1
        ' A closing bracket must be followed by an operator or another closing bracket.
        If ((liCtr < lcFormulaChar.Length - 1) AndAlso ("+-*/)".IndexOf(lcFormulaChar(liCtr + 1)) = -1)) Then
          Return False
        End If
      End If

      If ((liCtr > 0) AndAlso ((("+-*/".IndexOf(lcFormulaChar(liCtr)) > -1) And ("+-*/".IndexOf(lcFormulaChar(liCtr - 1)) > -1)) _
        Or (msIdentifierChar.Contains(lcFormulaChar(liCtr)) And msIdentifierChar.Contains(lcFormulaChar(liCtr - 1))))) Then
        Return False
      End If
    Next liCtr

    If (liBracketCtr <> liLastIndicatorIndex) Then
      Return False
    End If

    Return True
  End Function
#End Region

  ''' <summary>
  ''' Re-runs the expansion and colouring after each key release, so typed edits show up at once.
  ''' </summary>
  Private Sub txt6_1_Formula_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt6_1_Formula.KeyUp
    SetFullFormula()
  End Sub

End Class
