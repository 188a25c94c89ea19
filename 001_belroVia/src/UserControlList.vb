' Shows the heading paragraphs of the active Word document as a checkable tree, and keeps the
' texts of unchecked headings, one per line, in the custom document property しおり非表示. LoadItems
' binds the control to Word and picks a style, which rebuilds the tree. The rebuild reads every
' paragraph, cleans each matching heading with ConvertTopic, checks it unless its text appears in
' the property, and numbers it with a running entry index. Class-level arrays keyed by that index,
' which is stored in each node's Tag, link a node back to its paragraph so that a click selects
' it. Any check change rewrites the whole property from the tree.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports DevComponents.AdvTree


''' <summary>
''' The per-entry arrays below are used from index 1 through word_max_entry and index 0 stays
''' unused, so one build holds at most that many headings.
''' </summary>
Public Class UserControlList

    ''' <summary>
    ''' Set only in LoadItems, but read by the rebuild and by the click handler, so LoadItems must
    ''' run before either of them.
    ''' </summary>
    Private WordApp As Word.Application

    '目次最大数（含むバッファー）
    Private Const word_max_entry As Integer = 1000
    '大項目以下最大数（含むバッファー）
    Private Const word_max_header As Integer = 10000
    '目次名
    Private wd_Topic(word_max_entry) As String
    '目次アイテム
    Private wd_ItemID(word_max_entry) As TreeNode
    '目次段落番号
    Private wd_Para(word_max_entry) As Integer
    '目次TestID
    Private wd_TestID(word_max_entry) As String
    '目次レベル
    Private wd_lvl(word_max_entry) As Integer
    '目次サウンドファイル
    Private wd_SoundFile(word_max_entry) As String
    '目次数
    Private wd_Max As Integer

    ''' <summary>
    ''' Joins the panel to Word and to the help file, offers the heading styles (the first entry,
    ''' MSG_USERLIST_STYLE9, stands for the three-level tree) and builds the list of the chosen one.
    ''' </summary>
    Public Sub LoadItems()
        WordApp = Globals.ThisAddIn.Application
        Call Common.setHelpFile(HelpProvider1)
        ' Items are added only on the first call, so later loads keep both the list and the user's
        ' selection.
        If ComboBoxEx1.Items.Count = 0 Then
            ComboBoxEx1.Items.Add(My.Resources.MSG_USERLIST_STYLE9)
            ComboBoxEx1.Items.Add(My.Resources.MSG_USERLIST_STYLE10)
            ComboBoxEx1.Items.Add(My.Resources.MSG_USERLIST_STYLE11)
        End If
        ' Moving the index from -1 raises SelectedIndexChanged, which rebuilds the tree. When a
        ' style is already selected, assigning the same index would raise nothing, so the handler
        ' is called directly to refresh the tree for the current document.
        If ComboBoxEx1.SelectedIndex < 0 Then
            ComboBoxEx1.SelectedIndex = 0
        Else
            ComboBoxEx1_SelectedIndexChanged(ComboBoxEx1, EventArgs.Empty)
        End If
    End Sub

    Private Sub UserControlList_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Call Windows.Forms.Help.ShowHelp(Me, HelpProvider1.HelpNamespace, Windows.Forms.HelpNavigator.TopicId, "1021")
    End Sub

    Private Sub UserControlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the help label on the bottom edge and lets the tree fill the space above it, with
        ' a 5-pixel gap below and on the right.
        Label_Help.Top = Me.Height - Label_Help.Height
        TreeView1.Height = Label_Help.Top - 5 - TreeView1.Top
        TreeView1.Width = Me.Width - TreeView1.Left - 5
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the whole active document. In the single-style modes each paragraph
    ''' of that style becomes a root. In the STYLE9 mode, STYLE9, STYLE10 and STYLE11 paragraphs
    ''' form three levels, and each child is attached to the most recent earlier heading one level
    ''' up. Nodes are gathered in buffers during the scan and linked bottom-up afterwards.
    ''' </summary>
    Private Sub ComboBoxEx1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxEx1.SelectedIndexChanged
        Dim i As Integer
        Dim wd_Temp As String
        Dim wd_ListLevel As String
        Dim buf_maxlvl1() As TreeNode
        Dim buf_maxlvl2() As TreeNode
        Dim buf_maxlvl3() As TreeNode
        Dim buf_count1 As Integer
        Dim buf_currlvl1 As Integer
        Dim buf_parent1() As Integer
        Dim buf_currlvl2 As Integer
        Dim buf_parent2() As Integer
        Dim buf_currlvl3 As Integer

        '非表示目次の読込
        Dim pa_Nodisp As String = ""
        ' If the property or the document is missing, the read throws and the empty default stays,
        ' so no heading starts unchecked unless its cleaned text is empty.
        Try
            pa_Nodisp = CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, DocumentProperties)("しおり非表示").Value
        Catch ex As Exception
        End Try
        Dim vntKeys() As String
        ' Holds one hidden heading text per line, in the form written by AdvTree1_AfterCheck; a
        ' heading starts unchecked only on an exact match of its cleaned text.
        vntKeys = pa_Nodisp.Split(vbLf)

        '画面クリア
        TreeView1.Nodes.Clear()

        Dim maxParagraphs As Integer
        ' Counted once, and the loop below walks indexes 1 to this count, so the tree reflects the
        ' document as it is at this rebuild.
        maxParagraphs = WordApp.ActiveDocument.Paragraphs.Count

        '初期化
        ReDim buf_maxlvl1(word_max_entry)
        ReDim buf_maxlvl2(word_max_entry)
        ReDim buf_maxlvl3(word_max_entry)
        Dim buf_maxlvl1_cnt As Integer
        Dim buf_maxlvl2_cnt As Integer
        Dim buf_maxlvl3_cnt As Integer

        ' buf_count1 counts roots, buf_currlvl2 and buf_currlvl3 count second- and third-level
        ' nodes, and buf_currlvl1 counts all entries; every buffer and parent array is filled from
        ' index 1.
        buf_count1 = 0
        buf_currlvl2 = 0
        ReDim buf_parent1(word_max_entry)
        buf_currlvl3 = 0
        ReDim buf_parent2(word_max_entry)
        Dim no_of_table As Integer
        Dim i_para As Integer
        Dim Hit As Boolean
        Dim para_style, table_style As String

        '-------------------------------------------------
        'ヘッダー抽出
        '-------------------------------------------------
        For i_para = 1 To maxParagraphs
            ' Hit becomes the node's checked state and starts true for every paragraph.
            Hit = True
            ' Keeps the UI responsive during a scan that touches every paragraph.
            System.Windows.Forms.Application.DoEvents()
            wd_Temp = WordApp.ActiveDocument.Paragraphs(i_para).Range.Text
            '表か? 
            If WordApp.ActiveDocument.Paragraphs(i_para).Range.Tables.Count > 0 Then
                'ヘッダー行をスタイル名に代入
                no_of_table = WordApp.ActiveDocument.Paragraphs(i_para).Range.Tables.Count
                table_style = WordApp.ActiveDocument.Paragraphs(i_para).Range.Tables(no_of_table).Range.Text
                ' An empty style name never equals a combo entry, so paragraphs inside a table are
                ' never taken as headings.
                para_style = ""
            Else
                para_style = WordApp.ActiveDocument.Paragraphs(i_para).Style.NameLocal
            End If

            ' The combo text is itself the local style name matched below, so any entry other than
            ' STYLE9 lists that single style flat.
            If ComboBoxEx1.Text <> My.Resources.MSG_USERLIST_STYLE9 Then
                '大項目の取得
                If ComboBoxEx1.Text = para_style Then
                    wd_ListLevel = WordApp.ActiveDocument.Paragraphs(i_para).Range.ListFormat.ListType
                    ' The visible list number, such as "2.1", gets a trailing space so the topic
                    ' reads "2.1 Title"; unnumbered headings get no prefix.
                    wd_ListLevel = WordApp.ActiveDocument.Paragraphs(i_para).Range.ListFormat.ListString
                    If wd_ListLevel <> "" Then
                        wd_ListLevel = wd_ListLevel & " "
                    End If
                    buf_currlvl1 = buf_currlvl1 + 1
                    wd_Topic(buf_currlvl1) = wd_ListLevel & WordApp.ActiveDocument.Paragraphs(i_para).Range.Text
                    ' Cleaning before the comparison means the hidden-list match uses the same
                    ' text that AfterCheck later saves from node.Text.
                    wd_Topic(buf_currlvl1) = ConvertTopic(wd_Topic(buf_currlvl1))

                    ' Linear search. A key matching any line unchecks the node, and two headings
                    ' with the same text share one state in the property.
                    For i = 0 To vntKeys.Length - 1
                        If vntKeys(i) = wd_Topic(buf_currlvl1) Then
                            Hit = False
                            Exit For
                        End If
                    Next i

                    buf_count1 = buf_count1 + 1
                    buf_maxlvl1(buf_count1) = New TreeNode With {.Checked = Hit}
                    buf_maxlvl1(buf_count1).Text = wd_Topic(buf_currlvl1)
                    ' The Tag holds the entry index, which the click handler uses as the key into
                    ' wd_Para to find the paragraph.
                    buf_maxlvl1(buf_count1).Tag = buf_currlvl1
                    wd_ItemID(buf_currlvl1) = buf_maxlvl1(buf_count1)
                    wd_Para(buf_currlvl1) = i_para
                    wd_lvl(buf_currlvl1) = 1
                End If

            ElseIf ComboBoxEx1.Text = My.Resources.MSG_USERLIST_STYLE9 Then
                If para_style = My.Resources.MSG_USERLIST_STYLE9 Then
                    wd_ListLevel = WordApp.ActiveDocument.Paragraphs(i_para).Range.ListFormat.ListType
                    wd_ListLevel = WordApp.ActiveDocument.Paragraphs(i_para).Range.ListFormat.ListString
                    If wd_ListLevel <> "" Then
                        wd_ListLevel = wd_ListLevel & " "
                    End If
                    buf_currlvl1 = buf_currlvl1 + 1
                    wd_Topic(buf_currlvl1) = wd_ListLevel & WordApp.ActiveDocument.Paragraphs(i_para).Range.Text
                    wd_Topic(buf_currlvl1) = ConvertTopic(wd_Topic(buf_currlvl1))

                    For i = 0 To vntKeys.Length - 1
                        If vntKeys(i) = wd_Topic(buf_currlvl1) Then
                            Hit = False
                            Exit For
                        End If
                    Next i

                    ' Roots in this mode are numbered by buf_count1, which each following STYLE10
                    ' entry records as its parent.
                    buf_count1 = buf_count1 + 1
                    buf_maxlvl1(buf_count1) = New TreeNode With {.Checked = Hit}
                    buf_maxlvl1(buf_count1).Text = wd_Topic(buf_currlvl1)
                    buf_maxlvl1(buf_count1).Tag = buf_currlvl1
                    wd_ItemID(buf_currlvl1) = buf_maxlvl1(buf_count1)
                    wd_Para(buf_currlvl1) = i_para
                    wd_lvl(buf_currlvl1) = 2
                End If

                If para_style = My.Resources.MSG_USERLIST_STYLE10 Then
                    buf_currlvl1 = buf_currlvl1 + 1
                    wd_ListLevel = WordApp.ActiveDocument.Paragraphs(i_para).Range.ListFormat.ListType
                    wd_ListLevel = WordApp.ActiveDocument.Paragraphs(i_para).Range.ListFormat.ListString
                    If wd_ListLevel <> "" Then
                        wd_ListLevel = wd_ListLevel & " "
                    End If
                    wd_Topic(buf_currlvl1) = wd_ListLevel & WordApp.ActiveDocument.Paragraphs(i_para).Range.Text
                    wd_Topic(buf_currlvl1) = ConvertTopic(wd_Topic(buf_currlvl1))

                    For i = 0 To vntKeys.Length - 1
                        If vntKeys(i) = wd_Topic(buf_currlvl1) Then
                            Hit = False
                            Exit For
                        End If
                    Next i

                    buf_currlvl2 = buf_currlvl2 + 1
                    buf_maxlvl2(buf_currlvl2) = New TreeNode With {.Checked = Hit}
                    buf_maxlvl2(buf_currlvl2).Text = wd_Topic(buf_currlvl1)
                    buf_maxlvl2(buf_currlvl2).Tag = buf_currlvl1
                    ' Records the latest root. This is 0 when no STYLE9 heading came earlier, and
                    ' such a node is built but never attached to the tree.
                    buf_parent1(buf_currlvl2) = buf_count1
                    wd_ItemID(buf_currlvl1) = buf_maxlvl2(buf_currlvl2)
                    wd_Para(buf_currlvl1) = i_para
                    wd_lvl(buf_currlvl1) = 2
                End If

                If para_style = My.Resources.MSG_USERLIST_STYLE11 Then
                    buf_currlvl1 = buf_currlvl1 + 1
                    wd_ListLevel = WordApp.ActiveDocument.Paragraphs(i_para).Range.ListFormat.ListType
                    wd_ListLevel = WordApp.ActiveDocument.Paragraphs(i_para).Range.ListFormat.ListString
                    If wd_ListLevel <> "" Then
                        wd_ListLevel = wd_ListLevel & " "
                    End If
                    wd_Topic(buf_currlvl1) = wd_ListLevel & WordApp.ActiveDocument.Paragraphs(i_para).Range.Text
                    wd_Topic(buf_currlvl1) = ConvertTopic(wd_Topic(buf_currlvl1))

                    For i = 0 To vntKeys.Length - 1
                        If vntKeys(i) = wd_Topic(buf_currlvl1) Then
                            Hit = False
                            Exit For
                        End If
                    Next i

                    buf_currlvl3 = buf_currlvl3 + 1
                    buf_maxlvl3(buf_currlvl3) = New TreeNode With {.Checked = Hit}
                    buf_maxlvl3(buf_currlvl3).Text = wd_Topic(buf_currlvl1)
                    buf_maxlvl3(buf_currlvl3).Tag = buf_currlvl1
                    ' The parent is the latest STYLE10 entry so far. That counter is not reset at
                    ' a new root, so a STYLE11 heading that comes before any STYLE10 under its
                    ' root hangs under the previous root's last STYLE10.
                    buf_parent2(buf_currlvl3) = buf_currlvl2
                    wd_ItemID(buf_currlvl1) = buf_maxlvl3(buf_currlvl3)
                    wd_Para(buf_currlvl1) = i_para
                    wd_lvl(buf_currlvl1) = 3
                End If
            End If
        Next i_para
        ' Number of entries filled in this build; slots above it still hold entries from earlier
        ' builds.
        wd_Max = buf_currlvl1

        'level3が無ければTreeViewに追加しない。
        If buf_currlvl3 > 0 Then
            ' Linking runs bottom-up: third-level nodes go under their parents first, then
            ' second-level nodes under roots. Only roots enter TreeView1, so a subtree with no
            ' root never shows.
            For buf_maxlvl3_cnt = 1 To buf_currlvl3
                If buf_parent2(buf_maxlvl3_cnt) > 0 Then buf_maxlvl2(buf_parent2(buf_maxlvl3_cnt)).Nodes.Add(buf_maxlvl3(buf_maxlvl3_cnt))
                If buf_maxlvl3(buf_maxlvl3_cnt).GetNodeCount(True) <> 0 Then
                    '小項目があれば "展開"
                    buf_maxlvl3(buf_maxlvl3_cnt).Expand()
                End If
            Next buf_maxlvl3_cnt
        End If

        'Level3が作成されていても、level2が無ければTreeViewに追加しない
        If buf_currlvl2 > 0 Then
            For buf_maxlvl2_cnt = 1 To buf_currlvl2
                If buf_parent1(buf_maxlvl2_cnt) > 0 Then buf_maxlvl1(buf_parent1(buf_maxlvl2_cnt)).Nodes.Add(buf_maxlvl2(buf_maxlvl2_cnt))
                ' GetNodeCount(True) counts descendants at every depth, so only nodes that
                ' received children are expanded.
                If buf_maxlvl2(buf_maxlvl2_cnt).GetNodeCount(True) <> 0 Then
                    '小項目があれば "展開"
                    buf_maxlvl2(buf_maxlvl2_cnt).Expand()
                End If
            Next buf_maxlvl2_cnt
        End If

        'Level3(Level2)が作成されても、level1がなかったらTreeViewへ追加しない
        If buf_count1 > 0 Then
            For buf_maxlvl1_cnt = 1 To buf_count1
                TreeView1.Nodes.Add(buf_maxlvl1(buf_maxlvl1_cnt))
                If buf_maxlvl1(buf_maxlvl1_cnt).GetNodeCount(True) <> 0 Then
                    '小項目があれば "展開"
                    buf_maxlvl1(buf_maxlvl1_cnt).Expand()
                End If
            Next buf_maxlvl1_cnt
        End If

        If TreeView1.Nodes.Count > 0 Then
            'フォーカスをTreeViewの先頭にする（チェックボックスチェンジのイベントに入るため）
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the property from scratch on every check change. A depth-first walk over up to four
    ''' levels collects each unchecked node's text in tree order, joined by line feeds. Example:
    ''' unchecked "1 Intro" and its child "1.2 Scope" give "1 Intro" &amp; vbLf &amp; "1.2 Scope".
    ''' </summary>
    Private Sub AdvTree1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        Dim pa_Nodisp_buf As String = ""
        For Each n1 As TreeNode In TreeView1.Nodes
            If n1.Checked = False Then
                If pa_Nodisp_buf <> "" Then
                    pa_Nodisp_buf = pa_Nodisp_buf & vbLf
                End If
                pa_Nodisp_buf = pa_Nodisp_buf & n1.Text
            End If

            For Each n2 As TreeNode In n1.Nodes
                If n2.Checked = False Then
                    If pa_Nodisp_buf <> "" Then
                        pa_Nodisp_buf = pa_Nodisp_buf & vbLf
                    End If
                    pa_Nodisp_buf = pa_Nodisp_buf & n2.Text
                End If

                For Each n3 As TreeNode In n2.Nodes
                    If n3.Checked = False Then
                        If pa_Nodisp_buf <> "" Then
                            pa_Nodisp_buf = pa_Nodisp_buf & vbLf
                        End If
                        pa_Nodisp_buf = pa_Nodisp_buf & n3.Text
                    End If

                    For Each n4 As TreeNode In n3.Nodes
                        If n4.Checked = False Then
                            If pa_Nodisp_buf <> "" Then
                                pa_Nodisp_buf = pa_Nodisp_buf & vbLf
                            End If
                            pa_Nodisp_buf = pa_Nodisp_buf & n4.Text
                        End If
                    Next n4
                Next n3
            Next n2
        Next n1

        ' Assigning throws when the property does not exist yet. The handler then adds it as a
        ' string property not linked to content and sets the value again.
        Try
            CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, DocumentProperties)("しおり非表示").Value = pa_Nodisp_buf
        Catch ex As Exception
            CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, DocumentProperties).Add("しおり非表示", False, MsoDocProperties.msoPropertyTypeString, pa_Nodisp_buf)
            CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, DocumentProperties)("しおり非表示").Value = pa_Nodisp_buf
        End Try
    End Sub

    ''' <summary>
    ''' Returns the heading text without field content and control marks. Every character from a
    ''' 0x13 mark up to the next 0x15 mark is dropped, both marks included, and then 0x0A, 0x0C,
    ''' 0x0D and 0x0E are removed. Example: "1 Intro" &amp; Chr(&amp;H13) &amp; "PAGE" &amp;
    ''' Chr(&amp;H14) &amp; "5" &amp; Chr(&amp;H15) &amp; Chr(&amp;HD) gives "1 Intro".
    ''' </summary>
    Private Function ConvertTopic(ByVal topic As String) As String
        Dim i As Integer
        Dim work_str As String

        work_str = ""

        Dim flg_hit As Boolean = True
        For i = 1 To topic.Length
            If Mid(topic, i, 1) = Chr(&H13) Then
                'フィールドの開始文字（処理対象外）
                flg_hit = False
            ElseIf Mid(topic, i, 1) = Chr(&H15) Then
                'フィールドの終端文字（処理対象＝）
                flg_hit = True
            Else
                ' With nested fields, the first inner 0x15 resumes copying, so the rest of the
                ' outer field's text is kept.
                If flg_hit Then
                    work_str = work_str & Mid(topic, i, 1)
                End If
            End If
        Next
        work_str = work_str.Replace(Chr(&HA), "")  'RET0A
        work_str = work_str.Replace(Chr(&HC), "")  'RET0C
        work_str = work_str.Replace(Chr(&HD), "")  'RET0D
        work_str = work_str.Replace(Chr(&HE), "")  'RET0E

        ConvertTopic = work_str
    End Function

    ''' <summary>
    ''' Opens the same help topic as F1 on the control.
    ''' </summary>
    Private Sub Label_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Help.Click
        Call Windows.Forms.Help.ShowHelp(Me, HelpProvider1.HelpNamespace, Windows.Forms.HelpNavigator.TopicId, "1021")
    End Sub

    ''' <summary>
    ''' The Tag is an entry index from the last rebuild, so the selected paragraph is whichever one
    ''' sits at the position recorded then. wd_Para stores 1-based indexes, so the check passes for
    ''' every node of the current tree.
    ''' </summary>
    Private Sub AdvTree1_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Dim j As Integer
        j = e.Node.Tag
        If wd_Para(j) > 0 Then
            WordApp.ActiveDocument.Paragraphs(wd_Para(j)).Range.Select()
        End If
    End Sub

End Class
