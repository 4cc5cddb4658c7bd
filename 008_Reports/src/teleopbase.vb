' Keeps an in-memory ordered tree whose nodes track how many descendants they have and how many
' rows they take up when displayed, and records a status change for a node in the database.
' TreeNode2 holds a parent reference and doubly linked sibling references. NodeChildren owns each
' node's direct children in a Collection keyed by generated name, plus first and last pointers,
' and each of its adds, inserts and removes passes count changes up through AddToTotal and
' AddToVisible. A node is moved by copying its subtree into the new place and then removing the
' original. StatusUpdater runs one parameterised command on the shared connection, but only when
' its stored code matches one of three values.
Imports System.Data.SqlClient

Public Class StatusUpdater
    ''' <summary>
    ''' Prefixed to the context text passed to AppState.HandleError.
    ''' </summary>
    Dim moduleName As String

    Public Sub New()
        moduleName = Resources2.StringTable.GetString2(52716)
    End Sub

    ''' <summary>
    ''' Set through SetStatusCode before UpdateStatus is called; UpdateStatus reads it to choose
    ''' whether to run anything.
    ''' </summary>
    Private statusCode As String

    Public Function GetStatusCode() As String
        Return statusCode
    End Function

    Public Sub SetStatusCode(ByVal value As String)
        statusCode = value
    End Sub

    ''' <summary>
    ''' Command text is chosen only when statusCode equals one of three string-table values; any
    ''' other code leaves sqltxt empty and returns without touching the database. Exceptions are
    ''' handed to AppState.HandleError and not rethrown, so the caller cannot tell whether the
    ''' update ran.
    ''' </summary>
    Public Sub UpdateStatus(ByVal nodeID As Integer)
        Dim cmd As SqlCommand
        Try
            Dim sqltxt As String = ""
            If statusCode = Resources2.StringTable.GetString2(52720) Or statusCode = Resources2.StringTable.GetString2(52724) Or statusCode = Resources2.StringTable.GetString2(52728) Then
                sqltxt = Resources2.StringTable.GetString2(52732)
            End If
            If sqltxt = "" Then
                Return
            End If

            cmd = New SqlCommand
            With cmd
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = sqltxt
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(52736), nodeID)
                End With
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(52740), ex.Message, "")
        Finally
            cmd = Nothing
        End Try
    End Sub

End Class

Public Class TreeNode2
    Dim mName As String
    Dim mCode As String
    Dim mValue As String
    ''' <summary>
    ''' False means collapsed: the node still counts as one displayed row, but its descendants do
    ''' not.
    ''' </summary>
    Dim mVisible As Boolean
    ''' <summary>
    ''' Number of descendants at every depth, not counting this node; kept current by AddToTotal.
    ''' </summary>
    Dim mTotal As Integer
    ''' <summary>
    ''' Rows this subtree occupies when displayed: 1 for a leaf or collapsed node, otherwise 1 plus
    ''' each child's own count.
    ''' </summary>
    Dim mVisibleCount As Integer
    Dim mLevel As Integer
    Dim mChildren As NodeChildren
    Dim mParent As TreeNode2
    Dim mPrevious As TreeNode2
    Dim mNext As TreeNode2

    ''' <summary>
    ''' 1-based preorder position among all nodes, collapsed or not, with the root at 1. Each
    ''' previous sibling adds itself plus its descendants, then the parent's position is added.
    ''' Example: take a root whose child A has two descendants, followed by child B. For B this
    ''' gives 1 + (1+2) + 1 = 5. GetNodeAt maps positions back to nodes.
    ''' </summary>
    Friend Function ComputeWeight() As Integer
        Dim node As TreeNode2 = Me
        Dim count As Integer = 1
        Do While True
            Dim previous As TreeNode2 = node.GetPreviousSibling()
            If previous Is Nothing Then
                If mParent Is Nothing = False Then
                    count += mParent.ComputeWeight()
                End If
                Exit Do
            End If
            node = previous
            count = count + 1 + node.GetChildCount()
        Loop
        Return count
    End Function

    Friend Function GetPreviousSibling() As TreeNode2
        Return mPrevious
    End Function

    Friend Sub SetPreviousSibling(ByVal node As TreeNode2)
        mPrevious = node
    End Sub

    Friend Function GetNextSibling() As TreeNode2
        Return mNext
    End Function

    Friend Sub SetNextSibling(ByVal node As TreeNode2)
        mNext = node
    End Sub

    Friend Function GetRoot() As TreeNode2
        If mParent Is Nothing Then
            Return Me
        Else
            Return mParent.GetRoot()
        End If
    End Function

    Friend Function GetVisibleCount() As Integer
        Return mVisibleCount
    End Function

    Public Function GetParent() As TreeNode2
        Return mParent
    End Function

    Public Sub SetParent(ByVal node As TreeNode2)
        mParent = node
    End Sub

    Public Function GetLevel() As Integer
        Return mLevel
    End Function

    Public Function GetName() As String
        Return mName
    End Function

    Public Sub SetName(ByVal s As String)
        mName = s
    End Sub

    Public Function GetCode() As String
        Return mCode
    End Function

    Public Sub SetCode(ByVal s As String)
        mCode = s
    End Sub

    Public Function GetValue() As String
        Return mValue
    End Function

    Public Sub SetValue(ByVal s As String)
        mValue = s
    End Sub

    ''' <summary>
    ''' Reports only whether the children collection exists, not whether it holds any nodes. Calling
    ''' GetChildren creates it, so this returns True afterwards even when empty.
    ''' </summary>
    Public Function HasChildren() As Boolean
        If mChildren Is Nothing Then
            Return False
        End If

        Return True
    End Function

    Public Function GetChildren() As NodeChildren
        If mChildren Is Nothing Then
            mChildren = New NodeChildren(Me)
        End If

        Return mChildren
    End Function

    Public Function IsVisibleNode() As Boolean
        Return mVisible
    End Function

    ''' <summary>
    ''' Climbs exactly mLevel ancestors and fails on the first collapsed one, so mLevel must match
    ''' the node's real depth.
    ''' </summary>
    Public Function IsAncestorChainVisible() As Boolean
        If mLevel = 0 Then
            Return True
        End If

        Dim node As TreeNode2 = mParent
        Dim cnt As Integer
        For cnt = mLevel To 1 Step -1
            If node.IsVisibleNode() = False Then
                Return False
            End If
            node = node.GetParent()
        Next cnt

        Return True
    End Function

    Public Function GetChildCount() As Integer
        Return mTotal
    End Function

    ''' <summary>
    ''' Rebuilds source's descendants under target, carrying over code, value and collapsed state.
    ''' Targets get new names from their own collections. The target is collapsed before children
    ''' are added, so those additions do not raise the visible counts above it.
    ''' </summary>
    Private Sub CopySubtree(ByVal source As TreeNode2, ByVal target As TreeNode2)
        If source.IsVisibleNode() = False Then
            target.Hide()
        End If

        If source.GetChildCount() > 0 Then
            Dim child As TreeNode2
            Dim value As String
            Dim code As String
            Dim src As TreeNode2 = source.GetChildren().GetFirstChild()
            ' Counts by GetCount but walks the next-sibling links. Collection index order is
            ' insertion order and can differ from sibling order after inserts.
            For i As Integer = 1 To source.GetChildren().GetCount()
                child = src
                code = child.GetCode()
                value = child.GetValue()
                child = Nothing
                Dim copy As TreeNode2 = target.GetChildren().AddNode(code, value)
                If (src.IsVisibleNode() = False) Then
                    copy.Hide()
                End If
                Me.CopySubtree(src, copy)
                src = src.GetNextSibling()
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Applies the delta to this node and to every ancestor up to the root.
    ''' </summary>
    Friend Sub AddToTotal(ByVal i As Integer)
        mTotal += i

        If Not (mParent Is Nothing) Then
            mParent.AddToTotal(i)
        End If
    End Sub

    ''' <summary>
    ''' Propagation stops at the first collapsed ancestor, whose row count stays 1 whatever happens
    ''' below it.
    ''' </summary>
    Friend Sub AddToVisible(ByVal i As Integer)
        mVisibleCount += i

        If ((Not (mParent Is Nothing)) AndAlso mParent.IsVisibleNode()) Then
            mParent.AddToVisible(i)
        End If
    End Sub

    Friend Function FindPreviousNode() As TreeNode2
        Return FindPreviousNode(False)
    End Function

    ''' <summary>
    ''' Returns the node displayed right after this one, or Nothing at the end. The loop keeps
    ''' overwriting hidden while climbing, so the topmost collapsed ancestor stands in for this
    ''' node. A True flag skips this node's children and is used when climbing out of a finished
    ''' subtree. Level-1 nodes never climb to the root.
    ''' </summary>
    Friend Function FindPreviousNode(ByVal flag As Boolean) As TreeNode2
        Dim hidden As TreeNode2 = Nothing
        If mLevel > 0 Then
            Dim node As TreeNode2 = mParent
            Dim cnt As Integer
            For cnt = mLevel To 1 Step -1

                If (node.IsVisibleNode() = False) Then
                    hidden = node
                End If

                node = node.GetParent()
            Next
        End If
        If Not hidden Is Nothing Then
            Return hidden.FindPreviousNode()
        End If

        If ((flag = False) And mVisible And (mTotal > 0)) Then
            Return mChildren.GetFirstChild()
        End If

        If mNext Is Nothing Then
            If ((Not (mParent Is Nothing) And (mLevel <> 1))) Then
                Return mParent.FindPreviousNode(True)
            End If

            Return Nothing
        End If

        Return mNext

    End Function

    ''' <summary>
    ''' A count of 1 means a leaf or a collapsed node, so that node is the last row; otherwise the
    ''' result is the last child's own last row.
    ''' </summary>
    Friend Function FindLastVisible() As TreeNode2
        If mVisibleCount = 1 Then
            Return Me
        End If

        Return mChildren.GetLastChild().FindLastVisible()
    End Function

    ''' <summary>
    ''' Returns the node displayed right before this one. That is the topmost collapsed ancestor if
    ''' there is one, else the last displayed row of the previous sibling, else the parent. Only the
    ''' root gets Nothing.
    ''' </summary>
    Friend Function FindNextNode() As TreeNode2
        Dim node As TreeNode2 = Nothing
        If mLevel > 0 Then
            Dim node2 As TreeNode2 = mParent
            For i As Integer = mLevel To 1 Step -1

                If (node2.IsVisibleNode() = False) Then
                    node = node2
                End If

                node2 = node2.GetParent()
            Next i
        End If

        If node IsNot Nothing Then
            Return node
        End If

        If mPrevious Is Nothing = False Then
            Return mPrevious.FindLastVisible()
        End If

        If mParent Is Nothing Then
            Return Nothing
        End If

        Return mParent
    End Function

    ''' <summary>
    ''' Builds a root at level 0; mVisibleCount starts at 1 because the node is its own row.
    ''' </summary>
    Public Sub New()
        mName = ""
        mCode = ""
        mValue = ""
        mLevel = 0
        mVisible = True
        mTotal = 0
        mVisibleCount = 1
    End Sub

    ''' <summary>
    ''' ID becomes the name that NodeChildren uses as the Collection key; dbid becomes the code and
    ''' Title the value.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal dbid As String, ByVal Title As String, ByVal Level As Integer, ByVal Parent As TreeNode2)
        mName = ID
        mCode = dbid
        mValue = Title
        mLevel = Level
        mParent = Parent
        mVisible = True
        mTotal = 0
        mVisibleCount = 1
    End Sub

    ''' <summary>
    ''' The root cannot be collapsed. The delta drops this node's count to 1 and passes the same
    ''' amount up: with three leaf children, 4 becomes 1 and ancestors lose 3.
    ''' </summary>
    Public Sub Hide()
        If (mLevel = 0) Or (mVisible = False) Then
            Return
        End If

        mVisible = False
        AddToVisible(1 - mVisibleCount)

    End Sub

    ''' <summary>
    ''' Children keep their counts while the parent is collapsed, so adding them back restores the
    ''' earlier number of rows.
    ''' </summary>
    Public Sub Show()
        If mVisible Then
            Return
        End If

        mVisible = True
        If mChildren Is Nothing = False Then
            For cnt As Integer = 1 To mChildren.GetCount()
                AddToVisible(mChildren.GetChild(cnt).GetVisibleCount())
            Next cnt
        End If
    End Sub

    ''' <summary>
    ''' Expands this node first so that each child's ShowAll delta reaches this node and continues
    ''' upward.
    ''' </summary>
    Public Sub ShowAll()
        Show()
        If (mChildren Is Nothing = False) Then
            For cnt As Integer = 1 To mChildren.GetCount()
                mChildren.GetChild(cnt).ShowAll()
            Next cnt
        End If
    End Sub

    ''' <summary>
    ''' Moves this node up one level so that it sits just after its parent among the grandparent's
    ''' children. A node whose parent is at level 1 or below stays put, and the node must have a
    ''' parent.
    ''' </summary>
    Public Sub Indent()
        If mParent.GetLevel() <= 1 Then
            Return
        End If
        Dim parentNode As TreeNode2 = (mParent.GetParent().GetChildren().InsertBefore(mParent.GetName(), mCode, mValue))
        Me.CopySubtree(Me, parentNode)
        ' Removal comes last because CopySubtree reads this node's children and RemoveNode clears
        ' them. Afterwards Me is detached, and the moved node is the new copy with a new name.
        mParent.GetChildren().RemoveNode(mName)
    End Sub

    ''' <summary>
    ''' Moves this node down one level, making it the last child of its previous sibling.
    ''' </summary>
    Public Sub PromoteUnderPrevious()
        If mPrevious Is Nothing Then
            Return
        End If
        Dim afterNode As TreeNode2 = (mPrevious.GetChildren().AddNode(mCode, mValue))
        Me.CopySubtree(Me, afterNode)
        mParent.GetChildren().RemoveNode(mName)
    End Sub

    ''' <summary>
    ''' InsertAfter puts the copy ahead of the named sibling, so the node trades places with its
    ''' previous sibling: acting on C in A,B,C gives A,C,B.
    ''' </summary>
    Public Sub DemoteBeforeNext()
        If (mPrevious Is Nothing) Then
            Return
        End If
        Dim beforeNode As TreeNode2 = mParent.GetChildren().InsertAfter(mPrevious.GetName(), mCode, mValue)
        Me.CopySubtree(Me, beforeNode)
        mParent.GetChildren().RemoveNode(mName)
    End Sub

    ''' <summary>
    ''' InsertBefore puts the copy after the next sibling: acting on A in A,B,C gives B,A,C.
    ''' </summary>
    Public Sub MoveAfterNext()
        If mNext Is Nothing Then
            Return
        End If
        Dim firstNode As TreeNode2 = (mParent.GetChildren().InsertBefore(mNext.GetName(), mCode, mValue))
        Me.CopySubtree(Me, firstNode)
        mParent.GetChildren().RemoveNode(mName)
    End Sub

    ''' <summary>
    ''' Counts this node as 1, then either descends if the target lies among its descendants or
    ''' skips them and moves on to the next sibling. For the tree in ComputeWeight with i=5, p=4
    ''' fits the root's total of 4, so the search goes to A. A's total of 2 is less than 3, so it
    ''' moves to B with 1 and returns B.
    ''' </summary>
    Public Function GetNodeAt(ByVal i As Integer) As TreeNode2
        If i = 1 Then
            Return Me
        End If
        Dim p As Integer = i - 1
        If (Me.GetChildCount() >= p) Then
            Return GetChildren().GetFirstChild().GetNodeAt(p)
        End If
        p = p - Me.GetChildCount()
        If (GetNextSibling() Is Nothing) Then
            Return Nothing
        End If
        Return GetNextSibling().GetNodeAt(p)
    End Function

End Class

''' <summary>
''' Owns one node's direct children; the Collection gives lookup by name and the first and last
''' pointers with sibling links give order.
''' </summary>
Public Class NodeChildren
    ''' <summary>
    ''' keys may be a name or a 1-based insertion index; a missing key or an out-of-range index
    ''' yields Nothing instead of an error.
    ''' </summary>
    Public Function GetChild(ByVal keys As Object) As TreeNode2
        On Error Resume Next
        GetChild = collect(keys)
        If Err.Number <> 0 Then
            GetChild = Nothing
        End If
    End Function

    Public Function GetFirstChild() As TreeNode2
        Return first
    End Function

    Public Function GetLastChild() As TreeNode2
        Return last
    End Function

    Private collect As Collection
    Private owner As TreeNode2
    Private first As TreeNode2
    Private last As TreeNode2
    ''' <summary>
    ''' Only ever increases, so generated names stay unique within this collection after removals; a
    ''' repeated key would make Collection.Add raise.
    ''' </summary>
    Private idno As Integer

    Public Sub New(ByVal itm As TreeNode2)
        collect = New Collection()
        owner = itm
    End Sub

    Public Sub Close()
        Dispose(True)
    End Sub

    Public Function AddNode() As TreeNode2
        Return AddNode("", "")
    End Function

    Public Function AddNode(ByVal id As String) As TreeNode2
        Return AddNode(id, "")
    End Function

    ''' <summary>
    ''' Appends at the tail; id becomes the node's code and dbid its value.
    ''' </summary>
    Public Function AddNode(ByVal id As String, ByVal dbid As String) As TreeNode2
        idno += 1
        Dim n As New TreeNode2(Resources2.StringTable.GetString2(52744) & idno, id, dbid, owner.GetLevel() + 1, owner)
        If (collect.Count = 0) Then
            first = n
            last = n
        Else
            last.SetNextSibling(n)
            n.SetPreviousSibling(last)
            last = n
        End If
        collect.Add(n, n.GetName())
        owner.AddToTotal(1)
        If owner.IsVisibleNode() Then
            owner.AddToVisible(1)
        End If
        Return n
    End Function

    Public Sub AddNode(ByVal n As Integer)
        For i As Integer = 1 To n
            AddNode()
        Next i
    End Sub

    ''' <summary>
    ''' Only direct children are subtracted here. Each child's own RemoveAll subtracts the
    ''' grandchildren, and because the child still points at owner, those deltas reach owner and
    ''' above. Removing from the highest index keeps the lower indexes valid.
    ''' </summary>
    Public Sub RemoveAll()
        If collect Is Nothing Then
            Return
        End If

        If collect.Count = 0 Then
            Return
        End If
        owner.AddToTotal(-collect.Count)
        If owner.IsVisibleNode() Then
            owner.AddToVisible(-collect.Count)
        End If
        last = Nothing
        first = Nothing

        For idx As Integer = collect.Count To 1 Step -1
            Dim c As TreeNode2
            c = collect(idx)
            If c.HasChildren() Then
                c.GetChildren().RemoveAll()
            End If
            collect.Remove(idx)
        Next idx
    End Sub

    Public Function GetCount() As Integer
        Return collect.Count
    End Function

    ''' <summary>
    ''' siblingId is the sibling's name. The new node goes just ahead of it: using B in A,B,C gives
    ''' A,n,B,C. A missing name raises from the Collection.
    ''' </summary>
    Public Function InsertAfter(ByVal siblingId As String, ByVal id As String, ByVal dbid As String) As TreeNode2
        idno += 1
        Dim n As TreeNode2
        Dim sibling As TreeNode2 = collect(siblingId)
        Dim siblingPrev As TreeNode2 = sibling.GetPreviousSibling()

        n = New TreeNode2(Resources2.StringTable.GetString2(52748) & idno, id, dbid, owner.GetLevel() + 1, owner)
        n.SetNextSibling(sibling)
        n.SetPreviousSibling(siblingPrev)

        sibling.SetPreviousSibling(n)

        If siblingPrev Is Nothing = False Then
            siblingPrev.SetNextSibling(n)
        Else
            first = n
        End If
        collect.Add(n, n.GetName())
        owner.AddToTotal(1)
        If owner.IsVisibleNode() Then
            owner.AddToVisible(1)
        End If
        Return n
    End Function

    ''' <summary>
    ''' The new node goes just after the named sibling: using B in A,B,C gives A,B,n,C.
    ''' </summary>
    Public Function InsertBefore(ByVal siblingId As String, ByVal id As String, ByVal dbid As String) As TreeNode2
        idno += 1
        Dim n As TreeNode2
        Dim sibling As TreeNode2 = collect(siblingId)
        Dim siblingNext As TreeNode2 = sibling.GetNextSibling()

        n = New TreeNode2(Resources2.StringTable.GetString2(52752) & idno, id, dbid, owner.GetLevel() + 1, owner)
        n.SetPreviousSibling(sibling)
        n.SetNextSibling(siblingNext)

        sibling.SetNextSibling(n)

        If siblingNext Is Nothing = False Then
            siblingNext.SetPreviousSibling(n)
        Else
            last = n
        End If
        collect.Add(n, n.GetName())
        owner.AddToTotal(1)
        If owner.IsVisibleNode() Then
            owner.AddToVisible(1)
        End If

        Return n
    End Function

    ''' <summary>
    ''' The node's children are cleared before it leaves the collection, while it still points at
    ''' owner, so their count deltas flow upward. The removed node's own sibling links are not
    ''' cleared.
    ''' </summary>
    Public Sub RemoveNode(ByVal key As Object)
        Dim n As TreeNode2
        n = collect(key)
        If (collect.Count <= 1) Then
            first = Nothing
            last = Nothing
        Else
            If n.GetPreviousSibling() Is Nothing Then
                first = n.GetNextSibling()
                first.SetPreviousSibling(Nothing)
            Else
                n.GetPreviousSibling().SetNextSibling(n.GetNextSibling())
            End If
            If n.GetNextSibling() Is Nothing Then
                last = n.GetPreviousSibling()
                last.SetNextSibling(Nothing)
            Else
                n.GetNextSibling().SetPreviousSibling(n.GetPreviousSibling())
            End If
        End If
        If n.HasChildren() Then
            n.GetChildren().RemoveAll()
        End If

        CallByName(collect, Resources2.StringTable.GetString2(52756), CallType.Method, key)

        owner.AddToTotal(-1)
        If owner.IsVisibleNode() Then
            owner.AddToVisible(-1)
        End If

    End Sub

    Protected Overrides Sub Finalize()
        Dispose(False)
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' RemoveAll returns at once when collect is Nothing, so a second Close or the finalizer does
    ''' no further work.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        RemoveAll()
        collect = Nothing
        If (disposing) Then
            GC.SuppressFinalize(Me)
        End If
    End Sub

End Class
