''' <summary>
''' Shows the active PowerPoint presentation's shown slides as a checkbox tree of up to five levels
''' and writes edits made in the tree back into the slides. Each slide's level, display text and
''' include flag are stored as text in hidden textboxes named telnoNor-Level, telnoNor-Desc and
''' telnoNor-Hidden. Display_Tree reads these textboxes, and setSlideLevel, setSlideHidden and
''' AdvTree1_AfterCellEdit overwrite them or create them. Node tags hold SlideIDs, and
''' g_curr_slideid links the selected node to the slide that renames and indent moves act on.
''' LoadItems sets the view and the current slide before the first build, and the indent buttons
''' rewrite levels and then rebuild the whole tree.
''' </summary>
Public Class UserControlList
    ''' <summary>
    ''' Taken from the add-in in the constructor; every method reaches slides through its
    ''' ActivePresentation and ActiveWindow.
    ''' </summary>
    Private PPApp As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' Number of slides counted by the last Display_Tree; slides hidden from the slide show are not
    ''' included.
    ''' </summary>
    Public g_slide_count As Integer
    ''' <summary>
    ''' SlideID of the slide that rename and indent act on. It is set by LoadItems, node selection
    ''' and clicks, and Display_Tree uses it to reselect the matching node after a rebuild.
    ''' </summary>
    Public g_curr_slideid As Integer
    ''' <summary>
    ''' Set only by LoadItems, from the same selection as g_curr_slideid.
    ''' </summary>
    Public g_curr_slideindex As Integer

    Public Sub New()

        PPApp = Globals.ThisAddIn.Application

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' Entry point before the first display: prepares the window so a slide selection can be read,
    ''' records the current slide, then builds the tree.
    ''' </summary>
    Public Sub LoadItems()
        Call Common.setHelpFile(Me.HelpProvider1)

        ' Switches to normal view. If the active pane is not the slide pane, the second pane is
        ' activated so that Selection.SlideRange below is read from slide view.
        If PPApp.ActiveWindow.ViewType <> Microsoft.Office.Interop.PowerPoint.PpViewType.ppViewNormal Then
            PPApp.ActiveWindow.ViewType = Microsoft.Office.Interop.PowerPoint.PpViewType.ppViewNormal
        End If

        If PPApp.ActiveWindow.ActivePane.ViewType <> Microsoft.Office.Interop.PowerPoint.PpViewType.ppViewSlide Then
            PPApp.ActiveWindow.Panes(2).Activate()
        End If

        ' Reading SlideRange throws when the selection holds no slide. The ID then becomes 0, so
        ' no node is preselected unless a slide has that ID, and g_curr_slideindex keeps its
        ' earlier value.
        Try
            g_curr_slideid = PPApp.ActiveWindow.Selection.SlideRange.SlideID
            g_curr_slideindex = PPApp.ActiveWindow.Selection.SlideRange.SlideIndex
        Catch ex As Exception
            g_curr_slideid = 0
        End Try

        Call Display_Tree()
    End Sub

    Private Sub UserControlList_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Call Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace, Windows.Forms.HelpNavigator.TopicId, "1001")
    End Sub

    Private Sub UserControlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the help label at the bottom edge and stretches the tree to fill the space above
        ' it, with a 5-pixel gap below and a 5-pixel margin on the right.
        Me.Label_Help.Top = Me.Height - Me.Label_Help.Height
        Me.AdvTree1.Height = Me.Label_Help.Top - 5 - Me.AdvTree1.Top
        Me.AdvTree1.Width = Me.Width - Me.AdvTree1.Left - 5
    End Sub


    ''' <summary>
    ''' Rebuilds the whole tree from the slides in order. Each slide's node goes under the most
    ''' recently added node one level up, so the slide order alone decides which node is the parent.
    ''' </summary>
    Private Sub Display_Tree()
        Dim slide As Microsoft.Office.Interop.PowerPoint.Slide
        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim slide_count As Integer = 0
        Dim curr_slide_level As Integer
        Dim n1_count As Integer
        Dim n2_count As Integer
        Dim n3_count As Integer
        Dim n4_count As Integer
        Dim n5_count As Integer
        Dim cp_node As DevComponents.AdvTree.Node = Nothing
        ' One array per level, filled from index 1 with index 0 left unused, so each level holds
        ' at most 1000 nodes in one build.
        Dim n1(1000) As DevComponents.AdvTree.Node
        Dim n2(1000) As DevComponents.AdvTree.Node
        Dim n3(1000) As DevComponents.AdvTree.Node
        Dim n4(1000) As DevComponents.AdvTree.Node
        Dim n5(1000) As DevComponents.AdvTree.Node
        ' Records the parent each node was attached to, at the same index as the node.
        Dim n2_p(1000) As DevComponents.AdvTree.Node
        Dim n3_p(1000) As DevComponents.AdvTree.Node
        Dim n4_p(1000) As DevComponents.AdvTree.Node
        Dim n5_p(1000) As DevComponents.AdvTree.Node
        Dim nc_count As Integer = 0

        n1_count = 0
        n2_count = 0
        n3_count = 0
        n4_count = 0
        n5_count = 0
        curr_slide_level = 1

        Me.AdvTree1.Nodes.Clear()

        For Each slide In PPApp.ActivePresentation.Slides
            ' Slides hidden from the slide show get no node and are not counted, so the first
            ' shown slide becomes the default root.
            If slide.SlideShowTransition.Hidden <> Microsoft.Office.Core.MsoTriState.msoTrue Then
                slide_count = slide_count + 1

                Dim desc As String
                Dim title As String
                Dim level As Integer
                Dim slide_level As Integer
                Dim shapeName As String
                Dim hidden As String
                Dim slide_name As String
                Dim disp_text As String
                Dim is_question As Boolean
                Dim checked As Boolean
                desc = ""
                title = ""
                level = 0

                ' By default the first listed slide is the root and every later slide sits one
                ' level below it. An telnoNor-Level value other than 0 overrides this.
                If slide_count = 1 Then
                    slide_level = 1
                Else
                    slide_level = 2
                End If
                slide_name = slide.Name
                is_question = False
                ' A slide counts as a question when its name contains the prefix or when its
                ' telnoNor-Q-Name shape text starts with it.
                If (slide_name.IndexOf("telnoNor-Q-") >= 0) Then
                    is_question = True
                End If
                hidden = ""
                disp_text = String.Format(My.Resources.TEXT_SLIDE, CStr(slide.SlideNumber))

                For Each shape In slide.Shapes
                    shapeName = shape.Name
                    ' Title text comes from a title or centre-title placeholder. If a slide has
                    ' several, the last one in shape order wins.
                    If (shape.Type = Microsoft.Office.Core.MsoShapeType.msoPlaceholder AndAlso (shape.PlaceholderFormat.Type = Microsoft.Office.Interop.PowerPoint.PpPlaceholderType.ppPlaceholderTitle Or shape.PlaceholderFormat.Type = Microsoft.Office.Interop.PowerPoint.PpPlaceholderType.ppPlaceholderCenterTitle)) Then
                        title = shape.TextFrame.TextRange.Text
                    End If
                    If shapeName = "telnoNor-Desc" Then
                        desc = shape.TextFrame.TextRange.Text
                    End If
                    If (shapeName = "telnoNor-Level") Then
                        ' The stored text is parsed as a number, and 0 means no override.
                        level = CInt(CLng(shape.TextFrame.TextRange.Text))
                    End If
                    If (shapeName = "telnoNor-Hidden") Then
                        hidden = shape.TextFrame.TextRange.Text
                    End If
                    If shapeName = "telnoNor-Q-Name" Then
                        ' Mid is one-based, so this compares the first eleven characters with the
                        ' prefix.
                        If Mid(shape.TextFrame.TextRange.Text, 1, 11) = "telnoNor-Q-" Then
                            is_question = True
                        End If
                    End If
                Next

                ' Text priority is telnoNor-Desc, then the title placeholder, then the numbered
                ' slide text set above.
                If title <> "" Then
                    disp_text = title
                End If

                If desc <> "" Then
                    disp_text = desc
                End If

                If disp_text = "" Then
                    disp_text = String.Format(My.Resources.TEXT_SLIDE, CStr(slide.SlideNumber))
                End If

                If level <> 0 Then
                    slide_level = level
                End If
                ' Example: if the first two shown slides carry levels 1 and 4, n3_count is 0, so 4
                ' drops to 3; n2_count is 0, so it drops to 2; n1_count is 1, so it stays at 2. A
                ' level below 1 or above 5 skips this loop and matches none of the branches below,
                ' so that slide gets no node.
                curr_slide_level = slide_level
                ' A level with no node one level up above it moves up until it has one (a first
                ' slide at level 2 becomes level 1).
                While curr_slide_level > 1 AndAlso curr_slide_level <= 5 AndAlso {0, n1_count, n2_count, n3_count, n4_count}(curr_slide_level - 1) = 0
                    curr_slide_level = curr_slide_level - 1
                End While

                ' Only the exact text "off" clears the checkbox; an empty or missing
                ' telnoNor-Hidden shape leaves it checked.
                checked = True
                If hidden = "off" Then
                    checked = False
                End If

                ' Level-1 nodes are the only ones added directly to the tree; every deeper node is
                ' added to a parent node.
                If curr_slide_level = 1 Then
                    n1_count = n1_count + 1
                    n1(n1_count) = New DevComponents.AdvTree.Node
                    n1(n1_count).Text = disp_text
                    n1(n1_count).CheckBoxVisible = True
                    n1(n1_count).CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
                    n1(n1_count).Checked = checked
                    n1(n1_count).ImageIndex = 0
                    n1(n1_count).ImageExpandedIndex = 1
                    n1(n1_count).Editable = True
                    n1(n1_count).StyleSelected = Me.NodeStyle1.StyleSelected
                    ' Remembers the node for the slide that was current, so it can be selected
                    ' once the tree is complete.
                    If slide.SlideID = g_curr_slideid Then
                        cp_node = n1(n1_count)
                    End If
                    n1(n1_count).Tag = slide.SlideID
                    n1(n1_count).DragDropEnabled = False
                    Me.AdvTree1.Nodes.Add(n1(n1_count))
                End If
                If curr_slide_level = 2 Then
                    n2_count = n2_count + 1
                    n2(n2_count) = New DevComponents.AdvTree.Node
                    n2(n2_count).CheckBoxVisible = True
                    n2(n2_count).CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
                    n2(n2_count).Checked = checked
                    n2(n2_count).Text = disp_text
                    n2(n2_count).Tag = slide.SlideID
                    n2(n2_count).ImageIndex = 0
                    n2(n2_count).ImageExpandedIndex = 1
                    n2(n2_count).Editable = True
                    n2(n2_count).StyleSelected = Me.NodeStyle1.StyleSelected
                    n2(n2_count).DragDropEnabled = False
                    ' The parent is n1 at the current n1_count, the latest root. Example: for
                    ' slides at levels 1, 2, 1, 3, the level-3 slide goes under the level-2 node,
                    ' which sits under the first root, because n2_count is not zero.
                    n2_p(n2_count) = n1(n1_count)
                    n2_p(n2_count).Nodes.Add(n2(n2_count))
                    If slide.SlideID = g_curr_slideid Then
                        cp_node = n2(n2_count)
                    End If
                End If
                If curr_slide_level = 3 Then
                    n3_count = n3_count + 1
                    n3(n3_count) = New DevComponents.AdvTree.Node
                    n3(n3_count).CheckBoxVisible = True
                    n3(n3_count).CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
                    n3(n3_count).Checked = checked
                    n3(n3_count).Text = disp_text
                    n3(n3_count).Tag = slide.SlideID
                    n3(n3_count).ImageIndex = 0
                    n3(n3_count).ImageExpandedIndex = 1
                    n3(n3_count).Editable = True
                    n3(n3_count).StyleSelected = Me.NodeStyle1.StyleSelected
                    n3(n3_count).DragDropEnabled = False
                    n3_p(n3_count) = n2(n2_count)
                    n3_p(n3_count).Nodes.Add(n3(n3_count))
                    If slide.SlideID = g_curr_slideid Then
                        cp_node = n3(n3_count)
                    End If
                End If
                If curr_slide_level = 4 Then
                    n4_count = n4_count + 1
                    n4(n4_count) = New DevComponents.AdvTree.Node
                    n4(n4_count).CheckBoxVisible = True
                    n4(n4_count).CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
                    n4(n4_count).Checked = checked
                    n4(n4_count).Text = disp_text
                    n4(n4_count).Tag = slide.SlideID
                    ' The question icon (image 2 for both states) is used only at levels 4 and 5;
                    ' at levels 1 to 3, is_question does not change the node.
                    If is_question Then
                        n4(n4_count).ImageIndex = 2
                        n4(n4_count).ImageExpandedIndex = 2
                        nc_count = nc_count + 1
                    Else
                        n4(n4_count).ImageIndex = 0
                        n4(n4_count).ImageExpandedIndex = 1
                    End If
                    n4(n4_count).Editable = True
                    n4(n4_count).StyleSelected = Me.NodeStyle1.StyleSelected
                    n4(n4_count).DragDropEnabled = False
                    n4_p(n4_count) = n3(n3_count)
                    n4_p(n4_count).Nodes.Add(n4(n4_count))
                    If slide.SlideID = g_curr_slideid Then
                        cp_node = n4(n4_count)
                    End If
                End If
                If curr_slide_level = 5 Then
                    n5_count = n5_count + 1
                    n5(n5_count) = New DevComponents.AdvTree.Node
                    n5(n5_count).CheckBoxVisible = True
                    n5(n5_count).CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
                    n5(n5_count).Checked = checked
                    n5(n5_count).Text = disp_text
                    n5(n5_count).Tag = slide.SlideID
                    If is_question Then
                        n5(n5_count).ImageIndex = 2
                        n5(n5_count).ImageExpandedIndex = 2
                        nc_count = nc_count + 1
                    Else
                        n5(n5_count).ImageIndex = 0
                        n5(n5_count).ImageExpandedIndex = 1
                    End If
                    n5(n5_count).Editable = True
                    n5(n5_count).StyleSelected = Me.NodeStyle1.StyleSelected
                    n5(n5_count).DragDropEnabled = False
                    n5_p(n5_count) = n4(n4_count)
                    n5_p(n5_count).Nodes.Add(n5(n5_count))
                    If slide.SlideID = g_curr_slideid Then
                        cp_node = n5(n5_count)
                    End If
                End If
            End If
        Next
        ' After all nodes exist, every node at levels 2 to 5 that has children is expanded. Root
        ' nodes are not expanded here, apart from the first root below.
        If n5_count > 0 Then 'node 5
            Dim i As Integer
            For i = 1 To n5_count
                If n5(i).HasChildNodes = True Then
                    n5(i).Expand()
                End If
            Next
        End If
        If n4_count > 0 Then 'node 4
            Dim i As Integer
            For i = 1 To n4_count
                If n4(i).HasChildNodes = True Then
                    n4(i).Expand()
                End If
            Next
        End If
        If n3_count > 0 Then 'node 3
            Dim i As Integer
            For i = 1 To n3_count
                If n3(i).HasChildNodes = True Then
                    n3(i).Expand()
                End If
            Next
        End If
        If n2_count > 0 Then 'node 2
            Dim i As Integer
            For i = 1 To n2_count
                If n2(i).HasChildNodes = True Then
                    n2(i).Expand()
                End If
            Next
        End If
        ' Only the first root is expanded, so later level-1 branches stay collapsed.
        If Me.AdvTree1.Nodes.Count > 0 Then
            Me.AdvTree1.Nodes(0).Expand()
        End If

        ' Setting SelectedNode raises AfterNodeSelect, which copies the node's tag back into
        ' g_curr_slideid and sets the indent buttons for it.
        If cp_node IsNot Nothing Then
            ' 以前に選択していたノードを選択状態にする
            Me.AdvTree1.SelectedNode = cp_node
        End If
        g_slide_count = slide_count

    End Sub

    ''' <summary>
    ''' Stores an edited node text as the slide's description. The slide is found by g_curr_slideid,
    ''' not by the edited node.
    ''' </summary>
    Private Sub AdvTree1_AfterCellEdit(ByVal sender As Object, ByVal e As DevComponents.AdvTree.CellEditEventArgs) Handles AdvTree1.AfterCellEdit
        ' スライドタイトル変更時

        Dim slide As Microsoft.Office.Interop.PowerPoint.Slide
        ' The slide is found by g_curr_slideid, which the node's selection sets.
        slide = PPApp.ActivePresentation.Slides.FindBySlideID(g_curr_slideid)

        Try
            ' The new text goes into the hidden telnoNor-Desc shape, not the title placeholder.
            ' Display_Tree shows that shape in preference to the title, so the rename is what the
            ' tree displays.
            slide.Shapes.Item("telnoNor-Desc").TextFrame.TextRange.Text = e.NewText
        Catch ex As Exception
            ' Shapes.Item throws when no shape has that name. In that case a 100-by-10 textbox is
            ' added at the top-left corner, named so the next lookup finds it, and hidden so it
            ' does not show in the slide.
            Dim new_s As Microsoft.Office.Interop.PowerPoint.Shape
            new_s = slide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 0, 0, 100, 10)
            new_s.Name = "telnoNor-Desc"
            new_s.TextFrame.TextRange.Text = e.NewText
            new_s.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
        End Try

    End Sub

    ''' <summary>
    ''' Sets which indent buttons are available for the selected node: Left needs a node below the
    ''' root level, and Right needs a previous node at the same level to become the new parent.
    ''' </summary>
    Private Sub AdvTree1_AfterNodeSelect(ByVal sender As Object, ByVal e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles AdvTree1.AfterNodeSelect
        ' Right starts disabled and is enabled only by the same-level check below.
        Me.Button_Right.Enabled = False

        If e.Node IsNot Nothing Then
            ' The selected node's slide, by click or by the arrow keys, is the one edited and moved.
            g_curr_slideid = CInt(e.Node.Tag)
            ' Tree Level is zero-based, so Level 0 is a root, and a root cannot move further left.
            If e.Node.Level < 1 Then
                Me.Button_Left.Enabled = False
            Else
                Me.Button_Left.Enabled = True
            End If
        End If

        If e.Node IsNot Nothing Then
            If e.Node.PrevNode IsNot Nothing Then
                If e.Node.Level = e.Node.PrevNode.Level Then
                    Me.Button_Right.Enabled = True
                End If
                ' When the previous node is deeper than the selected node, Left is disabled again.
                If e.Node.Level < e.Node.PrevNode.Level Then
                    Me.Button_Left.Enabled = False
                End If
            End If
        End If

        If e.Node IsNot Nothing Then
            ' Tree level 4 is slide level 5, the deepest level Display_Tree builds, so indenting
            ' further is blocked.
            If e.Node.Level + 1 = 5 Then
                Me.Button_Right.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Counts bytes in the Shift-JIS encoding, where full-width characters take two bytes and ASCII
    ''' characters take one.
    ''' </summary>
    Public Function getStringByte(ByVal s As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift-JIS").GetByteCount(s)
    End Function

    Private Sub AdvTree1_CellEditEnding(ByVal sender As Object, ByVal e As DevComponents.AdvTree.CellEditEventArgs) Handles AdvTree1.CellEditEnding
        ' スライドタイトルの50文字切り

        If getStringByte(e.NewText) > 100 Then
            MsgBox(My.Resources.MSG_USERLIST_MSG1)
            e.Cancel = True
        End If
    End Sub

    Private Sub AdvTree1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdvTree1.Click
        If Me.AdvTree1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        ' Selects the matching slide in PowerPoint and makes it the target for edits and moves.
        PPApp.ActivePresentation.Slides.FindBySlideID(CInt(Me.AdvTree1.SelectedNode.Tag)).Select()
        g_curr_slideid = CInt(Me.AdvTree1.SelectedNode.Tag)
    End Sub

    ''' <summary>
    ''' The checkbox belongs to a cell; its parent node's tag gives the SlideID. The result is
    ''' written to telnoNor-Hidden only, which Display_Tree reads to set the checkbox state.
    ''' </summary>
    Private Sub AdvTree1_AfterCheck(ByVal sender As System.Object, ByVal e As DevComponents.AdvTree.AdvTreeCellEventArgs) Handles AdvTree1.AfterCheck
        Dim slideid As Integer
        slideid = CInt(e.Cell.Parent.Tag)
        If e.Cell.Checked Then
            'ON
            Call setSlideHidden(slideid, "")
        Else
            'OFF
            Call setSlideHidden(slideid, "off")
        End If
    End Sub

    ''' <summary>
    ''' Writes the include flag into the slide's telnoNor-Hidden textbox, creating a hidden textbox
    ''' when the slide has none. An empty string means checked, and "off" means unchecked.
    ''' </summary>
    Private Sub setSlideHidden(ByVal in_slideid As Integer, ByVal new_val As String)
        Dim slide As Microsoft.Office.Interop.PowerPoint.Slide
        slide = PPApp.ActivePresentation.Slides.FindBySlideID(in_slideid)

        Try
            slide.Shapes.Item("telnoNor-Hidden").TextFrame.TextRange.Text = new_val
        Catch ex As Exception
            Dim new_s As Microsoft.Office.Interop.PowerPoint.Shape
            new_s = slide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 0, 0, 100, 10)
            new_s.Name = "telnoNor-Hidden"
            new_s.TextFrame.TextRange.Text = new_val
            new_s.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
        End Try
    End Sub

    Private Sub Button_Right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Right.Click
        ' Tree Level is zero-based and slide level is Level + 1, so Level + 2 moves the slide one
        ' level deeper. Like Button_Left, this uses g_curr_slideid, the selected node's slide.
        Call setSlideLevel(g_curr_slideid, Me.AdvTree1.SelectedNode.Level + 2)

        Dim c As Integer

        ' Descendants are moved down with the slide, four generations deep, with each level capped
        ' at 5. Example: a selected node at tree level 2 (slide level 3) becomes 4, its children
        ' become 5, and grandchildren would be 6 but are capped at 5. SelectedNode.Level stays at
        ' its old value here because the tree is rebuilt only after all writes.
        For Each n As DevComponents.AdvTree.Node In Me.AdvTree1.SelectedNode.Nodes
            c = Me.AdvTree1.SelectedNode.Level + 3
            If c > 5 Then
                c = 5
            End If
            Call setSlideLevel(CInt(n.Tag), c)

            For Each n2 As DevComponents.AdvTree.Node In n.Nodes
                c = Me.AdvTree1.SelectedNode.Level + 4
                If c > 5 Then
                    c = 5
                End If
                Call setSlideLevel(CInt(n2.Tag), c)

                For Each n3 As DevComponents.AdvTree.Node In n2.Nodes
                    c = Me.AdvTree1.SelectedNode.Level + 5
                    If c > 5 Then
                        c = 5
                    End If
                    Call setSlideLevel(CInt(n3.Tag), c)

                    For Each n4 As DevComponents.AdvTree.Node In n3.Nodes
                        c = Me.AdvTree1.SelectedNode.Level + 6
                        If c > 5 Then
                            c = 5
                        End If
                        Call setSlideLevel(CInt(n4.Tag), c)

                    Next
                Next
            Next
        Next

        ' The rebuild reads the new levels back from the slides, and g_curr_slideid reselects the
        ' moved slide.
        Call Display_Tree()
    End Sub

    Private Sub Button_Left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Left.Click
        ' Tree Level equals the slide level minus one. Example: a node at tree level 2 (slide
        ' level 3) gets level 2, its children get 3, and lower generations follow with each level
        ' capped at 5. AfterNodeSelect keeps this button disabled for roots, whose new level would
        ' be 0, the value Display_Tree reads as no override.
        Call setSlideLevel(g_curr_slideid, Me.AdvTree1.SelectedNode.Level)

        Dim c As Integer
        For Each n As DevComponents.AdvTree.Node In Me.AdvTree1.SelectedNode.Nodes
            c = Me.AdvTree1.SelectedNode.Level + 1
            If c > 5 Then
                c = 5
            End If
            Call setSlideLevel(CInt(n.Tag), c)

            For Each n2 As DevComponents.AdvTree.Node In n.Nodes
                c = Me.AdvTree1.SelectedNode.Level + 2
                If c > 5 Then
                    c = 5
                End If
                Call setSlideLevel(CInt(n2.Tag), c)

                For Each n3 As DevComponents.AdvTree.Node In n2.Nodes
                    c = Me.AdvTree1.SelectedNode.Level + 3
                    If c > 5 Then
                        c = 5
                    End If
                    Call setSlideLevel(CInt(n3.Tag), c)

                    For Each n4 As DevComponents.AdvTree.Node In n3.Nodes
                        c = Me.AdvTree1.SelectedNode.Level + 4
                        If c > 5 Then
                            c = 5
                        End If
                        Call setSlideLevel(CInt(n4.Tag), c)

                    Next
                Next
            Next
        Next

        Call Display_Tree()
    End Sub

    ''' <summary>
    ''' Writes the level as text into the slide's telnoNor-Level textbox, which Display_Tree parses
    ''' as a number. A hidden textbox is created on the first write.
    ''' </summary>
    Private Sub setSlideLevel(in_slideid As Integer, new_level As Integer)
        Dim slide As Microsoft.Office.Interop.PowerPoint.Slide
        slide = PPApp.ActivePresentation.Slides.FindBySlideID(in_slideid)

        Try
            slide.Shapes.Item("telnoNor-Level").TextFrame.TextRange.Text = CStr(new_level)
        Catch ex As Exception
            Dim new_s As Microsoft.Office.Interop.PowerPoint.Shape
            new_s = slide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 0, 0, 100, 10)
            new_s.Name = "telnoNor-Level"
            new_s.TextFrame.TextRange.Text = CStr(new_level)
            new_s.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same help topic as the HelpRequested handler.
    ''' </summary>
    Private Sub Label_Help_Click(sender As Object, e As System.EventArgs) Handles Label_Help.Click
        Call Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace, Windows.Forms.HelpNavigator.TopicId, "1001")
    End Sub

End Class
