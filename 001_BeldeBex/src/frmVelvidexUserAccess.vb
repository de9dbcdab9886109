Public Class frmVelvidexUserAccess

    Private mbTreeviewCancelSelect As Boolean 'flag to ensure do not fire treeview events when selecting nodes programmatically
    Private ptTreeview As Point
    Private mintUserID As Integer
    Private dtLevels As DataTable
    Private tnMainNode, tnRootNode As TreeNode

    ''' <summary>
    ''' Tag of the node most recently found by FindTreeNode.
    ''' </summary>
    Private mstrCurrentTagID As String

    Public Sub New(ByVal UserID As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer
        InitializeComponent()

        ' Must be set before PopulateData, which selects this user's access rows.
        mintUserID = UserID
        'Call function to retrieve data
        PopulateData()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Private procedures "

    Private Sub PopulateData()
        'Purpose : To Call the Procedures that populate the controls
        mbTreeviewCancelSelect = True

        LoadTreeView()
        ' Must run after LoadTreeView, because it uses tnRootNode and finds nodes by their tags.
        ' If the load failed, tnRootNode may be Nothing and the error handler in
        ' RetrieveCurrentAccessLevels reports it.
        SelectUserAccess()

        mbTreeviewCancelSelect = False

    End Sub

    Private Function SelectUserAccess()
        ' Call the function that retrieves the current user access levels
        Call RetrieveCurrentAccessLevels()

    End Function

    Private Function LoadTreeView() As Boolean
        'Purpose : To Load the treeview with the Database's structure

        On Error GoTo LoadTreeView_Error

        '---- Process nodes retrieved from orgOrganisation table in the database ----
        ' Depending on the node level (or generation), find the node in the treeview
        ' to which this organisation node should be added.

        tvwStructure.Nodes.Clear()

        Dim dsOrg As DataSet = New DataSet()
        Dim strSQL, strCode, strText As String
        Dim strOrgID, strOrgParentOrgID As String
        Dim bFound As Boolean
        Dim bDisabled As Boolean
        Dim dtRow As DataRow
        Dim bOrgFound As Boolean = False
        Dim strLevel, strParentLevel As String
        Dim lngNode, lngChildNode As Integer
        Dim strCurrentOrgID As String
        Dim nCount As Integer
        Dim bRootNodeAdded As Boolean = False
        Dim bStructureEnd As Boolean = False
        Dim bIncludeSubProgProjects As Boolean
        Dim bIncludeInitiative As Boolean
        Dim strParentProgId As String
        Dim DsTemp As DataSet

        '---- Get organisation structure from the database ----
        strSQL = "SELECT orgOrganisationId, orgOrganisationName," & _
        "orgOrganisationCode, orgParentOrgId, orgDisabled " & _
        " FROM orgOrganisation ORDER BY orgOrganisationName"
        ' Retrieve all organisations (active and those disabled)
        If Not GetDataSet(dsOrg, strSQL) Then
            LoadTreeView = False
            Exit Function
        End If

        ' If the query returns no table, no organisations are added, and the fallback root below
        ' still gives the tree its OR1 node.
        If Not dsOrg Is Nothing And dsOrg.Tables.Count > 0 Then
            nCount = 1
            ' Organisations are added in repeated passes over the same rows. Pass 1 adds only the
            ' root. Each later pass adds every row whose parent is already in the tree. For
            ' example, with root A, B under A and C under B, pass 2 adds B, and also adds C if C
            ' comes after B in name order; otherwise pass 3 adds C. Rows whose parent never
            ' appears in the tree are left out.
            While bStructureEnd = False

                For Each dtRow In dsOrg.Tables(0).Rows
                    strOrgID = dtRow.Item("orgOrganisationId").ToString()
                    strText = dtRow.Item("orgOrganisationName").ToString()
                    strCode = dtRow.Item("orgOrganisationCode").ToString()
                    strOrgParentOrgId = dtRow.Item("orgParentOrgID").ToString()
                    ' Only the text "1" counts as disabled. A NULL column converts to "" and is
                    ' treated as enabled. Disabled organisations are still added to the tree.
                    bDisabled = IIf(dtRow.Item("orgDisabled").ToString() = "1", True, False)
                    Select Case nCount

                        Case 1
                            ' Only a parent id of "0" marks the root. A NULL parent ("") does not.
                            ' If several rows qualify, the first in name order becomes the root.
                            If strOrgParentOrgId = "0" And bRootNodeAdded = False Then

                                Dim node As TreeNode = New TreeNode(strText, 0, 1)
                                node.Tag = "OR" & strOrgID
                                tvwStructure.Nodes.Add(node)
                                tvwStructure.SelectedNode = node
                                tnRootNode = node
                                strCurrentOrgID = strOrgID
                                bRootNodeAdded = True
                                ' Marks the first pass as having added a node so that the loop
                                ' goes on to pass 2.
                                bFound = True               ' we found this node's level, skip the next loop

                            End If

                        Case Else
                            If strOrgID <> strCurrentOrgID Then

                                ' Find the node in the treeview with this organisation's ID
                                bOrgFound = False
                                FindTreeNode(tvwStructure, tnRootNode, "OR" & strOrgID, bOrgFound)

                                If Not bOrgFound Then
                                    ' This node hasn't been added to the treeview  -  find the node with the parent
                                    ' ID and add this node under that node in the treeview.
                                    ' Find the node in the treeview that has the level one lower than this level
                                    bOrgFound = False
                                    FindTreeNode(tvwStructure, tnRootNode, "OR" & strOrgParentOrgId, bOrgFound)

                                    If bOrgFound = True Then
                                        ' Found the parent node, add this child node to that node
                                        Dim node As TreeNode = New TreeNode(strText, 0, 1)
                                        node.Tag = "OR" & strOrgID
                                        ' This depends on the FindTreeNode call above leaving the
                                        ' parent as SelectedNode. Any selection change between the
                                        ' two calls would attach the child to the wrong node.
                                        tvwStructure.SelectedNode.Nodes.Add(node)
                                        ' Set the found flag to true, as an organisation has been added
                                        bFound = True
                                    End If

                                End If

                            End If

                    End Select

                Next

                nCount = nCount + 1

                ' Stops after 100 passes even if rows are still being added, so organisation
                ' chains deeper than that are cut off.
                If nCount > 100 Then Exit While

                ' If no organisation added to the treeview during the iteration through 
                ' all the organisations on the Orgnaisation Table - exit the while loop.
                If bFound = False Then Exit While
                ' Reset for each pass. A pass that adds nothing ends the loop.
                bFound = False

            End While
        End If

        '*************************************************************************
        ' Ensure Org Level 1 appears in the list even if it currently has no children.

        If bRootNodeAdded = False Then
            ' no org 1 found , add one anyway
            Dim node As TreeNode = New TreeNode("Organisation Level 1", 0, 1)
            node.Tag = "OR1"
            tvwStructure.Nodes.Add(node)
            tvwStructure.SelectedNode = node
            tnRootNode = node
            strCurrentOrgID = strOrgID
        End If
        '*************************************************************************

        '---- Process nodes retrieved from programme table in the database ----
        ' Depending on the node level (or generation), find the node in the treeview
        ' to which this programme node should be added.
        DsTemp = New DataSet()

        strSQL = "SELECT prgProgrammeId, prgProgrammeName," & _
           "prgProgrammeCode, prgProgParentOrgId, prgProgParentProgID, " & _
           "prgProgSubProgramme, prgProgDisabled " & _
           " FROM prgProgramme ORDER BY prgProgrammeName"
        ' Retrieve all programmes (active and those disabled)
        If Not GetDataSet(DsTemp, strSQL) Then
            LoadTreeView = False
            Exit Function
        End If

        If Not DsTemp Is Nothing And DsTemp.Tables.Count > 0 Then
            ' First process parent programmes (ie Not Subprogrammes)
            For Each dtRow In DsTemp.Tables(0).Rows
                strOrgID = dtRow.Item("prgProgrammeId").ToString()
                strText = dtRow.Item("prgProgrammeName").ToString()
                strCode = dtRow.Item("prgProgrammeCode").ToString()
                strOrgParentOrgId = dtRow.Item("prgProgParentOrgID").ToString()
                strParentProgId = dtRow.Item("prgProgParentProgID").ToString()
                bDisabled = IIf(dtRow.Item("prgProgDisabled").ToString() = "1", True, False)
                bIncludeSubProgProjects = IIf(dtRow.Item("prgProgSubProgramme").ToString() = "1", True, False)

                'Entity maintenance must stop at programme level so if the parent and sub programme have been disabled then default value
                If bIncludeSubProgProjects = True AndAlso (strParentProgId = "0" Or strParentProgId = "") Then
                    bIncludeSubProgProjects = False
                End If

                ' When sub-programmes are turned off, every sub-programme is shown as a top-level
                ' programme under its organisation.
                If Not Velvidex.mbSubProgProjects And bIncludeSubProgProjects Then
                    bIncludeSubProgProjects = False
                End If

                ' Disabled programmes are left out, and so are any sub-programmes or projects
                ' whose only parent is one of them.
                If Not bIncludeSubProgProjects And bDisabled = False Then

                    'Retrieve orgid for Programme, if no orgid then currently a subprogramme under a programme. find the next highest programme.
                    If strOrgParentOrgId = "" Or strOrgParentOrgId = "0" Then
                        ' Programmes with no parent organisation attach to the node tagged OR1. If
                        ' no node has that tag, they are skipped.
                        strOrgParentOrgId = "1"
                    End If

                    ' Find the node in the treeview that has the level one lower than this level
                    ' So, find the node in the treeview that has an organisation level one lower
                    ' than this programme - to add this programme as a child of this organisation node.
                    Dim strSearchCode As String
                    strSearchCode = "OR" & strOrgParentOrgId
                    bFound = False
                    FindTreeNode(tvwStructure, tnRootNode, strSearchCode, bFound)

                    If bFound = True Then
                        ' Did we find a node with an organisation code one lower than this 
                        ' programme - if so, add this node to it.
                        Dim node As TreeNode = New TreeNode(strText, 2, 3)
                        node.Tag = "PG" & strOrgId
                        tvwStructure.SelectedNode.Nodes.Add(node)
                    End If

                End If

            Next

            'Add all subprogrammes that need to be added
            If Velvidex.mbSubProgProjects = True Then
                ' There is a single pass in name order, so a sub-programme whose parent is itself
                ' a sub-programme appears only if that parent was added earlier in this loop.
                For Each dtRow In DsTemp.Tables(0).Rows
                    strOrgID = dtRow.Item("prgProgrammeId").ToString()
                    strText = dtRow.Item("prgProgrammeName").ToString()
                    strCode = dtRow.Item("prgProgrammeCode").ToString()

                    strOrgParentOrgId = dtRow.Item("prgProgParentOrgID").ToString() 'Not used for subprogramme

                    strParentProgId = dtRow.Item("prgProgParentProgID").ToString()
                    bIncludeSubProgProjects = IIf(dtRow.Item("prgProgSubProgramme").ToString() = "1", True, False)
                    bDisabled = IIf(dtRow.Item("prgProgDisabled").ToString() = "1", True, False)

                    If bIncludeSubProgProjects = True And bDisabled = False Then
                        'Retrieve orgid for Programme
                        If Not (strParentProgId = "0" Or strParentProgId = "") Then
                            ' Find the node in the treeview that has the level one lower than this level
                            ' So, find the node in the treeview that has an organisation level one lower
                            ' than this programme - to add this programme as a child of this organisation node.
                            strParentLevel = "PG" & strParentProgId 'PG1 = orgid 1
                            bFound = False

                            FindTreeNode(tvwStructure, tnRootNode, strParentLevel, bFound)

                            If bFound = True Then
                                ' Did we find a node with an organisation code one lower than this 
                                ' programme - if so, add this node to it.
                                Dim node As TreeNode = New TreeNode(strText, 2, 3)
                                node.Tag = "PG" & strOrgID
                                tvwStructure.SelectedNode.Nodes.Add(node)
                            End If
                        End If
                    End If

                Next
            End If

        End If

        DsTemp.Dispose()
        DsTemp = Nothing

        '---- Process nodes retrieved from project table in the database ----
        ' Depending on the node level (or generation), find the node in the treeview
        ' to which this project node should be added.
        DsTemp = New DataSet()

        strSQL = "SELECT prjProjectId, prjProjectName, prjProjectCode, " & _
         "prjProjectParentProgId, prjProjectParentOrgId, " & _
         "prjProjectParentProjectID, prjProjectSubProject, " & _
         "prjProjectDisabled, prjProjectInitiative " & _
         "FROM prjProject ORDER BY prjProjectName"
        If Not GetDataSet(DsTemp, strSQL) Then
            LoadTreeView = False
            Exit Function
        End If

        If Not DsTemp Is Nothing And DsTemp.Tables.Count > 0 Then

            For Each dtRow In DsTemp.Tables(0).Rows
                strOrgID = dtRow.Item("prjProjectId").ToString()
                strText = dtRow.Item("prjProjectName").ToString()
                strCode = dtRow.Item("prjProjectCode").ToString()
                strOrgParentOrgId = dtRow.Item("prjProjectParentOrgID").ToString()
                strParentProgId = dtRow.Item("prjProjectParentProgID").ToString()
                strParentLevel = dtRow.Item("prjProjectParentProjectID").ToString()
                bIncludeInitiative = IIf(dtRow.Item("prjProjectInitiative").ToString = "1", True, False)
                bDisabled = IIf(dtRow.Item("prjProjectDisabled").ToString = "1", True, False)
                bIncludeSubProgProjects = IIf(dtRow.Item("prjProjectSubProject").ToString() = "1", True, False)

                'Entity maintenance must stop at programme level so if the parent and sub programme have been disabled then default value
                If bIncludeSubProgProjects = True AndAlso (strParentLevel = "0" Or strParentLevel = "") Then
                    bIncludeSubProgProjects = False
                End If

                If Not Velvidex.mbSubProgProjects And bIncludeSubProgProjects Then
                    bIncludeSubProgProjects = False
                End If

                If Not bIncludeSubProgProjects And bDisabled = False Then

                    If bIncludeInitiative = True Then
                        ' prefix this project id with "PI" to indicate that it is an initiative
                        strOrgId = "PI" & strOrgId
                        ' These are the image and selected-image indices in imgListTreeviews.
                        ' Organisations use 0/1, programmes 2/3, projects 4/5 and initiatives 6/7.
                        lngNode = 6     'initiative root node index
                        lngChildNode = 7    'initiative child node index
                    Else
                        'prefix this project with "PJ" to indicate that it is a project
                        strOrgId = "PJ" & strOrgId
                        lngNode = 4     'project root node index
                        lngChildNode = 5    'project child node index
                    End If

                    strParentLevel = ""

                    ' Parent precedence: the programme if set, otherwise the organisation,
                    ' otherwise the OR1 node. A parent organisation of 0 also maps to OR1.
                    If strParentProgId <> "0" And strParentProgId <> "" Then     'If programme parent then assign parent programme id
                        strParentLevel = "PG" & strParentProgId
                    End If
                    If strParentLevel = "" AndAlso strOrgParentOrgId <> "" Then
                        strParentLevel = "OR" & strOrgParentOrgId       'if no programme parent then assign parent org id
                    End If
                    If strParentLevel = "" Or strParentLevel = "OR0" Then
                        strParentLevel = "OR1"
                    End If

                    ' Find the node in the treeview that has the level one lower than this level
                    ' So, find the node in the treeview that has an organisation level one lower
                    ' than this programme - to add this programme as a child of this organisation node.
                    bFound = False

                    ' If the parent programme is disabled or was not added, the project is skipped
                    ' rather than falling back to its organisation.
                    FindTreeNode(tvwStructure, tnRootNode, strParentLevel, bFound)

                    If bFound = True Then
                        ' Did we find a node with an organisation code one lower than this 
                        ' programme - if so, add this node to it.
                        Dim node As TreeNode = New TreeNode(strText, lngNode, lngChildNode)
                        node.Tag = strOrgId
                        tvwStructure.SelectedNode.Nodes.Add(node)
                    End If
                End If
            Next

            'Add all subprojects that need to be added
            If Velvidex.mbSubProgProjects = True Then
                For Each dtRow In DsTemp.Tables(0).Rows
                    strOrgID = dtRow.Item("prjProjectId").ToString()
                    strText = dtRow.Item("prjProjectName").ToString()
                    strCode = dtRow.Item("prjProjectCode").ToString()
                    strParentLevel = dtRow.Item("prjProjectParentProjectID").ToString()
                    bIncludeSubProgProjects = IIf(dtRow.Item("prjProjectSubProject").ToString = "1", True, False)
                    bDisabled = IIf(dtRow.Item("prjProjectDisabled").ToString = "1", True, False)
                    bIncludeInitiative = IIf(dtRow.Item("prjProjectInitiative").ToString = "1", True, False)

                    If bIncludeSubProgProjects = True And bDisabled = False Then
                        ' Rows with an empty or 0 parent were already added by the first loop.
                        If strParentLevel <> "" And strParentLevel <> "0" Then
                            If bIncludeInitiative = True Then
                                ' prefix this project id with "PI" to indicate that it is an initiative
                                strOrgId = "PI" & strOrgId
                                lngNode = 6     'initiative root node index
                                lngChildNode = 7    'initiative child node index
                            Else
                                'prefix this project with "PJ" to indicate that it is a project
                                strOrgId = "PJ" & strOrgId
                                lngNode = 4     'project root node index
                                lngChildNode = 5    'project child node index
                            End If

                            ' Find the parent project node in the treeview
                            ' to add this sub project as a child of that node.

                            strLevel = "PJ" & strParentLevel
                            bFound = False
                            FindTreeNode(tvwStructure, tnRootNode, strLevel, bFound)
                            If Not bFound Then FindTreeNode(tvwStructure, tnRootNode, "PI" & strParentLevel, bFound)
                            If bFound = True Then
                                ' Did we find the parent project node - if so, add this node to it.
                                Dim node As TreeNode = New TreeNode(strText, lngNode, lngChildNode)
                                node.Tag = strOrgID
                                tvwStructure.SelectedNode.Nodes.Add(node)
                            End If
                        End If
                    End If
                Next
            End If

        End If

        DsTemp.Dispose()
        DsTemp = Nothing

        'Collapse all nodes before showing
        tvwStructure.Nodes(0).Collapse()
        ' Expand opens only the root, so just the first level is visible. Nodes(0) always exists
        ' here, because a root is added even when none is found.
        tvwStructure.Nodes(0).Expand()
        ' Clears the selection left behind by FindTreeNode so that no node is shown as selected
        ' when the form opens.
        tvwStructure.SelectedNode = Nothing

        dsOrg.Dispose()
        dsOrg = Nothing

        LoadTreeView = True
        Exit Function

LoadTreeView_Error:
        LoadTreeView = False
        Call ExceptionHandler()

    End Function

    'This procedure added for calling from the adduseradmin window.
    Public Function RetrieveCurrentAccessLevels() As Boolean

        On Error GoTo RetrieveCurrentAccessLevels_Error

        Dim strSQL As String
        Dim dsCurrentAL As DataSet = New DataSet()
        Dim dtRow As DataRow
        Dim bFound As Boolean
        Dim strItemLevel, strItemTable, strItemLevelCode, strAccessLevel As String

        ' Firstly check the CEO level access checkbox
        tnRootNode.Checked = True

        strSQL = "SELECT * FROM mntUserAccess " & _
         "WHERE mntUserID = " & mintUserID.ToString & " " & _
         "ORDER BY mntUserAccessType, mntUserAccessItemId"
        dsCurrentAL = Nothing
        dsCurrentAL = New DataSet()

        If Not GetDataSet(dsCurrentAL, strSQL) Then
            MsgBox("Could not retrieve user access details.", MsgBoxStyle.Critical, Velvidex.mstrMessageCaption)
            RetrieveCurrentAccessLevels = False
            Exit Function
        End If
        With dsCurrentAL
            If .Tables.Count > 0 AndAlso .Tables(0).Rows.Count > 0 Then

                For Each dtRow In .Tables(0).Rows
                    strItemLevel = dtRow("mntUserAccessType").ToString()
                    strItemLevelCode = dtRow("mntUserAccessItemId").ToString()
                    strAccessLevel = dtRow("mntUserAccessLevel").ToString()
                    strItemTable = dtRow("mntUserAccessItemTable").ToString()

                    bFound = False


                    ' Unknown types, and items no longer in the tree (for example disabled or
                    ' deleted ones), are ignored. This method only ever ticks boxes and never
                    ' unticks them.
                    Select Case strItemLevel

                        Case "ORG"
                            FindTreeNode(tvwStructure, tnRootNode, "OR" & strItemLevelCode, bFound)

                            If bFound Then
                                tvwStructure.SelectedNode.Checked = True
                            End If

                        Case "PRG"
                            FindTreeNode(tvwStructure, tnRootNode, "PG" & strItemLevelCode, bFound)

                            If bFound Then
                                tvwStructure.SelectedNode.Checked = True
                                For Each node As TreeNode In tvwStructure.SelectedNode.Nodes
                                    If Microsoft.VisualBasic.Left(node.Tag, 2) = "PP" Then
                                        For Each subnode As TreeNode In node.Nodes
                                            subnode.Checked = True
                                            If Not node.Checked Then node.Checked = True
                                        Next
                                    End If
                                Next
                            End If

                        Case "PRJ"
                            FindTreeNode(tvwStructure, tnRootNode, "PJ" & strItemLevelCode, bFound)

                            If bFound Then
                                tvwStructure.SelectedNode.Checked = True
                            End If

                        Case "INI"
                            FindTreeNode(tvwStructure, tnRootNode, "PI" & strItemLevelCode, bFound)

                            If bFound Then
                                tvwStructure.SelectedNode.Checked = True
                            End If

                    End Select

                Next

            End If
        End With

        RetrieveCurrentAccessLevels = True
        dsCurrentAL.Dispose()
        dsCurrentAL = Nothing
        Exit Function

RetrieveCurrentAccessLevels_Error:
        RetrieveCurrentAccessLevels = False
        MsgBox("Could not retrieve user access details.", MsgBoxStyle.Critical, Velvidex.mstrMessageCaption)
        ExceptionHandler()

    End Function

    ''' <summary>
    ''' Recursive depth-first search below tnParentNode for the node whose Tag equals strNodeID. The
    ''' result comes back two ways: bNodeFound is set True, and the match becomes
    ''' tvwSelected.SelectedNode. bNodeFound is never set back to False here, so callers must clear
    ''' it before each call. The search does not stop at the first match in a descendant, so if two
    ''' nodes shared a tag, the last one visited would end up selected.
    ''' </summary>
    Public Sub FindTreeNode(ByVal tvwSelected As TreeView, ByVal tnParentNode As TreeNode, ByVal strNodeID As String, ByRef bNodeFound As Boolean)
        'Purpose : Function which searches for a node (strNodeId) which is the child node of passed tnParentNode
        '          When the node is found (bNodeFound is true) it becomes the selected node of the treeview

        Dim bCancel As Boolean = mbTreeviewCancelSelect

        ' The caller's flag value is saved and restored on both exits, so nested calls and the
        ' load in PopulateData keep their own setting.
        mbTreeviewCancelSelect = True

        ' The root's tag is tested at every level of recursion, so the root matches no matter
        ' which node the search starts from.
        If strNodeId = tnRootNode.Tag Then
            bNodeFound = True
            tvwSelected.SelectedNode = tnRootNode
            tvwSelected.SelectedNode.EnsureVisible()
            mstrCurrentTagID = tnRootNode.Tag
            mbTreeviewCancelSelect = bCancel
            Return
        End If

        For Each tnSearchNode As TreeNode In tnParentNode.Nodes

            Call FindTreeNode(tvwSelected, tnSearchNode, strNodeId, bNodeFound)
            If tnSearchNode.Tag = strNodeId Then
                bNodeFound = True
                tvwSelected.SelectedNode = tnSearchNode
                tvwSelected.SelectedNode.EnsureVisible()
                mstrCurrentTagID = tnSearchNode.tag

                ' Only a direct-child match ends the scan of its siblings. A match found deeper
                ' does not.
                Exit For

            End If

        Next

        mbTreeviewCancelSelect = bCancel

    End Sub

    Private Sub btnCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Purpose : Close the form        
        Me.Close()
    End Sub

    Private Sub btnOKClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Purpose: To save the changes of the security levels
        SaveUserAccessLevels()
        ' The form closes whether or not the save succeeded, because errors are caught and
        ' reported inside SaveUserAccessLevels.
        Me.Close()
    End Sub

    Private Function SaveUserAccessLevels()
        ' Update the access levels for the selected user

        On Error GoTo SaveUserAccessLevels_Error

        Dim dtRow As DataRow
        Dim clsLevels As UserLevels = New UserLevels(Velvidex.mbAccessDatabase, Velvidex.mstrConn)
        Dim strItemType, strNodeLabel As String

        ' The table is rebuilt on every save, so pressing OK more than once does not pile up rows.
        dtLevels = Nothing
        dtLevels = New DataTable

        With dtLevels
            .Columns.Add("mntUserAccessType", Type.GetType("System.String"))
            .Columns.Add("mntUserAccessItemId", Type.GetType("System.Int32"))
        End With

        ' Add mntUserAccess record entry for the top level organisation - CEO level access
        dtRow = dtLevels.NewRow
        dtRow("mntUserAccessType") = "ORG"
        dtRow("mntUserAccessItemId") = "1"
        dtLevels.Rows.Add(dtRow)

        ' First iterate through the immediate children of the root (organisation) node
        Dim node As TreeNode

        ' Only first-level nodes gate what is saved. Nothing below an unticked first-level node is
        ' saved, even if it is ticked.
        For Each node In tnRootNode.Nodes

            If node.Checked Then
                dtRow = dtLevels.NewRow

                ' For example, the tag "PG17" gives the type "PG" and the label "17", which
                ' becomes a PRG row with id 17.
                strItemType = Strings.Left(node.Tag, 2)
                strNodeLabel = Mid(node.Tag, 3)

                If strItemType = "OR" Then
                    dtRow("mntUserAccessType") = "ORG"          'Organisation
                End If

                If strItemType = "PG" Then
                    dtRow("mntUserAccessType") = "PRG"          'Programme
                End If

                If strItemType = "PJ" Then ' must be project
                    dtRow("mntUserAccessType") = "PRJ"       'Project
                End If

                If strItemType = "PI" Then ' must be initiative
                    dtRow("mntUserAccessType") = "INI"       'Initiative
                End If

                ' Val gives 0 for text with no leading digits.
                dtRow("mntUserAccessItemId") = Val(strNodeLabel)
                dtLevels.Rows.Add(dtRow)

                Call AccessLevelNodeAdd(node)

            End If

        Next

        ' A failed update only shows a message. The ticked state is not kept.
        If Not clsLevels.UpdateUserAccessLevels(mintUserID, dtLevels) Then
            MsgBox("Error occurred updating user access level details.", MsgBoxStyle.Critical, Velvidex.mstrMessageCaption)
        End If

        Exit Function

SaveUserAccessLevels_Error:
        MsgBox("Error occurred updating user access level details.", MsgBoxStyle.Critical, Velvidex.mstrMessageCaption)
    End Function   'SaveUserAccessLevels

    Private Function AccessLevelNodeAdd(ByVal tnParentNode As TreeNode)
        ' Recursive function to add a row to the dtLevels table for each checked
        ' node in the treeview

        Dim dtRow As DataRow
        Dim strNodeType, strNodeLabel As String

        For Each node As TreeNode In tnParentNode.Nodes

            If node.Checked Then

                strNodeType = Strings.Left(node.Tag, 2)
                strNodeLabel = Mid(node.Tag, 3)

                Select Case strNodeType

                    Case "OR"
                        dtRow = dtLevels.NewRow
                        dtRow("mntUserAccessType") = "ORG"
                        dtRow("mntUserAccessItemId") = Val(strNodeLabel)
                        dtLevels.Rows.Add(dtRow)

                    Case "PG"
                        dtRow = dtLevels.NewRow
                        dtRow("mntUserAccessType") = "PRG"
                        dtRow("mntUserAccessItemId") = Val(strNodeLabel)
                        dtLevels.Rows.Add(dtRow)

                    Case "PJ", "PI"
                        dtRow = dtLevels.NewRow
                        dtRow("mntUserAccessType") = IIf(strNodeType = "PI", "INI", "PRJ")
                        dtRow("mntUserAccessItemId") = Val(strNodeLabel)
                        dtLevels.Rows.Add(dtRow)

                    Case "SP"  ' Sub Programmes are not added

                    Case "PP" ' Sub Projects are not added

                End Select

            End If

            ' Recursion happens whether or not this node is ticked, so ticked nodes under an
            ' unticked intermediate node are still saved.
            Call AccessLevelNodeAdd(node)

        Next

    End Function
#End Region

End Class
