''' <summary>
''' Shows a database table's metadata as a tree, under a title header that can be hidden. The caller
''' sets sqlLibControl and TableName, then calls LoadData. LoadData validates both, asks
''' sqlLibControl for a multi-table DataSet and turns it into tree nodes. First come top-level
''' summary lines for rows, sizes with percentages, flags and filegroup, then Columns, Indexes,
''' Access Times and Referencing Objects groups with child nodes. Each column's index nodes are
''' later given a copy of the matching index's subtree. getBestSizeUnit formats every kilobyte size,
''' and the header properties pass through to the title control, with IncludeWindowHeader also
''' moving the tree to match.
''' </summary>
Public Class DLTableProperties
    ''' <summary>
    ''' Must be assigned before LoadData. It is used for the existence check, the property query and
    ''' IsNullDb, and with Nothing here LoadData does nothing.
    ''' </summary>
    Property sqlLibControl As GalteZa.SqlLib

    ''' <summary>
    ''' An empty name blocks loading. LoadData may rewrite this value by adding a "dbo." prefix, and
    ''' that prefix stays for later calls.
    ''' </summary>
    Property TableName As String = ""

    ''' <summary>
    ''' Both gradient properties forward straight to the header control and keep no state of their
    ''' own.
    ''' </summary>
    Property HeaderGradientLowColor As Color
        Get
            Return DlWindowTitle2.GradientLowColor
        End Get
        Set(value As Color)
            DlWindowTitle2.GradientLowColor = value
        End Set
    End Property


    Property HeaderGradientHighColor As Color
        Get
            Return DlWindowTitle2.GradientHighColor
        End Get
        Set(value As Color)
            DlWindowTitle2.GradientHighColor = value
        End Set
    End Property


    Property IncludeWindowHeader As Boolean
        Get
            Return DlWindowTitle2.Visible

        End Get
        Set(value As Boolean)
            ' Acts only on a real change. Each branch repositions the tree so it starts just below
            ' the visible header, or near the top when the header is hidden.
            If DlWindowTitle2.Visible <> value Then
                DlWindowTitle2.Visible = value

                If value = True Then
                    'If the WindowsHeader is shown then the DLTreeViewExtender1's Top property is the height of the DlWindowTitle2
                    DlTreeViewExtender1.Top = DlWindowTitle2.Height
                Else

                    'If the DlWindowTitle2 header is hidden then the DLTreeViewExtender covers the entire space of the form
                    DlTreeViewExtender1.Top = 1
                End If


            End If

        End Set
    End Property


    ''' <summary>
    ''' True only when the name is non-empty, the SQL helper is set and the object exists.
    ''' ObjectExists is reached only after the first two checks pass, so an empty name never causes
    ''' a database lookup.
    ''' </summary>
    Private Function IsDataValidated() As Boolean
        Dim isValidated As Boolean = False

        If TableName <> "" Then
            If sqlLibControl IsNot Nothing Then

                If sqlLibControl.ObjectExists(TableName) Then
                    isValidated = True
                End If

            End If

        End If

        Return isValidated

    End Function


    ''' <summary>
    ''' Picks a unit by magnitude. For example, 500 gives "500kb", 1536 gives 1536/1024 = "1.5mb",
    ''' and 2097152 gives 2097152/1024/1024 = "2gb". Math.Round uses its default midpoint rule to
    ''' trim to RoundDigits decimals.
    ''' </summary>
    Private Function getBestSizeUnit(sizeInKb As Double, Optional RoundDigits As Integer = 2) As String
        Dim iResult As String = ""

        If sizeInKb < 1024 Then
            iResult = iResult & Math.Round(sizeInKb, RoundDigits) & "kb"

        ElseIf sizeInKb >= 1024 And sizeInKb < 1048576 Then

            iResult = iResult & Math.Round(sizeInKb / 1024, RoundDigits) & "mb"

        Else
            iResult = iResult & Math.Round((sizeInKb / 1024) / 1024, RoundDigits) & "gb"
        End If

        Return iResult
    End Function

    Public Sub LoadData()


        ' Fails silently: no message is shown and the existing tree is left as it was.
        If IsDataValidated() = False Then
            Exit Sub
        End If

        If DlWindowTitle2 IsNot Nothing Then
            ' The title uses the name as given, before any schema prefix is added below.
            DlWindowTitle2.Title = "Table Properties - " & TableName
        End If


        Try
            ' A name without a dot gets the default schema, so "Orders" becomes "dbo.Orders". Any
            ' dotted name, such as "sales.Orders", is kept as is.
            If TableName.Contains(".") = False Then
                TableName = "dbo." & TableName
            End If


            Dim nodeText As String = ""

            ' As read below, table 0 holds one summary row, table 1 the columns, table 2 the
            ' indexes, table 3 column-to-index pairs and table 4 referencing objects.
            Dim sourceds As System.Data.DataSet = sqlLibControl.GetTableProperties(TableName)
            If sourceds.Tables.Count > 0 Then


                Dim trvextender As CymeLor.UserControls.DLTreeViewExtender = DlTreeViewExtender1
                ' Clearing first means repeated LoadData calls rebuild the tree rather than append
                ' to it. All the summary lines below are added at the top level.
                trvextender.Nodes.Clear()

                'Add first level node and type as DBMS node
                Dim nd As TreeNode = trvextender.Nodes.Add(sourceds.Tables(0).Rows(0)("table_name"))
                nd.NodeFont = New Font(DlTreeViewExtender1.Font, FontStyle.Bold)
                nd.ForeColor = Color.DarkGreen
                nd.ImageKey = "table"
                nd.SelectedImageKey = "table"


                ' Formats with no decimals and digit grouping, so 1234567 rows shows as "1,234,567
                ' Row/s" in a culture that uses commas.
                Dim ndTotalSize As TreeNode = trvextender.Nodes.Add(FormatNumber(CLng(sourceds.Tables(0).Rows(0)("numberofRows")), 0, TriState.UseDefault, TriState.UseDefault, TriState.True) & " Row/s")
                ndTotalSize.ForeColor = Color.Blue


                Dim DataSizePercentage As Double = 0


                Dim totalSizeText As String = "Total Size: " & getBestSizeUnit(sourceds.Tables(0).Rows(0)("Total_size_in_k"), 2)
                Dim ndTotalDataSize As TreeNode = trvextender.Nodes.Add(totalSizeText)
                ndTotalDataSize.ForeColor = Color.Blue

                Dim dataSizeText As String = "Data Size: " & getBestSizeUnit(sourceds.Tables(0).Rows(0)("Data_size_in_k"), 2)


                ' The data share of the total, for example 300 of 400 kb gives 75%. The zero check
                ' avoids dividing by zero on an empty table.
                If sourceds.Tables(0).Rows(0)("Total_size_in_k") > 0 Then
                    DataSizePercentage = (sourceds.Tables(0).Rows(0)("Data_size_in_k") * 100) / sourceds.Tables(0).Rows(0)("Total_size_in_k")
                Else
                    DataSizePercentage = 0
                End If

                trvextender.Nodes.Add(dataSizeText & " (" & Math.Round(DataSizePercentage, 2) & "%)")

                Dim indexSizeText As String = "Index Size: " & getBestSizeUnit(sourceds.Tables(0).Rows(0)("Index_size_in_k"), 2)

                ' Reuses the same variable for the index share of the total size.
                If sourceds.Tables(0).Rows(0)("Total_size_in_k") > 0 Then
                    DataSizePercentage = (sourceds.Tables(0).Rows(0)("Index_size_in_k") * 100) / sourceds.Tables(0).Rows(0)("Total_size_in_k")
                Else
                    DataSizePercentage = 0
                End If

                indexSizeText &= " (" & Math.Round(DataSizePercentage, 2) & "%)"
                trvextender.Nodes.Add(indexSizeText)


                ' Shown only when both totals are positive. It is always given in kb, for example
                ' 2048 kb over 1000 rows gives 2.05kb.
                If sourceds.Tables(0).Rows(0)("Total_size_in_k") > 0 And sourceds.Tables(0).Rows(0)("numberofRows") > 0 Then

                    Dim AvgRowSize As String = "Every Row takes about " & Math.Round((sourceds.Tables(0).Rows(0)("Total_size_in_k") / sourceds.Tables(0).Rows(0)("numberofRows")), 2) & "kb"
                    trvextender.Nodes.Add(AvgRowSize)


                End If


                ' The Partitioned and Compressed nodes appear only when their flag equals 1.
                If (sourceds.Tables(0).Rows(0)("is_partitioned") = 1) Then
                    Dim NDIs_Partitioned As TreeNode = trvextender.Nodes.Add("Partitioned")
                    NDIs_Partitioned.ImageKey = "partitioned"
                    NDIs_Partitioned.SelectedImageKey = "partitioned"

                End If

                If (sourceds.Tables(0).Rows(0)("is_compressed") = 1) Then
                    Dim NDIs_Compressed As TreeNode = trvextender.Nodes.Add("Compressed")
                    NDIs_Compressed.ImageKey = "compressed"
                    NDIs_Compressed.SelectedImageKey = "compressed"

                End If

                trvextender.Nodes.Add("FileGroup: " & sourceds.Tables(0).Rows(0)("MainFileGroup"))


                ' The column count comes from the rows of table 1, while the index count below
                ' comes from the NumIndexes value in the summary row.
                Dim ndLabel_Columns As TreeNode = trvextender.Nodes.Add(sourceds.Tables(1).Rows.Count & " Columns")
                ndLabel_Columns.ImageKey = "columns"
                ndLabel_Columns.SelectedImageKey = "columns"


                Dim ndLabel_Indexes As TreeNode = trvextender.Nodes.Add(sourceds.Tables(0).Rows(0)("NumIndexes") & " Indexes")
                ndLabel_Indexes.ImageKey = "index"
                ndLabel_Indexes.SelectedImageKey = "index"

                Dim ndLabel_AccessTimes As TreeNode = trvextender.Nodes.Add("Access Times")
                ndLabel_AccessTimes.ImageKey = "access"
                ndLabel_AccessTimes.SelectedImageKey = "access"


                Dim ndLabel_Dependencies As TreeNode = trvextender.Nodes.Add(sourceds.Tables(0).Rows(0)("referencing_entities") & " Referencing Objects")
                ndLabel_Dependencies.ImageKey = "dependency"
                ndLabel_Dependencies.SelectedImageKey = "dependency"

                Dim ndColumn As TreeNode = Nothing
                Dim ndIndex As TreeNode = Nothing

                ' Collects every index node placed under a column, so the index loop can later
                ' attach that index's details to it.
                Dim lstIndex As New List(Of TreeNode)


                For Each r In sourceds.Tables(1).Rows
                    nodeText = r("ColumnName") & ": " & r("DataType")

                    ' The Contains test also matches names such as nvarchar. A positive DataSize
                    ' is shown, as in "Name: nvarchar (50) NOT NULL", and any other value is shown
                    ' as "(max)".
                    If r("DataType").ToString.Contains("varchar") Or r("DataType").ToString.Contains("varbinary") Then
                        If r("DataSize") > 0 Then
                            nodeText += " (" & r("DataSize") & ")"
                        Else
                            nodeText += " (max)"
                        End If
                    End If

                    If r("is_nullable") = 1 Then
                        nodeText = nodeText & " NULL"
                    Else
                        nodeText = nodeText & " NOT NULL"
                    End If


                    ndColumn = ndLabel_Columns.Nodes.Add(nodeText)
                    Dim iconString As String = "columns"

                    If (r("is_partitioning_column") = 1) Then
                        iconString = "columns_partitioned"
                    End If


                    ndColumn.ImageKey = iconString
                    ndColumn.SelectedImageKey = ndColumn.ImageKey

                    ' Single quotes are doubled for the DataTable.Select filter syntax, so a
                    ' column named O'Brien is matched by ColumnName='O''Brien'.
                    Dim strl As String = "ColumnName='" & r("ColumnName").ToString().Replace("'", "''") & "'"
                    Dim idx As DataRow() = sourceds.Tables(3).Select(strl)


                    ' GetUpperBound(0) of an empty array is -1, so this loop is skipped when no
                    ' pairs match.
                    For i As Int32 = 0 To idx.GetUpperBound(0)

                        ' Pairs with a null IndexName add no node.
                        If IsDBNull(idx(i)("IndexName")) = False Then
                            ndIndex = ndColumn.Nodes.Add(idx(i)("IndexName"))

                            ndIndex.ImageKey = "index"
                            ndIndex.SelectedImageKey = ndIndex.ImageKey

                            lstIndex.Add(ndIndex)
                        End If


                    Next

                Next


                Dim ndIndexColumn As TreeNode = Nothing

                For Each r In sourceds.Tables(2).Rows
                    nodeText = ""
                    Dim IndexSizeStr As String = "Size: "

                    ' A null or non-numeric size is shown as N/A, so getBestSizeUnit only ever
                    ' receives numbers.
                    If Not Convert.IsDBNull(r("IndexSize_kb")) Then

                        If IsNumeric(r("IndexSize_kb")) Then
                            IndexSizeStr &= getBestSizeUnit(r("IndexSize_kb"), 2)
                        Else
                            IndexSizeStr &= "N/A"
                        End If

                    Else
                        IndexSizeStr &= "N/A"
                    End If

                    ' An index row with an empty name gets the HEAP label in front of the rest of
                    ' its text.
                    If r("IndexName").ToString = "" Then
                        nodeText = "HEAP"
                    End If

                    nodeText += r("IndexName") & ", " & r("IndexType") & ", On FileGroup:" & sqlLibControl.IsNullDb(r("OnFileGroup"), "N/A") & ", " & IndexSizeStr

                    ndIndex = ndLabel_Indexes.Nodes.Add(nodeText)
                    ndIndex.ImageKey = "index"
                    ndIndex.SelectedImageKey = ndIndex.ImageKey


                    'Here shows the columns of an index
                    Dim strl As String = "IndexName='" & r("IndexName").ToString().Replace("'", "''") & "'"
                    ' The same filter approach as in the column loop, this time selecting pairs by
                    ' index name.
                    Dim idx As DataRow() = sourceds.Tables(3).Select(strl)


                    For i As Int32 = 0 To idx.GetUpperBound(0)
                        'shows columns that are assigned to an index
                        ndIndexColumn = ndIndex.Nodes.Add(idx(i)("ColumnName"))

                        ' A false flag marks a key column of the index, and a true flag marks an
                        ' included column. Each kind gets its own icon and tooltip.
                        If idx(i)("is_included_column") = False Then
                            ndIndexColumn.ImageKey = "columns"
                            ndIndexColumn.SelectedImageKey = "columns"
                            ndIndexColumn.ToolTipText = "Indexed column"
                        Else
                            ndIndexColumn.ImageKey = "columns_include"
                            ndIndexColumn.SelectedImageKey = "columns_include"
                            ndIndexColumn.ToolTipText = "Included column"

                        End If

                    Next

                    ' Each column-level index node whose text equals this index's name gets a copy
                    ' of the full index node. Its text loses the leading "name, ", so "IX_A, ..."
                    ' becomes just the type, filegroup and size.
                    For Each i In lstIndex
                        If Not IsDBNull(r("IndexName")) Then
                            If i.Text = r("IndexName") Then
                                If Not ndIndexColumn Is Nothing Then

                                    If Not ndIndexColumn.Parent Is Nothing Then

                                        ' TreeNode.Clone copies the whole subtree, so the index's
                                        ' column children come along. The parent used is the one
                                        ' of the last column node added in the loop above.
                                        Dim node_addedpos As Integer = i.Nodes.Add(ndIndexColumn.Parent.Clone)
                                        i.Nodes(node_addedpos).Text = i.Nodes(node_addedpos).Text.Replace(r("IndexName") & ", ", "")
                                        i.Nodes(node_addedpos).SelectedImageKey = "index_plus"
                                        i.Nodes(node_addedpos).StateImageKey = "index_plus"
                                        i.Nodes(node_addedpos).ImageKey = "index_plus"
                                    End If


                                End If

                            End If

                        End If

                    Next

                Next


                Dim lbl_References As String = ""

                ' Each referencing object becomes one child, such as "Name (type)", taking the
                ' object name from RefObject and the type from type_desc.
                For Each r In sourceds.Tables(4).Rows
                    lbl_References = r("RefObject") & " (" & r("type_desc") & ")"
                    ndLabel_Dependencies.Nodes.Add(lbl_References)
                Next

                ' The Access Times children are read from the single summary row.
                With sourceds.Tables(0).Rows(0)
                    ndLabel_AccessTimes.Nodes.Add("Created: " & .Item("create_date"))
                    ndLabel_AccessTimes.Nodes.Add("Last Schema update: " & .Item("modify_date"))
                    ndLabel_AccessTimes.Nodes.Add("Last User Update: " & .Item("last_user_update"))
                    ndLabel_AccessTimes.Nodes.Add("Local Machine Timestamp: " & .Item("time_stamp"))
                End With

            Else
                ' Reached when the query returns no tables at all.
                MsgBox("Failed to Load Table Data", vbExclamation)
            End If

        Catch ex As Exception
            ' Any exception, such as a missing column in the result, ends up here. By then the
            ' tree has already been cleared and may be only partly filled.
            MsgBox("Oops! " & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Nothing happens on load, so data appears only once LoadData is called.
    ''' </summary>
    Private Sub DLTableProperties_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
