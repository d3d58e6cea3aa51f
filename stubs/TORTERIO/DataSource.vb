' Stand-in for the host RKVView's data access (TORTERIO.XMLStructure) over SQL Server: not the
' host's code. It talks to MariaDB in SQL Server mode through MySqlConnector and rewrites the two
' T-SQL forms MariaDB cannot parse (TOP n, + on string literals), outside string literals only.
Imports System.Text
Imports MySqlConnector

Namespace TORTERIO.XMLStructure

    Public Class TORTERIODataSource
        Public ReadOnly Property Name As String
        Public ReadOnly Property ConnectionString As String
        Private m_Connection As MySqlConnection
        ' the connector must not escape parameter values with backslashes either
        Private ReadOnly m_ConnectorString As String

        Public Sub New(name As String, connectionString As String)
            Me.Name = name
            Me.ConnectionString = connectionString
            m_ConnectorString = New MySqlConnectionStringBuilder(connectionString) With {.NoBackslashEscapes = True}.ConnectionString
        End Sub

        ''' <summary>A new open connection in SQL Server mode.</summary>
        Public Function CreateConnection() As MySqlConnection
            Dim con As New MySqlConnection(m_ConnectorString)
            con.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode='MSSQL,NO_BACKSLASH_ESCAPES'", con)
                cmd.ExecuteNonQuery()
            End Using
            Return con
        End Function

        ''' <summary>The shared connection for the commands the plug-in creates itself.</summary>
        Public ReadOnly Property Connection As IDbConnection
            Get
                OpenConnection()
                Return m_Connection
            End Get
        End Property

        Public Sub OpenConnection()
            If m_Connection Is Nothing OrElse m_Connection.State <> ConnectionState.Open Then m_Connection = CreateConnection()
        End Sub

        Public Sub CloseConnection()
            If m_Connection IsNot Nothing Then m_Connection.Close()
        End Sub

        Public Function GetNewParameter(name As String, value As Object) As Common.DbParameter
            Return New MySqlParameter(If(name.StartsWith("@"), name, "@" & name), If(value, DBNull.Value))
        End Function

        Private Function NewCommand(con As MySqlConnection, sql As String, params As IDataParameter()) As MySqlCommand
            Dim cmd As New MySqlCommand(Translate(sql), con)
            If params IsNot Nothing Then
                For Each p As IDataParameter In params
                    If p IsNot Nothing Then cmd.Parameters.Add(CType(p, MySqlParameter))
                Next
            End If
            Return cmd
        End Function

        Public Function RunQuery(sql As String, ParamArray params As IDataParameter()) As DataTable
            ' filled as a data adapter fills: plain columns, no keys or identity of the table
            Using con = CreateConnection(), cmd = NewCommand(con, sql, params), da As New MySqlDataAdapter(cmd)
                Dim dt As New DataTable
                da.Fill(dt)
                Return dt
            End Using
        End Function

        Public Function GetValue(sql As String, ParamArray params As IDataParameter()) As Object
            Using con = CreateConnection(), cmd = NewCommand(con, sql, params)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExcecuteNonQuery(sql As String, ParamArray params As IDataParameter()) As Integer
            Using con = CreateConnection(), cmd = NewCommand(con, sql, params)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExcecuteProcedure(name As String) As Integer
            Using con = CreateConnection(), cmd As New MySqlCommand(name, con)
                cmd.CommandType = CommandType.StoredProcedure
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' TOP n becomes LIMIT n at the end of the same SELECT; a + beside a string literal becomes ||.
        ''' Text inside string literals stays as it is.
        ''' </summary>
        Public Shared Function Translate(sql As String) As String
            Dim sb As New StringBuilder
            Dim depth As Integer = 0
            Dim limits As New Dictionary(Of Integer, String) ' open LIMIT per parenthesis depth
            Dim i As Integer = 0
            Dim lastToken As String = ""
            While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c Then
                    Dim j As Integer = i + 1
                    While j < sql.Length
                        If sql(j) = "'"c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then
                                j += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        j += 1
                    End While
                    Dim lit As String = sql.Substring(i, Math.Min(j + 1, sql.Length) - i)
                    If lastToken = "+" Then ReplaceLastPlus(sb)
                    sb.Append(lit)
                    i += lit.Length
                    lastToken = "'"
                    Continue While
                End If
                If c = "("c Then
                    depth += 1
                ElseIf c = ")"c Then
                    If limits.ContainsKey(depth) Then
                        sb.Append(" LIMIT " & limits(depth))
                        limits.Remove(depth)
                    End If
                    depth -= 1
                ElseIf c = "+"c Then
                    lastToken = If(lastToken = "'", "||", "+")
                    sb.Append(lastToken)
                    i += 1
                    Continue While
                ElseIf Char.IsLetter(c) AndAlso (i = 0 OrElse Not (Char.IsLetterOrDigit(sql(i - 1)) OrElse sql(i - 1) = "_"c OrElse sql(i - 1) = "@"c)) Then
                    Dim m = RegularExpressions.Regex.Match(sql.Substring(i), "^TOP\s*\(?\s*(\d+)\s*\)?\s+", RegularExpressions.RegexOptions.IgnoreCase)
                    If m.Success Then
                        limits(depth) = m.Groups(1).Value
                        i += m.Length
                        Continue While
                    End If
                    Dim w = RegularExpressions.Regex.Match(sql.Substring(i), "^\w+").Value
                    sb.Append(w)
                    i += w.Length
                    lastToken = w
                    Continue While
                End If
                sb.Append(c)
                If Not Char.IsWhiteSpace(c) Then lastToken = c.ToString()
                i += 1
            End While
            If limits.ContainsKey(0) Then sb.Append(" LIMIT " & limits(0))
            Return sb.ToString()
        End Function

        Private Shared Sub ReplaceLastPlus(sb As StringBuilder)
            For k As Integer = sb.Length - 1 To 0 Step -1
                If sb(k) = "+"c Then
                    sb.Remove(k, 1).Insert(k, "||")
                    Exit For
                End If
            Next
        End Sub
    End Class

    ''' <summary>The open project with its data sources, one per property RKVView.DataSource.name.</summary>
    Public Class XMLProject
        Private Shared m_Active As XMLProject
        Public ReadOnly Property DataSources As New Dictionary(Of String, TORTERIODataSource)(StringComparer.OrdinalIgnoreCase)

        Public Shared Property ActiveProject As XMLProject
            Get
                If m_Active Is Nothing Then
                    Dim p As New XMLProject
                    For Each kv In PropertyService.Values().Where(Function(v) v.Key.StartsWith("RKVView.DataSource.", StringComparison.OrdinalIgnoreCase))
                        Dim k As String = kv.Key.Substring("RKVView.DataSource.".Length)
                        p.DataSources(k) = New TORTERIODataSource(k, kv.Value)
                    Next
                    m_Active = p
                End If
                Return m_Active
            End Get
            Set(value As XMLProject)
                m_Active = value
            End Set
        End Property

        Public Function GetDataSource(name As String) As TORTERIODataSource
            Dim ds As TORTERIODataSource = Nothing
            DataSources.TryGetValue(name, ds)
            Return ds
        End Function

        Public ReadOnly Property DefaultDataSource As TORTERIODataSource
            Get
                Return DataSources.Values.FirstOrDefault()
            End Get
        End Property
    End Class

End Namespace

Namespace TORTERIO.XMLStructure.XMLDocument
    ''' <summary>The viewer's document: the drawing open in it and its selected graph objects.</summary>
    Public Class XMLDoc
        Public Shared Property CurrentXMLDoc As New XMLDoc
        Public Property DWGPath As String
        Public Property GraphDoc As New TORTERIO2DEngine.TORTERIODocuments.ISHGDocument
    End Class
End Namespace

Namespace TORTERIO.TORTERIO2DEngine.TORTERIODocuments
    Public Class ISHGDocument
        Public Property SelectedObjects As New ArrayList
    End Class
End Namespace

Namespace TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects
    Public Class ISHGBase
        Public Property RKVId As String
        Public Property AttachedObjects As Object
    End Class

    Public Class TORTERIOGraphNode
        Public Property ThemeFieldValColl As New Dictionary(Of String, String)
    End Class
End Namespace
