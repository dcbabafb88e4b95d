' Stand-in for the maker's COMLIBRARY (not to be had): the data access that WELDELIX calls, on
' Npgsql against PostgreSQL, which stands in for SQL Server.
Imports Npgsql

Namespace COMLIBRARY

    ''' <summary>
    ''' One connection to a database. A call made before Open opens and closes around itself.
    ''' Between BeginTransaction and its end every call runs in that transaction. Values beside the
    ''' SQL text are bound as @p0, @p1, ...
    ''' </summary>
    Public Class DataConnection
        Private ReadOnly m_strConnection As String
        Private m_con As NpgsqlConnection
        Private m_trn As NpgsqlTransaction

        Public Sub New(connectionString As String)
            m_strConnection = connectionString
        End Sub

        Public Sub Open()
            If m_con Is Nothing Then
                m_con = New NpgsqlConnection(m_strConnection)
                m_con.Open()
            End If
        End Sub

        ''' <summary>Closes the connection; a transaction still open is rolled back.</summary>
        Public Sub Close()
            If m_trn IsNot Nothing Then RollbackTransaction()
            If m_con IsNot Nothing Then
                m_con.Dispose()
                m_con = Nothing
            End If
        End Sub

        Public Sub BeginTransaction()
            Open()
            m_trn = m_con.BeginTransaction()
        End Sub

        Public Sub CommitTransaction()
            m_trn.Commit()
            m_trn.Dispose()
            m_trn = Nothing
        End Sub

        Public Sub RollbackTransaction()
            If m_trn Is Nothing Then Return
            m_trn.Rollback()
            m_trn.Dispose()
            m_trn = Nothing
        End Sub

        ''' <summary>The result's schema with its primary key, and its rows when withData is True.</summary>
        Public Function GetTableSchema(sql As String, withData As Boolean, ParamArray values() As Object) As DataTable
            Return Run(Function(cmd)
                           Dim dtb As New DataTable
                           Using adp As New NpgsqlDataAdapter(cmd)
                               adp.FillSchema(dtb, SchemaType.Source)
                               If withData Then adp.Fill(dtb)
                           End Using
                           Return dtb
                       End Function, sql, values)
        End Function

        Public Function GetDataTable(sql As String, ParamArray values() As Object) As DataTable
            Return Run(Function(cmd)
                           Dim dtb As New DataTable
                           Using adp As New NpgsqlDataAdapter(cmd)
                               adp.Fill(dtb)
                           End Using
                           Return dtb
                       End Function, sql, values)
        End Function

        ''' <summary>Writes the table's added, changed and deleted rows back through a command builder on sql.</summary>
        Public Function UpdateDataTable(sql As String, table As DataTable) As Integer
            Return Run(Function(cmd)
                           Using adp As New NpgsqlDataAdapter(cmd), bld As New NpgsqlCommandBuilder(adp)
                               bld.ConflictOption = ConflictOption.OverwriteChanges
                               Return adp.Update(table)
                           End Using
                       End Function, sql, Nothing)
        End Function

        Public Function ExecuteScaler(sql As String, ParamArray values() As Object) As Object
            Return Run(Function(cmd) cmd.ExecuteScalar(), sql, values)
        End Function

        Public Function ExecuteNonQuery(sql As String, ParamArray values() As Object) As Integer
            Return Run(Function(cmd) cmd.ExecuteNonQuery(), sql, values)
        End Function

        Private Function Run(Of T)(work As Func(Of NpgsqlCommand, T), sql As String, values() As Object) As T
            Dim blnOwn As Boolean = m_con Is Nothing
            Open()
            Try
                Using cmd As New NpgsqlCommand(sql, m_con, m_trn)
                    If values IsNot Nothing Then
                        For i As Integer = 0 To values.Length - 1
                            cmd.Parameters.AddWithValue("p" & i, values(i))
                        Next
                    End If
                    Return work(cmd)
                End Using
            Finally
                If blnOwn Then Close()
            End Try
        End Function
    End Class

End Namespace
