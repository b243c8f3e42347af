' Stand-in for the licence server behind System.Data.OleDb, which Mono does not implement. It is
' compiled into the program where OleDb can't run, and the program's "OleDb." names then find it.
' A licence server stand-in always refuses: every connection to it fails.
Namespace OleDb

    Public Class OleDbConnection
        Implements IDisposable
        Public Property ConnectionString As String

        Public Sub Open()
            Throw New InvalidOperationException("The licence server refused the connection.")
        End Sub

        Public Sub Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand With {.Connection = Me}
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Connection.Open()
            Return 0
        End Function
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of KeyValuePair(Of String, Object))

        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            Add(New KeyValuePair(Of String, Object)(name, value))
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable
        Public Property SelectCommand As OleDbCommand
        Public Property InsertCommand As OleDbCommand
        Public Property DeleteCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal query As String, ByVal connection As OleDbConnection)
            SelectCommand = New OleDbCommand With {.CommandText = query, .Connection = connection}
        End Sub

        Public Function Fill(ByVal data As DataSet) As Integer
            SelectCommand.Connection.Open()
            Return 0
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
