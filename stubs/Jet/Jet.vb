' Stand-in for the ADODB COM library and the Jet OLE DB provider, which this machine does not have:
' the members the program calls, running its Jet SQL on SQLite files through Mono.Data.Sqlite.
' "Data Source" names the SQLite file; passwords are ignored.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified = -1
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
    End Enum

    Public Enum DataTypeEnum
        adVarWChar = 202
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Enum EditModeEnum
        adEditNone = 0
        adEditInProgress = 1
        adEditAdd = 2
    End Enum

    Public Class Connection
        Public Property ConnectionString As String
        ''' <summary>
        ''' The timeout is stored here but never applied to any SQLite command, whereas ADO applies
        ''' the connection's CommandTimeout to commands run on it.
        ''' </summary>
        Public Property CommandTimeout As Integer = 30
        Friend Db As SqliteConnection

        Public Sub Open()
            ' An already open connection is quietly reopened here, where ADO raises an error.
            Close()
            Db = JetSql.OpenFile(ConnectionString)
        End Sub

        Public Sub Close()
            If Db IsNot Nothing Then Db.Dispose()
            Db = Nothing
        End Sub

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(Db Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        Public Sub BeginTrans()
            JetSql.Run(Db, "BEGIN", Nothing)
        End Sub

        Public Sub CommitTrans()
            JetSql.Run(Db, "COMMIT", Nothing)
        End Sub
    End Class

    Public Class Parameter
        Public Property Value As Object
    End Class

    Public Class Parameters
        Inherits List(Of Parameter)
        Public Sub Append(p As Parameter)
            Add(p)
        End Sub
    End Class

    Public Class Command
        Public Property ActiveConnection As Connection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New Parameters

        ''' <summary>
        ''' Only the value is kept: name, type, direction and size are ignored and parameters bind
        ''' by position, whereas an ADO Parameter keeps all of them.
        ''' </summary>
        Public Function CreateParameter(name As String, type As DataTypeEnum, direction As ParameterDirectionEnum,
                                        size As Integer, value As Object) As Parameter
            Return New Parameter With {.Value = value}
        End Function
    End Class

    Public Class Field
        Private ReadOnly owner As Recordset
        Private ReadOnly index As Integer

        Friend Sub New(owner As Recordset, index As Integer)
            Me.owner = owner
            Me.index = index
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return owner.Table.Columns(index).ColumnName
            End Get
        End Property

        Public Property Value As Object
            Get
                Return owner.CurrentRow()(index)
            End Get
            Set(v As Object)
                owner.CurrentRow()(index) = If(v, DBNull.Value)
            End Set
        End Property
    End Class

    Public Class Fields
        Implements IEnumerable
        Private ReadOnly owner As Recordset

        Friend Sub New(owner As Recordset)
            Me.owner = owner
        End Sub

        Default Public ReadOnly Property Item(key As Object) As Field
            Get
                Dim i As Integer
                If TypeOf key Is String Then
                    i = owner.Table.Columns.IndexOf(CStr(key))
                    If i < 0 Then Throw New ArgumentException("Item cannot be found in the collection: " & CStr(key))
                Else
                    ' A numeric index is not range-checked here, so a bad one fails only when the
                    ' Field is read; ADO fails at Item itself.
                    i = CInt(key)
                End If
                Return New Field(owner, i)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return owner.Table.Columns.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) New Field(owner, i)).GetEnumerator()
        End Function
    End Class

    ''' <summary>A keyset cursor: the rows are read at Open; AddNew, field writes, Update and Delete go
    ''' back to the table that a single-table SELECT names, row by row through SQLite's rowid.</summary>
    Public Class Recordset
        Friend Table As DataTable
        Private conn As Connection
        Private tableName As String
        Private rowIds As New List(Of Object)
        Private position As Integer
        Private adding As DataRow

        Public ReadOnly Property Fields As New Fields(Me)

        Default Public ReadOnly Property Item(key As Object) As Field
            Get
                Return Fields(key)
            End Get
        End Property

        Public Sub Open(source As Object, Optional activeConnection As Object = Nothing,
                        Optional cursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified,
                        Optional lockType As LockTypeEnum = LockTypeEnum.adLockUnspecified,
                        Optional options As Integer = -1)
            Dim sql As String, args As IEnumerable(Of Parameter) = Nothing
            If TypeOf source Is Command Then
                Dim c = DirectCast(source, Command)
                sql = c.CommandText
                args = c.Parameters
                conn = c.ActiveConnection
            Else
                sql = CStr(source)
                conn = DirectCast(activeConnection, Connection)
            End If
            sql = JetSql.Translate(sql)
            ' Only a plain SELECT * FROM one table gets rowids and so can be written back; ADO can
            ' also update other single-table selects, but here Update on them throws.
            Dim m = Regex.Match(sql, "^\s*SELECT\s+\*\s+FROM\s+\[?(\w+)\]?(\s|;|$)", RegexOptions.IgnoreCase)
            tableName = If(m.Success, m.Groups(1).Value, Nothing)
            If tableName IsNot Nothing Then sql = "SELECT rowid AS jet_rowid, " & sql.Substring(sql.IndexOf("*"c))
            Table = JetSql.Fill(conn.Db, sql, args)
            rowIds.Clear()
            If tableName IsNot Nothing Then
                For Each r As DataRow In Table.Rows
                    rowIds.Add(r(0))
                Next
                Table.Columns.RemoveAt(0)
            End If
            Table.AcceptChanges()
            position = 0
            adding = Nothing
        End Sub

        ''' <summary>
        ''' A pending AddNew is dropped silently here, where ADO raises an error on Close while an
        ''' edit is in progress.
        ''' </summary>
        Public Sub Close()
            Table = Nothing
            adding = Nothing
        End Sub

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(Table Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        Public ReadOnly Property EditMode As EditModeEnum
            Get
                If adding IsNot Nothing Then Return EditModeEnum.adEditAdd
                If EOF OrElse BOF OrElse Table.Rows(position).RowState = DataRowState.Unchanged Then Return EditModeEnum.adEditNone
                Return EditModeEnum.adEditInProgress
            End Get
        End Property

        ''' <summary>Drops the new record or the changes to the current one.</summary>
        Public Sub CancelUpdate()
            If adding IsNot Nothing Then
                adding = Nothing
            ElseIf Not (EOF OrElse BOF) Then
                Table.Rows(position).RejectChanges()
            End If
        End Sub

        Friend Function CurrentRow() As DataRow
            If adding IsNot Nothing Then Return adding
            If EOF OrElse BOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return Table.Rows(position)
        End Function

        Public ReadOnly Property RecordCount As Integer
            Get
                ' Every row read at Open is counted whatever the cursor type, while ADO gives -1
                ' for a forward-only cursor.
                Return Table.Rows.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return position >= Table.Rows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return position < 0 OrElse Table.Rows.Count = 0
            End Get
        End Property

        Public Sub MoveNext()
            Update()
            ' At EOF this does nothing, where ADO's MoveNext raises an error.
            If Not EOF Then position += 1
        End Sub

        Public Sub AddNew(Optional fieldName As String = Nothing, Optional value As Object = Nothing)
            Update()
            adding = Table.NewRow()
            ' A field and value given here wait for Update like any new record, while ADO posts a
            ' record added with values at once.
            If fieldName IsNot Nothing Then Fields(fieldName).Value = value
        End Sub

        ''' <summary>Writes the new or changed record to its table.</summary>
        Public Sub Update()
            Dim row = If(adding, If(EOF OrElse BOF, Nothing, Table.Rows(position)))
            If row Is Nothing OrElse (adding Is Nothing AndAlso row.RowState = DataRowState.Unchanged) Then Return
            If tableName Is Nothing Then Throw New InvalidOperationException("The recordset is not updatable.")
            Dim cols = Table.Columns.Cast(Of DataColumn)().Where(
                Function(c) adding Is Nothing OrElse row(c) IsNot DBNull.Value).ToList()
            Dim args = cols.Select(Function(c) New Parameter With {.Value = row(c)}).ToList()
            If adding IsNot Nothing Then
                JetSql.Run(conn.Db, "INSERT INTO [" & tableName & "] (" &
                           String.Join(",", cols.Select(Function(c) "[" & c.ColumnName & "]")) & ") VALUES (" &
                           String.Join(",", cols.Select(Function(c) "?")) & ")", args)
                Table.Rows.Add(adding)
                rowIds.Add(JetSql.Scalar(conn.Db, "SELECT last_insert_rowid()"))
                position = Table.Rows.Count - 1
                adding = Nothing
            Else
                args.Add(New Parameter With {.Value = rowIds(position)})
                JetSql.Run(conn.Db, "UPDATE [" & tableName & "] SET " &
                           String.Join(",", cols.Select(Function(c) "[" & c.ColumnName & "]=?")) & " WHERE rowid=?", args)
            End If
            row.AcceptChanges()
        End Sub

        Public Sub Delete()
            JetSql.Run(conn.Db, "DELETE FROM [" & tableName & "] WHERE rowid=?", {New Parameter With {.Value = rowIds(position)}})
            ' The row leaves the table at once, so the same position now shows the following row
            ' or EOF; in ADO the deleted record stays current until the cursor moves.
            Table.Rows.RemoveAt(position)
            rowIds.RemoveAt(position)
        End Sub
    End Class

    ''' <summary>Jet SQL on SQLite: the file, the dialect, and the values' types.</summary>
    Friend Module JetSql

        Friend Function OpenFile(connectionString As String) As SqliteConnection
            Dim m = Regex.Match(connectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase)
            Dim path = m.Groups(1).Value.Trim().Replace("\"c, "/"c)
            ' A drive letter is dropped after backslashes become slashes, so C:\Data\x.mdb opens
            ' /Data/x.mdb, not the path the provider would open.
            If path.Length > 1 AndAlso path(1) = ":"c Then path = path.Substring(2)
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("Could not find file '" & path & "'.", path)
            Dim db As New SqliteConnection("Data Source=" & path & ";Version=3;FailIfMissing=True")
            db.Open()
            Return db
        End Function

        ''' <summary>#date# literals become ISO text, the form in which the files hold dates.</summary>
        Friend Function Translate(sql As String) As String
            Return Regex.Replace(sql, "#([^#']+)#",
                Function(m) "'" & ToText(Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)) & "'")
        End Function

        Friend Function ToText(d As Date) As String
            Return d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), CultureInfo.InvariantCulture)
        End Function

        Private Function Prepare(db As SqliteConnection, sql As String, args As IEnumerable(Of Parameter)) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, db)
            If args IsNot Nothing Then
                For Each a In args
                    Dim v = a.Value
                    If TypeOf v Is Date Then v = ToText(CDate(v))
                    If TypeOf v Is Boolean Then v = If(CBool(v), -1, 0)
                    cmd.Parameters.Add(New SqliteParameter With {.Value = If(v, DBNull.Value)})
                Next
            End If
            Return cmd
        End Function

        Friend Sub Run(db As SqliteConnection, sql As String, args As IEnumerable(Of Parameter))
            Using cmd = Prepare(db, sql, args)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Friend Function Scalar(db As SqliteConnection, sql As String) As Object
            Using cmd = Prepare(db, sql, Nothing)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>Runs a query into a table whose columns take the types that the file declares:
        ''' DATETIME as Date, INTEGER as Integer, DOUBLE as Double, BIT as Boolean, TEXT as String.</summary>
        Friend Function Fill(db As SqliteConnection, sql As String, args As IEnumerable(Of Parameter)) As DataTable
            Dim t As New DataTable
            Using cmd = Prepare(db, sql, args), r = cmd.ExecuteReader()
                Dim types(r.FieldCount - 1) As Type
                For i = 0 To r.FieldCount - 1
                    types(i) = ClrType(r.GetDataTypeName(i))
                    t.Columns.Add(r.GetName(i), If(types(i), GetType(Object)))
                Next
                Dim vals(r.FieldCount - 1) As Object
                While r.Read()
                    For i = 0 To r.FieldCount - 1
                        vals(i) = Convert(RawValue(r, i), types(i))
                    Next
                    t.Rows.Add(vals)
                End While
            End Using
            Return t
        End Function

        Private Function RawValue(r As SqliteDataReader, i As Integer) As Object
            If r.IsDBNull(i) Then Return DBNull.Value
            Try
                Return r.GetValue(i)
            Catch ex As FormatException
                Return r.GetString(i)
            End Try
        End Function

        Private Function ClrType(declared As String) As Type
            Dim d = If(declared, "").ToUpperInvariant()
            If d.Contains("DATE") OrElse d.Contains("TIME") Then Return GetType(Date)
            If d.Contains("BIT") OrElse d.Contains("BOOL") OrElse d.Contains("YESNO") Then Return GetType(Boolean)
            If d.Contains("INT") OrElse d.Contains("LONG") OrElse d.Contains("COUNTER") Then Return GetType(Integer)
            If d.Contains("DOUBLE") OrElse d.Contains("REAL") OrElse d.Contains("FLOAT") OrElse d.Contains("SINGLE") OrElse d.Contains("NUM") OrElse d.Contains("CURRENCY") Then Return GetType(Double)
            If d.Contains("CHAR") OrElse d.Contains("TEXT") OrElse d.Contains("MEMO") Then Return GetType(String)
            Return Nothing
        End Function

        Private Function Convert(v As Object, t As Type) As Object
            If v Is DBNull.Value OrElse t Is Nothing OrElse v.GetType() Is t Then Return v
            If t Is GetType(Date) Then Return Date.Parse(CStr(v), CultureInfo.InvariantCulture)
            If t Is GetType(Boolean) Then Return CDbl(v) <> 0
            If t Is GetType(Integer) Then Return CInt(v)
            If t Is GetType(Double) Then Return CDbl(v)
            Return CStr(v)
        End Function
    End Module
End Namespace

Namespace OleDb

    Public Class OleDbConnection
        Implements IDisposable
        Friend ReadOnly ConnectionString As String

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly sql As String
        Private ReadOnly conn As OleDbConnection

        Public Sub New(sql As String, conn As OleDbConnection)
            Me.sql = sql
            Me.conn = conn
        End Sub

        Public Function Fill(ds As DataSet, tableName As String) As Integer
            Using db = ADODB.JetSql.OpenFile(conn.ConnectionString)
                Dim t = ADODB.JetSql.Fill(db, ADODB.JetSql.Translate(sql), Nothing)
                t.TableName = tableName
                ' Tables.Add throws if the DataSet already holds a table of this name, where the
                ' real adapter fills rows into that table.
                ds.Tables.Add(t)
                Return t.Rows.Count
            End Using
        End Function
    End Class
End Namespace
