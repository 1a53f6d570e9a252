''' <summary>
''' Each tab's Display button through Form1, against the SQL Server stand-in (stubs/) on objects
''' that these tests make in its database, then the error paths of TALRONOR.LibADO.
''' </summary>
Public Class Form1Tests

    ' The value of SeldaTec's DBConnStr setting.
    Private Const ConnStr As String = "Data Source=localhost,1433;Initial Catalog=seldatec;User ID=seldatec;Password=seldatec"

    ''' <summary>
    ''' Builds a fixed set of database objects once, before any test runs, then drives each Display
    ''' button and compares the grid's rows against that set. The shared constructor drops and
    ''' recreates the dbo and app schemas, so each run starts with the same tables, views,
    ''' procedures and functions. Display opens a fresh Form1, clicks the named button on its tab,
    ''' and flattens each bound row into a colon-joined string. The LibADO tests need no form and
    ''' check what comes back when a query or a connection fails.
    ''' </summary>
    Shared Sub New()
        Using conn As New SqlConnection(ConnStr), cmd As New SqlCommand(
            "DROP SCHEMA IF EXISTS dbo CASCADE; CREATE SCHEMA dbo; " &
            "DROP SCHEMA IF EXISTS app CASCADE; CREATE SCHEMA app; CREATE TABLE app.z (code varchar(20)); " &
            "CREATE TABLE dbo.t1 (id int, note text); COMMENT ON COLUMN dbo.t1.note IS 'Free text'; " &
            "INSERT INTO dbo.t1 VALUES (1, 'a'), (2, 'b'), (3, 'c'); " &
            "CREATE TABLE dbo.[odd]]name] (id int); INSERT INTO dbo.[odd]]name] VALUES (7); " &
            "CREATE VIEW dbo.v1 AS SELECT id, note FROM dbo.t1; CREATE VIEW dbo.v2 AS SELECT id FROM dbo.[odd]]name]; " &
            "CREATE PROCEDURE dbo.p1() LANGUAGE sql AS 'SELECT 1'; CREATE PROCEDURE dbo.p2() LANGUAGE plpgsql AS 'BEGIN END'; " &
            "CREATE PROCEDURE dbo.sp_helpdiagrams() LANGUAGE sql AS 'SELECT 1'; " &
            "CREATE FUNCTION dbo.f_sql() RETURNS TABLE (id int) LANGUAGE sql AS 'SELECT id FROM dbo.t1'; " &
            "CREATE FUNCTION dbo.f_pl() RETURNS TABLE (id int) LANGUAGE plpgsql AS 'BEGIN RETURN QUERY SELECT t.id FROM dbo.t1 t; END'", conn)
            conn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Shows Form1, opens the tab of the named Display button, clicks it and returns the rows bound
    ' to that tab's grid in their order, each as the given columns joined by ":".
    Private Shared Function Display(ByVal button As String, ByVal ParamArray columns As String()) As String()
        Using form As New SeldaTec.Form1
            form.Show()
            ' Find searches nested controls because searchAllChildren is True, and the (0) index
            ' throws if no control has that name.
            Dim btn As Button = CType(form.Controls.Find(button, True)(0), Button)
            ' The casts expect the button's parent to be a TabPage inside a TabControl, and throw
            ' otherwise.
            CType(btn.Parent.Parent, TabControl).SelectedTab = CType(btn.Parent, TabPage)
            btn.PerformClick()
            ' Single throws unless the tab page holds exactly one grid.
            Dim table As DataTable = btn.Parent.Controls.OfType(Of DataGridView)().Single().DataSource
            ' A DBNull cell joins as an empty string, so a column with no Description gives
            ' "app:z:code:20:".
            Return table.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(":", columns.Select(Function(c) r(c)))).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub Tables_ListsEachTableWithItsRowAndColumnCounts()
        ' From the fixture, odd]name has one row and one column, t1 has three rows and two
        ' columns, and app.z is empty with one column.
        Assert.Equal({"odd]name:1:1", "t1:3:2", "z:0:1"}, Display("btnTablesDisplay", "object_name", "RowsCount", "ColumnCount"))
    End Sub

    <Fact>
    Public Sub Columns_ListsEachColumnWithItsTablesSchemaItsLengthAndComment()
        ' Column lengths follow the fixture: int gives 4, varchar(20) gives 20, and text gives -1.
        Assert.Equal({"app:z:code:20:", "dbo:odd]name:id:4:", "dbo:t1:id:4:", "dbo:t1:note:-1:Free text"},
                     Display("btnColumnsDisplay", "Schema Name", "Table Name", "Column Name", "Max Length", "Description"))
    End Sub

    <Fact>
    Public Sub Views_ListsEachViewWithItsRowAndColumnCounts()
        Assert.Equal({"v1:3:2", "v2:1:1"}, Display("btnViews", "object_name", "RowsCount", "ColumnCount"))
    End Sub

    ' sp_helpdiagrams stands for the diagram support procedures that the tab leaves out.
    <Fact>
    Public Sub StoredProcedures_ListsEachProcedureButDiagramSupport()
        ' Sorting ordinally makes the check independent of grid order, and sp_helpdiagrams must
        ' not appear.
        Assert.Equal({"p1:P", "p2:P"}, Display("btnSProc", "name", "type").OrderBy(Function(s) s, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub TableValuedFunctions_ListsEachFunctionWithItsSchemaAndType()
        ' The sql-language f_sql is expected as IF and the plpgsql f_pl as TF.
        Assert.Equal({"dbo:f_pl:TF", "dbo:f_sql:IF"}, Display("btnTVF", "Schema Name", "name", "type").OrderBy(Function(s) s, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub LibADO_ReportsAFailedQueryOrAnAbsentServerByItsReturnValue()
        Dim ado As New TALRONOR.LibADO(ConnStr)
        ' Nothing listens on port 1, so the connection fails within the 2-second timeout.
        Dim noServer As String = "Data Source=localhost,1;User ID=x;Password=x;Connect Timeout=2"
        Assert.Equal(-1, ado.QuerySingleResult(ConnStr, "SELECT * FROM dbo.missing", New DataTable))
        Assert.Equal(-1, ado.QuerySingleResult(noServer, "SELECT 1", New DataTable))
        ' An empty connection string selects the instance's ConnStr, and the missing table's
        ' SqlException yields the default.
        Assert.Equal(-5, ado.Query_Integer("SELECT * FROM dbo.missing", "", -5))
        Assert.Equal(-5, ado.Query_Integer("SELECT 1", noServer, -5))
    End Sub

    <Fact>
    Public Sub Query_Integer_GivesTheDefaultWhenNothingComesBack()
        Dim ado As New TALRONOR.LibADO(ConnStr)
        ' No row makes ExecuteScalar return Nothing, and SELECT NULL returns DBNull, so both give
        ' -1.
        Assert.Equal(-1, ado.Query_Integer("SELECT id FROM dbo.t1 WHERE id > 99", "", -1))
        Assert.Equal(-1, ado.Query_Integer("SELECT NULL", "", -1))
    End Sub

End Class
