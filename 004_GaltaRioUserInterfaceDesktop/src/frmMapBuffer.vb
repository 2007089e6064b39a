' Dialog that gathers the settings for a map buffer: a name, a radius, a reference that is either
' a layer or a custom style, and a target layer. The constructor stores the map and mirrors the
' controls for right-to-left languages. Load fills paired name and ID combo boxes from the map's
' layers and localises the captions. The radio buttons switch which inputs are active, and OK
' validates the entries before hiding the form.
Imports DI5_MessageBox

Public Class frmMapBuffer
    ''' <summary>
    ''' Map whose layers fill the reference and target lists; it is set once in the constructor.
    ''' </summary>
    Private moMap As Mapping.Map

    Public Sub New(ByVal oMap As Mapping.Map)
        MyBase.New()

        moMap = oMap
        InitializeComponent()

        'Arrange Control For RightToLeftLanguage
        Mirrored = gbRTL
        fraReference.Mirrored = gbRTL
        ' CInt(True) is -1 and CInt(False) is 0, so the absolute value gives 1 or 0, matching
        ' RightToLeft.Yes and RightToLeft.No.
        Dim Temp As Integer = Math.Abs(CInt(gbRTL))
        cboStyle.RightToLeft = Temp
        cboReferenceLayer.RightToLeft = Temp
        cboTargetLayer.RightToLeft = Temp
        rbCustom.RightToLeft = Temp
        rbLayer.RightToLeft = Temp
    End Sub

    Private Sub frmMapBuffer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oLayer As Mapping.Layer
        Dim TTip As ToolTip
        Dim xmlDoc As System.Xml.XmlDocument = GetLanguageFile()

        ' Each name combo has an ID combo filled in the same order, so index N in one names the
        ' layer whose ID sits at index N in the other.
        cboReferenceLayer.Items.Clear()
        cboReferenceLayerId.Items.Clear()
        cboTargetLayer.Items.Clear()
        cboTargetLayerId.Items.Clear()
        For Each oLayer In moMap.Layers
            ' Polygon layers can be reference or target; line layers only reference; point layers
            ' only target.
            Select Case oLayer.LayerType
                Case Mapping.ShapeType.Polygon, Mapping.ShapeType.PolygonFeature, Mapping.ShapeType.PolygonCustom
                    cboReferenceLayer.Items.Add(oLayer.LayerName)
                    cboReferenceLayerId.Items.Add(oLayer.ID)
                    cboTargetLayer.Items.Add(oLayer.LayerName)
                    cboTargetLayerId.Items.Add(oLayer.ID)
                Case Mapping.ShapeType.PolyLineFeature, Mapping.ShapeType.PolyLineCustom, Mapping.ShapeType.PolyLine
                    cboReferenceLayer.Items.Add(oLayer.LayerName)
                    cboReferenceLayerId.Items.Add(oLayer.ID)
                Case Mapping.ShapeType.PointCustom, Mapping.ShapeType.PointFeature, Mapping.ShapeType.Point
                    cboTargetLayer.Items.Add(oLayer.LayerName)
                    cboTargetLayerId.Items.Add(oLayer.ID)
            End Select
        Next

        ' Without any polygon or line layer, the layer option is disabled and a custom reference
        ' is forced.
        If cboReferenceLayer.Items.Count > 0 Then
            cboReferenceLayer.SelectedIndex = 0
            rbLayer.Checked = True
        Else
            rbLayer.Enabled = False
            cboReferenceLayer.Enabled = False
            rbCustom.Checked = True
        End If
        ' The ALL entry, with ID -1, is appended only when at least two target layers exist, so a
        ' single target layer gets no ALL entry.
        If cboTargetLayer.Items.Count > 1 Then
            'Add All values at the last
            cboTargetLayer.Items.Add(GetLngStringValue(xmlDoc, "ALL"))
            cboTargetLayerId.Items.Add("-1")
        End If
        ' Selecting the last item picks ALL when it was added, otherwise the sole target layer.
        If cboTargetLayer.Items.Count > 0 Then cboTargetLayer.SelectedIndex = cboTargetLayer.Items.Count - 1

        cboStyle.Items.Clear()
        cboStyle.Items.Add(GetLngStringValue(xmlDoc, "POINTLAYER"))
        cboStyle.Items.Add(GetLngStringValue(xmlDoc, "LINELAYER"))
        cboStyle.SelectedIndex = 0

        'Arrange Control For Language
        Me.Text = GetLngStringValue(xmlDoc, "BUFFER")
        Me.lblName.Text = GetLngStringValue(xmlDoc, "NAME")
        Me.lblRadius.Text = GetLngStringValue(xmlDoc, "RADIUS")
        Me.lblKm.Text = GetLngStringValue(xmlDoc, "KM")
        Me.lblReference.Text = GetLngStringValue(xmlDoc, "REFERENCE")
        Me.rbCustom.Text = GetLngStringValue(xmlDoc, "CUSTOMIZE")
        Me.rbLayer.Text = GetLngStringValue(xmlDoc, "LAYER")
        Me.lblTarget.Text = GetLngStringValue(xmlDoc, "TARGET")
        TTip = New ToolTip
        TTip.SetToolTip(btnOk, GetLngStringValue(xmlDoc, "OK"))
        TTip.SetToolTip(btnCancel, GetLngStringValue(xmlDoc, "CANCEL"))
        TTip = Nothing
        xmlDoc = Nothing
    End Sub

    Private Sub cboReferenceLayer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReferenceLayer.SelectedIndexChanged
        ' Keeps the ID combo on the same index, so its Text holds the chosen layer's ID for the
        ' checks in btnOk_Click.
        cboReferenceLayerId.SelectedIndex = cboReferenceLayer.SelectedIndex
    End Sub

    Private Sub cboTargetLayer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTargetLayer.SelectedIndexChanged
        cboTargetLayerId.SelectedIndex = cboTargetLayer.SelectedIndex
    End Sub

    Private Sub rbCustom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCustom.CheckedChanged
        ' In custom mode the reference layer list is not used.
        cboReferenceLayer.Enabled = Not rbCustom.Checked
    End Sub

    Private Sub rbLayer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLayer.CheckedChanged
        ' The style list only applies to a custom reference, so it is disabled while a layer is
        ' the reference.
        cboStyle.Enabled = Not rbLayer.Checked
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If txtName.Text.Trim = "" Then
            txtName.Focus()
            ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            ' Setting DialogResult to None keeps a modal dialog from closing on this click, so the
            ' user can correct the entry.
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' With a layer reference, an empty ID means no reference layer is selected.
        If Not rbCustom.Checked And cboReferenceLayerId.Text = "" Then
            cboReferenceLayer.Focus()
            ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' A layer cannot be buffered against itself: if both ID combos hold the same ID, for
        ' example both "4", the choice is rejected.
        If Not rbCustom.Checked And cboTargetLayerId.Text = cboReferenceLayerId.Text Then
            ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            cboTargetLayer.Focus()
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' Hiding rather than closing leaves the form's control values in place.
        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel also only hides the form and does not clear the entered values.
        Me.Hide()
    End Sub

End Class
