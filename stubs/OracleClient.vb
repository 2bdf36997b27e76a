' Stand-in for System.Data.OracleClient (Microsoft's Oracle data provider of .NET Framework).
' No Oracle server can be had here: every call hands on to Npgsql 4.1 against PostgreSQL. The
' connection string is an Npgsql one (Host=...;Database=...;Username=...;Password=...). SQL text
' passes unchanged, so ":name" parameters work as Npgsql reads them. Only the members the
' program calls are here. Like Oracle's NUMBER, numeric values are read with Convert.ToXxx.
Option Strict Off
Imports Npgsql

Namespace System.Data.OracleClient

    Public NotInheritable Class OracleConnection
        Implements IDisposable

        Friend mcnn As New NpgsqlConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return mcnn.ConnectionString
            End Get
            Set(ByVal value As String)
                mcnn.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            mcnn.Open()
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            Return New OracleTransaction(Me, mcnn.BeginTransaction())
        End Function

        Public Function CreateCommand() As OracleCommand
            Return New OracleCommand("", Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mcnn.Dispose()
        End Sub
    End Class

    Public NotInheritable Class OracleTransaction
        Implements IDisposable

        Friend mtrn As NpgsqlTransaction
        Private mobjConnection As OracleConnection

        Friend Sub New(ByVal cnn As OracleConnection, ByVal trn As NpgsqlTransaction)
            mobjConnection = cnn
            mtrn = trn
        End Sub

        Public ReadOnly Property Connection As OracleConnection
            Get
                Return mobjConnection
            End Get
        End Property

        Public Sub Commit()
            mtrn.Commit()
        End Sub

        Public Sub Rollback()
            mtrn.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mtrn.Dispose()
        End Sub
    End Class

    Public NotInheritable Class OracleParameter
        Friend mprm As NpgsqlParameter

        Public Sub New()
            mprm = New NpgsqlParameter()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            mprm = New NpgsqlParameter(TrimName(name), If(value, DBNull.Value))
        End Sub

        ''' <summary>
        ''' The getter returns the name with any leading ":" or "@" removed, so a name set as ":id"
        ''' reads back as "id"; the real parameter returns the name as it was set.
        ''' </summary>
        Public Property ParameterName As String
            Get
                Return mprm.ParameterName
            End Get
            Set(ByVal value As String)
                mprm.ParameterName = TrimName(value)
            End Set
        End Property

        Public Property Value As Object
            Get
                Return mprm.Value
            End Get
            Set(ByVal value As Object)
                mprm.Value = If(value, DBNull.Value)
            End Set
        End Property

        ' Oracle names a parameter with or without its ":"; Npgsql wants the bare name.
        Friend Shared Function TrimName(ByVal name As String) As String
            If name Is Nothing Then Return ""
            Return name.TrimStart(":"c, "@"c)
        End Function
    End Class

    Public NotInheritable Class OracleParameterCollection
        Private mcmd As NpgsqlCommand

        Friend Sub New(ByVal cmd As NpgsqlCommand)
            mcmd = cmd
        End Sub

        Public Function Add(ByVal prm As OracleParameter) As OracleParameter
            mcmd.Parameters.Add(prm.mprm)
            Return prm
        End Function

        Public Function Add(ByVal name As String, ByVal value As Object) As OracleParameter
            Return Add(New OracleParameter(name, value))
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OracleParameter
            Return Add(New OracleParameter(name, value))
        End Function

        Public Sub Clear()
            mcmd.Parameters.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mcmd.Parameters.Count
            End Get
        End Property
    End Class

    Public NotInheritable Class OracleCommand
        Implements IDisposable

        Friend mcmd As New NpgsqlCommand
        Private mobjConnection As OracleConnection
        Private mobjTransaction As OracleTransaction
        Private mobjParameters As OracleParameterCollection

        Public Sub New()
            mobjParameters = New OracleParameterCollection(mcmd)
        End Sub

        Public Sub New(ByVal cmdText As String)
            Me.New()
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal cnn As OracleConnection)
            Me.New(cmdText)
            Connection = cnn
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal cnn As OracleConnection, ByVal trn As OracleTransaction)
            Me.New(cmdText, cnn)
            Transaction = trn
        End Sub

        Public Property CommandText As String
            Get
                Return mcmd.CommandText
            End Get
            Set(ByVal value As String)
                mcmd.CommandText = value
            End Set
        End Property

        Public Sub Cancel()
            mcmd.Cancel()
        End Sub

        Public Property Connection As OracleConnection
            Get
                Return mobjConnection
            End Get
            Set(ByVal value As OracleConnection)
                mobjConnection = value
                mcmd.Connection = If(value Is Nothing, Nothing, value.mcnn)
            End Set
        End Property

        Public Property Transaction As OracleTransaction
            Get
                Return mobjTransaction
            End Get
            Set(ByVal value As OracleTransaction)
                mobjTransaction = value
                mcmd.Transaction = If(value Is Nothing, Nothing, value.mtrn)
            End Set
        End Property

        Public ReadOnly Property Parameters As OracleParameterCollection
            Get
                Return mobjParameters
            End Get
        End Property

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(mcmd.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return mcmd.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return mcmd.ExecuteScalar()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mcmd.Dispose()
        End Sub
    End Class

    Public NotInheritable Class OracleDataReader
        Implements IDisposable

        Private mdrd As NpgsqlDataReader

        Friend Sub New(ByVal drd As NpgsqlDataReader)
            mdrd = drd
        End Sub

        Public Function Read() As Boolean
            Return mdrd.Read()
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return mdrd.HasRows
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return mdrd.FieldCount
            End Get
        End Property

        ' Column names: PostgreSQL folds them to lower case, Npgsql finds them either way.
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mdrd(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return mdrd(i)
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return mdrd.GetName(i)
        End Function

        Public Function GetOrdinal(ByVal name As String) As Integer
            Return mdrd.GetOrdinal(name)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            Return mdrd.GetValue(i)
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return mdrd.IsDBNull(i)
        End Function

        Public Function GetInt32(ByVal i As Integer) As Integer
            Return Convert.ToInt32(mdrd.GetValue(i))
        End Function

        Public Function GetInt64(ByVal i As Integer) As Long
            Return Convert.ToInt64(mdrd.GetValue(i))
        End Function

        Public Function GetDecimal(ByVal i As Integer) As Decimal
            Return Convert.ToDecimal(mdrd.GetValue(i))
        End Function

        ''' <summary>
        ''' In this stub a null column gives an empty string, because Convert.ToString maps DBNull
        ''' to "". The real reader throws there instead of returning a value.
        ''' </summary>
        Public Function GetString(ByVal i As Integer) As String
            Return Convert.ToString(mdrd.GetValue(i))
        End Function

        Public Sub Close()
            mdrd.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mdrd.Dispose()
        End Sub
    End Class

    Public NotInheritable Class OracleDataAdapter
        Implements IDisposable

        Private mobjCommand As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            mobjCommand = cmd
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal cnn As OracleConnection)
            mobjCommand = New OracleCommand(cmdText, cnn)
        End Sub

        Public ReadOnly Property SelectCommand As OracleCommand
            Get
                Return mobjCommand
            End Get
        End Property

        ' Fills the table (columns added as the query names them, or matched by name) and returns
        ' the number of rows read.
        Public Function Fill(ByVal dt As DataTable) As Integer
            Using da As New NpgsqlDataAdapter(mobjCommand.mcmd)
                Return da.Fill(dt)
            End Using
        End Function

        ''' <summary>
        ''' This is empty in the stub, so neither the adapter nor its SelectCommand is released. The
        ''' real adapter is a Component, whose Dispose raises its Disposed event.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
