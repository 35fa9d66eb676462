' Part of the OleDb stand-in (see OleDbConnection.vb): the Oracle and SQL Server catalog views the
' program queries (all_tables, user_tab_columns, USER_CONSTRAINTS, sysobjects, syscolumns...), made
' for each connection as SQLite TEMP views over the database file's own schema (sqlite_master and
' the pragma table functions).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Module OleDbCatalog

        ' A declared type's name, its length and its scale, as in "NUMBER(10,2)".
        Private Const TypeName As String = "upper(trim(CASE WHEN instr(p.type, '(') > 0 THEN substr(p.type, 1, instr(p.type, '(') - 1) ELSE p.type END))"
        Private Const TypeLength As String = "CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER)"
        Private Const TypeScale As String = "CASE WHEN instr(p.type, ',') > 0 THEN CAST(substr(p.type, instr(p.type, ',') + 1) AS INTEGER) ELSE 0 END"
        Private Const Tables As String = " FROM main.sqlite_master m JOIN pragma_table_xinfo(m.name) p WHERE m.type IN ('table', 'view') AND m.name NOT LIKE 'sqlite%'"

        ''' <summary>
        ''' In this stub every trigger reports STATUS 'ENABLED', and every constraint reports
        ''' 'ENABLED' and 'NOT DEFERRABLE'. Every index is 'NORMAL', uncompressed and 'VALID',
        ''' whereas Oracle reports each object's actual state and kind.
        ''' </summary>
        Private ReadOnly Oracle As String() = {
            "CREATE TEMP VIEW all_tables AS SELECT u.name COLLATE NOCASE AS OWNER, m.name COLLATE NOCASE AS TABLE_NAME FROM main.sqlite_master m, ora_user u WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%' AND lower(m.name) NOT IN ('user_source', 'user_synonyms')",
            "CREATE TEMP VIEW all_views AS SELECT u.name COLLATE NOCASE AS OWNER, m.name COLLATE NOCASE AS VIEW_NAME, length(m.sql) AS TEXT_LENGTH, substr(m.sql, instr(upper(replace(replace(m.sql, char(10), ' '), char(13), ' ')), ' AS ') + 4) AS TEXT FROM main.sqlite_master m, ora_user u WHERE m.type = 'view'",
            "CREATE TEMP VIEW all_synonyms AS SELECT u.name COLLATE NOCASE AS OWNER, s.SYNONYM_NAME, s.TABLE_OWNER, s.TABLE_NAME, s.DB_LINK FROM main.user_synonyms s, ora_user u",
            "CREATE TEMP VIEW all_source AS SELECT u.name COLLATE NOCASE AS OWNER, s.NAME, s.TYPE, s.LINE, s.TEXT FROM main.user_source s, ora_user u",
            "CREATE TEMP VIEW user_triggers AS SELECT m.name AS TRIGGER_NAME, CASE WHEN m.s LIKE '% INSTEAD OF %' THEN 'INSTEAD OF' WHEN m.s LIKE '% AFTER %' THEN 'AFTER EACH ROW' ELSE 'BEFORE EACH ROW' END AS TRIGGER_TYPE, " &
                "CASE WHEN m.s LIKE '% INSERT %' THEN 'INSERT' WHEN m.s LIKE '% UPDATE %' THEN 'UPDATE' ELSE 'DELETE' END AS TRIGGERING_EVENT, u.name AS TABLE_OWNER, 'TABLE' AS BASE_OBJECT_TYPE, m.tbl_name AS TABLE_NAME, NULL AS COLUMN_NAME, " &
                "'REFERENCING NEW AS NEW OLD AS OLD' AS REFERENCING_NAMES, CASE WHEN instr(m.s, ' WHEN ') BETWEEN 1 AND instr(m.s, ' BEGIN ') THEN trim(substr(m.sql, instr(m.s, ' WHEN ') + 5, instr(m.s, ' BEGIN ') - instr(m.s, ' WHEN ') - 5)) END AS WHEN_CLAUSE, " &
                "'ENABLED' AS STATUS, trim(substr(m.sql, 1, instr(m.s, ' BEGIN ') - 1)) AS DESCRIPTION, 'PL/SQL' AS ACTION_TYPE, substr(m.sql, instr(m.s, ' BEGIN ')) AS TRIGGER_BODY " &
                "FROM (SELECT name, tbl_name, sql, ' ' || upper(replace(replace(replace(sql, char(10), ' '), char(13), ' '), char(9), ' ')) || ' ' AS s FROM main.sqlite_master WHERE type = 'trigger') m, ora_user u",
            "CREATE TEMP VIEW user_tab_columns AS SELECT m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, " & TypeName & " AS DATA_TYPE, CASE WHEN instr(p.type, '(') > 0 THEN " & TypeLength & " END AS DATA_LENGTH, " &
                TypeScale & " AS DATA_SCALE, CASE p.""notnull"" WHEN 0 THEN 'Y' ELSE 'N' END AS NULLABLE, p.cid + 1 AS COLUMN_ID, p.dflt_value AS DATA_DEFAULT" & Tables,
            "CREATE TEMP VIEW ora_constraints AS SELECT 'PK_' || m.name AS CONSTRAINT_NAME, 'P' AS CONSTRAINT_TYPE, m.name AS TABLE_NAME, p.name AS COLUMN_NAME, p.pk AS POSITION, NULL AS SEARCH_CONDITION, NULL AS R_CONSTRAINT_NAME, NULL AS DELETE_RULE " &
                "FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND p.pk > 0 " &
                "UNION ALL SELECT 'FK_' || m.name || '_' || f.id, 'R', m.name, f.""from"", f.seq + 1, NULL, 'PK_' || f.""table"", f.on_delete FROM main.sqlite_master m JOIN pragma_foreign_key_list(m.name) f WHERE m.type = 'table' " &
                "UNION ALL SELECT i.name, 'U', m.name, c.name, c.seqno + 1, NULL, NULL, NULL FROM main.sqlite_master m JOIN pragma_index_list(m.name) i JOIN pragma_index_info(i.name) c WHERE m.type = 'table' AND i.origin = 'u' " &
                "UNION ALL SELECT 'NN_' || m.name || '_' || p.name, 'C', m.name, p.name, NULL, '""' || p.name || '"" IS NOT NULL', NULL, NULL FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND p.""notnull"" AND p.pk = 0",
            "CREATE TEMP VIEW user_constraints AS SELECT DISTINCT u.name COLLATE NOCASE AS OWNER, c.CONSTRAINT_NAME COLLATE NOCASE AS CONSTRAINT_NAME, c.CONSTRAINT_TYPE, c.TABLE_NAME COLLATE NOCASE AS TABLE_NAME, c.SEARCH_CONDITION, c.R_CONSTRAINT_NAME, c.DELETE_RULE, 'ENABLED' AS STATUS, 'NOT DEFERRABLE' AS ""DEFERRABLE"", NULL AS LAST_CHANGE FROM ora_constraints c, ora_user u",
            "CREATE TEMP VIEW user_cons_columns AS SELECT u.name COLLATE NOCASE AS OWNER, c.CONSTRAINT_NAME COLLATE NOCASE AS CONSTRAINT_NAME, c.TABLE_NAME COLLATE NOCASE AS TABLE_NAME, c.COLUMN_NAME, c.POSITION FROM ora_constraints c, ora_user u",
            "CREATE TEMP VIEW user_indexes AS SELECT i.name COLLATE NOCASE AS INDEX_NAME, 'NORMAL' AS INDEX_TYPE, u.name COLLATE NOCASE AS TABLE_OWNER, m.name COLLATE NOCASE AS TABLE_NAME, CASE i.""unique"" WHEN 1 THEN 'UNIQUE' ELSE 'NONUNIQUE' END AS UNIQUENESS, 'DISABLED' AS COMPRESSION, 'VALID' AS STATUS " &
                "FROM main.sqlite_master m JOIN pragma_index_list(m.name) i, ora_user u WHERE m.type = 'table'",
            "CREATE TEMP VIEW user_ind_columns AS SELECT i.name COLLATE NOCASE AS INDEX_NAME, m.name COLLATE NOCASE AS TABLE_NAME, c.name AS COLUMN_NAME, c.seqno + 1 AS COLUMN_POSITION, CASE c.""desc"" WHEN 1 THEN 'DESC' ELSE 'ASC' END AS DESCEND " &
                "FROM main.sqlite_master m JOIN pragma_index_list(m.name) i JOIN pragma_index_xinfo(i.name) c WHERE m.type = 'table' AND c.key = 1"}

        ''' <summary>
        ''' In this stub syscomments returns each view's or trigger's whole text as one row with
        ''' colid 1, whereas SQL Server spreads long text over several rows of up to 4000
        ''' characters. systypes numbers xtype by the alphabetical rank of the declared type names,
        ''' not by SQL Server's fixed type codes. A column declared without a size gets length 8
        ''' whatever its type.
        ''' </summary>
        Private ReadOnly SqlServer As String() = {
            "CREATE TEMP VIEW sysobjects AS SELECT name COLLATE NOCASE AS name, CAST(rowid AS INTEGER) AS id, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'TR' END AS type FROM main.sqlite_master WHERE type <> 'index' AND name NOT LIKE 'sqlite%'",
            "CREATE TEMP VIEW syscomments AS SELECT CAST(rowid AS INTEGER) AS id, 1 AS colid, sql AS text FROM main.sqlite_master WHERE type IN ('view', 'trigger')",
            "CREATE TEMP VIEW ss_columns AS SELECT CAST(m.rowid AS INTEGER) AS id, p.cid + 1 AS colid, p.name COLLATE NOCASE AS name, " & TypeName & " AS typename, CASE WHEN instr(p.type, '(') > 0 THEN " & TypeLength & " ELSE 8 END AS length, " &
                TypeScale & " AS scale, 1 - p.""notnull"" AS isnullable, p.dflt_value AS cdefault, p.hidden IN (2, 3) AS iscomputed" & Tables,
            "CREATE TEMP VIEW systypes AS SELECT typename AS name, CAST(dense_rank() OVER (ORDER BY typename) AS INTEGER) AS xtype, CAST(dense_rank() OVER (ORDER BY typename) AS INTEGER) AS xusertype FROM (SELECT DISTINCT typename FROM ss_columns)",
            "CREATE TEMP VIEW syscolumns AS SELECT c.id, c.colid, c.name, t.xtype, c.length, c.length AS prec, c.scale, c.isnullable, c.cdefault, NULL AS domain, NULL AS offset, NULL AS status, c.iscomputed FROM ss_columns c JOIN systypes t ON t.name = c.typename"}

        ' SQLite has no packages, procedures, functions or synonyms: a database made for the purpose holds them as
        ' rows of its own tables user_source and user_synonyms, shaped as Oracle's views of those names; a file
        ' without them has none.
        Private ReadOnly Held As New Dictionary(Of String, String) From {
            {"user_source", "(SELECT NULL AS NAME, NULL AS TYPE, NULL AS LINE, NULL AS TEXT WHERE 0)"},
            {"user_synonyms", "(SELECT NULL AS SYNONYM_NAME, NULL AS TABLE_OWNER, NULL AS TABLE_NAME, NULL AS DB_LINK WHERE 0)"}}

        ' Oracle's views name the connected user as the owner of every object.
        Friend Sub Create(ByVal connection As OleDbConnection, ByVal user As String)
            Using command As New SqliteCommand("CREATE TEMP TABLE ora_user (name TEXT); INSERT INTO ora_user VALUES (?)", connection.Sqlite)
                command.Parameters.Add(New SqliteParameter() With {.Value = user})
                command.ExecuteNonQuery()
            End Using
            For Each view As String In If(connection.Dialect = "Oracle", Oracle, SqlServer)
                For Each table As String In Held.Keys
                    Using command As New SqliteCommand("SELECT count(*) FROM main.sqlite_master WHERE type = 'table' AND lower(name) = ?", connection.Sqlite)
                        command.Parameters.Add(New SqliteParameter() With {.Value = table})
                        If CLng(command.ExecuteScalar()) = 0 Then view = view.Replace("main." & table, Held(table))
                    End Using
                Next
                ' Read whole first: SQLite's planner can lose rows when a query's conditions reach into the pragma functions.
                Dim body As Integer = view.IndexOf(" AS ") + 4
                Using command As New SqliteCommand(view.Substring(0, body) & "WITH x AS MATERIALIZED (" & view.Substring(body) & ") SELECT * FROM x", connection.Sqlite)
                    command.ExecuteNonQuery()
                End Using
            Next
            If connection.Dialect <> "Oracle" Then Return
            ' Oracle finds a synonym's table under the synonym's name.
            Dim synonyms As New List(Of String)
            ' Each synonym becomes a view over the main table of the same name, whereas Oracle
            ' resolves it through TABLE_OWNER and DB_LINK. A synonym whose table is missing
            ' therefore still gives a view, which only fails when it is read.
            Using command As New SqliteCommand("SELECT 'CREATE TEMP VIEW ""' || replace(SYNONYM_NAME, '""', '""""') || '"" AS SELECT * FROM main.""' || replace(TABLE_NAME, '""', '""""') || '""' FROM all_synonyms", connection.Sqlite)
                Using reader As SqliteDataReader = command.ExecuteReader()
                    While reader.Read()
                        synonyms.Add(reader.GetString(0))
                    End While
                End Using
            End Using
            For Each synonym As String In synonyms
                Using command As New SqliteCommand(synonym, connection.Sqlite)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Sub

    End Module

End Namespace
