' Shows a dialog where the user picks fields by checking nodes in a tree, and hands the picks back
' as comma-separated strings through SelectedFieldIds and SelectedGIDs. On load it sets the
' caption from the language file and then builds the tree. For the three metadata kinds the tree
' comes from an XML mask file; for the classification kinds it is filled recursively from a query.
' Checking or unchecking a node carries that state down to all of its descendants. OK rebuilds
' both result strings from the checked nodes and closes, while Cancel closes and leaves the values
' passed to the constructor in place.
Imports DI5_DAQuery.Queries
Public Class frmPropertiesDataField
    Inherits RTLForm

    ''' <summary>
    ''' Text that each mask ID is looked for inside with Contains, to decide whether that metadata
    ''' node starts checked.
    ''' </summary>
    Private msDataViewColumns As String = ""
    ''' <summary>
    ''' Comma-separated result, rebuilt on OK: the checked node tags for metadata kinds, or the
    ''' sorted distinct tree levels of checked nodes for classification kinds.
    ''' </summary>
    Private msSelectedFieldIds As String = ""
    ''' <summary>
    ''' Comma-separated GIDs that pre-check classification nodes on load; rebuilt on OK from the
    ''' checked nodes.
    ''' </summary>
    Private msSelectedGIDs As String = ""
    Private meFieldType As FieldType
    ''' <summary>
    ''' The first three values are metadata kinds and the CLS_ values are classification kinds;
    ''' FillTree subtracts 3 to turn a CLS_ value into a ClassificationType, so the order and
    ''' numbers here matter.
    ''' </summary>
    Public Enum FieldType
        MD_IND = 0
        MD_AREA = 1
        MD_SRC = 2
        CLS_SC = 3
        CLS_GL = 4
        CLS_CF = 5
        CLS_TH = 6
        CLS_SR = 7
        CLS_IT = 8
        CLS_CV = 9
    End Enum

    ''' <summary>
    ''' The inputs are stored before InitializeComponent, and mirroring of the form and tree follows
    ''' the global gbRTL flag.
    ''' </summary>
    Public Sub New(ByVal DataViewColumns As String, _
                   ByVal SelectedFieldIds As String, _
                   ByVal FieldType As FieldType, _
                   Optional ByVal SelectedGIDs As String = "")
        msDataViewColumns = DataViewColumns
        msSelectedFieldIds = SelectedFieldIds
        meFieldType = FieldType
        msSelectedGIDs = SelectedGIDs
        InitializeComponent()
        MyBase.Mirrored = gbRTL
        Me.tvFields.Mirrored = gbRTL
    End Sub
    ''' <summary>
    ''' Still holds the constructor's value unless OK was clicked.
    ''' </summary>
    Public ReadOnly Property SelectedFieldIds() As String
        Get
            Return msSelectedFieldIds
        End Get
    End Property
    Public ReadOnly Property SelectedGIDs() As String
        Get
            Return msSelectedGIDs
        End Get
    End Property

    ''' <summary>
    ''' The caption must be set before the tree is built, because the metadata root node takes its
    ''' text from Me.Text.
    ''' </summary>
    Private Sub frmPropertiesDataField_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyLanguageSettings()
        SetFieldTree()
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim lLangDoc As Xml.XmlDocument = GetLanguageFile()
        Dim tlpTip As ToolTip = New ToolTip
        ApplyFont(Me)

        tlpTip.SetToolTip(btnCancel, GetLngStringValue(lLangDoc, "CANCEL"))
        tlpTip.SetToolTip(btnOk, GetLngStringValue(lLangDoc, "OK"))

        ' Each case joins a group label and a kind label with " - "; for the metadata kinds this
        ' text also becomes the tree's root node.
        Select Case meFieldType
            Case FieldType.MD_IND
                Me.Text = GetLngStringValue(lLangDoc, "META_DATA") & " - " & GetLngStringValue(lLangDoc, "INDICATOR")
            Case FieldType.MD_AREA
                Me.Text = GetLngStringValue(lLangDoc, "META_DATA") & " - " & GetLngStringValue(lLangDoc, "AREA")
            Case FieldType.MD_SRC
                Me.Text = GetLngStringValue(lLangDoc, "META_DATA") & " - " & GetLngStringValue(lLangDoc, "SOURCECOMMON")
            Case FieldType.CLS_SC
                Me.Text = GetLngStringValue(lLangDoc, "CLASSIFICATION_INDICATOR") & " - " & GetLngStringValue(lLangDoc, "SECTOR")
            Case FieldType.CLS_GL
                Me.Text = GetLngStringValue(lLangDoc, "CLASSIFICATION_INDICATOR") & " - " & GetLngStringValue(lLangDoc, "GOAL")
            Case FieldType.CLS_CF
                Me.Text = GetLngStringValue(lLangDoc, "CLASSIFICATION_INDICATOR") & " - " & GetLngStringValue(lLangDoc, "CF")
            Case FieldType.CLS_IT
                Me.Text = GetLngStringValue(lLangDoc, "CLASSIFICATION_INDICATOR") & " - " & GetLngStringValue(lLangDoc, "INSTITUTION")
            Case FieldType.CLS_TH
                Me.Text = GetLngStringValue(lLangDoc, "CLASSIFICATION_INDICATOR") & " - " & GetLngStringValue(lLangDoc, "THEME")
            Case FieldType.CLS_SR
                Me.Text = GetLngStringValue(lLangDoc, "CLASSIFICATION_INDICATOR") & " - " & GetLngStringValue(lLangDoc, "SOURCE")
            Case FieldType.CLS_CV
                Me.Text = GetLngStringValue(lLangDoc, "CLASSIFICATION_INDICATOR") & " - " & GetLngStringValue(lLangDoc, "CONVENTION")
        End Select

        tlpTip = Nothing
        lLangDoc = Nothing
    End Sub

    Private Sub SetFieldTree()
        Dim lFieldIds() As String
        Dim lFirstNode As New TreeNode()
        If msSelectedFieldIds <> "" Then
            lFieldIds = msSelectedFieldIds.Split(","c)
        End If
        Select Case meFieldType
            Case FieldType.MD_IND, FieldType.MD_AREA, FieldType.MD_SRC

                ' The root is tagged "-1", and OK reads only its children, so the root itself
                ' never appears in the result.
                lFirstNode = New TreeNode(Me.Text)
                lFirstNode.Tag = "-1"
                tvFields.Nodes.Add(lFirstNode)
                Dim i, j As Integer
                Dim llist As Xml.XmlNodeList
                Dim child As TreeNode
                Dim lXDoc As New Xml.XmlDocument
                Dim lID As Integer
                Dim lFilePath As String = ""
                ' lID is the number of leading characters cut from each mask ID to form the node
                ' tag; for example, with lID 7 the ID "abcdefgXYZ" gives the tag "XYZ".
                If meFieldType = FieldType.MD_IND Then
                    lFilePath = gsFldrFileTemplates & "Metadata\Mask\IndMask.xml"
                    lID = 7
                ElseIf meFieldType = FieldType.MD_AREA Then
                    lFilePath = gsFldrFileTemplates & "Metadata\Mask\MapMask.xml"
                    lID = 8
                ElseIf meFieldType = FieldType.MD_SRC Then
                    lFilePath = gsFldrFileTemplates & "Metadata\Mask\SrcMask.xml"
                    lID = 7
                End If
                lXDoc.Load(lFilePath)
                For i = 0 To lXDoc.DocumentElement.ChildNodes.Count - 1
                    llist = lXDoc.DocumentElement.ChildNodes.Item(i).SelectNodes("Caption")
                    For j = 0 To llist.Count - 1
                        ' The language code is the two characters that start three from the end of
                        ' gsLngName, so the last character is skipped. Only captions in that
                        ' language become nodes, so a mask entry with no matching caption is left
                        ' out of the tree.
                        If llist.Item(j).Attributes.GetNamedItem("lang").Value = gsLngName.Substring(gsLngName.Length - 3, 2) Then
                            child = New TreeNode(llist.Item(j).InnerXml)
                            child.Tag = lXDoc.DocumentElement.ChildNodes.Item(i).SelectNodes("ID").Item(0).InnerXml.Substring(lID)
                            ' The full ID is matched as a substring of the column text, so any
                            ' column name that contains the ID also counts as a match.
                            If msDataViewColumns.Contains(lXDoc.DocumentElement.ChildNodes.Item(i).SelectNodes("ID").Item(0).InnerXml) Then
                                child.Checked = True
                            Else
                                child.Checked = False
                            End If
                            tvFields.Nodes.Item(0).Nodes.Add(child)
                        End If
                    Next
                Next
                If Not lXDoc Is Nothing Then
                    lXDoc = Nothing
                End If
            Case FieldType.CLS_SC, FieldType.CLS_GL, FieldType.CLS_TH, FieldType.CLS_SR, FieldType.CLS_IT, FieldType.CLS_CV
                FillTree(tvFields)
        End Select
        ' Only the root is expanded; deeper classification nodes stay collapsed.
        tvFields.Nodes.Item(0).Expand()
    End Sub
    Private Sub FillTree(ByVal sender As TreeView, Optional ByVal p_ParentNode As TreeNode = Nothing)
        ' Maps the field kind to a classification type by offset; for example, CLS_GL (4) becomes
        ' 1 and CLS_SC (3) becomes 0.
        Dim ltype As ClassificationType = meFieldType - 3
        ' With no parent, a root tagged "-1,-1" is created and its children are queried. A parent
        ' that already has nodes is only expanded, so its children are not loaded twice.
        If IsNothing(p_ParentNode) Then
            Dim tvnParentNode As New TreeNode
            tvnParentNode.Text = GetLngStringValue(GetLanguageFile(), ltype.ToString)
            tvnParentNode.Tag = "-1,-1"
            sender.Nodes.Add(tvnParentNode)
            p_ParentNode = tvnParentNode
            tvnParentNode = Nothing
        ElseIf p_ParentNode.GetNodeCount(True) > 0 Then
            p_ParentNode.Expand()
            Exit Sub
        End If
        Dim dr As DataRowView
        ' Children are queried by the parent's NID, the part of the tag before the comma; the root
        ' passes -1.
        Dim dv As DataView = ExecuteMethod("Indicator_GetTreeNodes", ltype, CInt(p_ParentNode.Tag.ToString.Split(","c)(0)))
        For Each dr In dv
            'Add child node
            Dim childNode As New TreeNode
            childNode.Text = dr.Item("IC_Name").ToString
            ' The tag is "NID,GID"; FillTree reads part 0 of it and NodeIterator reads part 1.
            childNode.Tag = dr.Item("IC_NID").ToString & "," & dr.Item("IC_GID").ToString
            ' Rows flagged global are coloured only when the global colour option is on.
            If CBool(dr.Item("IC_GLOBAL").ToString) AndAlso gbShowGlobalColor Then
                childNode.ForeColor = goGlobalColor
            End If
            ' The GID must equal one entry of the comma-separated selected list.
            If msSelectedGIDs <> "" AndAlso Array.IndexOf(msSelectedGIDs.Split(","c), dr.Item("IC_GID").ToString) > -1 Then
                childNode.Checked = True
            End If
            p_ParentNode.Nodes.Add(childNode)
            ' Depth-first recursion: a new child has no nodes, so it queries its own children at
            ' once, and the whole tree is loaded before the form shows.
            FillTree(sender, childNode)

            childNode = Nothing
        Next
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Both results are cleared first, so if nothing is checked each comes back as "".
        msSelectedFieldIds = ""
        msSelectedGIDs = ""
        Dim tn As TreeNode
        Select Case meFieldType
            Case FieldType.MD_IND, FieldType.MD_AREA, FieldType.MD_SRC
                ' Only the root's direct children are read, and their tags are joined in tree
                ' order.
                For Each tn In tvFields.Nodes(0).Nodes
                    If tn.Checked Then
                        If msSelectedFieldIds = "" Then
                            msSelectedFieldIds = msSelectedFieldIds & tn.Tag
                        Else
                            msSelectedFieldIds = msSelectedFieldIds & "," & tn.Tag
                        End If
                    End If
                Next
            Case FieldType.CLS_SC, FieldType.CLS_GL, _
            FieldType.CLS_TH, FieldType.CLS_SR, FieldType.CLS_IT, FieldType.CLS_CV
                Dim larr As ArrayList
                Dim larrIds As ArrayList
                larr = New ArrayList
                larrIds = New ArrayList
                ' Collects the distinct levels and distinct GIDs of every checked node below the
                ' root.
                NodeIterator(tvFields.Nodes(0), larr, larrIds)
                ' Levels are Integers, so they sort numerically; checks at levels 2, 1 and 2 give
                ' "1,2". GIDs are not sorted and keep the depth-first order in which they were
                ' found.
                larr.Sort()
                Dim i As Integer

                For i = 0 To larr.Count - 1
                    If msSelectedFieldIds = "" Then
                        msSelectedFieldIds = larr.Item(i)
                    Else
                        msSelectedFieldIds = msSelectedFieldIds & "," & larr.Item(i)
                    End If
                Next
                For i = 0 To larrIds.Count - 1
                    If msSelectedGIDs = "" Then
                        msSelectedGIDs = larrIds.Item(i)
                    Else
                        msSelectedGIDs = msSelectedGIDs & "," & larrIds.Item(i)
                    End If
                Next
        End Select
        Me.Close()
    End Sub
    ''' <summary>
    ''' Walks every descendant of p_Node. The root is level 0, so top-level classification nodes are
    ''' level 1. A checked node with GID "-1" still adds its level but adds no GID.
    ''' </summary>
    Private Sub NodeIterator(ByVal p_Node As TreeNode, ByRef p_ArrListLevel As ArrayList, ByRef p_ArrListGId As ArrayList)
        Dim sGid As String = "-1"
        For Each tnde As TreeNode In p_Node.Nodes
            If tnde.Checked Then
                'check whether item is not added arraylist
                If p_ArrListLevel.Contains(tnde.Level) = False Then
                    p_ArrListLevel.Add(tnde.Level)
                End If
                sGid = -1
                sGid = tnde.Tag.ToString.Split(","c)(1)
                'Gid is -1 when data is not available.
                If sGid <> "-1" Then
                    'check not to add duplicate Gid in arraylist
                    If p_ArrListGId.Contains(sGid) = False Then
                        p_ArrListGId.Add(sGid)
                    End If
                End If
            End If
            NodeIterator(tnde, p_ArrListLevel, p_ArrListGId)
        Next
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting Checked on each child raises this event again for that child, so a check or uncheck
    ''' spreads through the whole subtree.
    ''' </summary>
    Private Sub tvFields_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvFields.AfterCheck
        NodeIteratorCheck(e.Node)
    End Sub
    ''' <summary>
    ''' Copies the parent's checked state to each child and then recurses into it.
    ''' </summary>
    Private Sub NodeIteratorCheck(ByVal p_Node As TreeNode)
        For Each tnde As TreeNode In p_Node.Nodes
            tnde.Checked = p_Node.Checked
            NodeIteratorCheck(tnde)
        Next
    End Sub

End Class
