' Replacement stand-in for DevComponents DotNetBar's AdvTree over a WinForms TreeView: the tree, its
' nodes (with check boxes, edit, level and sibling order), the cell a check box belongs to, the
' connector and style settings (kept only), and the events AfterCellEdit / CellEditEnding (from the
' label edit), AfterNodeSelect (from AfterSelect) and AfterCheck.
Imports System.ComponentModel
Imports DevComponents.DotNetBar

Namespace DevComponents.DotNetBar
    Public Enum eCheckBoxStyle
        CheckBox = 0
        RadioButton = 1
    End Enum
End Namespace

Namespace DevComponents.AdvTree

    Public Class AdvTree
        Inherits TreeView
        Implements ISupportInitialize

        Public Event AfterCellEdit As CellEditEventHandler
        Public Event CellEditEnding As CellEditEventHandler
        Public Event AfterNodeSelect As AdvTreeNodeEventHandler
        Public Shadows Event AfterCheck As AdvTreeCellEventHandler

        Public Sub New()
            CheckBoxes = True
            HideSelection = False
            Nodes = New NodeCollection(MyBase.Nodes)
        End Sub

        Public Shadows ReadOnly Property Nodes As NodeCollection
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property Styles As New List(Of ElementStyle)
        Public Property NodeStyle As ElementStyle
        Public Property NodesConnector As NodeConnector
        Public Property LicenseKey As String

        ''' <summary>Whether node texts may be edited (each node's Editable too).</summary>
        Public Property CellEdit As Boolean
            Get
                Return LabelEdit
            End Get
            Set(value As Boolean)
                LabelEdit = value
            End Set
        End Property

        Public Shadows Property SelectedNode As Node
            Get
                Return CType(MyBase.SelectedNode, Node)
            End Get
            Set(value As Node)
                MyBase.SelectedNode = value
            End Set
        End Property

        Protected Overrides Sub OnBeforeLabelEdit(e As NodeLabelEditEventArgs)
            If Not CType(e.Node, Node).Editable Then e.CancelEdit = True
            MyBase.OnBeforeLabelEdit(e)
        End Sub

        ''' <summary>CellEditEnding may cancel the new text; else AfterCellEdit follows.</summary>
        Protected Overrides Sub OnAfterLabelEdit(e As NodeLabelEditEventArgs)
            MyBase.OnAfterLabelEdit(e)
            If e.Label Is Nothing OrElse e.CancelEdit Then Return
            Dim args As New CellEditEventArgs(New Cell(CType(e.Node, Node)), e.Label)
            RaiseEvent CellEditEnding(Me, args)
            If args.Cancel Then
                e.CancelEdit = True
                Return
            End If
            RaiseEvent AfterCellEdit(Me, args)
        End Sub

        ''' <summary>A click on a node selects it and raises Click, as AdvTree does (Mono's TreeView raises no Click).</summary>
        Protected Overrides Sub OnNodeMouseClick(e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseClick(e)
            MyBase.SelectedNode = e.Node
            OnClick(EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            RaiseEvent AfterNodeSelect(Me, New AdvTreeNodeEventArgs(CType(e.Node, Node)))
        End Sub

        Protected Overrides Sub OnAfterCheck(e As TreeViewEventArgs)
            MyBase.OnAfterCheck(e)
            ' Each event builds a new Cell, so handlers get a fresh object with an empty Tag every
            ' time, whereas AdvTree hands out the node's lasting cells from its Cells collection.
            RaiseEvent AfterCheck(Me, New AdvTreeCellEventArgs(New Cell(CType(e.Node, Node))))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class Node
        Inherits TreeNode

        Public Sub New()
            Nodes = New NodeCollection(MyBase.Nodes)
        End Sub

        Public Shadows ReadOnly Property Nodes As NodeCollection
        ''' <summary>
        ''' Neither CheckBoxVisible nor CheckBoxStyle changes anything here: the constructor turns
        ''' on CheckBoxes for the whole TreeView, so every node shows a plain check box, whereas
        ''' AdvTree shows one only on nodes whose CheckBoxVisible is set and draws a radio button
        ''' for the RadioButton style.
        ''' </summary>
        Public Property CheckBoxVisible As Boolean = True
        Public Property CheckBoxStyle As eCheckBoxStyle
        Public Property ImageExpandedIndex As Integer
        Public Property Editable As Boolean = True
        Public Property StyleSelected As ElementStyle
        Public Property DragDropEnabled As Boolean = True

        Public ReadOnly Property HasChildNodes As Boolean
            Get
                Return MyBase.Nodes.Count > 0
            End Get
        End Property

        Public Property Expanded As Boolean
            Get
                Return IsExpanded
            End Get
            Set(value As Boolean)
                If value Then Expand() Else Collapse()
            End Set
        End Property

        ''' <summary>The sibling before this node.</summary>
        Public Shadows ReadOnly Property PrevNode As Node
            Get
                Return CType(MyBase.PrevNode, Node)
            End Get
        End Property
    End Class

    ''' <summary>A tree's or node's child nodes.</summary>
    Public Class NodeCollection
        Implements IEnumerable

        Private ReadOnly items As TreeNodeCollection

        Friend Sub New(items As TreeNodeCollection)
            Me.items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Node
            Get
                Return CType(items(index), Node)
            End Get
        End Property

        Public Function Add(node As Node) As Integer
            Return items.Add(node)
        End Function

        Public Sub AddRange(nodes As Node())
            items.AddRange(nodes)
        End Sub

        Public Sub Clear()
            items.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    ''' <summary>The cell of a node that holds its text and check box; its own Tag is empty.</summary>
    Public Class Cell
        Friend Sub New(parent As Node)
            Me.Parent = parent
            ' Checked is copied from the node once, so setting it on the cell leaves the node's
            ' check box unchanged, unlike AdvTree, where a cell's Checked drives its check box.
            Checked = parent.Checked
        End Sub

        Public ReadOnly Property Parent As Node
        Public Property Tag As Object
        Public Property Checked As Boolean
    End Class

    Public Class NodeConnector
        Public Property LineColor As Color
    End Class

    Public Delegate Sub CellEditEventHandler(sender As Object, e As CellEditEventArgs)
    Public Delegate Sub AdvTreeNodeEventHandler(sender As Object, e As AdvTreeNodeEventArgs)
    Public Delegate Sub AdvTreeCellEventHandler(sender As Object, e As AdvTreeCellEventArgs)

    Public Class CellEditEventArgs
        Inherits EventArgs

        Public Sub New(cell As Cell, newText As String)
            Me.Cell = cell
            Me.NewText = newText
        End Sub

        Public ReadOnly Property Cell As Cell
        Public Property NewText As String
        Public Property Cancel As Boolean
    End Class

    Public Class AdvTreeNodeEventArgs
        Inherits EventArgs

        Public Sub New(node As Node)
            Me.Node = node
        End Sub

        Public ReadOnly Property Node As Node
    End Class

    Public Class AdvTreeCellEventArgs
        Inherits EventArgs

        Public Sub New(cell As Cell)
            Me.Cell = cell
        End Sub

        Public ReadOnly Property Cell As Cell
    End Class

End Namespace
