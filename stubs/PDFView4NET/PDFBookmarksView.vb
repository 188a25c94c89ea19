' Plain stand-in of O2S PDFView4NET's viewer (assembly O2S.Components.PDFView4NET), namespace
' O2S.Components.PDFView4NET: the bookmarks view, a tree of the document's outline titles; choosing
' an entry shows its page in the page view.
Namespace O2S.Components.PDFView4NET

    ''' <summary>Shows the outline of a PDFDocument as a tree.</summary>
    Public Class PDFBookmarksView
        Inherits TreeView

        Private viewDocument As PDFDocument

        ''' <summary>The document whose outline is shown.</summary>
        Public Property Document As PDFDocument
            Get
                Return viewDocument
            End Get
            Set(value As PDFDocument)
                If viewDocument IsNot Nothing Then RemoveHandler viewDocument.Changed, AddressOf DocumentChanged
                viewDocument = value
                If viewDocument IsNot Nothing Then AddHandler viewDocument.Changed, AddressOf DocumentChanged
                DocumentChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The page view that shows the page of the chosen entry.</summary>
        Public Property PageView As PDFPageView

        Private Sub DocumentChanged(sender As Object, e As EventArgs)
            BeginUpdate()
            Nodes.Clear()
            If viewDocument IsNot Nothing Then AddNodes(viewDocument.Outline, Nodes)
            EndUpdate()
        End Sub

        Private Shared Sub AddNodes(items As List(Of PDFOutlineItem), nodes As TreeNodeCollection)
            For Each item In items
                Dim node = nodes.Add(item.Title)
                node.Tag = item.PageNumber
                AddNodes(item.Items, node.Nodes)
            Next
        End Sub

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            If PageView IsNot Nothing AndAlso e.Node IsNot Nothing AndAlso CInt(e.Node.Tag) >= 0 Then
                PageView.PageNumber = CInt(e.Node.Tag)
            End If
        End Sub
    End Class

End Namespace
