' Stand-in for VistaDB (embedded database engine): its SQL engine. Runs the T-SQL that VistaDB takes against SQLite:
' splits a batch into statements, interprets DECLARE/SET/SELECT @v =/IF…ELSE/BEGIN…END/TRY…CATCH/RETURN, keeps
' CREATE/ALTER PROCEDURE texts in the table sys_procedures and runs them for CommandType.StoredProcedure, and
' translates each statement to SQLite (GETDATE(), @@IDENTITY, '+' on text, CAST, RTRIM, TOP n, UPDATE…FROM,
' ALTER TABLE…ADD a, b, [database schema], CREATE FULLTEXT INDEX). Variables reach SQLite as parameters.
Imports System.Globalization
Imports Mono.Data.Sqlite
Imports VistaDB.Diagnostic
Imports VistaDB.Provider

Namespace VistaDB.Engine.SQL
    Friend Enum TokKind
        Word
        Var
        SysVar
        Str
        Num
        Ident
        Op
    End Enum

    Friend Class Tok
        Public Kind As TokKind
        Public Text As String
        Public Pos As Integer

        Public Sub New(kind As TokKind, text As String, Optional pos As Integer = -1)
            Me.Kind = kind
            Me.Text = text
            Me.Pos = pos
        End Sub

        Public ReadOnly Property Upper As String
            Get
                Return If(Kind = TokKind.Word, Text.ToUpperInvariant, "")
            End Get
        End Property

        Public Function IsWord(w As String) As Boolean
            Return Kind = TokKind.Word AndAlso String.Equals(Text, w, StringComparison.OrdinalIgnoreCase)
        End Function

        ' A name without brackets or quotes.
        Public ReadOnly Property Name As String
            Get
                Return If(Kind = TokKind.Ident, Text.Substring(1, Text.Length - 2), Text)
            End Get
        End Property

        Public ReadOnly Property Bare As String
            Get
                Return Name.ToLowerInvariant
            End Get
        End Property
    End Class

    Friend Class TSqlRunner
        Implements IDisposable

        Private Shared ReadOnly StatementWords As New HashSet(Of String) From {"SELECT", "SET", "INSERT", "UPDATE", "DELETE", "DECLARE", "IF", "BEGIN", "RETURN", "PRINT", "WHILE", "EXEC", "EXECUTE", "CREATE", "ALTER", "DROP", "TRUNCATE", "GO"}
        Private Const NewGuidSql As String = "lower(hex(randomblob(4))||'-'||hex(randomblob(2))||'-4'||substr(hex(randomblob(2)),2)||'-'||substr('89ab',1+abs(random()%4),1)||substr(hex(randomblob(2)),2)||'-'||hex(randomblob(6)))"
        ''' <summary>
        ''' What [database schema] becomes lists only tables (typeid 1) and their columns (typeid 3,
        ''' with tablename), while VistaDB's [database schema] also lists other kinds of objects,
        ''' such as indexes.
        ''' </summary>
        Private Const CatalogSql As String = "(SELECT m.name COLLATE NOCASE AS name, 1 AS typeid, NULL AS tablename FROM sqlite_master m WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%' AND m.name <> 'sys_procedures' UNION ALL SELECT p.name, 3, m.name FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%' AND m.name <> 'sys_procedures')"

        Private ReadOnly mCon As SqliteConnection
        Private ReadOnly mCmd As VistaDBCommand
        Private ReadOnly mVars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mOpen As New List(Of IDisposable)
        Private mSql As String
        Private mToks As List(Of Tok)
        Private mPos As Integer
        Private mChanged As Integer
        Private mReturned As Boolean
        Private mReturnValue As Object = 0
        Private mResults As List(Of DataTable)
        Private mTextCols As HashSet(Of String)

        Public Sub New(con As SqliteConnection, cmd As VistaDBCommand)
            mCon = con
            mCmd = cmd
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each d In mOpen
                d.Dispose()
            Next
            mOpen.Clear()
        End Sub

        ' ---------- entry points ----------

        Public Function Execute(wantResults As Boolean) As Integer
            If wantResults Then mResults = New List(Of DataTable)
            Try
                If mCmd.CommandType = CommandType.StoredProcedure Then
                    LoadProcedure(mCmd.CommandText)
                Else
                    Load(mCmd.CommandText)
                    For Each p As VistaDBParameter In mCmd.Parameters
                        mVars(p.BareName) = ToDb(p.Value, p)
                    Next
                End If
                RunStatements(True, False)
            Catch ex As SqliteException
                ' A SQLite failure is reported with SQLite's own message and error code, not with
                ' the error numbers and texts of the VistaDB engine.
                Throw New VistaDBSQLException(ex.Message, ex.ErrorCode, ex)
            End Try
            For Each p As VistaDBParameter In mCmd.Parameters
                If p.Direction = ParameterDirection.ReturnValue Then
                    p.Value = FromDb(mReturnValue, p)
                ElseIf p.Direction <> ParameterDirection.Input AndAlso mVars.ContainsKey(p.BareName) Then
                    p.Value = FromDb(mVars(p.BareName), p)
                End If
            Next
            Return mChanged
        End Function

        ' A text command of one SQLite statement streams; anything else runs whole and its result sets are kept.
        Public Function ExecuteReader(behavior As CommandBehavior) As VistaDBDataReader
            If mCmd.CommandType = CommandType.Text Then
                Load(mCmd.CommandText)
                For Each p As VistaDBParameter In mCmd.Parameters
                    mVars(p.BareName) = ToDb(p.Value, p)
                Next
                SkipSemicolons()
                If mPos < mToks.Count AndAlso Not IsControl() Then
                    Dim toks = ReadPlain()
                    SkipSemicolons()
                    Dim parts = If(mPos = mToks.Count, Translate(toks), Nothing)
                    If parts IsNot Nothing AndAlso parts.Count = 1 Then
                        Try
                            Dim inner = NewCommand(parts(0)).ExecuteReader(behavior And Not (CommandBehavior.CloseConnection Or CommandBehavior.SequentialAccess))
                            Return New VistaDBDataReader(inner, Me, True, -1)
                        Catch ex As SqliteException
                            Throw New VistaDBSQLException(ex.Message, ex.ErrorCode, ex)
                        End Try
                    End If
                End If
                mVars.Clear()
            End If
            Execute(True)
            Dim tables = If(mResults.Count = 0, {New DataTable}, mResults.ToArray)
            Return New VistaDBDataReader(New DataTableReader(tables), Me, False, mChanged)
        End Function

        ' ---------- lexer ----------

        Private Sub Load(sql As String)
            mSql = sql
            mToks = Lex(sql)
            mPos = 0
        End Sub

        Private Shared Function IsWordChar(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "$"c
        End Function

        Friend Shared Function Lex(s As String) As List(Of Tok)
            Dim toks As New List(Of Tok)
            Dim i = 0
            Dim n = s.Length
            While i < n
                Dim c = s(i)
                Dim nx = If(i + 1 < n, s(i + 1), ChrW(0))
                Dim start = i
                If Char.IsWhiteSpace(c) Then
                    i += 1
                ElseIf c = "-"c AndAlso nx = "-"c Then
                    While i < n AndAlso s(i) <> vbLf : i += 1 : End While
                ElseIf c = "/"c AndAlso nx = "*"c Then
                    Dim e = s.IndexOf("*/", i + 2)
                    i = If(e < 0, n, e + 2)
                ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso nx = "'"c) Then
                    If c <> "'"c Then i += 1
                    Dim j = i + 1
                    While j < n
                        If s(j) = "'"c Then
                            If j + 1 < n AndAlso s(j + 1) = "'"c Then j += 2 Else Exit While
                        Else
                            j += 1
                        End If
                    End While
                    toks.Add(New Tok(TokKind.Str, s.Substring(i, Math.Min(j + 1, n) - i), start))
                    i = j + 1
                ElseIf c = "["c OrElse c = """"c Then
                    Dim e = s.IndexOf(If(c = "["c, "]"c, """"c), i + 1)
                    If e < 0 Then e = n - 1
                    toks.Add(New Tok(TokKind.Ident, s.Substring(i, e + 1 - i), start))
                    i = e + 1
                ElseIf c = "@"c Then
                    Dim sys = nx = "@"c
                    Dim j = i + If(sys, 2, 1)
                    While j < n AndAlso IsWordChar(s(j)) : j += 1 : End While
                    Dim name = s.Substring(i, j - i)
                    toks.Add(New Tok(If(sys, TokKind.SysVar, TokKind.Var), If(sys, name.ToUpperInvariant, name.ToLowerInvariant), start))
                    i = j
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(nx)) Then
                    Dim j = i + 1
                    While j < n AndAlso (Char.IsDigit(s(j)) OrElse s(j) = "."c OrElse ((s(j) = "e"c OrElse s(j) = "E"c) AndAlso j + 1 < n AndAlso Char.IsDigit(s(j + 1)))) : j += 1 : End While
                    toks.Add(New Tok(TokKind.Num, s.Substring(i, j - i), start))
                    i = j
                ElseIf IsWordChar(c) Then
                    Dim j = i + 1
                    While j < n AndAlso IsWordChar(s(j)) : j += 1 : End While
                    toks.Add(New Tok(TokKind.Word, s.Substring(i, j - i), start))
                    i = j
                Else
                    Dim two = s.Substring(i, Math.Min(2, n - i))
                    Dim op = If(two = "<>" OrElse two = "<=" OrElse two = ">=" OrElse two = "!=" OrElse two = "||" OrElse two = "==", two, c.ToString)
                    toks.Add(New Tok(TokKind.Op, op, start))
                    i += op.Length
                End If
            End While
            Return toks
        End Function

        ' ---------- statement reader and interpreter ----------

        Private Function Peek(Optional k As Integer = 0) As Tok
            Return If(mPos + k < mToks.Count, mToks(mPos + k), New Tok(TokKind.Op, ""))
        End Function

        Private Sub SkipSemicolons()
            While mPos < mToks.Count AndAlso mToks(mPos).Text = ";" : mPos += 1 : End While
        End Sub

        Private Sub Expect(w As String)
            If Not Peek().IsWord(w) Then Throw New VistaDBSQLException("Syntax error: " & w & " expected near '" & Peek().Text & "'", 509)
            mPos += 1
        End Sub

        Private Function IsControl() As Boolean
            Dim t = Peek()
            Select Case t.Upper
                Case "DECLARE", "IF", "BEGIN", "RETURN", "PRINT", "GO", "END", "ELSE"
                    Return True
                Case "SET"
                    Return Peek(1).Kind = TokKind.Var
                Case "SELECT"
                    Return Peek(1).Kind = TokKind.Var AndAlso Peek(2).Text = "="
                Case "CREATE", "ALTER"
                    Return Peek(1).IsWord("PROC") OrElse Peek(1).IsWord("PROCEDURE") OrElse Peek(1).IsWord("FULLTEXT")
            End Select
            Return False
        End Function

        ' Runs statements to the end of the text, or (inBlock) to the END closing the current block.
        Private Sub RunStatements(exec As Boolean, inBlock As Boolean)
            While mPos < mToks.Count
                If inBlock AndAlso Peek().IsWord("END") Then Return
                Statement(exec)
            End While
            If inBlock Then Throw New VistaDBSQLException("Syntax error: END expected", 509)
        End Sub

        Private Sub Statement(exec As Boolean)
            exec = exec AndAlso Not mReturned
            Dim t = Peek()
            If t.Text = ";" Then mPos += 1 : Return
            Select Case t.Upper
                Case "GO"
                    mPos += 1
                Case "BEGIN"
                    If Peek(1).IsWord("TRY") Then
                        TryCatch(exec)
                    ElseIf Peek(1).IsWord("TRAN") OrElse Peek(1).IsWord("TRANSACTION") Then
                        ' BEGIN TRAN and BEGIN TRANSACTION are skipped without starting a
                        ' transaction, whereas in T-SQL they open one.
                        mPos += 2
                    Else
                        mPos += 1
                        RunStatements(exec, True)
                        mPos += 1
                    End If
                Case "IF"
                    mPos += 1
                    Dim cond = ReadExpr(False)
                    Dim c = exec AndAlso EvalBool(cond)
                    Statement(exec AndAlso c)
                    SkipSemicolons()
                    If Peek().IsWord("ELSE") Then
                        mPos += 1
                        Statement(exec AndAlso Not c)
                    End If
                Case "DECLARE"
                    mPos += 1
                    Do
                        Dim name = Peek().Text.Substring(1)
                        mPos += 1
                        If Peek().IsWord("AS") Then mPos += 1
                        ' The declared type is only read past, so the variable keeps whatever type
                        ' its value has, where T-SQL converts an assigned value to the declared
                        ' type: DECLARE @n INT = '5' holds the number 5 there but the text '5'
                        ' here.
                        ReadType()
                        Dim value As Object = DBNull.Value
                        If Peek().Text = "=" Then
                            mPos += 1
                            Dim e = ReadExpr(True)
                            If exec Then value = Eval(e)
                        End If
                        If exec Then mVars(name) = value
                        If Peek().Text <> "," Then Exit Do
                        mPos += 1
                    Loop
                Case "SET"
                    If Peek(1).Kind = TokKind.Var Then
                        Dim name = Peek(1).Text.Substring(1)
                        mPos += 2
                        If Peek().Text <> "=" Then Throw New VistaDBSQLException("Syntax error: = expected after @" & name, 509)
                        mPos += 1
                        Dim e = ReadExpr(False)
                        If exec Then mVars(name) = Eval(e)
                    Else
                        ' A SET of a session option, such as SET NOCOUNT ON, is read to its end
                        ' and dropped, so it has no effect here, unlike T-SQL, which applies it.
                        ReadPlain()
                    End If
                Case "SELECT"
                    If Peek(1).Kind = TokKind.Var AndAlso Peek(2).Text = "=" Then SelectAssign(exec) Else Plain(exec)
                Case "RETURN"
                    mPos += 1
                    Dim e = ReadExpr(False)
                    If exec Then
                        mReturnValue = If(e.Count > 0, Eval(e), 0)
                        mReturned = True
                    End If
                Case "PRINT"
                    mPos += 1
                    ReadExpr(False)
                Case "CREATE", "ALTER"
                    If Peek(1).IsWord("PROC") OrElse Peek(1).IsWord("PROCEDURE") Then DefineProcedure(exec) Else Plain(exec)
                Case "END", "ELSE"
                    Throw New VistaDBSQLException("Syntax error near " & t.Text, 509)
                Case Else
                    Plain(exec)
            End Select
        End Sub

        Private Sub ReadType()
            If Peek().Kind = TokKind.Word OrElse Peek().Kind = TokKind.Ident Then mPos += 1
            If Peek().Text = "(" Then
                While mPos < mToks.Count AndAlso Peek().Text <> ")" : mPos += 1 : End While
                mPos += 1
            End If
        End Sub

        Private Sub TryCatch(exec As Boolean)
            mPos += 2
            Dim depth = 0
            Dim endTry = mPos
            While endTry < mToks.Count
                If mToks(endTry).IsWord("BEGIN") AndAlso endTry + 1 < mToks.Count AndAlso mToks(endTry + 1).IsWord("TRY") Then depth += 1
                If mToks(endTry).IsWord("END") AndAlso endTry + 1 < mToks.Count AndAlso mToks(endTry + 1).IsWord("TRY") Then
                    If depth = 0 Then Exit While
                    depth -= 1
                End If
                endTry += 1
            End While
            Dim failed = False
            Try
                RunStatements(exec, True)
            Catch ex As Exception When exec
                failed = True
            End Try
            mPos = endTry + 2
            Expect("BEGIN")
            Expect("CATCH")
            RunStatements(exec AndAlso failed, True)
            mPos += 2
        End Sub

        ' One statement other than the control forms: up to ';', END/ELSE, or the word that starts the next statement.
        Private Function ReadPlain() As List(Of Tok)
            Dim start = mPos
            Dim first = Peek().Upper
            mPos += 1
            Dim depth = 0, cases = 0
            Dim seenSet = False, seenValues = False
            Dim ddl = first = "CREATE" OrElse first = "ALTER" OrElse first = "DROP"
            While mPos < mToks.Count
                Dim t = mToks(mPos)
                If t.Text = "(" Then
                    depth += 1
                ElseIf t.Text = ")" Then
                    depth -= 1
                ElseIf depth = 0 AndAlso t.Text = ";" Then
                    Exit While
                ElseIf depth = 0 AndAlso t.Kind = TokKind.Word Then
                    Dim u = t.Upper
                    Dim prev = mToks(mPos - 1).Upper
                    If u = "CASE" Then
                        cases += 1
                    ElseIf u = "END" Then
                        If cases = 0 Then Exit While
                        cases -= 1
                    ElseIf u = "ELSE" AndAlso cases = 0 Then
                        Exit While
                    ElseIf cases = 0 AndAlso Not ddl AndAlso StatementWords.Contains(u) Then
                        Dim continues = (u = "SELECT" AndAlso ((first = "INSERT" AndAlso Not seenValues) OrElse prev = "UNION" OrElse prev = "ALL" OrElse prev = "EXCEPT" OrElse prev = "INTERSECT")) OrElse
                            (u = "SET" AndAlso ((first = "UPDATE" AndAlso Not seenSet) OrElse prev = "UPDATE")) OrElse (u = "UPDATE" AndAlso prev = "DO")
                        If Not continues Then Exit While
                    End If
                    If u = "SET" Then seenSet = True
                    If u = "VALUES" OrElse u = "SELECT" Then seenValues = True
                End If
                mPos += 1
            End While
            Return mToks.GetRange(start, mPos - start)
        End Function

        ' An expression: up to ';', END/ELSE, a statement word, or (inList) a ','. A subquery needs its brackets, as in the engine.
        Private Function ReadExpr(inList As Boolean) As List(Of Tok)
            Dim start = mPos
            Dim depth = 0, cases = 0
            While mPos < mToks.Count
                Dim t = mToks(mPos)
                If t.Text = "(" Then
                    depth += 1
                ElseIf t.Text = ")" Then
                    depth -= 1
                ElseIf depth = 0 Then
                    If t.Text = ";" OrElse (inList AndAlso t.Text = ",") Then Exit While
                    Dim u = t.Upper
                    If u = "CASE" Then
                        cases += 1
                    ElseIf u = "END" AndAlso cases > 0 Then
                        cases -= 1
                    ElseIf cases = 0 AndAlso (u = "END" OrElse u = "ELSE" OrElse StatementWords.Contains(u)) Then
                        Exit While
                    End If
                End If
                mPos += 1
            End While
            Return mToks.GetRange(start, mPos - start)
        End Function

        Private Sub Plain(exec As Boolean)
            Dim toks = ReadPlain()
            If exec Then RunPlain(toks)
        End Sub

        Private Sub RunPlain(toks As List(Of Tok))
            Dim first = toks(0).Upper
            Dim query = first = "SELECT" OrElse first = "WITH" OrElse first = "VALUES" OrElse first = "PRAGMA"
            For Each part In Translate(toks)
                Dim c = NewCommand(part)
                If query Then
                    Using rd = c.ExecuteReader()
                        If mResults IsNot Nothing Then mResults.Add(Materialise(rd))
                    End Using
                Else
                    Dim n = c.ExecuteNonQuery()
                    If first = "INSERT" OrElse first = "UPDATE" OrElse first = "DELETE" Then
                        mChanged += n
                        mVars("vdb_rowcount") = n
                    End If
                End If
            Next
        End Sub

        ' SELECT @a = x, @b = y FROM …: each row assigns, the last one stays.
        Private Sub SelectAssign(exec As Boolean)
            Dim toks = ReadPlain()
            If Not exec Then Return
            Dim names As New List(Of String)
            Dim q As New List(Of Tok) From {toks(0)}
            Dim i = 1, depth = 0
            While i < toks.Count
                Dim t = toks(i)
                If depth = 0 AndAlso t.IsWord("FROM") Then Exit While
                If depth = 0 AndAlso (i = 1 OrElse toks(i - 1).Text = ",") AndAlso t.Kind = TokKind.Var AndAlso i + 1 < toks.Count AndAlso toks(i + 1).Text = "=" Then
                    names.Add(t.Text.Substring(1))
                    i += 2
                    Continue While
                End If
                If t.Text = "(" Then depth += 1
                If t.Text = ")" Then depth -= 1
                q.Add(t)
                i += 1
            End While
            q.AddRange(toks.Skip(i))
            Using rd = Query(q)
                While rd.Read()
                    For k = 0 To names.Count - 1
                        mVars(names(k)) = rd.GetValue(k)
                    Next
                End While
            End Using
        End Sub

        Private Function Query(toks As List(Of Tok)) As SqliteDataReader
            Return NewCommand(Translate(toks)(0)).ExecuteReader()
        End Function

        Private Function Eval(expr As List(Of Tok)) As Object
            Dim q As New List(Of Tok) From {New Tok(TokKind.Word, "SELECT")}
            q.AddRange(expr)
            Using rd = Query(q)
                Return If(rd.Read(), rd.GetValue(0), DBNull.Value)
            End Using
        End Function

        Private Function EvalBool(cond As List(Of Tok)) As Boolean
            Dim q As New List(Of Tok) From {New Tok(TokKind.Word, "CASE"), New Tok(TokKind.Word, "WHEN")}
            q.AddRange(cond)
            q.AddRange({New Tok(TokKind.Word, "THEN"), New Tok(TokKind.Num, "1"), New Tok(TokKind.Word, "ELSE"), New Tok(TokKind.Num, "0"), New Tok(TokKind.Word, "END")})
            Return Convert.ToInt64(Eval(q)) = 1
        End Function

        Private Function NewCommand(toks As List(Of Tok)) As SqliteCommand
            Dim c As New SqliteCommand(String.Join(" ", toks.Select(Function(t) t.Text)), mCon)
            c.CommandTimeout = mCmd.CommandTimeout
            mOpen.Add(c)
            For Each name In toks.Where(Function(t) t.Kind = TokKind.Var).Select(Function(t) t.Text).Distinct
                Dim v As Object = Nothing
                If Not mVars.TryGetValue(name.Substring(1), v) Then v = DBNull.Value
                c.Parameters.Add(New SqliteParameter(name, v))
            Next
            Return c
        End Function

        Private Shared Function Materialise(rd As SqliteDataReader) As DataTable
            Dim typed As New VistaDBDataReader(rd, Nothing, True, -1)
            Dim dt As New DataTable
            For i = 0 To typed.FieldCount - 1
                Dim name = typed.GetName(i)
                Dim k = 1
                While dt.Columns.Contains(name)
                    name = typed.GetName(i) & k
                    k += 1
                End While
                dt.Columns.Add(name, If(String.IsNullOrEmpty(typed.GetDataTypeName(i)), GetType(Object), typed.GetFieldType(i)))
            Next
            Dim values(typed.FieldCount - 1) As Object
            While typed.Read()
                typed.GetValues(values)
                dt.Rows.Add(values)
            End While
            Return dt
        End Function

        ' ---------- stored procedures ----------

        Private Sub EnsureProcedureTable()
            NewCommand(Lex("CREATE TABLE IF NOT EXISTS sys_procedures (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT NOT NULL)")).ExecuteNonQuery()
        End Sub

        ' CREATE/ALTER PROCEDURE takes the rest of the batch (up to GO); its text is kept as CREATE PROCEDURE ….
        Private Sub DefineProcedure(exec As Boolean)
            Dim startTok = mPos
            mPos += 2
            Dim name = ProcedureName()
            While mPos < mToks.Count AndAlso Not Peek().IsWord("GO")
                If Peek().Text = "," AndAlso Peek(1).IsWord("AS") Then Throw New VistaDBSQLException("Syntax error: parameter expected after , in procedure " & name, 509)
                mPos += 1
            End While
            If Not exec Then Return
            Dim startChar = mToks(startTok).Pos
            Dim endChar = If(mPos < mToks.Count, mToks(mPos).Pos, mSql.Length)
            Dim text = "CREATE" & mSql.Substring(startChar, endChar - startChar).Trim.Substring(mToks(startTok).Text.Length)
            EnsureProcedureTable()
            mVars("vdb_name") = name
            mVars("vdb_definition") = text
            NewCommand(Lex("INSERT OR REPLACE INTO sys_procedures(name, definition) VALUES(@vdb_name, @vdb_definition)")).ExecuteNonQuery()
        End Sub

        ' A name such as [AddSong] or dbo.AddSong, read at the current token.
        Private Function ProcedureName() As String
            Dim name = Peek().Name
            mPos += 1
            While Peek().Text = "."
                name = Peek(1).Name
                mPos += 2
            End While
            Return name
        End Function

        Private Sub LoadProcedure(commandText As String)
            Load(commandText)
            Dim name = ProcedureName()
            EnsureProcedureTable()
            mVars("vdb_name") = name
            Dim definition As Object
            Using rd = Query(Lex("SELECT definition FROM sys_procedures WHERE name = @vdb_name"))
                definition = If(rd.Read(), rd.GetValue(0), Nothing)
            End Using
            If definition Is Nothing Then Throw New VistaDBSQLException("Stored procedure not found: " & name, 600)
            Load(CStr(definition))
            mPos = 2
            ProcedureName()
            If Peek().Text = "(" Then mPos += 1
            While Peek().Kind = TokKind.Var
                Dim pname = Peek().Text.Substring(1)
                mPos += 1
                If Peek().IsWord("AS") Then mPos += 1
                ReadType()
                Dim def As List(Of Tok) = Nothing
                If Peek().Text = "=" Then
                    mPos += 1
                    def = New List(Of Tok)
                    While mPos < mToks.Count AndAlso Peek().Text <> "," AndAlso Peek().Text <> ")" AndAlso Not {"AS", "OUT", "OUTPUT", "READONLY"}.Contains(Peek().Upper)
                        def.Add(Peek())
                        mPos += 1
                    End While
                End If
                While {"OUT", "OUTPUT", "READONLY"}.Contains(Peek().Upper) : mPos += 1 : End While
                Dim i = mCmd.Parameters.IndexOf(pname)
                mVars(pname) = If(i >= 0, ToDb(mCmd.Parameters(i).Value, mCmd.Parameters(i)), If(def Is Nothing, DBNull.Value, Eval(def)))
                If Peek().Text = "," Then mPos += 1
            End While
            If Peek().Text = ")" Then mPos += 1
            While mPos < mToks.Count AndAlso Not Peek().IsWord("AS") : mPos += 1 : End While
            Expect("AS")
        End Sub

        ' ---------- translation to SQLite ----------

        Private Shared Function MatchClose(t As List(Of Tok), open As Integer) As Integer
            Dim depth = 0
            For i = open To t.Count - 1
                If t(i).Text = "(" Then depth += 1
                If t(i).Text = ")" Then
                    depth -= 1
                    If depth = 0 Then Return i
                End If
            Next
            Return t.Count - 1
        End Function

        Private Shared Function MatchOpen(t As List(Of Tok), close As Integer) As Integer
            Dim depth = 0
            For i = close To 0 Step -1
                If t(i).Text = ")" Then depth += 1
                If t(i).Text = "(" Then
                    depth -= 1
                    If depth = 0 Then Return i
                End If
            Next
            Return 0
        End Function

        Private Shared Function IsTextType(typeName As String) As Boolean
            Dim u = typeName.ToUpperInvariant
            Return u.Contains("CHAR") OrElse u.Contains("TEXT") OrElse u.Contains("CLOB") OrElse u = "UNIQUEIDENTIFIER"
        End Function

        ' The target type of CAST(… AS type): index of AS inside the parentheses, or -1.
        Private Shared Function CastAs(t As List(Of Tok), open As Integer, close As Integer) As Integer
            Dim depth = 0
            For i = open + 1 To close - 1
                If t(i).Text = "(" Then depth += 1
                If t(i).Text = ")" Then depth -= 1
                If depth = 0 AndAlso t(i).IsWord("AS") Then Return i
            Next
            Return -1
        End Function

        Private Function TextColumns() As HashSet(Of String)
            If mTextCols Is Nothing Then
                mTextCols = New HashSet(Of String)
                Using rd = NewCommand(Lex("SELECT p.name, p.type FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type IN ('table', 'view')")).ExecuteReader()
                    While rd.Read()
                        If IsTextType(Convert.ToString(rd.GetValue(1))) Then mTextCols.Add(Convert.ToString(rd.GetValue(0)).ToLowerInvariant)
                    End While
                End Using
            End If
            Return mTextCols
        End Function

        ' Whether the operand of '+' on the given side (-1 left, 1 right) of position i is text.
        Private Function OperandIsText(t As List(Of Tok), i As Integer, side As Integer) As Boolean
            Dim j = i + side
            If j < 0 OrElse j >= t.Count Then Return False
            Dim fnAt = -1, open = -1
            If side < 0 AndAlso t(j).Text = ")" Then
                open = MatchOpen(t, j)
                fnAt = open - 1
            ElseIf side > 0 AndAlso t(j).Kind = TokKind.Word AndAlso j + 1 < t.Count AndAlso t(j + 1).Text = "(" Then
                fnAt = j
                open = j + 1
            End If
            If open >= 0 Then
                If fnAt < 0 OrElse t(fnAt).Kind <> TokKind.Word Then Return False
                Select Case t(fnAt).Upper
                    Case "CAST"
                        Dim close = MatchClose(t, open)
                        Dim a = CastAs(t, open, close)
                        Return a > 0 AndAlso IsTextType(t(a + 1).Text)
                    Case "RTRIM", "LTRIM", "TRIM", "UPPER", "LOWER", "REPLACE", "SUBSTRING", "SUBSTR", "LEFT", "RIGHT"
                        Return True
                End Select
                Return False
            End If
            If side > 0 AndAlso j + 2 < t.Count AndAlso t(j + 1).Text = "." Then j += 2
            Select Case t(j).Kind
                Case TokKind.Str
                    Return True
                Case TokKind.Var
                    Dim v As Object = Nothing
                    Return mVars.TryGetValue(t(j).Text.Substring(1), v) AndAlso TypeOf v Is String
                Case TokKind.Word, TokKind.Ident
                    Return TextColumns().Contains(t(j).Bare)
            End Select
            Return False
        End Function

        Private Function Translate(src As List(Of Tok)) As List(Of List(Of Tok))
            Dim t As New List(Of Tok)(src)
            ' CREATE FULLTEXT INDEX yields no SQLite statement at all, so no full-text index is
            ' built, whereas the VistaDB engine creates one.
            If t.Count > 1 AndAlso t(0).IsWord("CREATE") AndAlso t(1).IsWord("FULLTEXT") Then Return New List(Of List(Of Tok))
            For i = 0 To t.Count - 1
                If t(i).Text = "+" AndAlso (OperandIsText(t, i, -1) OrElse OperandIsText(t, i, 1)) Then t(i) = New Tok(TokKind.Op, "||")
            Next
            Dim k = 0
            While k < t.Count
                Dim x = t(k)
                Dim call0 = x.Kind = TokKind.Word AndAlso k + 1 < t.Count AndAlso t(k + 1).Text = "("
                Dim empty = call0 AndAlso k + 2 < t.Count AndAlso t(k + 2).Text = ")"
                If empty AndAlso (x.Upper = "GETDATE" OrElse x.Upper = "SCOPE_IDENTITY" OrElse x.Upper = "NEWID") Then
                    t.RemoveRange(k + 1, 2)
                    t(k) = New Tok(TokKind.Op, If(x.Upper = "GETDATE", "datetime('now','localtime')", If(x.Upper = "NEWID", NewGuidSql, "last_insert_rowid()")))
                ElseIf call0 AndAlso x.Upper = "ISNULL" Then
                    t(k) = New Tok(TokKind.Word, "IFNULL")
                ElseIf call0 AndAlso x.Upper = "LEN" Then
                    t(k) = New Tok(TokKind.Word, "LENGTH")
                ElseIf call0 AndAlso (x.Upper = "RTRIM" OrElse x.Upper = "LTRIM") Then
                    t.Insert(MatchClose(t, k + 1) + 1, New Tok(TokKind.Word, "COLLATE NOCASE"))
                ElseIf call0 AndAlso x.Upper = "CAST" Then
                    Dim close = MatchClose(t, k + 1)
                    Dim a = CastAs(t, k + 1, close)
                    If a > 0 AndAlso a + 1 < close Then
                        Dim u = t(a + 1).Text.ToUpperInvariant
                        Dim mapped = If(IsTextType(u) OrElse u.Contains("DATE") OrElse u.Contains("TIME"), "TEXT", If(u.Contains("INT") OrElse u = "BIT", "INTEGER", If(u = "FLOAT" OrElse u = "REAL", "REAL", "NUMERIC")))
                        t.RemoveRange(a + 1, close - a - 1)
                        t.Insert(a + 1, New Tok(TokKind.Word, mapped))
                    End If
                ElseIf x.Kind = TokKind.SysVar Then
                    ' Only @@IDENTITY and @@ROWCOUNT are mapped; any other system variable reads
                    ' as the constant 0, whatever T-SQL gives it. @@ROWCOUNT follows only INSERT,
                    ' UPDATE and DELETE, while in T-SQL a SELECT sets it too.
                    t(k) = If(x.Text = "@@IDENTITY", New Tok(TokKind.Op, "last_insert_rowid()"), If(x.Text = "@@ROWCOUNT", New Tok(TokKind.Var, "@vdb_rowcount"), New Tok(TokKind.Num, "0")))
                ElseIf x.Kind = TokKind.Ident AndAlso x.Bare = "database schema" Then
                    t(k) = New Tok(TokKind.Op, CatalogSql)
                ElseIf x.IsWord("TOP") AndAlso k > 0 AndAlso (t(k - 1).IsWord("SELECT") OrElse t(k - 1).IsWord("DISTINCT")) Then
                    ' TOP n becomes LIMIT n at the end of its (sub)query.
                    Dim paren = t(k + 1).Text = "("
                    Dim limit = t(k + If(paren, 2, 1))
                    t.RemoveRange(k, If(paren, 4, 2))
                    Dim j = k, level = 0
                    While j < t.Count AndAlso Not (t(j).Text = ")" AndAlso level = 0)
                        If t(j).Text = "(" Then level += 1
                        If t(j).Text = ")" Then level -= 1
                        j += 1
                    End While
                    t.InsertRange(j, {New Tok(TokKind.Word, "LIMIT"), limit})
                    Continue While
                End If
                k += 1
            End While
            ' Text compares without regard to case, as in VistaDB: literals and variables next to a comparison say so.
            For i = t.Count - 1 To 0 Step -1
                If (t(i).Kind = TokKind.Str OrElse t(i).Kind = TokKind.Var) AndAlso ((i > 0 AndAlso IsComparison(t(i - 1))) OrElse (i + 1 < t.Count AndAlso IsComparison(t(i + 1)))) Then t.Insert(i + 1, New Tok(TokKind.Word, "COLLATE NOCASE"))
            Next
            If t(0).IsWord("UPDATE") Then Return New List(Of List(Of Tok)) From {TranslateUpdate(t)}
            If t.Count > 4 AndAlso t(0).IsWord("ALTER") AndAlso t(1).IsWord("TABLE") AndAlso t(3).IsWord("ADD") Then Return TranslateAddColumns(t)
            Return New List(Of List(Of Tok)) From {t}
        End Function

        Private Shared Function IsComparison(x As Tok) As Boolean
            Return x.Kind = TokKind.Op AndAlso {"=", "<>", "!=", "<", ">", "<=", ">="}.Contains(x.Text)
        End Function

        ' Splits tokens from..till-1 at top-level commas.
        Private Shared Function SplitList(t As List(Of Tok), from As Integer, till As Integer) As List(Of List(Of Tok))
            Dim items As New List(Of List(Of Tok)) From {New List(Of Tok)}
            Dim depth = 0
            For i = from To till - 1
                If t(i).Text = "(" Then depth += 1
                If t(i).Text = ")" Then depth -= 1
                If depth = 0 AndAlso t(i).Text = "," Then
                    items.Add(New List(Of Tok))
                Else
                    items.Last.Add(t(i))
                End If
            Next
            Return items
        End Function

        Private Shared Function TopLevelWord(t As List(Of Tok), w As String, from As Integer) As Integer
            Dim depth = 0
            For i = from To t.Count - 1
                If t(i).Text = "(" Then depth += 1
                If t(i).Text = ")" Then depth -= 1
                If depth = 0 AndAlso t(i).IsWord(w) Then Return i
            Next
            Return -1
        End Function

        ' ALTER TABLE t ADD a type …, b type … becomes one ADD COLUMN each; text columns compare without case.
        Private Shared Function TranslateAddColumns(t As List(Of Tok)) As List(Of List(Of Tok))
            Dim result As New List(Of List(Of Tok))
            Dim from = If(t(4).IsWord("COLUMN"), 5, 4)
            For Each def In SplitList(t, from, t.Count)
                If def.Count = 0 Then Continue For
                Dim one As New List(Of Tok)(t.GetRange(0, 4))
                one.Add(New Tok(TokKind.Word, "COLUMN"))
                one.AddRange(def)
                If def.Count > 1 AndAlso IsTextType(def(1).Text) AndAlso Not def.Any(Function(d) d.IsWord("COLLATE")) Then one.Add(New Tok(TokKind.Word, "COLLATE NOCASE"))
                result.Add(one)
            Next
            Return result
        End Function

        ' UPDATE t SET t.c = e … [FROM … [WHERE …]]: SET columns lose their qualifier; when t is itself in the FROM
        ' (T-SQL style), each value becomes a subquery over the FROM correlated by rowid.
        Private Shared Function TranslateUpdate(t As List(Of Tok)) As List(Of Tok)
            Dim setAt = TopLevelWord(t, "SET", 1)
            If setAt < 0 Then Return t
            Dim fromAt = TopLevelWord(t, "FROM", setAt)
            Dim whereAt = TopLevelWord(t, "WHERE", If(fromAt < 0, setAt, fromAt))
            Dim setEnd = If(fromAt >= 0, fromAt, If(whereAt >= 0, whereAt, t.Count))
            Dim columns As New List(Of Tok), values As New List(Of List(Of Tok))
            For Each a In SplitList(t, setAt + 1, setEnd)
                Dim eq = a.FindIndex(Function(x) x.Text = "=")
                columns.Add(a(eq - 1))
                values.Add(a.GetRange(eq + 1, a.Count - eq - 1))
            Next
            Dim target = t(1)
            Dim fromToks = If(fromAt < 0, New List(Of Tok), t.GetRange(fromAt + 1, If(whereAt >= 0, whereAt, t.Count) - fromAt - 1))
            Dim whereToks = If(whereAt < 0, New List(Of Tok), t.GetRange(whereAt + 1, t.Count - whereAt - 1))
            Dim inFrom = fromToks.FindIndex(Function(x) (x.Kind = TokKind.Word OrElse x.Kind = TokKind.Ident) AndAlso x.Bare = target.Bare)
            While inFrom >= 0 AndAlso ((inFrom > 0 AndAlso fromToks(inFrom - 1).Text = ".") OrElse (inFrom + 1 < fromToks.Count AndAlso fromToks(inFrom + 1).Text = "."))
                Dim nextAt = fromToks.FindIndex(inFrom + 1, Function(x) (x.Kind = TokKind.Word OrElse x.Kind = TokKind.Ident) AndAlso x.Bare = target.Bare)
                inFrom = nextAt
            End While
            Dim o As New List(Of Tok)
            If inFrom < 0 Then
                o.AddRange(t.GetRange(0, setAt + 1))
                For c = 0 To columns.Count - 1
                    If c > 0 Then o.Add(New Tok(TokKind.Op, ","))
                    o.Add(columns(c))
                    o.Add(New Tok(TokKind.Op, "="))
                    o.AddRange(values(c))
                Next
                o.AddRange(t.Skip(setEnd))
                Return o
            End If
            Dim table = target
            If inFrom > 1 AndAlso fromToks(inFrom - 1).IsWord("AS") Then
                table = fromToks(inFrom - 2)
            ElseIf inFrom > 0 AndAlso (fromToks(inFrom - 1).Kind = TokKind.Ident OrElse (fromToks(inFrom - 1).Kind = TokKind.Word AndAlso Not {"FROM", "JOIN", "ON"}.Contains(fromToks(inFrom - 1).Upper))) Then
                table = fromToks(inFrom - 1)
            End If
            Dim rowRef = Lex(target.Text & ".rowid")
            o.AddRange({New Tok(TokKind.Word, "UPDATE"), table, New Tok(TokKind.Word, "AS vdb_u SET")})
            For c = 0 To columns.Count - 1
                If c > 0 Then o.Add(New Tok(TokKind.Op, ","))
                o.AddRange({columns(c), New Tok(TokKind.Op, "= ( SELECT")})
                o.AddRange(values(c))
                o.Add(New Tok(TokKind.Word, "FROM"))
                o.AddRange(fromToks)
                o.Add(New Tok(TokKind.Word, "WHERE"))
                o.AddRange(rowRef)
                o.Add(New Tok(TokKind.Op, "= vdb_u.rowid"))
                If whereToks.Count > 0 Then
                    o.Add(New Tok(TokKind.Word, "AND ("))
                    o.AddRange(whereToks)
                    o.Add(New Tok(TokKind.Op, ")"))
                End If
                o.Add(New Tok(TokKind.Op, "LIMIT 1 )"))
            Next
            o.Add(New Tok(TokKind.Word, "WHERE vdb_u.rowid IN ( SELECT"))
            o.AddRange(rowRef)
            o.Add(New Tok(TokKind.Word, "FROM"))
            o.AddRange(fromToks)
            If whereToks.Count > 0 Then
                o.Add(New Tok(TokKind.Word, "WHERE"))
                o.AddRange(whereToks)
            End If
            o.Add(New Tok(TokKind.Op, ")"))
            Return o
        End Function

        ' ---------- values ----------

        ' Whether a parameter is declared as a Boolean, whole number, date or other value.
        Private Shared Function Kind(p As VistaDBParameter) As Char
            If p.VistaType.HasValue Then
                Select Case p.VistaType.Value
                    Case VistaDBType.Bit : Return "b"c
                    Case VistaDBType.Int, VistaDBType.SmallInt, VistaDBType.BigInt : Return "i"c
                    Case VistaDBType.DateTime, VistaDBType.Date : Return "d"c
                End Select
            ElseIf p.DbTypeSet Then
                Select Case p.DbType
                    Case DbType.Boolean : Return "b"c
                    Case DbType.Int16, DbType.Int32, DbType.Int64, DbType.Byte : Return "i"c
                    Case DbType.Date, DbType.DateTime, DbType.DateTime2 : Return "d"c
                End Select
            End If
            Return " "c
        End Function

        ' A parameter value as SQLite stores it: Boolean as 0/1, dates as ISO text, Guid as text.
        Friend Shared Function ToDb(v As Object, p As VistaDBParameter) As Object
            If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
            If TypeOf v Is String Then
                Dim s = CStr(v)
                Select Case Kind(p)
                    Case "b"c : Dim b As Boolean : If Boolean.TryParse(s, b) Then v = b
                    Case "i"c : Dim l As Long : If Long.TryParse(s, l) Then v = l
                    Case "d"c : Dim d As Date : If Date.TryParse(s, d) Then v = d
                End Select
            End If
            If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF", CultureInfo.InvariantCulture)
            If TypeOf v Is Guid OrElse TypeOf v Is Char OrElse TypeOf v Is TimeSpan Then Return v.ToString
            If TypeOf v Is [Enum] Then Return Convert.ToInt64(v)
            If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return Convert.ToDouble(v)
            Return v
        End Function

        ' A variable's value for an output parameter, in the parameter's declared type.
        Private Shared Function FromDb(v As Object, p As VistaDBParameter) As Object
            If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
            Select Case Kind(p)
                Case "b"c : Return Convert.ToBoolean(v)
                Case "d"c : Return Convert.ToDateTime(v)
                Case "i"c
                    If (p.VistaType.HasValue AndAlso p.VistaType.Value = VistaDBType.BigInt) OrElse (p.DbTypeSet AndAlso p.DbType = DbType.Int64) Then Return Convert.ToInt64(v)
                    Return Convert.ToInt32(v)
            End Select
            Return v
        End Function
    End Class
End Namespace
