' Stand-in for ADO (ADODB) with the Jet provider: keeps the called members only and does the work
' on an SQLite file through Mono.Data.Sqlite. The connection string's Data Source names the file.

Public Enum CursorTypeEnum
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockReadOnly = 1
    adLockPessimistic = 2
    adLockOptimistic = 3
    adLockBatchOptimistic = 4
End Enum

Public Class Connection
    Private lastString As String
    Friend db As SqliteConnection

    ''' <summary>
    ''' UserID, Password and Options are ignored in this stub, while ADO hands them to the provider.
    ''' </summary>
    Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
        If ConnectionString <> "" Then lastString = ConnectionString
        Dim file As String = Text.RegularExpressions.Regex.Match(lastString, "Data Source=([^;]*)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
        file = file.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If Not IO.File.Exists(file) Then Throw New IO.FileNotFoundException("Could not find file '" & file & "'.")
        db = New SqliteConnection("Data Source=" & file)
        db.Open()
    End Sub

    Public Sub Close()
        db.Close()
    End Sub
End Class

Public Class Field
    Private ReadOnly rs As Recordset
    Private ReadOnly name As String

    Friend Sub New(ByVal rs As Recordset, ByVal name As String)
        Me.rs = rs
        Me.name = name
    End Sub

    Public Property Value() As Object
        Get
            Return rs.Row(name)
        End Get
        Set(ByVal v As Object)
            Dim column As DataColumn = rs.Row.Table.Columns(name)
            rs.Row(column) = Convert.ChangeType(v, column.DataType)
            If Not rs.changed.Contains(column.ColumnName) Then rs.changed.Add(column.ColumnName)
        End Set
    End Property
End Class

Public Class Fields
    Private ReadOnly rs As Recordset

    Friend Sub New(ByVal rs As Recordset)
        Me.rs = rs
    End Sub

    Default Public ReadOnly Property Item(ByVal name As String) As Field
        Get
            Return New Field(rs, name)
        End Get
    End Property
End Class

Public Class Recordset
    Private Const RowId As String = "rowid_"
    Private cn As Connection
    Private table As String
    Private data As DataTable
    Private pos As Integer
    Private added As DataRow
    Friend changed As New List(Of String)

    ''' <summary>
    ''' CursorType and LockType are ignored here, so every recordset can move, edit, add and delete;
    ''' in ADO a read-only lock refuses edits.
    ''' </summary>
    Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly)
        cn = ActiveConnection
        Dim sql As String = Source
        If Not sql.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then sql = "SELECT * FROM [" & Source & "]"
        table = Text.RegularExpressions.Regex.Match(sql, "FROM\s*\[?(\w+)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
        sql = "SELECT rowid AS " & RowId & ", " & sql.TrimStart().Substring(6)
        data = New DataTable()
        Using adapter As New SqliteDataAdapter(sql, cn.db)
            adapter.Fill(data)
        End Using
        pos = 0
        added = Nothing
        changed.Clear()
    End Sub

    Public ReadOnly Property EOF() As Boolean
        Get
            Return added Is Nothing AndAlso pos >= data.Rows.Count
        End Get
    End Property

    Friend ReadOnly Property Row() As DataRow
        Get
            If added IsNot Nothing Then Return added
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return data.Rows(pos)
        End Get
    End Property

    Public ReadOnly Property Fields() As Fields
        Get
            Return New Fields(Me)
        End Get
    End Property

    Public Sub MoveNext()
        ' MoveNext never fails here and drops unsaved field changes, unlike ADO, which raises an
        ' error when EOF is already True and saves a pending edit before moving.
        pos += 1
        changed.Clear()
    End Sub

    Public Sub AddNew()
        added = data.NewRow()
        changed.Clear()
    End Sub

    Public Sub Update()
        If changed.Count = 0 Then
            added = Nothing
            Exit Sub
        End If
        Dim cmd As SqliteCommand = cn.db.CreateCommand()
        Dim names As New List(Of String)
        Dim params As New List(Of String)
        For i As Integer = 0 To changed.Count - 1
            names.Add("[" & changed(i) & "]")
            params.Add("@p" & i)
            cmd.Parameters.AddWithValue(params(i), Row(changed(i)))
        Next
        If added IsNot Nothing Then
            cmd.CommandText = "INSERT INTO [" & table & "] (" & String.Join(", ", names.ToArray()) & ") VALUES (" & String.Join(", ", params.ToArray()) & ")"
        Else
            For i As Integer = 0 To names.Count - 1
                names(i) &= " = " & params(i)
            Next
            cmd.CommandText = "UPDATE [" & table & "] SET " & String.Join(", ", names.ToArray()) & " WHERE rowid = @id"
            cmd.Parameters.AddWithValue("@id", Row(RowId))
        End If
        cmd.ExecuteNonQuery()
        added = Nothing
        changed.Clear()
    End Sub

    Public Sub Delete()
        Dim cmd As SqliteCommand = cn.db.CreateCommand()
        cmd.CommandText = "DELETE FROM [" & table & "] WHERE rowid = @id"
        cmd.Parameters.AddWithValue("@id", Row(RowId))
        cmd.ExecuteNonQuery()
    End Sub

    Public Sub Close()
        data = Nothing
    End Sub
End Class
