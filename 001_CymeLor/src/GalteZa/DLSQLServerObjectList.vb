' Loads SQL Server object metadata through SqlLibObject and builds a detached tree of database,
' object-type, optional schema and object nodes, then keeps its top-level nodes in
' ObjectListArray. FillObjectList must run before PopulateTreeView, which copies clones of those
' cached nodes into a visible tree view or under a given node. Progress is reported only through
' SqlObjectPopulationStatusChanged, which is raised as Running, then Complete or Failed.
' TreeFillStyle decides whether a schema level sits between type and object nodes.
Option Explicit On
Option Infer On
Imports CymeLor.UserControls
Imports GalteZa.Common
Namespace GalteZa
Public Class DLSqlServerObjectList
   Private IsRunning As Boolean

   Public Event SqlObjectPopulationStatusChanged(ByVal SqlObjectPopulationStatus As SqlObjectPopulationStatusEnum)

   Public Enum SqlObjectPopulationStatusEnum
      SqlObjectPopulationStatusRunning
      SqlObjectPopulationStatusComplete
      SqlObjectPopulationStatusFailed
   End Enum
   Public Enum TreeFillStyleEnum
      TreeFillStyleRegular
      TreeFillStyleOnlyExisting
      TreeFillStyleSchemaLead
   End Enum

   Public Property TreeFillStyle As TreeFillStyleEnum = TreeFillStyleEnum.TreeFillStyleRegular
   Public Property SqlLibObject As SqlLib
   Public Property ObjectListArray As TreeNode()
   Public Property AllDatabases As Boolean = True
   Public Property TreeImageList As ImageList
   Public Property WR As DLProjectWrapper

   ''' <summary>
   ''' Sets the selected, state and normal image keys together, but only when an image list is
   ''' attached and holds the key; otherwise the node keeps its default images.
   ''' </summary>
   Private Sub TrySetImage(ByVal node As TreeNode, ByVal imageKey As String)
      If Me.TreeImageList IsNot Nothing Then
         If Me.TreeImageList.Images.ContainsKey(imageKey) Then
            node.SelectedImageKey = imageKey
            node.StateImageKey = imageKey
            node.ImageKey = imageKey
         End If
      End If
   End Sub
   ''' <summary>
   ''' The checks run in order and a later match replaces an earlier one, so
   ''' "SQL_TABLE_VALUED_FUNCTION" gives "Function(s)", not "Table(s)". A description that matches
   ''' none of them is returned unchanged.
   ''' </summary>
   Public Function FriendlySqlObjectType(ByVal sysObjectsTypeDesc As String, ByVal IsPlural As Boolean) As String
      Dim retVal As String = sysObjectsTypeDesc
      Dim append As String = ""
      If IsPlural Then append = "s"
      If sysObjectsTypeDesc.Contains("STORED_PROCEDURE") Then retVal = "Stored Procedure" & append
      If sysObjectsTypeDesc.Contains("TABLE") Then retVal = "Table" & append
      If sysObjectsTypeDesc.Contains("TRIGGER") Then retVal = "Trigger" & append
      If sysObjectsTypeDesc.Contains("VIEW") Then retVal = "View" & append
      If sysObjectsTypeDesc.Contains("FUNCTION") Then retVal = "Function" & append

      Return retVal
   End Function

   ''' <summary>
   ''' Tables and views share one image, in plural form for group nodes: "VIEW" with IsGroup True
   ''' gives "tables". SQL modules share "code", and CLR scalar functions get "clrcode".
   ''' </summary>
   Private Function convertTypeToImageKey(ByVal stType As String, Optional ByVal IsGroup As Boolean = False) As String
      Dim retVal As String = ""
      Select Case stType
         Case "USER_TABLE", "VIEW"
            If IsGroup Then
               retVal = "tables"
            Else
               retVal = "table"
            End If
         Case "SQL_STORED_PROCEDURE", "SQL_SCALAR_FUNCTION", "SQL_TABLE_VALUED_FUNCTION", "SQL_INLINE_TABLE_VALUED_FUNCTION", "SQL_TRIGGER"
            retVal = "code"
         Case "CLR_SCALAR_FUNCTION"
            retVal = "clrcode"
         Case Else
            retVal = ""
      End Select
      Return retVal
   End Function

   ''' <summary>
   ''' When startingNode already has children and no refresh is forced, the method returns at once,
   ''' so a node is filled only on first expansion. ForceRefresh clears the children and refills
   ''' them. Each cached root is cloned along with its subtree, so the cache stays intact and can be
   ''' used again.
   ''' </summary>
   Public Sub PopulateTreeView(ByRef tv As DLTreeViewExtender, Optional ByVal startingNode As TreeNode = Nothing, Optional ByVal ForceRefresh As Boolean = False)
      If ForceRefresh = False And startingNode IsNot Nothing Then
         If startingNode.Nodes.Count > 0 Then Exit Sub
      End If

      If ForceRefresh = True And startingNode IsNot Nothing Then
         startingNode.Nodes.Clear()
      End If

      If ObjectListArray.Count > 0 Then
         For Each n As TreeNode In ObjectListArray
            If startingNode Is Nothing Then
               tv.Nodes.Add(n.Clone)
            Else
               startingNode.Nodes.Add(n.Clone)
            End If

         Next

      End If
   End Sub

   ''' <summary>
   ''' Returns True even when an exception was caught, so callers must rely on the status event to
   ''' tell success from failure.
   ''' </summary>
   Public Function FillObjectList() As Boolean
      Dim sysobj_Tree As New CymeLor.UserControls.DLTreeViewExtender()
      Try
         RaiseEvent SqlObjectPopulationStatusChanged(SqlObjectPopulationStatusEnum.SqlObjectPopulationStatusRunning)
         If SqlLibObject IsNot Nothing Then
            ' This Select has only Case Else, so all three styles run the same loop; only
            ' SchemaLead is checked separately inside it, and OnlyExisting behaves like Regular
            ' here.
            Select Case TreeFillStyle
               Case Else
               Dim mysqllib = SqlLibObject
               ' Set before GetObjects is called, so the query runs with the filter enabled.
               mysqllib.EnableSmartAzureSyntaxFilter = True
               Dim sysobjects_dv As DataTable = mysqllib.GetObjects(AllDatabases)
               Dim lastDatabaseKey As String = ""
               ' "z" can never equal a built key, because every key starts with "db:", so the
               ' first row always takes the lookup path.
               Dim lastTypeKey As String = "z"
               Dim lastSchemaKey As String = "z"

               Dim myDatabaseKey, myTypeKey, mySchemaKey As String

               For Each myRow As DataRow In sysobjects_dv.Rows

                  ' Example: database "Sales", type "USER_TABLE", schema "dbo", name "Orders"
                  ' gives the keys "db:Sales", "db:Sales/t:USER_TABLE" and
                  ' "db:Sales/t:USER_TABLE/sch:dbo", and an object node named
                  ' "db:Sales/t:USER_TABLE/o:dbo.Orders".
                  myDatabaseKey = "db:" & myRow("database_name")
                  Dim myDatabase() As TreeNode = Nothing
                  Dim myType() As TreeNode = Nothing
                  Dim mySchema() As TreeNode = Nothing

                  ' The search is skipped when the key matches the previous row's key. This works
                  ' because rows are expected to arrive grouped by database and type. Find returns
                  ' an array, so ReDim(0) turns it into a one-element holder for a new node.
                  If myDatabaseKey <> lastDatabaseKey Then
                     myDatabase = sysobj_Tree.Nodes.Find(myDatabaseKey, True)
                     If myDatabase.Length = 0 Then
                        ReDim myDatabase(0)
                        myDatabase(0) = setupNode(myDatabaseKey, myRow("database_name"), "database", "database")
                        sysobj_Tree.Nodes.Add(myDatabase(0))
                        lastDatabaseKey = myDatabaseKey
                     End If
                  End If


                  myTypeKey = myDatabaseKey & "/t:" & myRow("type_desc")
                  If myTypeKey <> lastTypeKey Then
                     Dim imageKey = convertTypeToImageKey(CStr(myRow("type_desc")), True)
                     myType = sysobj_Tree.Nodes.Find(myTypeKey, True)
                     If myType.Length = 0 Then
                        ReDim myType(0)
                        myType(0) = setupNode(myTypeKey, FriendlySqlObjectType(myRow("type_desc"), True), imageKey)
                        ' The parent is fetched by key from the root collection rather than taken
                        ' from the local arrays, because those arrays are empty when the lookup
                        ' was skipped.
                        sysobj_Tree.Nodes(myDatabaseKey).Nodes.Add(myType(0))
                     End If

                     lastTypeKey = myTypeKey
                  End If

                  If TreeFillStyle = TreeFillStyleEnum.TreeFillStyleSchemaLead Then
                     mySchemaKey = myTypeKey & "/sch:" & myRow("schema")
                     If mySchemaKey <> lastSchemaKey Then
                        mySchema = sysobj_Tree.Nodes.Find(mySchemaKey, True)
                        If mySchema.Length = 0 Then
                           ReDim mySchema(0)
                           mySchema(0) = setupNode(mySchemaKey, myRow("schema"), "schema")
                           sysobj_Tree.Nodes(myDatabaseKey).Nodes(myTypeKey).Nodes.Add(mySchema(0))
                        End If

                        lastSchemaKey = mySchemaKey
                     End If
                  End If
                  Dim imageKey2 = convertTypeToImageKey(CStr(myRow("type_desc")), False)
                  Dim FullObjectReference As String = myRow("schema") & "." & myRow("name")

                  ' The object key is built from the type key, even in SchemaLead mode, and the
                  ' type key is also stored in the node's Tag.
                  Dim myNode = setupNode(myTypeKey & "/o:" & FullObjectReference, FullObjectReference, imageKey2, myTypeKey)

                  If TreeFillStyle = TreeFillStyleEnum.TreeFillStyleSchemaLead Then
                     sysobj_Tree.Nodes(myDatabaseKey).Nodes(myTypeKey).Nodes(mySchemaKey).Nodes.Add(myNode)
                  Else
                     sysobj_Tree.Nodes(myDatabaseKey).Nodes(myTypeKey).Nodes.Add(myNode)
                  End If

               Next
               RaiseEvent SqlObjectPopulationStatusChanged(SqlObjectPopulationStatusEnum.SqlObjectPopulationStatusComplete)

            End Select
         Else
            RaiseEvent SqlObjectPopulationStatusChanged(SqlObjectPopulationStatusEnum.SqlObjectPopulationStatusFailed)
         End If

      Catch ex As Exception
         ' The error is logged only when both a wrapper and its logger exist. Console output and
         ' the Failed event happen in every case.
         If WR IsNot Nothing Then
            If WR.myLogger IsNot Nothing Then
               WR.ReportError(ex, "", DLLogger.LogSeverity_Enum.[Error], False, Nothing, False)
            End If
            IsRunning = False
         End If

         Console.WriteLine(ex)
         RaiseEvent SqlObjectPopulationStatusChanged(SqlObjectPopulationStatusEnum.SqlObjectPopulationStatusFailed)
      End Try
      ' Whatever was built before any failure is cached, possibly a partial tree. An empty tree
      ' gives a zero-length array.
      ReDim ObjectListArray(sysobj_Tree.Nodes.Count - 1)
      sysobj_Tree.Nodes.CopyTo(ObjectListArray, 0)
      Return True
   End Function



   Private Function setupNode(ByVal NodeName As String, ByVal NodeText As String, ByVal NodeImageKey As String, Optional ByVal NodeTag As String = Nothing) As TreeNode
      Dim newNode = New TreeNode(NodeText)
      newNode.Name = NodeName
      ' Tag stays unset for database, type and schema nodes, because only object nodes pass a tag.
      If NodeTag IsNot Nothing Then newNode.Tag = NodeTag
      TrySetImage(newNode, NodeImageKey)

      Return newNode
   End Function


   ''' <summary>
   ''' Leaves SqlLibObject unset, so FillObjectList raises Failed until the property is assigned.
   ''' </summary>
   Public Sub New()
   End Sub
   Public Sub New(ByVal sqlLibConnection As SqlLib)
      SqlLibObject = sqlLibConnection
   End Sub
End Class
End Namespace
