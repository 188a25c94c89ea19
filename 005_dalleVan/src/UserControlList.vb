''' <summary>
''' Shows the worksheets of the active Excel workbook as a checkable tree and stores the names of
''' unchecked sheets in a custom document property of that workbook. After the control is created,
''' LoadItems must be called to attach the help file and build the tree. Display_Tree reads the
''' property to set each node's check state, and the AfterCheck handler writes the property back
''' whenever a box changes, using the same comma-separated list of names. Label edits are limited by
''' a byte count, and resizing keeps the help label at the bottom with the tree filling the space
''' above it.
''' </summary>
Public Class UserControlList
    ''' <summary>
    ''' Host application of the add-in; Display_Tree walks the worksheets of its active workbook.
    ''' </summary>
    Dim ExcelApp As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
    ''' <summary>
    ''' Set by Display_Tree to the number of sheets that made it into the tree, that is, those with
    ''' non-empty text in their first 100 rows.
    ''' </summary>
    Public g_slide_count As Integer
    Public g_curr_slideid As Integer
    Public g_curr_slideindex As Integer


    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    ''' <summary>
    ''' Call this after construction: the help namespace must be set before F1 or the help label can
    ''' open topic 1011, and each call rebuilds the tree from the workbook that is currently active.
    ''' </summary>
    Public Sub LoadItems()
        'ヘルプファイル設定
        Call setHelpFile(HelpProvider1)
        Call Display_Tree()
    End Sub

    Private Sub UserControlList_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' Opens topic 1011 of the help file set in LoadItems, the same topic the help label's
        ' click handler opens.
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1011")
    End Sub

    Private Sub UserControlList_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Me.Width > 200 Then
        End If

        ' Pins the help label to the bottom edge and lets the tree fill the space above it,
        ' leaving a 5-pixel gap and a 5-pixel right margin; for example, height 400 and label
        ' height 20 put the label at 380 and make the tree 375 minus its Top tall.
        Label_Help.Top = Me.Height - Label_Help.Height
        TreeView1.Height = Label_Help.Top - 5 - TreeView1.Top
        TreeView1.Width = Me.Width - TreeView1.Left - 5
    End Sub

    ''' <summary>
    ''' Rebuilds TreeView1 from scratch with one node per worksheet that has content. Nodes are
    ''' first collected in per-level arrays, which are 1-based and hold at most 100 nodes per level,
    ''' and are attached to their parents afterwards.
    ''' </summary>
    Private Sub Display_Tree()
        Dim level1_cnt As Integer = 0
        Dim nextSelNode As TreeNode = Nothing
        Dim i, j As Integer

        Dim nodeLevel1_cnt As Integer = 0
        Dim nodeLevel2_cnt As Integer = 0
        Dim nodeLevel3_cnt As Integer = 0
        Dim nodeLevel4_cnt As Integer = 0
        Dim nodeLevel5_cnt As Integer = 0

        Dim arr_nodeLevel1(100) As TreeNode
        Dim arr_nodeLevel2(100) As TreeNode
        Dim arr_nodeLevel3(100) As TreeNode
        Dim arr_nodeLevel4(100) As TreeNode
        Dim arr_nodeLevel5(100) As TreeNode

        ' For a node at level n+1, this holds the count of level-n nodes when that node was
        ' created, which is the 1-based index of its parent in the level-n array.
        Dim arr_nodeLevel1st(100) As Integer
        Dim arr_nodeLevel2nd(100) As Integer
        Dim arr_nodeLevel3rd(100) As Integer
        Dim arr_nodeLevel4th(100) As Integer


        Dim nodeparent As Integer
        Dim nodeprev As Integer = 1
        Dim hidden_slide As String = ""
        Dim m_ignoreItem() As String

        ' If the workbook lacks the property, Item throws and hidden_slide stays empty, so no
        ' listed name matches a sheet and every sheet starts checked.
        Try
            hidden_slide = Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties.Item(My.Resources.MSG_USERLIST_MSG2).Value
        Catch ex As Exception
        End Try

        m_ignoreItem = hidden_slide.Split(",")

        TreeView1.Nodes.Clear()
        Dim aSheet As Microsoft.Office.Interop.Excel.Worksheet
        ' A sheet is kept only if one of rows 1 to 100 has a cell with non-empty Text between
        ' column 1 and the sheet's last used column. For example, a sheet whose only value is in
        ' C50 is found at row 50, column 3, while a sheet with data only from row 101 down is
        ' skipped.
        For Each aSheet In ExcelApp.ActiveWorkbook.Worksheets
            Dim flg As Boolean = False
            For j = 1 To 100
                Dim eRange As Microsoft.Office.Interop.Excel.Range
                eRange = aSheet.Cells(j, 1)
                ' SpecialCells with xlCellTypeLastCell returns the sheet's last used cell, so its
                ' column bounds the scan of every row no matter which cell the call starts from.
                Dim l_column As Integer = eRange.SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeLastCell).Column
                If l_column > 0 Then
                    For k As Integer = 1 To l_column
                        Dim srange As Microsoft.Office.Interop.Excel.Range
                        srange = aSheet.Cells(j, k)
                        If srange IsNot Nothing Then
                            ' An empty cell's Text is "", so blank cells never set the flag.
                            If srange.Text <> "" Then
                                flg = True
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' Stops scanning rows at the first hit; flg also decides whether the sheet is
                ' skipped below.
                If flg = True Then
                    Exit For
                End If
            Next j
            If flg = False Then
                Continue For
            End If

            ' Counts only sheets that passed the content check; this total becomes g_slide_count.
            level1_cnt += 1
            Dim nodelevel As Integer = 1
            Dim sldname As String = aSheet.Name

            ' Clamps the level to within one of the previous sheet's level. With nodelevel set to
            ' 1 and nodeprev starting at 1, neither branch fires, so each sheet becomes a
            ' top-level node.
            If nodelevel < nodeprev - 1 Then
                nodelevel = nodeprev - 1
            ElseIf nodelevel > nodeprev + 1 Then
                nodelevel = nodeprev + 1
            End If
            nodeprev = nodelevel

            ' The node starts unchecked when the sheet name appears in the stored list.
            Dim checkflg As Boolean = True
            For i = 0 To m_ignoreItem.Length - 1
                If m_ignoreItem(i) = sldname Then
                    checkflg = False
                    Exit For
                End If
            Next
            '名称
            If nodelevel = 1 Then
                nodeLevel1_cnt += 1
                arr_nodeLevel1(nodeLevel1_cnt) = New TreeNode
                arr_nodeLevel1(nodeLevel1_cnt).Text = sldname
                arr_nodeLevel1(nodeLevel1_cnt).Checked = checkflg
                arr_nodeLevel1(nodeLevel1_cnt).ImageIndex = 0
                ' Tag keeps the sheet name apart from Text, which a label edit can change.
                arr_nodeLevel1(nodeLevel1_cnt).Tag = aSheet.Name

            End If
            If nodelevel = 2 Then
                nodeLevel2_cnt += 1
                arr_nodeLevel2(nodeLevel2_cnt) = New TreeNode
                arr_nodeLevel2(nodeLevel2_cnt).Checked = checkflg
                arr_nodeLevel2(nodeLevel2_cnt).Text = sldname
                arr_nodeLevel2(nodeLevel2_cnt).Tag = aSheet.Name
                arr_nodeLevel2(nodeLevel2_cnt).ImageIndex = 0
                arr_nodeLevel1st(nodeLevel2_cnt) = nodeLevel1_cnt
            End If
            If nodelevel = 3 Then
                nodeLevel3_cnt += 1
                arr_nodeLevel3(nodeLevel3_cnt) = New TreeNode
                arr_nodeLevel3(nodeLevel3_cnt).Checked = checkflg
                arr_nodeLevel3(nodeLevel3_cnt).Text = sldname
                arr_nodeLevel3(nodeLevel3_cnt).Tag = aSheet.Name
                arr_nodeLevel3(nodeLevel3_cnt).ImageIndex = 0
                arr_nodeLevel2nd(nodeLevel3_cnt) = nodeLevel2_cnt
            End If
            If nodelevel = 4 Then
                nodeLevel4_cnt += 1
                arr_nodeLevel4(nodeLevel4_cnt) = New TreeNode
                arr_nodeLevel4(nodeLevel4_cnt).Checked = checkflg
                arr_nodeLevel4(nodeLevel4_cnt).Text = sldname
                arr_nodeLevel4(nodeLevel4_cnt).Tag = aSheet.Name
                arr_nodeLevel4(nodeLevel4_cnt).ImageIndex = 0
                arr_nodeLevel3rd(nodeLevel4_cnt) = nodeLevel3_cnt
            End If
            If nodelevel = 5 Then
                nodeLevel5_cnt += 1
                arr_nodeLevel5(nodeLevel5_cnt) = New TreeNode
                arr_nodeLevel5(nodeLevel5_cnt).Checked = checkflg
                arr_nodeLevel5(nodeLevel5_cnt).Text = sldname
                arr_nodeLevel5(nodeLevel5_cnt).Tag = aSheet.Name
                arr_nodeLevel5(nodeLevel5_cnt).ImageIndex = 0
                arr_nodeLevel4th(nodeLevel5_cnt) = nodeLevel4_cnt
            End If
        Next

        ' Children are attached deepest level first, so each subtree is complete before it is
        ' added to its parent; a node is expanded only if it already has descendants.
        For i = 1 To nodeLevel5_cnt
            arr_nodeLevel4(arr_nodeLevel4th(i)).Nodes.Add(arr_nodeLevel5(i))
            If arr_nodeLevel5(i).GetNodeCount(True) <> 0 Then
                arr_nodeLevel5(i).Expand()
            End If
        Next
        For i = 1 To nodeLevel4_cnt
            arr_nodeLevel3(arr_nodeLevel3rd(i)).Nodes.Add(arr_nodeLevel4(i))
            If arr_nodeLevel4(i).GetNodeCount(True) <> 0 Then
                arr_nodeLevel4(i).Expand()
            End If
        Next
        ' A level-3 node whose recorded level-2 index is 0, meaning no level-2 node existed yet,
        ' is attached to a level-1 parent instead.
        For i = 1 To nodeLevel3_cnt
            nodeparent = arr_nodeLevel2nd(i)
            If nodeparent > 0 Then
                arr_nodeLevel2(arr_nodeLevel2nd(i)).Nodes.Add(arr_nodeLevel3(i))
            Else
                arr_nodeLevel1(arr_nodeLevel1st(i)).Nodes.Add(arr_nodeLevel3(i))
            End If
            If arr_nodeLevel3(i).GetNodeCount(True) <> 0 Then
                arr_nodeLevel3(i).Expand()
            End If
        Next

        For i = 1 To nodeLevel2_cnt
            arr_nodeLevel1(arr_nodeLevel1st(i)).Nodes.Add(arr_nodeLevel2(i))
            If arr_nodeLevel2(i).GetNodeCount(True) <> 0 Then
                arr_nodeLevel2(i).Expand()
            End If
        Next
        For i = 1 To nodeLevel1_cnt
            TreeView1.Nodes.Add(arr_nodeLevel1(i))
        Next
        ' Expands only the first top-level node.
        If nodeLevel1_cnt > 0 Then
            TreeView1.Nodes(0).Expand()
            If nextSelNode IsNot Nothing Then
                TreeView1.SelectedNode = nextSelNode
            End If
        End If
        g_slide_count = level1_cnt
    End Sub

    Private Sub AdvTree1_AfterNodeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If e.Node IsNot Nothing Then
            If e.Node.Level > 1 Then
            End If

            If e.Node.PrevNode IsNot Nothing Then
                If e.Node.Level = e.Node.PrevNode.Level Then
                End If
                If e.Node.Level < e.Node.PrevNode.Level Then

                End If
            End If
            If e.Node.Level + 1 = 5 Then
            End If
        End If
    End Sub

    Private Sub AdvTree1_CellEditEnding(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        ' Cancels the rename and shows a message when getStringByte gives more than 100 for the
        ' new label.
        If getStringByte(e.Label) > 100 Then
            MsgBox(My.Resources.MSG_USERLIST_MSG1)
            e.CancelEdit = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the stored list from the Text of every unchecked top-level node, joined by commas
    ''' in tree order; for example, unchecked nodes A and C give "A,C". Child nodes are not read.
    ''' </summary>
    Private Sub AdvTree1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        Dim sNode As TreeNode
        Dim strList As String = ""
        For Each sNode In TreeView1.Nodes
            If sNode.Checked = False Then
                If strList <> "" Then
                    strList = strList & ","
                End If
                strList = strList & sNode.Text
            End If
        Next

        Try
            ' Writes only when the value differs. If Item throws because the property is missing,
            ' the Catch adds it as a string property that is not linked to content.
            If CStr(CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Item(My.Resources.MSG_USERLIST_MSG2).Value) <> strList Then
                CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Item(My.Resources.MSG_USERLIST_MSG2).Value = strList
            End If
        Catch ex As Exception
            CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Add(Name:=My.Resources.MSG_USERLIST_MSG2, LinkToContent:=False, Type:=Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, Value:=strList)
        End Try

    End Sub

    Private Sub setSlideLevel(ByVal in_slideid As Integer, ByVal new_level As Integer)

    End Sub

    Private Sub Label_Help_Click(sender As Object, e As EventArgs) Handles Label_Help.Click
        ' Opens the same help topic as F1.
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1011")
    End Sub
End Class
