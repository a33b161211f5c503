' Groups AutoCAD entities into print regions by their two-dimensional bounding boxes. GetTKList
' builds a tree whose top-level nodes are chains of entities with overlapping boxes, then merges
' each chain into one box. It sorts those boxes, drops any box that overlaps one kept earlier, and
' drops boxes with no area. FiltrateIDs separately removes ids that a window selection over
' another entity's box picks up. Every box comes from GetBounds through the caller's transaction,
' so each public method must run while that transaction is open.
Imports System.Collections.Generic
Imports System.Windows.Forms


Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Public Class CoplotClass

    '【结构】存储对象ID以及它的范围
    Public Structure IDsExtent

        '【字段】
        Dim ID As ObjectId
        ''' <summary>
        ''' Pairs an entity id with its box; instances are stored boxed in TreeNode.Tag and read
        ''' back by ExtentNode and CombineNode.
        ''' </summary>
        Dim Extent As Extents3d

        '【方法】
        Sub New(ByVal ID As ObjectId, ByVal Extent As Extents3d)

            Me.ID = ID
            Me.Extent = Extent

        End Sub

    End Structure

    '【字段】-------------------------------------------------------

    Friend Shared PlotForm As CoPlotForm = Nothing

    ''' --过滤掉孤立的实体ID--
    ''' 对象：由实体ID返回过滤掉孤立实体*的ID
    ''' 缺点：*只能判定由多个点组成的闭合实体，一个点的实体（例如圆）与其它实体也是孤立的，却无法判定
    ''' ----------------------------------------------------------
    Public Shared Function FiltrateIDs(ByVal Trans As Transaction, ByVal Editor As Editor, ByVal ObIds As ObjectId()) As ObjectId()

        '--过滤掉孤立的实体--
        '创建备用实体ID列表
        Dim IDList As New List(Of ObjectId)(ObIds)
        ' TempList drives the loop while IDList collects the survivors, so an entity already
        ' removed from IDList is still used to remove the ids inside its own box.
        Dim TempList As New List(Of ObjectId)(ObIds)


        '如果临时列表不为零
        While TempList.Count <> 0

            '获取第一个实体ID
            Dim FirstId = TempList(0)
            Dim FirstExtent = GetBounds(Trans, FirstId)

            '创建实体框范围内的所有实体,处理
            Dim Response = Editor.SelectWindow(FirstExtent.MinPoint, FirstExtent.MaxPoint)

            '判定时候有除了本身以外的实体
            If Response.Status = PromptStatus.OK Then
                ' Every id the window returns, other than the current entity, is removed;
                ' List.Remove does nothing for ids already gone. The result keeps only entities
                ' that no other entity's window selects.
                Dim InWinIds = Response.Value.GetObjectIds()

                For Each id In InWinIds
                    If id <> TempList(0) Then
                        '从实体列表除去孤立的实体ID
                        IDList.Remove(id)
                    End If
                Next
            End If

            '从临时列表删除此实体ID
            TempList.RemoveAt(0)

        End While


        Return IDList.ToArray

    End Function

    ''' --得到实体ID列表的所有实体范围并排序--
    ''' 对象：方法从实体ID列表建立实体范围列表，排序和过滤得到打印范围
    ''' 优点：管理实体范围，便于打印和重用
    ''' 缺点：循环耗时
    ''' ----------------------------------------------------------
    Public Shared Function GetTKList(ByVal Trans As Transaction, ByVal OBids As ObjectId()) As List(Of Extents3d)

        ' The steps run in a fixed order: group, merge, sort, validate. Validation keeps the first
        ' of any overlapping boxes, so the sort order decides which box survives.
        Dim Tklist As New List(Of Extents3d)


        '建立实体ID树，处理对象
        Dim IDsTree = ExtentTree(Trans, OBids)

        '组合实体框，处理
        Tklist = CombineTree(IDsTree)
        '排序范围，处理
        Tklist.Sort(New PrintSortExtent)
        '验证范围列表，处理
        Tklist = ValidateExtentList(Tklist)

        Return Tklist

    End Function

    Private Shared Function ValidateExtentList(ByVal Tklist As List(Of Extents3d)) As List(Of Extents3d)

        '创建返回列表
        Dim Extentlist As New List(Of Extents3d)
        ' Holds indices already kept or absorbed; every index below i is already here when i is
        ' reached, so the inner loop only marks later boxes.
        Dim AddedList As New List(Of Integer)

        For i = 0 To Tklist.Count - 1

            If AddedList.Contains(i) Then Continue For

            Dim Extenti = Tklist(i)

            Extentlist.Add(Extenti)
            AddedList.Add(i)

            For j = 0 To Tklist.Count - 1

                If AddedList.Contains(j) Then Continue For

                Dim Extentj = Tklist(j)

                ' A later box that overlaps the kept box is discarded, not merged into it.
                If IsIntersectant(Extentj, Extenti) Then
                    AddedList.Add(j)
                End If

            Next

        Next


        '基于返回列表保留有面积的范围
        Dim Extentlist2 As New List(Of Extents3d)

        For Each Extent In Extentlist

            ' A box with zero width or zero height, such as that of a lone horizontal line, fails
            ' this test.
            If (Extent.MaxPoint.X - Extent.MinPoint.X > 0) AndAlso (Extent.MaxPoint.Y - Extent.MinPoint.Y > 0) Then Extentlist2.Add(Extent)

        Next

        Return Extentlist2

    End Function

    ''' --组合实体树的实体范围--
    ''' 对象：由实体ID树返回实体范围合集
    ''' ----------------------------------------------------------
    Private Shared Function CombineTree(ByVal Treenode As TreeNode) As List(Of Extents3d)

        Dim newTkList As New List(Of Extents3d)
        Dim TopExtent As Extents3d

        ' Each top-level child of the root is one connected group; its box starts from the group's
        ' first entity and CombineNode widens it with every descendant.
        For Each Node As TreeNode In Treenode.Nodes

            Dim Id As IDsExtent = Node.Tag
            TopExtent = Id.Extent
            CombineNode(TopExtent, Node)
            newTkList.Add(TopExtent)

        Next

        Return newTkList

    End Function

    ''' <summary>
    ''' AllExtent is ByRef, so the union grows across the whole depth-first walk; once any child is
    ''' merged, both corners have Z equal to 0.
    ''' </summary>
    Private Shared Sub CombineNode(ByRef AllExtent As Extents3d, ByVal Node As TreeNode)
        For Each ChildNode As TreeNode In Node.Nodes

            Dim Id As IDsExtent = ChildNode.Tag
            AllExtent = CombineExtent3d(AllExtent, Id.Extent)
            CombineNode(AllExtent, ChildNode)

        Next

    End Sub

    ''' --由实体ID列表建立实体范围树--
    ''' 对象：由实体ID返回实体范围树，所有IDExtent被存储在Treee.Tag中
    ''' ----------------------------------------------------------
    Private Shared Function ExtentTree(ByVal Trans As Transaction, ByVal OBids As ObjectId()) As TreeNode


        '初始化实体ID列表和实体范围树
        Dim IDList As New List(Of ObjectId)(OBids)
        Dim RootNode As New TreeNode

        ' ExtentNode removes the first id and every id reachable from it from the shared IDList,
        ' so each pass adds one group, and the loop ends when every id has been placed.
        While IDList.Count <> 0


            Dim firstNode As New TreeNode

            firstNode.Tag = New IDsExtent(IDList(0), GetBounds(Trans, IDList(0)))
            RootNode.Nodes.Add(firstNode)

            ExtentNode(Trans, firstNode, IDList)

        End While

        Return RootNode

    End Function

    Private Shared Sub ExtentNode(ByVal Trans As Transaction, ByRef Treenode As TreeNode, ByRef ObList As List(Of ObjectId))

        '单个实体范围
        Dim Me_IDsExtent As IDsExtent
        Dim Me_Extent As Extents3d

        Dim TopNode As TreeNode

        Dim IntersectIDList As New List(Of ObjectId)
        Dim IntersectExtent As Extents3d

        ''' 记录上层节点的实体ID和范围
        Me_IDsExtent = Treenode.Tag
        Me_Extent = Me_IDsExtent.Extent

        '设置或重置上层节点
        TopNode = Nothing

        ''' 移除上层节点的实体ID
        Me_IDsExtent = Treenode.Tag
        ' The node's own id is removed first so it cannot match itself in the scan below.
        ObList.Remove(Me_IDsExtent.ID)

        '列出所有与第一个实体ID相连的实体，并分别创建新的树节点
        For Each id In ObList

            IntersectExtent = GetBounds(Trans, id)

            ' Only boxes that overlap this node's box become children. Matches are collected and
            ' removed after the loop because removing items from ObList inside For Each would
            ' throw InvalidOperationException.
            If IsIntersectant(Me_Extent, IntersectExtent) Then
                IntersectIDList.Add(id)
                TopNode = New TreeNode
                TopNode.Tag = New IDsExtent(id, IntersectExtent)
                Treenode.Nodes.Add(TopNode)
            End If

        Next

        '从实体ID列表删除直接与第一个实体IDE相连的Id
        For Each IntersectId In IntersectIDList
            ObList.Remove(IntersectId)
        Next

        ''' 节点的下层节点重复
        For Each node As TreeNode In Treenode.Nodes
            ' Children recurse only after being removed, so each id appears once in the tree and a
            ' group forms a chain of overlaps: A overlapping B overlapping C puts C under B even
            ' when A and C do not overlap. GetBounds is read again for every remaining id at every
            ' node.
            ExtentNode(Trans, node, ObList)
        Next

    End Sub

    ''' <summary>
    ''' Tests whether any corner of either box lies inside the other, using X and Y only; the strict
    ''' test applies unless both boxes are flat. Example: (0,0)-(10,10) and (10,0)-(20,10) share an
    ''' edge but no corner is strictly inside, so the result is False. For the flat lines
    ''' (0,0)-(10,0) and (10,0)-(20,0), the inclusive test finds (10,0) on both, so the result is
    ''' True.
    ''' </summary>
    Private Shared Function IsIntersectant(ByVal X As Extents3d, _
                               ByVal Y As Extents3d) As Boolean

        '考虑maxpoint与minpoint重合的情况
        Dim Isglobal As Boolean = True

        If IsNaked(X) AndAlso IsNaked(Y) Then
            Isglobal = False
        End If

        '建立比较顶点列表
        Dim XPoints(3) As Point3d
        XPoints(0) = New Point3d(X.MinPoint.X, X.MaxPoint.Y, 0)
        XPoints(1) = X.MinPoint
        XPoints(2) = X.MaxPoint
        XPoints(3) = New Point3d(X.MaxPoint.X, X.MinPoint.Y, 0)

        '遍历顶点列表，如果在范围内返回True
        For Each p In XPoints

            If Isglobal Then
                If IsInExtent3d2(Y, p) Then Return True
            Else
                If IsInExtent3d(Y, p) Then Return True
            End If

        Next

        '建立比较顶点列表
        Dim YPoints(3) As Point3d
        YPoints(0) = New Point3d(Y.MinPoint.X, Y.MaxPoint.Y, 0)
        YPoints(1) = Y.MinPoint
        YPoints(2) = Y.MaxPoint
        YPoints(3) = New Point3d(Y.MaxPoint.X, Y.MinPoint.Y, 0)

        '遍历顶点列表，如果在范围内返回True
        For Each p In YPoints

            If Isglobal Then
                If IsInExtent3d2(X, p) Then Return True
            Else
                If IsInExtent3d(X, p) Then Return True
            End If

        Next

        '否则返回False
        Return False

    End Function

    ''' <summary>
    ''' Returns the union of two boxes in X and Y; both corners of the result get Z equal to 0
    ''' whatever the inputs hold.
    ''' </summary>
    Private Shared Function CombineExtent3d(ByVal A As Extents3d, _
                                       ByVal B As Extents3d) As Extents3d

        Dim Extent As New Extents3d()

        Dim newPointMax As Point3d
        Dim newPointMin As Point3d

        'newPointMin为合并范围的最小点
        newPointMin = New Point3d( _
        Math.Min(A.MinPoint.X, B.MinPoint.X), _
        Math.Min(A.MinPoint.Y, B.MinPoint.Y), _
        0)

        'newPointMax为合并范围的最大点
        newPointMax = New Point3d( _
        Math.Max(A.MaxPoint.X, B.MaxPoint.X), _
        Math.Max(A.MaxPoint.Y, B.MaxPoint.Y), _
        0)

        '建立合并后的实体框范围
        Extent = New Extents3d(newPointMin, newPointMax)
        Extent.Set(newPointMin, newPointMax)

        Return Extent

    End Function

    ''' <summary>
    ''' Inclusive test: a point on the border counts as inside.
    ''' </summary>
    Private Shared Function IsInExtent3d(ByVal Ex As Extents3d, ByVal Point As Point3d) As Boolean
        If Point.X >= Ex.MinPoint.X Then
            If Point.X <= Ex.MaxPoint.X Then
                If Point.Y >= Ex.MinPoint.Y Then
                    If Point.Y <= Ex.MaxPoint.Y Then
                        Return True
                    End If
                End If
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Exclusive test: a point on the border counts as outside, so boxes that only touch along an
    ''' edge do not count as overlapping.
    ''' </summary>
    Private Shared Function IsInExtent3d2(ByVal Ex As Extents3d, ByVal Point As Point3d) As Boolean
        If Point.X > Ex.MinPoint.X Then
            If Point.X < Ex.MaxPoint.X Then
                If Point.Y > Ex.MinPoint.Y Then
                    If Point.Y < Ex.MaxPoint.Y Then
                        Return True
                    End If
                End If
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' True when the box has zero width or zero height, as for a horizontal or vertical line.
    ''' </summary>
    Private Shared Function IsNaked(ByVal Ex As Extents3d)

        If Ex.MaxPoint.X = Ex.MinPoint.X OrElse Ex.MaxPoint.Y = Ex.MinPoint.Y Then
            Return True
        End If

        Return False

    End Function

    ''' --得到一组实体ID的范围--
    ''' 对象：由一组实体ID返回合并后的实体范围
    ''' ----------------------------------------------------------
    Public Shared Function GetSelectExtent3d(ByVal Trans As Transaction, ByVal ObID() As ObjectId) As Extents3d

        ' ObID must hold at least one id; an empty array fails at ObID(0).
        Dim Extent As Extents3d = GetBounds(Trans, ObID(0))

        For i = 1 To ObID.Length - 1
            Extent = CombineExtent3d(Extent, GetBounds(Trans, ObID(i)))
        Next

        Return Extent

    End Function

    ''' --得到一个实体的范围--
    ''' 对象：由实体ID返回实体的外框范围
    ''' ----------------------------------------------------------
    Public Shared Function GetBounds(ByVal Trans As Transaction, ByVal Id As ObjectId) As Extents3d
        ' The box comes from the entity's COM object through late binding; GetBoundingBox returns
        ' the two corners as Object values that hold Double arrays, which are then converted to
        ' Point3d.
        Dim AcadObj As Object = Trans.GetObject(Id, OpenMode.ForRead).AcadObject
        Dim ext As Extents3d
        Dim scPoint As Point3d
        Dim ecPoint As Point3d

        Dim scPointObj As Object = Nothing
        Dim ecPointObj As Object = Nothing

        AcadObj.GetBoundingBox(scPointObj, ecPointObj)
        scPoint = New Point3d(CType(scPointObj, Double()))
        ecPoint = New Point3d(CType(ecPointObj, Double()))

        ' The box is set from the lower-left corner and then the upper-right corner that
        ' GetBoundingBox returned.
        ext.Set(scPoint, ecPoint)

        Return ext

    End Function


End Class
