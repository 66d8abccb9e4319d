' Stand-in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), which Mono does not
' implement. Compiled into the program, this namespace wins over System.Data's own. It keeps the members the
' program calls and hands each query on to SQLite (Mono.Data.Sqlite): Data Source is the database file.
' The program's Jet SQL is taken as Jet takes it: & joins strings, Format and Round (half to even) are Jet's,
' True/False are -1/0, ? markers are positional and extra parameters are ignored, and a number may run into the
' next keyword ("shifr=5and nomer=1").
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Enum OleDbType
        SmallInt = 2
    End Enum

    Public Class OleDbParameter
        Public Value As Object
        Friend Type As OleDbType
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly list As New List(Of OleDbParameter)

        Public Function Add(ByVal name As String, ByVal type As OleDbType, ByVal size As Integer, ByVal sourceColumn As String) As OleDbParameter
            Dim p As New OleDbParameter With {.Type = type}
            list.Add(p)
            Return p
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return list(index)
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly dbPath As String
        Public ReadOnly Property SelectCommand As New OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            SelectCommand.CommandText = selectCommandText
            For Each part As String In selectConnectionString.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    dbPath = kv(1).Trim().Replace("\"c, "/"c)
                End If
            Next
        End Sub

        ''' <summary>Adds the rows of the query to the table (its columns first, where missing); rows come unchanged.</summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            JetFunctions.Register()
            Dim markers As Integer
            Using cn As New SqliteConnection("Data Source=" & dbPath & ";FailIfMissing=True;Read Only=True")
                cn.Open()
                Using cmd As SqliteCommand = cn.CreateCommand()
                    cmd.CommandText = Translate(SelectCommand.CommandText, markers)
                    For i As Integer = 0 To markers - 1
                        Dim p As OleDbParameter = SelectCommand.Parameters(i)
                        Dim v As Object = p.Value
                        If v Is Nothing OrElse IsDBNull(v) Then
                            v = DBNull.Value
                        ElseIf p.Type = OleDbType.SmallInt Then
                            v = Convert.ToInt16(v)
                        End If
                        cmd.Parameters.AddWithValue("@p" & i, v)
                    Next
                    Using rd As SqliteDataReader = cmd.ExecuteReader()
                        Dim names(rd.FieldCount - 1) As String
                        For i As Integer = 0 To rd.FieldCount - 1
                            names(i) = rd.GetName(i)
                            If Not dataTable.Columns.Contains(names(i)) Then dataTable.Columns.Add(names(i), ColumnType(rd, i))
                        Next
                        Dim n As Integer = 0
                        While rd.Read()
                            Dim row As DataRow = dataTable.NewRow()
                            For i As Integer = 0 To rd.FieldCount - 1
                                row(names(i)) = rd.GetValue(i)
                            Next
                            dataTable.Rows.Add(row)
                            row.AcceptChanges()
                            n += 1
                        End While
                        Return n
                    End Using
                End Using
            End Using
        End Function

        ''' <summary>A table column's declared type (SMALLINT Short, INT Integer, DOUBLE, TEXT); an expression
        ''' as Jet types it: a whole number Integer, else its value's type, String when there is no row.</summary>
        Private Shared Function ColumnType(ByVal rd As SqliteDataReader, ByVal i As Integer) As Type
            Dim t As Type = rd.GetFieldType(i)
            If rd.GetDataTypeName(i) <> "" Then Return t
            If t Is GetType(Long) Then Return GetType(Integer)
            If t Is GetType(Object) Then Return GetType(String)
            Return t
        End Function

        ''' <summary>Jet SQL to SQLite: & to ||, True/False to -1/0, each ? to @p0, @p1...; a space after a number
        ''' that runs into a word. String literals pass unchanged.</summary>
        Private Shared Function Translate(ByVal sql As String, ByRef markers As Integer) As String
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            markers = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                Dim j As Integer = i + 1
                If c = "'"c Then
                    While j < sql.Length AndAlso (sql(j) <> "'"c OrElse (j + 1 < sql.Length AndAlso sql(j + 1) = "'"c))
                        j += If(sql(j) = "'"c, 2, 1)
                    End While
                    j = Math.Min(j + 1, sql.Length)
                    sb.Append(sql, i, j - i)
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c)
                        j += 1
                    End While
                    Dim word As String = sql.Substring(i, j - i)
                    If word.Equals("false", StringComparison.OrdinalIgnoreCase) Then
                        sb.Append("0")
                    ElseIf word.Equals("true", StringComparison.OrdinalIgnoreCase) Then
                        sb.Append("-1")
                    Else
                        sb.Append(word)
                    End If
                ElseIf Char.IsDigit(c) Then
                    While j < sql.Length AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c)
                        j += 1
                    End While
                    sb.Append(sql, i, j - i)
                    If j < sql.Length AndAlso (Char.IsLetter(sql(j)) OrElse sql(j) = "_"c) Then sb.Append(" ")
                ElseIf c = "&"c Then
                    sb.Append("||")
                ElseIf c = "?"c Then
                    sb.Append("@p" & markers)
                    markers += 1
                Else
                    sb.Append(c)
                End If
                i = j
            End While
            Return sb.ToString()
        End Function
    End Class

    ''' <summary>Jet's Format(value, pattern) and Round(value[, digits]) for SQLite, in place of its own.</summary>
    Friend Class JetFunctions
        Private Shared registered As Boolean

        Friend Shared Sub Register()
            If registered Then Return
            SqliteFunction.RegisterFunction(GetType(JetFormat))
            SqliteFunction.RegisterFunction(GetType(JetRound1))
            SqliteFunction.RegisterFunction(GetType(JetRound2))
            registered = True
        End Sub

        Friend Shared Function Round(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Dim digits As Integer = If(args.Length > 1, Convert.ToInt32(args(1)), 0)
            Return Math.Round(Convert.ToDouble(args(0)), digits, MidpointRounding.ToEven)
        End Function
    End Class

    <SqliteFunction(Name:="format", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetFormat
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Microsoft.VisualBasic.Strings.Format(args(0), Convert.ToString(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="round", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetRound1
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return JetFunctions.Round(args)
        End Function
    End Class

    <SqliteFunction(Name:="round", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetRound2
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return JetFunctions.Round(args)
        End Function
    End Class
End Namespace
