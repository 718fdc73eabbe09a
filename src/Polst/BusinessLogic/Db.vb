Imports System.Configuration
Imports System.Web.Hosting
Imports Mono.Data.Sqlite

Namespace Polst.BusinessLogic

    ''' <summary>
    ''' SQLite access for the providers. Values always go in as parameters: @p0, @p1, ... in the
    ''' order given, or @Name for each entry of a single Dictionary argument. A database that holds
    ''' no table yet when the application first opens it is made from App_Data/Polst.sql.
    ''' </summary>
    Friend Module Db

        Private ReadOnly _createLock As New Object
        Private _checked As Boolean

        Private Function Open() As SqliteConnection
            Dim cn As New SqliteConnection(ConfigurationManager.ConnectionStrings("Polst").ConnectionString)
            cn.Open()
            If Not _checked Then
                SyncLock _createLock
                    Using cmd = cn.CreateCommand()
                        cmd.CommandText = "SELECT count(*) FROM sqlite_master"
                        If CLng(cmd.ExecuteScalar()) = 0 Then
                            cmd.CommandText = IO.File.ReadAllText(HostingEnvironment.MapPath("~/App_Data/Polst.sql"))
                            cmd.ExecuteNonQuery()
                        End If
                    End Using
                    _checked = True
                End SyncLock
            End If
            Return cn
        End Function

        Private Function Command(cn As SqliteConnection, sql As String, args As Object()) As SqliteCommand
            Dim cmd = cn.CreateCommand()
            cmd.CommandText = sql
            Dim named = If(args.Length = 1, TryCast(args(0), Dictionary(Of String, Object)), Nothing)
            If named IsNot Nothing Then
                For Each pair In named
                    cmd.Parameters.AddWithValue("@" & pair.Key, If(pair.Value, DBNull.Value))
                Next
            Else
                For i As Integer = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
                Next
            End If
            Return cmd
        End Function

        Public Function Table(sql As String, ParamArray args As Object()) As DataTable
            Using cn = Open(), cmd = Command(cn, sql, args), reader = cmd.ExecuteReader()
                ' Filled by hand: DataTable.Load would also take the reader's key and null constraints.
                Dim result As New DataTable
                For i As Integer = 0 To reader.FieldCount - 1
                    result.Columns.Add(reader.GetName(i), reader.GetFieldType(i))
                Next
                While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    reader.GetValues(values)
                    result.Rows.Add(values)
                End While
                Return result
            End Using
        End Function

        ''' <summary>Runs the statements and returns the first value of the first row, if any.</summary>
        Public Function Scalar(sql As String, ParamArray args As Object()) As Object
            Using cn = Open(), cmd = Command(cn, sql, args)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>A new T whose simple properties are set from the row's columns of the same name.</summary>
        Public Function Map(Of T As New)(row As DataRow) As T
            Dim item As New T
            For Each prop In GetType(T).GetProperties()
                Dim target = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
                If Not prop.CanWrite OrElse (target.IsClass AndAlso target IsNot GetType(String)) Then Continue For
                If Not row.Table.Columns.Contains(prop.Name) OrElse IsDBNull(row(prop.Name)) Then Continue For
                Dim value = row(prop.Name)
                prop.SetValue(item, If(target.IsEnum, [Enum].ToObject(target, CInt(value)), Convert.ChangeType(value, target)))
            Next
            Return item
        End Function

        Public Function List(Of T As New)(sql As String, ParamArray args As Object()) As List(Of T)
            Return (From row As DataRow In Table(sql, args).Rows Select Map(Of T)(row)).ToList()
        End Function

    End Module

End Namespace
