Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' The database calls of the business classes, on the CAS connection string of web.config.
    ''' </summary>
    Friend Module DataAccess

        ''' <summary>
        ''' The connection string is looked up in configuration on every access, so each FillTable
        ''' and RunInTransaction call opens its own new connection with it.
        ''' </summary>
        Private ReadOnly Property ConnectionString As String
            Get
                Return ConfigurationManager.ConnectionStrings("CAS").ConnectionString
            End Get
        End Property

        ''' <summary>
        ''' Runs the query with the given parameters and returns all its rows as a new table. The
        ''' adapter opens and closes the connection itself, and the Using disposes both even when
        ''' Fill throws. With no parameters, oParams is an empty array and AddRange adds nothing.
        ''' </summary>
        Friend Function FillTable(ByVal sSql As String, ByVal ParamArray oParams() As NpgsqlParameter) As DataTable
            Dim dt As New DataTable()
            Using conn As New NpgsqlConnection(ConnectionString), da As New NpgsqlDataAdapter(sSql, conn)
                da.SelectCommand.Parameters.AddRange(oParams)
                da.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Runs the work in one transaction. False when the database refuses it, which is logged.
        ''' </summary>
        Friend Function RunInTransaction(ByVal sMethod As String, ByVal oWork As Action(Of NpgsqlConnection, NpgsqlTransaction)) As Boolean
            ' Only NpgsqlException becomes False, and other exceptions from oWork reach the
            ' caller. If oWork throws, Commit is skipped and disposing the uncommitted transaction
            ' rolls it back, so none of its statements are kept.
            Try
                Using conn As New NpgsqlConnection(ConnectionString)
                    conn.Open()
                    Using tran As NpgsqlTransaction = conn.BeginTransaction()
                        oWork(conn, tran)
                        tran.Commit()
                    End Using
                End Using
                Return True
            Catch ex As NpgsqlException
                Dim _genFun As New GenFunction
                _genFun.AddToLogFile("Method : " & sMethod & " , Exception: " & ex.Message, ex, "", "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs one statement on the caller's connection and transaction and returns the first
        ''' column of the first row, so an INSERT ... RETURNING yields the new key; a statement that
        ''' returns no rows gives Nothing.
        ''' </summary>
        Friend Function ExecuteScalar(ByVal sSql As String, ByVal conn As NpgsqlConnection, ByVal tran As NpgsqlTransaction, ByVal ParamArray oParams() As NpgsqlParameter) As Object
            Using cmd As New NpgsqlCommand(sSql, conn, tran)
                cmd.Parameters.AddRange(oParams)
                Return cmd.ExecuteScalar()
            End Using
        End Function

    End Module

End Namespace
