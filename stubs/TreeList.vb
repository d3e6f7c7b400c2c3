' Stand-in for the DevExpress XtraTreeList control, which no registry serves here: a tree drawn as
' rows, one under another and indented by depth, each with its state image, its node image and the
' text of every visible column. Only the members that PrivacyCleaner uses are here.
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList

    ''' <summary>
    ''' This stub has only these three hit types, where DevExpress has many more, such as column
    ''' headers and expand buttons. Its CalcHitInfo reports Cell for any point in a row that is not
    ''' on the state image.
    ''' </summary>
    Public Enum HitInfoType
        None
        Cell
        StateImage
    End Enum

    Public Class TreeListHitInfo
        Public Property HitInfoType As HitInfoType
        Public Property Node As TreeListNode
    End Class

    Public Class GetStateImageEventArgs
        Inherits EventArgs

        Public Sub New(ByVal node As TreeListNode, ByVal imageIndex As Integer)
            Me.Node = node
            NodeImageIndex = imageIndex
        End Sub

        Public ReadOnly Property Node As TreeListNode
        Public Property NodeImageIndex As Integer
    End Class

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
    End Class

    Public Class AppearanceObject
        Public Property Font As Font
        Public ReadOnly Property Options As New AppearanceOptions
    End Class

    ''' <summary>
    ''' This stub draws only HeaderPanel.Font and Row.Font, and it uses them even while
    ''' Options.UseFont is False. DevExpress applies a font only when UseFont is True, and it also
    ''' applies the other appearances, which this stub keeps but ignores.
    ''' </summary>
    Public Class TreeListAppearanceCollection
        Public ReadOnly Property Empty As New AppearanceObject
        Public ReadOnly Property EvenRow As New AppearanceObject
        Public ReadOnly Property FocusedCell As New AppearanceObject
        Public ReadOnly Property FocusedRow As New AppearanceObject
        Public ReadOnly Property FooterPanel As New AppearanceObject
        Public ReadOnly Property GroupButton As New AppearanceObject
        Public ReadOnly Property GroupFooter As New AppearanceObject
        Public ReadOnly Property HeaderPanel As New AppearanceObject
        Public ReadOnly Property HideSelectionRow As New AppearanceObject
        Public ReadOnly Property HorzLine As New AppearanceObject
        Public ReadOnly Property OddRow As New AppearanceObject
        Public ReadOnly Property Preview As New AppearanceObject
        Public ReadOnly Property Row As New AppearanceObject
        Public ReadOnly Property SelectedRow As New AppearanceObject
        Public ReadOnly Property TreeLine As New AppearanceObject
        Public ReadOnly Property VertLine As New AppearanceObject
    End Class

    Public Class TreeListOptionsBehavior
        ''' <summary>
        ''' Stored only: this stub has no in-place editor, whereas DevExpress lets the user edit
        ''' cells while Editable is True.
        ''' </summary>
        Public Property Editable As Boolean = True
    End Class

    Public Class TreeListOptionsSelection
        ''' <summary>
        ''' Stored only: this stub never draws the focused cell apart from the rest of its row.
        ''' </summary>
        Public Property EnableAppearanceFocusedCell As Boolean = True
    End Class

    Public Class TreeList
        Inherits ScrollableControl
        Implements ISupportInitialize

        Private Const RowHeight As Integer = 18
        Private Const HeaderHeight As Integer = 20
        Private Const Indent As Integer = 18

        Public Event GetStateImage(ByVal sender As Object, ByVal e As GetStateImageEventArgs)

        Public ReadOnly Property Appearance As New TreeListAppearanceCollection
        Public ReadOnly Property OptionsBehavior As New TreeListOptionsBehavior
        Public ReadOnly Property OptionsSelection As New TreeListOptionsSelection
        Public ReadOnly Property Columns As New List(Of TreeListColumn)
        Public ReadOnly Property Nodes As New List(Of TreeListNode)
        Public Property SelectImageList As ImageList
        Public Property StateImageList As ImageList

        ' Every node by its Id, which is its place in this list.
        Private ReadOnly allNodes As New List(Of TreeListNode)
        Private focusedNode As TreeListNode
        Private updateCount As Integer

        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            ResizeRedraw = True
            BackColor = SystemColors.Window
        End Sub

        ''' <summary>
        ''' Adds a node under the node whose Id is parentNodeId (-1 for a root). nodeData holds one
        ''' value for each column, in the order of Columns.
        ''' </summary>
        Public Function AppendNode(ByVal nodeData As Object, ByVal parentNodeId As Integer, ByVal imageIndex As Integer, ByVal selectImageIndex As Integer, ByVal stateImageIndex As Integer) As TreeListNode
            Dim parent As TreeListNode = If(parentNodeId < 0, Nothing, allNodes(parentNodeId))
            Dim node As New TreeListNode(Me, allNodes.Count, parent, CType(nodeData, Object()), imageIndex, selectImageIndex, stateImageIndex)
            allNodes.Add(node)
            If parent Is Nothing Then Nodes.Add(node) Else parent.Nodes.Add(node)
            Changed()
            Return node
        End Function

        ''' <summary>
        ''' Nodes start collapsed, and this stub draws no expand buttons. ExpandAll is therefore the
        ''' only way rows below the roots appear, unlike DevExpress, where the user can open and
        ''' close nodes by clicking.
        ''' </summary>
        Public Sub ExpandAll()
            For Each node As TreeListNode In allNodes
                node.Expanded = True
            Next
            Changed()
        End Sub

        Public Sub BeginUpdate()
            updateCount += 1
        End Sub

        Public Sub EndUpdate()
            updateCount -= 1
            Changed()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub

        Public Function CalcHitInfo(ByVal pt As Point) As TreeListHitInfo
            Dim hit As New TreeListHitInfo
            Dim y As Integer = pt.Y - AutoScrollPosition.Y - HeaderHeight
            Dim rows As List(Of TreeListNode) = VisibleRows()
            If y >= 0 AndAlso y \ RowHeight < rows.Count Then
                hit.Node = rows(y \ RowHeight)
                Dim left As Integer = hit.Node.Level * Indent + AutoScrollPosition.X
                If StateImageList IsNot Nothing AndAlso pt.X >= left AndAlso pt.X < left + StateImageList.ImageSize.Width Then
                    hit.HitInfoType = HitInfoType.StateImage
                Else
                    hit.HitInfoType = HitInfoType.Cell
                End If
            End If
            Return hit
        End Function

        ' The column index of a column's FieldName, as GetValue and SetValue take it.
        Friend Function ColumnIndex(ByVal fieldName As Object) As Integer
            Return Columns.FindIndex(Function(c) c.FieldName = CStr(fieldName))
        End Function

        Friend Sub Changed()
            If updateCount > 0 Then Return
            AutoScrollMinSize = New Size(0, HeaderHeight + VisibleRows().Count * RowHeight)
            Invalidate()
        End Sub

        ''' <summary>
        ''' In this stub the focused node changes only by mouse; arrow keys do nothing, unlike
        ''' DevExpress.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim hit As TreeListHitInfo = CalcHitInfo(e.Location)
            If hit.Node IsNot Nothing Then
                focusedNode = hit.Node
                Invalidate()
            End If
            Focus()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            Dim x As Integer = 0
            For Each column As TreeListColumn In VisibleColumns()
                ControlPaint.DrawButton(g, New Rectangle(x, 0, column.Width, HeaderHeight), ButtonState.Normal)
                TextRenderer.DrawText(g, column.Caption, If(Appearance.HeaderPanel.Font, Font), New Point(x + 4, 3), ForeColor)
                x += column.Width
            Next
            Dim rows As List(Of TreeListNode) = VisibleRows()
            For i As Integer = 0 To rows.Count - 1
                Dim node As TreeListNode = rows(i)
                Dim y As Integer = HeaderHeight + i * RowHeight
                Dim selected As Boolean = node Is focusedNode
                Dim textColor As Color = If(selected, SystemColors.HighlightText, ForeColor)
                If selected Then g.FillRectangle(SystemBrushes.Highlight, 0, y, Math.Max(x, ClientSize.Width), RowHeight)
                Dim left As Integer = node.Level * Indent
                If StateImageList IsNot Nothing Then
                    Dim args As New GetStateImageEventArgs(node, node.StateImageIndex)
                    RaiseEvent GetStateImage(Me, args)
                    DrawImage(g, StateImageList, args.NodeImageIndex, left, y)
                    left += StateImageList.ImageSize.Width + 2
                End If
                If SelectImageList IsNot Nothing Then
                    DrawImage(g, SelectImageList, If(selected, node.SelectImageIndex, node.ImageIndex), left, y)
                    left += SelectImageList.ImageSize.Width + 2
                End If
                Dim columnX As Integer = 0
                For Each column As TreeListColumn In VisibleColumns()
                    Dim textLeft As Integer = If(columnX = 0, left, columnX + 4)
                    TextRenderer.DrawText(g, CStr(node.GetValue(column.FieldName)), If(Appearance.Row.Font, Font), New Rectangle(textLeft, y, columnX + column.Width - textLeft, RowHeight), textColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    columnX += column.Width
                Next
            Next
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawImage(ByVal g As Graphics, ByVal images As ImageList, ByVal index As Integer, ByVal x As Integer, ByVal y As Integer)
            If index >= 0 AndAlso index < images.Images.Count Then
                g.DrawImage(images.Images(index), x, y + (RowHeight - images.ImageSize.Height) \ 2)
            End If
        End Sub

        Private Function VisibleColumns() As List(Of TreeListColumn)
            Dim shown As List(Of TreeListColumn) = Columns.FindAll(Function(c) c.VisibleIndex >= 0)
            shown.Sort(Function(a, b) a.VisibleIndex.CompareTo(b.VisibleIndex))
            Return shown
        End Function

        ' The rows on screen, top to bottom: each node, then its children while it is expanded.
        Private Function VisibleRows() As List(Of TreeListNode)
            Dim rows As New List(Of TreeListNode)
            AddRows(Nodes, rows)
            Return rows
        End Function

        Private Sub AddRows(ByVal level As List(Of TreeListNode), ByVal rows As List(Of TreeListNode))
            For Each node As TreeListNode In level
                rows.Add(node)
                If node.Expanded Then AddRows(node.Nodes, rows)
            Next
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Columns

    Public Class TreeListColumn
        Public Property Caption As String = ""
        Public Property FieldName As String = ""
        ''' <summary>
        ''' Stored only: columns in this stub cannot be resized by dragging their headers, so
        ''' MinWidth never limits anything.
        ''' </summary>
        Public Property MinWidth As Integer
        Public Property Name As String = ""
        Public Property VisibleIndex As Integer = -1
        Public Property Width As Integer = 75
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    Public Class TreeListNode
        Private ReadOnly values As Object()

        Friend Sub New(ByVal tree As TreeList, ByVal id As Integer, ByVal parent As TreeListNode, ByVal values As Object(), ByVal imageIndex As Integer, ByVal selectImageIndex As Integer, ByVal stateImageIndex As Integer)
            TreeList = tree
            Me.Id = id
            ParentNode = parent
            Me.values = values
            Me.ImageIndex = imageIndex
            Me.SelectImageIndex = selectImageIndex
            Me.StateImageIndex = stateImageIndex
        End Sub

        Public ReadOnly Property TreeList As TreeList
        Public ReadOnly Property Id As Integer
        Public ReadOnly Property ParentNode As TreeListNode
        Public ReadOnly Property Nodes As New List(Of TreeListNode)
        Friend Property Expanded As Boolean
        Friend ReadOnly Property ImageIndex As Integer
        Friend ReadOnly Property SelectImageIndex As Integer
        Friend ReadOnly Property StateImageIndex As Integer

        Friend ReadOnly Property Level As Integer
            Get
                Return If(ParentNode Is Nothing, 0, ParentNode.Level + 1)
            End Get
        End Property

        ''' <summary>
        ''' The node's value in the column with this FieldName.
        ''' </summary>
        Public Function GetValue(ByVal columnID As Object) As Object
            Return values(TreeList.ColumnIndex(columnID))
        End Function

        Public Sub SetValue(ByVal columnID As Object, ByVal value As Object)
            values(TreeList.ColumnIndex(columnID)) = value
            TreeList.Changed()
        End Sub
    End Class
End Namespace
