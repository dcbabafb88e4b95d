Imports System.IO
Imports CKRBASELIBRARY
Imports COMLIBRARY

' The tests share one database and the runs' Shared fields, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Writes the rows a test needs, reads back what a run wrote, and catches what a run shows.
''' </summary>
Public Module TestDb

    Public Function Con() As DataConnection
        Dim init As New CkrInit
        Return New DataConnection(CKRConnectionInfo.ConnectionStringKyu)
    End Function

    ''' <summary>Empties every table.</summary>
    Public Sub Reset()
        Con().ExecuteNonQuery("TRUNCATE SF000, SF001, SF010, SF061, SF062, SF063, SF064, SF065, SF066, SF077, SF101, SF103, SF200, SF210, SF220, SF250, SF251, SF300, SF600")
    End Sub

    ''' <summary>Inserts one row whose columns are the properties of values.</summary>
    Public Sub Insert(table As String, values As Object)
        Dim props = values.GetType().GetProperties()
        Dim names = String.Join(", ", props.Select(Function(p) p.Name))
        Dim marks = String.Join(", ", props.Select(Function(p, i) "@p" & i))
        Con().ExecuteNonQuery(String.Format("INSERT INTO {0} ({1}) VALUES ({2})", table, names, marks),
                              props.Select(Function(p) p.GetValue(values)).ToArray())
    End Sub

    ''' <summary>The rows of table that match where, values bound as @p0, @p1, ...</summary>
    Public Function Rows(table As String, where As String, ParamArray values() As Object) As DataRowCollection
        Return Con().GetDataTable(String.Format("SELECT * FROM {0} WHERE {1}", table, where), values).Rows
    End Function

    Public Function Scalar(sql As String, ParamArray values() As Object) As Object
        Return Con().ExecuteScaler(sql, values)
    End Function

    ''' <summary>Runs work and returns what it showed on the console.</summary>
    Public Function Shown(work As Action) As String
        Dim saved = Console.Out
        Dim sw As New StringWriter
        Console.SetOut(sw)
        Try
            work()
        Finally
            Console.SetOut(saved)
        End Try
        Return sw.ToString()
    End Function

End Module
