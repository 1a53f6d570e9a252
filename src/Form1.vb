''' <summary>
''' Shows the catalog of the SQL Server database named by the DBConnStr setting, with one button per
''' object kind and one grid each. Each handler builds a catalog query, runs it through the shared
''' libADO helper into a fresh DataTable, and binds that table to its grid. For tables and views,
''' two extra queries per row fill the placeholder row and column counts before binding. The
''' handlers share no state besides libADO, so the buttons can be pressed in any order.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Created once with the form and used by every handler, so all queries go through the same
    ''' helper instance.
    ''' </summary>
    Private libADO As New TALRONOR.LibADO(My.Settings.DBConnStr)

    Private Sub btnTablesDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTablesDisplay.Click
        Dim myTable As New DataTable
        Dim mySQL As String
        Dim myRows As Integer

        ' The two literal zeros are placeholder columns at positions 2 and 3 that the loop
        ' overwrites. The loop reads name, schema and object_id by position (0, 1, 6), so the
        ' column order here must not change.
        mySQL = "SELECT name AS object_name " & _
                "       ,SCHEMA_NAME(schema_id) AS schema_name " & _
                "       ,0 as RowsCount " & _
                "       ,0 as ColumnCount " & _
                "       ,create_date " & _
                "       ,modify_date " & _
                "       ,object_id FROM sys.objects WHERE type_desc = 'USER_TABLE' ORDER BY name "

        ' The returned value is treated as a row count. When it is zero or less the grid is not
        ' rebound and keeps whatever it showed before.
        myRows = libADO.QuerySingleResult(My.Settings.DBConnStr, mySQL, myTable)

        If Not (myTable Is Nothing OrElse myRows <= 0) Then

            Dim i As Integer

            For i = 0 To myTable.Rows.Count - 1 Step 1

                ' Each closing bracket is doubled so the name stays inside the bracket quoting. A
                ' table named a]b in schema dbo becomes [dbo].[a]]b].
                Dim mySQLRows As String = String.Format("SELECT Count(*) FROM [{0}].[{1}]", myTable.Rows(i)(1).ToString().Replace("]", "]]"), myTable.Rows(i)(0).ToString().Replace("]", "]]"))
                ' Each table costs two extra round trips, one here and one for columns. For
                ' example, 50 tables mean 100 additional queries before the grid appears.
                Dim myRowsCount As Integer = libADO.Query_Integer(mySQLRows, "", -1)
                myTable.Rows(i)(2) = myRowsCount

                ' object_id comes from the catalog row as a number, so it is formatted into the
                ' SQL unquoted.
                Dim mySQLColumns As String = String.Format("SELECT Count(*) FROM sys.columns WHERE object_id={0}", myTable.Rows(i)(6))
                Dim myColumnsCount As Integer = libADO.Query_Integer(mySQLColumns, "", -1)
                myTable.Rows(i)(3) = myColumnsCount
            Next

            dgvTables.DataSource = myTable
        End If



    End Sub

    ''' <summary>
    ''' Lists every column of user tables not shipped with the server. The left join keeps columns
    ''' with no MS_Description extended property and leaves their Description null.
    ''' </summary>
    Private Sub btnColumnsDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColumnsDisplay.Click
        Dim myTable As New DataTable
        Dim mySQL As String
        Dim myRows As Integer

        mySQL = "SELECT 	SCHEMA_NAME(OBJ.schema_id) AS [Schema Name] " & _
                "	,Object_name(COL.Object_ID) AS [Table Name] " & _
                "	,COL.name as [Column Name] " & _
                "	,ST.name as [Type Name] " & _
                "	,COL.max_length as [Max Length] " & _
                "	,COL.precision as Precision " & _
                "	,COL.scale as Scale " & _
                "	,EP.value as [Description] " & _
                "	,ST.is_user_defined as [Is User Defined] " & _
                "	,ST.is_assembly_type as [Is Assembly Type] " & _
                "FROM sys.all_columns COL " & _
                "	INNER JOIN sys.types ST on ST.user_type_id = COL.user_type_id " & _
                "	INNER JOIN sys.objects OBJ on OBJ.object_id = COL.object_id " & _
                "	LEFT OUTER JOIN sys.extended_properties EP on EP.major_id = COL.object_id " & _
                "		AND EP.minor_id = COL.column_id " & _
                "		AND EP.name = 'MS_Description' " & _
                "WHERE 	" & _
                "	OBJ.type_desc = 'USER_TABLE' AND " & _
                "	(OBJECTPROPERTY(COL.object_id,'IsMsShipped') = 0) " & _
                "ORDER BY " & _
                "	SCHEMA_NAME(OBJ.schema_id) " & _
                "	,OBJECT_NAME(COL.Object_id) " & _
                "	,COL.name "

        ' Bound without checking the returned count, so an empty result empties the grid, unlike
        ' the other handlers.
        myRows = libADO.QuerySingleResult(My.Settings.DBConnStr, mySQL, myTable)
        dgvColumns.DataSource = myTable
   End Sub

   Private Sub btnViews_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViews.Click
        Dim myTable As New DataTable
        Dim mySQL As String
        Dim myRows As Integer

        ' Same shape and column positions as the table query, filtered to views. The per-row loop
        ' below therefore works unchanged.
        mySQL = "SELECT name AS object_name " & _
                "       ,SCHEMA_NAME(schema_id) AS schema_name " & _
                "       ,0 as RowsCount " & _
                "       ,0 as ColumnCount " & _
                "       ,create_date " & _
                "       ,modify_date " & _
                "       ,object_id FROM sys.objects WHERE type_desc = 'VIEW' ORDER BY name "

        myRows = libADO.QuerySingleResult(My.Settings.DBConnStr, mySQL, myTable)

        If Not (myTable Is Nothing OrElse myRows <= 0) Then

            Dim i As Integer

            For i = 0 To myTable.Rows.Count - 1 Step 1

                ' For a view, Count(*) runs the view's own query, so slow views make this loop
                ' slow.
                Dim mySQLRows As String = String.Format("SELECT Count(*) FROM [{0}].[{1}]", myTable.Rows(i)(1).ToString().Replace("]", "]]"), myTable.Rows(i)(0).ToString().Replace("]", "]]"))
                Dim myRowsCount As Integer = libADO.Query_Integer(mySQLRows, "", -1)
                myTable.Rows(i)(2) = myRowsCount

                Dim mySQLColumns As String = String.Format("SELECT Count(*) FROM sys.columns WHERE object_id={0}", myTable.Rows(i)(6))
                Dim myColumnsCount As Integer = libADO.Query_Integer(mySQLColumns, "", -1)
                myTable.Rows(i)(3) = myColumnsCount
            Next

            dgvViews.DataSource = myTable
        End If
    End Sub

    Private Sub btnSProc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSProc.Click
        Dim myTable As New DataTable
        Dim mySQL As String
        Dim myRows As Integer

        'http://msdn.microsoft.com/en-us/library/ms184304.aspx
        mySQL = "Select * from sys.procedures where [type] = 'P' and is_ms_shipped = 0 and [name] not like 'sp[_]%diagram%'"
        ' The filter drops system-shipped procedures and names like sp_%diagram%. In LIKE, [_]
        ' matches a literal underscore rather than any single character.
        myRows = libADO.QuerySingleResult(My.Settings.DBConnStr, mySQL, myTable)

        If Not (myTable Is Nothing OrElse myRows <= 0) Then
            dgvSProcs.DataSource = myTable
        End If
    End Sub

    Private Sub btnTVF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTVF.Click
        Dim myTable As New DataTable
        Dim mySQL As String
        Dim myRows As Integer

        'http://msdn.microsoft.com/en-us/library/ms184304.aspx
        mySQL = "SELECT " & _
                "    SCHEMA_NAME(schema_id) as [Schema Name], " & _
                "    OBJECT_NAME(parent_object_id) as [Parent Name], * " & _
                "FROM sys.objects " & _
                "WHERE ([type] in ('IF', 'TF'))"
        ' Types IF and TF select inline and multi-statement table-valued functions. The schema and
        ' parent name columns come first, followed by every sys.objects column.
        myRows = libADO.QuerySingleResult(My.Settings.DBConnStr, mySQL, myTable)

        If Not (myTable Is Nothing OrElse myRows <= 0) Then
            dgvTVF.DataSource = myTable
        End If
        
   End Sub

End Class
