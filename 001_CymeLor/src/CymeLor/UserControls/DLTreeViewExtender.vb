Imports System.ComponentModel
Imports GalteZa.Common
Imports System.Drawing.Drawing2D
Imports GalteZa
Imports GalteZa.Effects

Namespace CymeLor.UserControls
''' <summary>
''' Double-clicking the control in the designer creates a NodeMouseClick handler.
''' </summary>
<DefaultEvent("NodeMouseClick")> _
Public Class DLTreeViewExtender
    Inherits TreeView

    Private components As ComponentModel.Container = Nothing
    Public Event NodeSelectedInSearch(ByVal TheNode As TreeNode)

    Public Property WR As DLProjectWrapper
    Public Property LoggerObject As GalteZa.DLLogger
        Set(value As GalteZa.DLLogger)
            ' The first logger set creates the wrapper, and later ones replace only its logger.
            ' Without a wrapper the getter returns Nothing.
            If WR Is Nothing Then
                WR = New DLProjectWrapper(value)
            Else
                WR.myLogger = value
            End If
        End Set
        Get
            If Not WR Is Nothing Then
                Return WR.myLogger
            End If
            Return Nothing
        End Get
    End Property

#Region " Exposed Animation Properties and Structures"
    ''' <summary>
    ''' A value type, so reading an entry from the list gives a copy; see AnimateTreeIcon.
    ''' </summary>
    Public Structure NodeAnimationStruct
        Dim TheNode As TreeNode
        Dim OriginalImageKey As String
        Dim OriginalSelectedImageKey As String

        Dim AnimatedImageKeys As List(Of String)

        Dim currentItemCounter As Integer

    End Structure

    ''' <summary>
    ''' Hidden so the designer writes no code for this runtime list. The setter ignores Nothing, so
    ''' the property never returns Nothing after construction.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property AnimatedNodes As List(Of NodeAnimationStruct)
        Get
            Return _AnimatedNodes
        End Get
        Set(ByVal value As List(Of NodeAnimationStruct))
            Try
                If Not value Is Nothing Then
                    _AnimatedNodes = value
                End If
            Catch Ex As Exception
                Console.WriteLine(Ex.Message)
            End Try
        End Set
    End Property
    Private _AnimatedNodes As List(Of NodeAnimationStruct)

#End Region

#Region " Exposed Properties "

    Public Property ExMultipleSelection As Boolean = False

    Public Property HighlightColor As Color = Color.Yellow

    ''' <summary>
    ''' Contains Nodes that have been highlighted with a particular Color.
    ''' Used so that when Highlighted values are changed, the Appropriate Color can be changed.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property HighlightedNodes As List(Of TreeNode)

    Public Property HighlightWrappedTextColor As Color

    Public Property HighlightUseTag As Boolean = True

    Public Property IsAnimating As Boolean = False
    ''' <summary>
    ''' CheckBoxes.  When set to true, will check or uncheck all child nodes.  Should be faster than Tree.checkAllChildren(TreeView Node)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CheckAllChildren As Boolean = False

    Public Property CheckAllChildrenAutoExpand As Boolean = False
    Private WithEvents fx As New DLEffects

    Private Sub WriteDebug(ByVal message As String)
        If Not WR Is Nothing Then
            WR.WriteDebug(message, "DLTreeViewExtender", GalteZa.DLLogger.LogSeverity_Enum.Debug)
        End If
    End Sub

    Private Sub ReportError(ByVal Ex As Exception, Optional ByVal ExtraString As String = "")
        If Not WR Is Nothing Then
            WR.ReportError(Ex, If(ExtraString = "", "DLTreeViewExtender", ExtraString), GalteZa.DLLogger.LogSeverity_Enum.Critical, False, Nothing, False)
        Else
            ' Without a wrapper, every reported error shows a modal message box.
            MsgBox(Ex.Message, MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Specifies if the Treeview should search for matching text within the Rest of the node name and highlight it using the the highlightcolor attribute.
    ''' If the node to be highlighted has already been highlighted Subsequent time, it is not done again.
    ''' 
    ''' This mthod effectively sets drawmode to Owner Draw.
    ''' </summary>
    ''' <remarks>
    ''' While Ownerdraw is set to true, the DL Tree View Extender ungroups the node name from the expand reference.
    ''' Eg, a node that's named "999 - Expendable Items (9)" will be displayed as 999 - Expendable Items (9)
    ''' instead of "999 - Expendable Items (9)".
    ''' </remarks>
    Public Property HighlightWrappedText As Boolean
        Get
            Return _HighlightWrappedText
        End Get
        Set(ByVal value As Boolean)
            ' False always goes back to Normal, whatever draw mode was in use before True was set.
            _HighlightWrappedText = value
            If value Then
                Me.DrawMode = TreeViewDrawMode.OwnerDrawText
            Else
                DrawMode = TreeViewDrawMode.Normal
            End If
        End Set
    End Property

    Public Property HighlightWrappedTextLeftString As String = "("
    Public Property HighlightWrappedTextRightString As String = ")"
    Private WithEvents _dragHoldTimer As Windows.Forms.Timer
    Private WithEvents _animationTimer As New Windows.Forms.Timer
    Private _DraggedNode As TreeNode = Nothing
    Private _HoverNode As TreeNode = Nothing
    Private _DraggedNodeOriginalBackColor As Color = Color.White
    Private _HighlightWrappedText As Boolean = False

    ''' <summary>
    ''' Setting a child's Checked raises AfterCheck for that child, so the cascade reaches every
    ''' descendant, not just direct children.
    ''' </summary>
    Private Sub DLTreeViewExtender_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles Me.AfterCheck
        If Me.CheckAllChildren Then
            For Each xNode In e.Node.Nodes
                xNode.checked = e.Node.Checked
            Next
        End If
        ' Only checking expands. Because of the cascade, each checked descendant with children is
        ' expanded as well. Unchecking collapses nothing.
        If Me.CheckAllChildrenAutoExpand And e.Node.Checked Then
            e.Node.Expand()
        End If
    End Sub

    Private Sub DLTreeViewExtender_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim xHoverNode As TreeNode = Me.GetNodeAt(PointToClient(New Point(e.X, e.Y)))
        ' Falls back to the last node tracked as hovered when no node lies at the drop point.
        If (xHoverNode Is Nothing) Then
            xHoverNode = _HoverNode
        End If

        If Not (_DraggedNode Is Nothing) And Not (xHoverNode Is Nothing) Then
            ' The dragged node is only released when the drop target has a different Name.
            ' Dropping on a node with the same Name keeps it set.
            If Not (_DraggedNode.Name = xHoverNode.Name) Then
                _DraggedNode.BackColor = _DraggedNodeOriginalBackColor
                _DraggedNode = Nothing
            End If
        End If
    End Sub

    Private Sub DLTreeViewExtender_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        Dim xHoverNode As TreeNode = Me.GetNodeAt(PointToClient(New Point(e.X, e.Y)))
        ' Only replaces an existing hover node; while _HoverNode is Nothing it stays Nothing here.
        ' DragEnter compares FullPath, while DragOver compares Name.
        If Not (xHoverNode Is Nothing) And Not (_HoverNode Is Nothing) Then
            If Not (_HoverNode.FullPath = xHoverNode.FullPath) Then
                _HoverNode = xHoverNode
            End If
        End If
    End Sub

    Private Sub DLTreeViewExtender_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
        Dim xHoverNode As TreeNode = Me.GetNodeAt(PointToClient(New Point(e.X, e.Y)))

        If Not (xHoverNode Is Nothing) And Not (_HoverNode Is Nothing) Then
            If Not (_HoverNode.Name = xHoverNode.Name) Then
                _HoverNode = xHoverNode
            End If
        End If

        ' Move is offered on every drag-over, even with no node under the cursor.
        e.Effect = DragDropEffects.Move
    End Sub

    Private Function NodeBounds(ByVal node As TreeNode) As Rectangle
        ' Set the return value to the normal node bounds.
        Dim bounds As Rectangle = node.Bounds
        If node.Tag IsNot Nothing Then
            ' Retrieve a Graphics object from the TreeView handle
            ' and use it to calculate the display width of the tag.
            Dim g As Graphics = Me.CreateGraphics()
            Dim tagWidth As Integer = CInt(g.MeasureString(node.Tag.ToString(), Me.Font).Width) + 6

            ' Adjust the node bounds using the calculated value.
            bounds.Offset(tagWidth \ 2, 0)

            bounds = Rectangle.Inflate(bounds, tagWidth \ 2, 0)
            g.Dispose()
        End If

        Return bounds
    End Function

    Private Function embedNumberInIcon(ByVal thenumber As Integer, theImage As Bitmap, Optional BackColor As Color = Nothing, Optional ForeColor As Color = Nothing) As Bitmap
        ' A Color left at its default is Color.Empty, which equals Nothing, so red and white are
        ' used. Passing Color.Empty explicitly gives the same result.
        If BackColor = Nothing Then BackColor = Color.Red
        If ForeColor = Nothing Then ForeColor = Color.White
        Return fx.embedNumberInIcon(thenumber, theImage, BackColor, ForeColor, Nothing)
    End Function

    Private Sub DLTreeViewExtender_DrawNode(sender As Object, e As DrawTreeNodeEventArgs) Handles Me.DrawNode
        If HighlightWrappedText Then
            Dim sText As String = e.Node.Text
            Dim sMatchWrappedText As String = ""

            Dim pSignStart As Integer = InStr(sText, HighlightWrappedTextLeftString)
            Dim pSignEnd As Integer = InStr(sText, HighlightWrappedTextRightString)

            Dim DrawPos As Point = e.Bounds.Location
            Dim TextOffset As Double

            Dim brCol As SolidBrush = New SolidBrush(Color.Black)


            ' Only the first left and first right marker count. The right one must follow the
            ' left, otherwise the node is drawn normally.
            If pSignEnd > pSignStart And pSignStart > 0 Then

                ' InStr and Mid are 1-based. Example: "999 - Items (9)" has "(" at 13 and ")" at
                ' 15, so Mid takes "(9)" and Left(…, 12) leaves "999 - Items ".
                sMatchWrappedText = Mid(sText, pSignStart, pSignEnd - pSignStart + 1)
                sText = Strings.Left(sText, pSignStart - 1)
                e.Graphics.DrawString(sText, Me.Font, brCol, DrawPos)
                TextOffset = e.Graphics.MeasureString(sText, Me.Font).Width * 0.96
                ' Offset takes integers, so the scaled Double width is rounded on conversion.
                DrawPos.Offset(TextOffset, 0)

                brCol.Dispose()
                brCol = New SolidBrush(HighlightWrappedTextColor)
                e.Graphics.DrawString(sMatchWrappedText, Me.Font, brCol, DrawPos)
            Else
                ' This handler only runs in an owner-draw mode. If DrawMode is set that way
                ' directly while HighlightWrappedText is False, nothing draws the node text, so
                ' set it through HighlightWrappedText.
                e.DrawDefault = True
            End If
            brCol.Dispose()
        End If
    End Sub

    Private Sub DLTreeViewExtender_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles Me.ItemDrag
    End Sub

    ''' <summary>
    ''' A left press selects the node under the cursor and starts the hold timer, and MouseUp stops
    ''' it. If the timer ticks first, a drag begins from the selected node.
    ''' </summary>
    Private Sub DLTreeViewExtender_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Dim clickedNode As TreeNode = GetNodeAt(e.X, e.Y)

        If e.Button = MouseButtons.Right Then
            ' Select the node the user has clicked.
            ' The node appears selected until the menu is displayed on the screen.
            Try
                If Not clickedNode Is Nothing Then
                    SelectedNode = clickedNode
                End If
            Catch Ex As Exception
                ReportError(Ex, "DLTreeViewExtender - MouseDown")
            End Try
        ElseIf e.Button = MouseButtons.Left Then
            ' Pressing on empty space sets SelectedNode to Nothing.
            SelectedNode = clickedNode
            If Not clickedNode Is Nothing Then
                TimerTickBegin()
            End If
        Else
            Return
        End If
    End Sub
    Private Sub unHighlightNode(theNode As TreeNode)
        Try
            ' Nodes whose Tag is Nothing are never reset here, in either mode. With
            ' HighlightUseTag False, only a back colour equal to the current HighlightColor is
            ' reset, so changing HighlightColor between searches leaves earlier highlights in
            ' place.
            If theNode.Tag IsNot Nothing Then
                If HighlightUseTag Then
                    If theNode.Tag.ToString.Contains("/hl/") Then
                        theNode.BackColor = Me.BackColor
                        theNode.Tag = Replace(theNode.Tag, "/hl/", "")
                    End If
                Else
                    If theNode.BackColor = HighlightColor Then
                        theNode.BackColor = Me.BackColor
                    End If
                End If
            End If
        Catch Ex As Exception
            ReportError(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Expands and highlights the node. The boolean value determines if we should stop searching for further nodes.  
    ''' 
    ''' If the expandNode value is false, found nodes will not expand.  If the expandNode value is false then the boolean value returns true and we should stop searching for additional nodes.
    ''' If the expandNode value is true, found nodes will expand and the boolean value returns true when we reach a found node that is visible and we should stop searching for additional nodes.
    ''' </summary>
    ''' <param name="theNode"></param>
    ''' <param name="expandNode"></param>
    ''' <param name="highlightNode"></param>
    ''' <returns></returns>
    Private Function _ExpandMarkNode(theNode As TreeNode,
                                     Optional expandNode As Boolean = True,
                                     Optional highlightNode As Boolean = True, Optional selectNode As Boolean = False) As Boolean
        Dim VisibleFlag As Boolean = False
        If highlightNode Then


            If HighlightWrappedText = False Then
                theNode.BackColor = HighlightColor
            Else
                Dim myPenHighlight As New Pen(HighlightColor)
                Try
                    myPenHighlight.DashStyle = Drawing2D.DashStyle.Solid
                    Dim bounds As Drawing.Rectangle = NodeBounds(theNode)
                    bounds.Size = New Size(bounds.Width - 1, bounds.Height - 1)
                    ' The outline is drawn straight on the control surface and kept nowhere, so
                    ' the next repaint of that area removes it.
                    Using g As Graphics = Me.CreateGraphics
                        g.DrawRectangle(myPenHighlight, bounds)
                    End Using
                Finally
                    myPenHighlight.Dispose()
                End Try
            End If

            ' The "/hl/" marker lets unHighlightNode find nodes highlighted in tag mode. Only a
            ' text tag takes it, so a node whose tag is Nothing or another object gets no marker.
            If HighlightUseTag = True And TypeOf theNode.Tag Is String Then
                If theNode.Tag.Contains("/hl/") = False Then
                    theNode.Tag += "/hl/"
                End If
            End If
        End If

        If selectNode Then
            ' Nothing here calls Expand. With expandNode True the node is selected even if
            ' collapsed, and EnsureVisible opens its ancestors. With expandNode False only an
            ' already visible node is selected. Each match selects in turn, so the last selected
            ' match wins unless the search stops.
            If expandNode Or theNode.IsVisible Then
                theNode.TreeView.SelectedNode = theNode
                theNode.EnsureVisible()
                RaiseEvent NodeSelectedInSearch(theNode)
                VisibleFlag = True
            End If
        End If

        ' Every match is recorded, whether or not it was highlighted. FindAll clears this list
        ' only at the top level and only when clearPreviouslyHighlightedItems is True.
        If HighlightedNodes IsNot Nothing Then
            HighlightedNodes.Add(theNode)
        End If
        Return VisibleFlag
    End Function

    ''' <summary>
    ''' Top level of the collection only; children are not included.
    ''' </summary>
    Function treeNodeCollectionToList(ByVal tnCol As TreeNodeCollection) As List(Of TreeNode)
        Dim rList As New List(Of TreeNode)
        For Each node As TreeNode In tnCol
            rList.Add(node)
        Next
        Return rList
    End Function

    ''' <summary>
    ''' A Nothing node throws inside the loop; the error is reported and Nothing is returned.
    ''' </summary>
    Function NodeRoot(Node As TreeNode) As TreeNode
        Try

            Do While Not Node.Parent Is Nothing
                Node = Node.Parent
            Loop
        Catch Ex As Exception
            ReportError(Ex)
        End Try
        Return Node

    End Function


    ''' <summary>
    ''' Used to find and optionally highlight and expand nodes that match a particular text string value.  <br />Values that can be searched
    ''' include the value of the node name, text, or tag properties.  <br />
    '''  <br />
    ''' This code will locate and add any node matching the SearchString value to the _FoundNodes treenode list object.
    ''' If highLightResults is set to true, the background color of any node matching the Find_String object value
    ''' is changed to the .highlightColor attribute.
    '''  <br />
    ''' The return object is the **_FoundNodes** object returned as a List that contains the Found Items.
    ''' </summary>
    ''' <param name="FindString">The text string to search for</param>
    ''' <param name="bWildCard">When set tot rue, checks whether the searched value contains the Find_string value.  Else, Checks
    ''' if the searched value equals the Find_String Value.
    ''' </param>
    ''' <param name="bSearchInName">Indicates whether (or not) to Search the Nodename property</param>
    ''' <param name="bSearchInText">Indicates whether (or not) to search the Node.Text Property</param>
    ''' <param name="bSearchInTag">Indicates whether (or not) to RSearch the Node.Tag Property</param>
    ''' <param name="internalRoot">Used internally as a parameter for recursive calling. Should not be called externally unless you
    ''' want to search a specific node0 rather than All Nodes in a Tree.</param>
    ''' <param name="highLightResults">Indicates whether (or not) found nodes' background colors should be changed to the
    ''' Public me.Highlightcolor value.</param>
    ''' <param name="expandFoundNodes"></param>
    ''' <param name="clearPreviouslyHighlightedItems"></param>
    ''' <param name="addHighlightTag"></param>
    ''' <param name="selectFirstItem"></param>
    ''' <param name="stripHighlightTags"></param>
    ''' <param name="stopOnFirstMatch"></param>
    ''' <param name="stopOnFirstVisibleMatch"></param>
    ''' <param name="level">Used internally as a parameter for recursive calling. Should not be called externally unless you want to search a specific node0 rather than All Nodes in a Tree.</param>
    Function FindAll(ByVal FindString As String,
                                        ByVal bWildCard As Boolean,
                                        ByVal bSearchInName As Boolean,
                                        ByVal bSearchInText As Boolean,
                                        ByVal bSearchInTag As Boolean,
                            Optional ByVal internalRoot As TreeNode = Nothing,
                            Optional ByVal highLightResults As Boolean = False,
                            Optional ByVal expandFoundNodes As Boolean = True,
                            Optional ByVal clearPreviouslyHighlightedItems As Boolean = True,
                            Optional ByVal addHighlightTag As Boolean = True,
                            Optional ByVal selectFirstItem As Boolean = True,
                            Optional ByVal stripHighlightTags As Boolean = True,
                            Optional ByVal stopOnFirstMatch As Boolean = False,
                            Optional ByVal stopOnFirstVisibleMatch As Boolean = True, Optional ByVal level As Integer = 0) As List(Of TreeNode)

        ' Results collect in the _FoundNodes field, and that same list instance is returned. Matches come
        ' in depth-first order, parent before children. A node that matches in more than one of
        ' name, text and tag is added once for each field.
        With Me  'This TreeView is referred to in code as the .object.


            ' **** DECLARE LOCAL VARIABLES ****
            Dim sTagValue As String = ""
            Dim visibleMatch As Boolean = False


            ' **** SET DEFAULTS if NOT PASSED ****

            If highLightResults = True And Me.HighlightColor = Color.Black Then
                Me.HighlightColor = Color.Yellow
            End If

            Dim nodeCol As TreeNodeCollection

            If internalRoot Is Nothing Then

                If clearPreviouslyHighlightedItems Then
                    If HighlightedNodes Is Nothing Then
                        HighlightedNodes = New List(Of TreeNode)
                    End If
                    Me.HighlightedNodes.Clear()
                End If

                ' Cleared only at the top level; nested calls append. Any list returned by an
                ' earlier call is this same object, so it is emptied here too.
                _FoundNodes.Clear()

                If .Nodes.Count > 0 Then
                    ' For a top-level node NodeRoot returns the node itself. internalRoot is only
                    ' read again in the error text, while the loop walks .Nodes.
                    internalRoot = NodeRoot(.Nodes(0))
                End If
                nodeCol = .Nodes
            Else
                nodeCol = internalRoot.Nodes
            End If


            ' **** MAIN ENGINE TO SEARCH THROUGH NODES ****

            Try

                For Each xNode In nodeCol
                    If highLightResults Then
                        ' Every visited node is reset before being tested, so old highlights go
                        ' away across the whole part of the tree that is searched.
                        unHighlightNode(xNode)
                    End If

                    'Search for the appropriate item.
                    If bSearchInName = True And xNode.Name IsNot Nothing Then
                        If bWildCard Then
                            ' Both sides are lowercased with the current culture, which makes the
                            ' match case-insensitive. A Nothing FindString throws here.
                            If xNode.Name.ToString.ToLower.Contains(FindString.ToLower) Then
                                WriteDebug("Adding " & xNode.fullpath)
                                _FoundNodes.Add(xNode)
                                visibleMatch = _ExpandMarkNode(xNode, expandFoundNodes, highLightResults, selectFirstItem)
                                ' visibleMatch is True only when selectFirstItem is set and the node
                                ' was selected, so stopOnFirstVisibleMatch has no effect without
                                ' selectFirstItem.
                                If stopOnFirstMatch = True Or (stopOnFirstVisibleMatch And visibleMatch) Then
                                    Return _FoundNodes
                                End If
                            End If
                        Else
                            If xNode.Name.ToString.ToLower = FindString.ToLower Then
                                _FoundNodes.Add(xNode)
                                visibleMatch = _ExpandMarkNode(xNode, expandFoundNodes, highLightResults, selectFirstItem)
                                If stopOnFirstMatch = True Or (stopOnFirstVisibleMatch And visibleMatch) Then
                                    Return _FoundNodes
                                End If
                            End If
                        End If
                    End If


                    If bSearchInText = True And xNode.Text.ToString IsNot Nothing Then
                        If bWildCard Then
                            If xNode.Text.ToString.ToLower.Contains(FindString.ToLower) Then
                                _FoundNodes.Add(xNode)
                                visibleMatch = _ExpandMarkNode(xNode, expandFoundNodes, highLightResults, selectFirstItem)
                                If stopOnFirstMatch = True Or (stopOnFirstVisibleMatch And visibleMatch) Then
                                    Return _FoundNodes
                                End If
                            End If
                        Else
                            If xNode.Text.ToString.ToLower = FindString.ToLower Then
                                _FoundNodes.Add(xNode)
                                visibleMatch = _ExpandMarkNode(xNode, expandFoundNodes, highLightResults, selectFirstItem)
                                If stopOnFirstMatch = True Or (stopOnFirstVisibleMatch And visibleMatch) Then
                                    Return _FoundNodes
                                End If
                            End If
                        End If
                    End If

                    If bSearchInTag = True And xNode.Tag IsNot Nothing Then
                        If stripHighlightTags = True Then
                            ' The marker is stripped after lowercasing, so a tag search never
                            ' matches on the highlight marker itself.
                            sTagValue = xNode.Tag.ToString.ToLower.Replace("/hl/", "")
                        Else
                            sTagValue = xNode.Tag.ToString.ToLower
                        End If

                        If bWildCard Then
                            If sTagValue.Contains(FindString.ToLower) Then
                                _FoundNodes.Add(xNode)
                                visibleMatch = _ExpandMarkNode(xNode, expandFoundNodes, highLightResults, selectFirstItem)
                                If stopOnFirstMatch = True Or (stopOnFirstVisibleMatch And visibleMatch) Then
                                    Return _FoundNodes
                                End If
                            End If
                        Else
                            If sTagValue = FindString.ToLower Then
                                _FoundNodes.Add(xNode)
                                visibleMatch = _ExpandMarkNode(xNode, expandFoundNodes, highLightResults, selectFirstItem)
                                If stopOnFirstMatch = True Or (stopOnFirstVisibleMatch And visibleMatch) Then
                                    Return _FoundNodes
                                End If
                            End If
                        End If
                    End If

                    If stopOnFirstMatch = True And _FoundNodes.Count > 0 Then
                        Return _FoundNodes
                    End If

                    ' GetNodeCount(True) counts all descendants, so more than zero simply means
                    ' the node has children.
                    If xNode.GetNodeCount(True) > 0 Then
                        ' The recursive call adds into the same _FoundNodes field, so its return value is
                        ' not needed. Only stopOnFirstMatch is checked again after it returns. A
                        ' nested level that stops on a visible match ends only that level, and
                        ' this loop goes on with the next sibling.
                        FindAll(FindString, bWildCard, bSearchInName, bSearchInText, bSearchInTag, xNode, highLightResults, expandFoundNodes, True, addHighlightTag, selectFirstItem, stripHighlightTags, stopOnFirstMatch, stopOnFirstVisibleMatch, level + 1)
                    End If

                    If stopOnFirstMatch = True And _FoundNodes.Count > 0 Then
                        Return _FoundNodes
                    End If

                Next

            Catch Ex As Exception
                ReportError(Ex, "findAll." & internalRoot.Text)
                ' Nested levels report the error and return their partial results, so the outer
                ' loop continues. Only the top-level call rethrows.
                If level = 0 Then
                    Throw Ex
                End If
            End Try

            Return _FoundNodes

        End With

    End Function


    ''' <summary>
    ''' Only the family is kept. The new Font is Regular in points, so bold or italic is dropped.
    ''' </summary>
    Public Sub setFontSize(ByVal newSize As Single)
        Me.Font = New Font(Me.Font.FontFamily, newSize)
    End Sub

    Private _FoundNodes As New List(Of TreeNode)

    Public Function RemoveAllByName(ByVal sNodeName As String) As Boolean
        Try
            ' Exact match on name, text and tag. With expandFoundNodes, selectFirstItem and
            ' stopOnFirstVisibleMatch all True, each search level returns at its first selected
            ' match, so at most one direct member of each sibling collection is removed. The hit
            ' is also selected, and HighlightedNodes is cleared.
            _FoundNodes = FindAll(sNodeName, False, True, True, True, Nothing, False, True, True, True, True, True, False, True)
            For i As Integer = 0 To _FoundNodes.Count - 1
                _FoundNodes.Item(i).Remove()
            Next
            Return True
        Catch Ex As Exception
            ReportError(Ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Index is the position among siblings, so the result is only meaningful for nodes with the
    ''' same parent. Example: indices 2 and 5 give 3.
    ''' </summary>
    Public Function NodeDistance(ByVal node1 As TreeNode, ByVal node2 As TreeNode) As Integer
        Return node2.Index - node1.Index
    End Function

#End Region


    Public Sub New()
        ' call the base constructor
        MyBase.New()
        ' initialize the HighlightedNodes object
        HighlightedNodes = New List(Of TreeNode)
        ' initialize the animated nodes object
        _AnimatedNodes = New List(Of NodeAnimationStruct)
    End Sub

    Private Sub DLTreeViewExtender_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        TimerTickEnd()
    End Sub
    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'DLTreeViewExtender
        '
        ResumeLayout(False)

    End Sub
    Private Sub TimerTickBegin()
        If _dragHoldTimer Is Nothing Then
            _dragHoldTimer = New Windows.Forms.Timer
            ' A press must be held 500 ms before the drag starts. The interval is only set when
            ' the timer is first created.
            _dragHoldTimer.Interval = 500
        End If
        _dragHoldTimer.Enabled = True
    End Sub
    Private Sub TimerTickEnd()
        If _dragHoldTimer IsNot Nothing Then
            _dragHoldTimer.Enabled = False
        End If
    End Sub

    Private Sub _dragHoldTimer_Tick(sender As Object, e As EventArgs) Handles _dragHoldTimer.Tick
        ' One hold starts one drag: the drag swallows the mouse release that would stop the timer.
        TimerTickEnd()
        Try

            ' The original colour is saved so DragDrop can restore it. If no node is selected, the
            ' NullReferenceException is caught and reported.
            _DraggedNodeOriginalBackColor = SelectedNode.BackColor

            _DraggedNode = SelectedNode
            ' A clone is the drag payload. The original node stays in the tree, and _DraggedNode
            ' keeps the reference to it.
            DoDragDrop(SelectedNode.Clone(), DragDropEffects.All)
        Catch Ex As Exception
            ReportError(Ex)
        End Try

    End Sub
    Private Sub DLTreeViewExtender_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        TimerTickEnd()
    End Sub
    Private Sub DLTreeViewExtender_NodeMouseHover(sender As Object, e As TreeNodeMouseHoverEventArgs) Handles Me.NodeMouseHover
        Try

            If Not e.Node Is Nothing Then
                If _HoverNode Is Nothing Then
                    _HoverNode = e.Node
                Else
                    If _HoverNode.Index <> e.Node.Index Then
                        _HoverNode = e.Node
                    End If
                End If
            End If

        Catch Ex As Exception
            ReportError(Ex)
        End Try

    End Sub

#Region " Get All Selected Nodes"
    ''' <summary>
    ''' A TreeView has one SelectedNode, so this list holds at most one node.
    ''' </summary>
    Friend Function GetAllSelectedNodes(ByVal node As TreeNodeCollection) As List(Of TreeNode)
        ' Create a new list of node
        Dim myListOfNodes As New List(Of TreeNode)
        ' Start of enumerating processing
        Dim myEnumerator As IEnumerator = node.GetEnumerator
        Try
            ' Processing all node in the collection
            While myEnumerator.MoveNext

                ' Set the node
                Dim childNode As TreeNode = DirectCast(myEnumerator.Current, TreeNode)
                ' If the node is selected
                If childNode.IsSelected Then
                    ' Add the node to the resultList
                    myListOfNodes.Add(childNode)
                End If
                ' Fill the list with the node of children
                myListOfNodes.AddRange(GetAllSelectedNodes(childNode.Nodes))
            End While

        Finally
            ' At the end, check if enumerator support IDisposable interface then release it
            If TypeOf myEnumerator Is IDisposable Then
                TryCast(myEnumerator, IDisposable).Dispose()
            End If
        End Try
        ' Return the list
        Return myListOfNodes
    End Function

    Friend Function GetAllCheckedNodes(ByVal node As TreeNodeCollection) As List(Of TreeNode)
        ' Create a new list of node
        Dim myListOfNodes As New List(Of TreeNode)
        ' Start of enumerating processing
        Dim myEnumerator As IEnumerator = node.GetEnumerator
        Try
            ' Processing all node in the collection
            While myEnumerator.MoveNext

                ' Set the node
                Dim childNode As TreeNode = DirectCast(myEnumerator.Current, TreeNode)
                ' If the node is checked
                If childNode.Checked Then
                    ' Add the node to the result list
                    myListOfNodes.Add(childNode)
                End If
                ' Fill the list with the node of children
                myListOfNodes.AddRange(GetAllCheckedNodes(childNode.Nodes))
            End While

        Finally
            ' At the end, check if enumerator support IDisposable interface then release it
            If TypeOf myEnumerator Is IDisposable Then
                TryCast(myEnumerator, IDisposable).Dispose()
            End If
        End Try
        ' Return the list
        Return myListOfNodes
    End Function

    Friend Function GetAllExpandedNodes(ByVal node As TreeNodeCollection) As List(Of TreeNode)
        ' Create a new list of node
        Dim myListOfNodes As New List(Of TreeNode)
        ' Start of enumerating processing
        Dim myEnumerator As IEnumerator = node.GetEnumerator
        Try
            ' Processing all node in the collection
            While myEnumerator.MoveNext

                ' Set the node
                Dim childNode As TreeNode = DirectCast(myEnumerator.Current, TreeNode)
                ' If the node is expanded
                If childNode.IsExpanded Then
                    ' Add the node to the result list
                    myListOfNodes.Add(childNode)
                End If
                ' Fill the list with the node of children
                myListOfNodes.AddRange(GetAllExpandedNodes(childNode.Nodes))
            End While

        Finally
            ' At the end, check if enumerator support IDisposable interface then release it
            If TypeOf myEnumerator Is IDisposable Then
                TryCast(myEnumerator, IDisposable).Dispose()
            End If
        End Try
        ' Return the list
        Return myListOfNodes
    End Function

    ''' <summary>
    ''' Every node at every depth, parent before its children.
    ''' </summary>
    Friend Function GetAllNodes(ByVal node As TreeNodeCollection) As List(Of TreeNode)
        ' Create a new list of node
        Dim myListOfNodes As New List(Of TreeNode)
        ' Start of enumerating processing
        Dim myEnumerator As IEnumerator = node.GetEnumerator
        Try
            ' Processing all node in the collection
            While myEnumerator.MoveNext

                ' Set the node
                Dim childNode As TreeNode = DirectCast(myEnumerator.Current, TreeNode)
                myListOfNodes.Add(childNode)
                ' Fill the list with the node of children
                myListOfNodes.AddRange(GetAllNodes(childNode.Nodes))
            End While

        Finally
            ' At the end, check if enumerator support IDisposable interface then release it
            If TypeOf myEnumerator Is IDisposable Then
                TryCast(myEnumerator, IDisposable).Dispose()
            End If
        End Try
        ' Return the list
        Return myListOfNodes
    End Function
#End Region

#Region " Support for clone methods"

    ''' <summary>
    ''' Intended to clone all nodes from this treeview into another treeview.
    ''' any expanded nodes in the original record are re-expanded. If the destination control is nothing, nodes are cloned into
    ''' the treeview instantiating the clone function
    ''' </summary>
    ''' <param name="DestControl">A DLTreeviewExtender object.  Nodes are cloned into this control.</param>
    ''' <returns>An array of treenode objects.</returns>
    ''' <remarks></remarks>
    Public Function CloneNodes(Optional ByVal DestControl As DLTreeViewExtender = Nothing) As TreeNode()
        Dim NodesList As TreeNode() = Nothing
        Try
            ' With no nodes this yields an empty array. After an error, the rest of the array
            ' stays Nothing.
            ReDim NodesList(Me.Nodes.Count - 1)
            Dim idx As Integer = 0
            Dim expandedList As List(Of TreeNode) = Me.GetAllExpandedNodes(Me.Nodes)
            For Each xNode As TreeNode In Me.Nodes
                Dim clonedNode As TreeNode = xNode.Clone

                ' Expanded state is matched by Name against nodes at any depth, but only the
                ' top-level clone gets Expand called here.
                If expandedList.Exists(Function(x) x.Name = clonedNode.Name) Then
                    clonedNode.Expand()
                End If

                NodesList(idx) = clonedNode
                idx += 1
            Next
        Catch Ex As Exception
            ReportError(Ex)
        End Try
        Return NodesList
    End Function


    ''' <summary>
    ''' This function clones the current DLTreeView object (all nodes and image settings). It takes as an optional parameter 
    ''' 
    ''' </summary>
    ''' <param name="DestControl">An optional DLTreeview control into which the relevant nodes should be cloned.  When omitted, the nodes are 
    ''' cloned into a new DLTreeView object. </param>
    ''' <returns>A reference to the DLTreeView control containing the cloned nodes.</returns>
    Public Function Clone(Optional ByVal DestControl As DLTreeViewExtender = Nothing) As DLTreeViewExtender

        Dim newDL As DLTreeViewExtender
        If Not DestControl Is Nothing Then
            newDL = DestControl
        Else
            newDL = New DLTreeViewExtender
        End If

        ' Only CheckBoxes and ImageList are carried over; other display settings keep newDL's
        ' values.
        newDL.CheckBoxes = Me.CheckBoxes
        'Assign the imageList property
        newDL.ImageList = Me.ImageList
        'if required, put the nodes into the treeview extender from which this method is being called.

        newDL.Nodes.AddRange(Me.CloneNodes(DestControl))

        Dim selectedNodes As List(Of TreeNode) = Me.GetAllSelectedNodes(Me.Nodes)
        For Each XNode As TreeNode In selectedNodes
            ' Each selected node must have a Name found in newDL, or indexing the empty Find
            ' result throws. With duplicate names, the first found wins. A node without a Name
            ' cannot be looked up, so it is not selected in newDL.
            If XNode.Name <> "" Then newDL.SelectedNode = newDL.Nodes.Find(XNode.Name, True)(0)
        Next

        Return newDL

    End Function
#End Region

#Region " Additional Useful Treenode Methods"

    Public Function RemoveNumberBracketsFromString(inText As String, Optional bracket1 As String = "[",
                                                   Optional bracket2 As String = "]") As String
        Dim outText As String = inText

        Try
            Dim pos1 As Integer = InStr(inText, bracket1)
            Dim pos2 As Integer = InStr(inText, bracket2)


            If pos2 > pos1 Then
                ' InStr is 1-based and Substring 0-based, so this takes the text between the
                ' brackets. Example: "Tools [12]" gives pos1 7 and pos2 10, Substring(7, 2) =
                ' "12", and the result is "Tools". Otherwise the input comes back unchanged.
                If IsNumeric(inText.Substring(pos1, (pos2 - pos1 - 1))) Then
                    outText = Trim(Strings.Left(outText, pos1 - 1))
                End If
            End If
        Catch Ex As Exception
            ReportError(Ex)
        End Try


        Return outText
    End Function

    'Overloaded method to get a node based on node.text
    Public Function getNodeByText(ByVal nodeText As String) As TreeNode
        ' Never returns Nothing. With no match, the result is a new TreeNode that belongs to no
        ' tree. stopOnFirstMatch gives the first match in depth-first order. The call also empties
        ' HighlightedNodes and the shared result list.
        getNodeByText = New TreeNode
        Dim tempList As List(Of TreeNode) =
                FindAll(nodeText, False, False, True, False, , False, False, True, False, False, True, True, True)
        If tempList.Count > 0 Then
            getNodeByText = tempList(0)
        End If
    End Function

    'Overloaded Method to get a node based on node.name
    Public Function getNodeByName(ByVal nodeName As String) As TreeNode
        ' Same rules as getNodeByText, matching on Name only.
        getNodeByName = New TreeNode
        Dim tempList As List(Of TreeNode) =
                FindAll(nodeName, False, True, False, False, , False, False, True, False, False, True, True, True)
        If tempList.Count > 0 Then
            getNodeByName = tempList(0)
        End If
    End Function

    'Overloaded Method to get a node based on node.tag
    Public Function getNodeByTag(ByVal nodetag As String) As TreeNode
        ' Same rules as getNodeByText, matching on Tag only.
        getNodeByTag = New TreeNode
        Dim tempList As List(Of TreeNode) =
                FindAll(nodetag, False, False, False, True, , False, False, True, False, False, True, True, True)
        If tempList.Count > 0 Then
            getNodeByTag = tempList(0)
        End If
    End Function

    ''' <summary>
    ''' This function will return the result of the findall function, matching nodes based only on the
    ''' nodetag method.  Other search methods remain the overloaded method versions (Find string, bool WildCardTest, 
    ''' search nodetext (bool), search nodename (bool), search nodetag (bool) by not searching for them if the text,
    ''' name or tag values are set to true.  
    ''' 
    ''' </summary>
    ''' <param name="nodetag"></param>
    ''' <returns></returns>
    Public Function getNodesByTag(ByVal nodetag As String) As List(Of TreeNode)
        ' selectFirstItem is False, so visibleMatch never stops the search and every tag match is
        ' collected. The returned list is the shared _FoundNodes instance, and the next FindAll call
        ' empties and refills it, so copy it to keep it.
        getNodesByTag = FindAll(nodetag, False, False, False, True, , False, False, True, False, False, True, False, True)
    End Function

#End Region

#Region " Code to Activate/Deactivate Node Icon Animation"

    ''' <summary>
    ''' Starts the TreeView's Image Animation of Icons Present in the List(of NodeAnimatedStruct)  object.
    ''' It has an optional byval parameter, timerInterval.  If timerInterval is passed, the internal animatedIcon timerinterval property is
    ''' modified.  
    ''' </summary>
    ''' <param name="timerInterval"></param>
    ''' <remarks>
    ''' The function generally populates the nodeAnimationStruct object.  The code is written to work with 100% image animation.
    ''' Images should be present in the display at 100% in order for alpha layering to not affect the animation.
    ''' The animation timer increments the currentitemcounter each time it ticks, and sets the node's image keys
    ''' to the animation stage x, rather than attempting to swap colors per frame.
    ''' to do this, the following global declarations must appear in the calling form:
    '''     Public WithEvents MyTree As New GalteZa.DLTreeViewExtender  
    '''         'Assumes mytree is a treeview control, either instantiated by code (as in this example_ or placed on the form surface
    ''' </remarks>
    Public Sub AnimateTreeIconStart(Optional ByVal timerInterval As Integer = Nothing)
        IsAnimating = True
        ' Nothing for an Integer is 0, so passing 0 or omitting the argument keeps the current
        ' interval. A new Forms timer starts at 100 ms.
        If Not timerInterval = Nothing Then
            _animationTimer.Interval = timerInterval
        End If
        _animationTimer.Enabled = True
    End Sub

    Public Sub AnimateTreeIconStop()

        IsAnimating = False
        _animationTimer.Enabled = False

        If Not AnimatedNodes Is Nothing Then
            ' TheNode is a reference, so setting keys through the loop copy changes the real node.
            ' The list is cleared afterwards, so animations must be added again before the next
            ' start.
            For Each node In AnimatedNodes
                node.TheNode.ImageKey = node.OriginalImageKey
                node.TheNode.SelectedImageKey = node.OriginalSelectedImageKey
            Next
            AnimatedNodes.Clear()
        End If

    End Sub

    Private Sub AnimateTreeIcon()

        If _AnimatedNodes Is Nothing Then
            Return
        End If

        ' Each entry needs a non-Nothing TheNode, at least one key in AnimatedImageKeys, and
        ' currentItemCounter inside that range, or indexing throws on the tick.
        For i As Integer = 0 To _AnimatedNodes.Count - 1
            Dim animatedNode As NodeAnimationStruct = _AnimatedNodes(i)
            If (animatedNode.currentItemCounter = 0) Then
                animatedNode.currentItemCounter = 0
            End If
            If (Not (animatedNode.TheNode.ImageKey = animatedNode.AnimatedImageKeys.Item(animatedNode.currentItemCounter))) Then
                animatedNode.TheNode.ImageKey = animatedNode.AnimatedImageKeys.Item(animatedNode.currentItemCounter)
            End If

            If (Not (animatedNode.TheNode.SelectedImageKey = animatedNode.AnimatedImageKeys.Item(animatedNode.currentItemCounter))) Then
                animatedNode.TheNode.SelectedImageKey = animatedNode.AnimatedImageKeys.Item(animatedNode.currentItemCounter)
            End If

            animatedNode.currentItemCounter += 1
            ' Wraps the frame index. With three keys the frames run 0, 1, 2, 0.
            If (animatedNode.currentItemCounter >= animatedNode.AnimatedImageKeys.Count) Then
                animatedNode.currentItemCounter = 0
            End If
            ' NodeAnimationStruct is a value type, so animatedNode is a copy. It must be written
            ' back into the list, or the counter advance is lost and every tick shows the same
            ' frame.
            _AnimatedNodes(i) = animatedNode
        Next

    End Sub

    Private Sub _animationTimer_Tick(sender As Object, e As EventArgs) Handles _animationTimer.Tick
        AnimateTreeIcon()
    End Sub

    ''' <summary>
    ''' Restores the original image keys and stops the timer when the control goes away.
    ''' </summary>
    Private Sub DLTreeViewExtender_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        AnimateTreeIconStop()
    End Sub

#End Region

End Class
End Namespace
