Imports System.Data
Imports System.Data.Odbc

Public Class BaseDatos

    Public Shared Function GetConnection() As OdbcConnection


        ' The text from sisFunciones.Leer_Server is spliced in between the driver and port
        ' entries, so it must itself be a complete "key=value" entry.
        Dim pCadena As String = "Driver={MySQL ODBC 3.51 Driver};" & sisFunciones.Leer_Server & ";port=3306;Database=dbeccom;Uid=root;pwd=YOUR_PASSWORD;"
        Dim pConnection As OdbcConnection = New OdbcConnection(pCadena)
        pConnection.Open()
        Return pConnection
    End Function


#Region "Metodos para Consultar: GetDataReader "

    'carga un lector en base a un objeto OdbcCommand
    Public Shared Function GetDataReader(ByVal cmd As OdbcCommand) As OdbcDataReader
        ' Validation runs before GetConnection so a bad command throws without leaving an opened
        ' connection behind.
        ValidCommand(cmd)

        ' Añadimos la conexión al command
        cmd.Connection = GetConnection()
        'entregamos el datareader y desechamos la conexion GetConnection(), La conexion se cerra automaticamente
        Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Function
    'carga un lector en base a una instruccion odbc 
    Public Shared Function GetDataReader(ByVal instruccionodbc As String) As OdbcDataReader
        ' crea objeto command
        Dim cmd As New OdbcCommand()
        ' añadimos la conexión al command
        cmd.Connection = GetConnection()
        'entregamos el datareader y desechamos la conexion GetConnection(), La conexion se cerra automaticamente
        ' tipo de comando
        cmd.CommandType = System.Data.CommandType.Text
        ' el texto del comando
        cmd.CommandText = instruccionodbc
        ' Same ownership rule as above: closing the returned reader is the only thing that closes
        ' this connection.
        Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Function
#End Region

#Region "Metodos para Consultar: GetDataSet "

    'carga un dataset en base a un objeto odbcCommand

    Public Shared Function GetDataSet(ByVal cmd As OdbcCommand) As DataSet

        ValidCommand(cmd)

        Dim adapter As New OdbcDataAdapter
        Dim ds As New DataSet

        ' Fill leaves an already open connection open, so the Using block is what closes it; the
        ' filled DataSet stays usable afterwards because it holds no connection.
        Using cn As OdbcConnection = GetConnection()
            cmd.Connection = cn
            adapter.SelectCommand = cmd
            'cargamos DataSet y retornamos el control
            adapter.Fill(ds)
        End Using

        Return ds
    End Function

    'carga un dataset en base a una instruccion odbc

    Public Shared Function GetDataSet(ByVal instruccionodbc As String) As DataSet
        Dim cmd As New OdbcCommand
        Dim adapter As New OdbcDataAdapter
        Dim ds As New DataSet

        Using cn As OdbcConnection = GetConnection()
            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = instruccionodbc

            adapter.SelectCommand = cmd

            'cargamos DataSet y desechamos la conexion, La conexion se cerra automaticamente
            adapter.Fill(ds)
        End Using

        Return ds
    End Function
#End Region

#Region "Metodos para Consultar: GetDataScalar "

    'carga dato escalar en base a un objeto odbcCommand
    Public Shared Function GetDataScalar(ByVal cmd As OdbcCommand) As Object

        ValidCommand(cmd)

        Dim obj As Object

        Using cn As OdbcConnection = GetConnection()
            cmd.Connection = cn
            'cargamos objeto y desechamos la conexion, La conexion se cerra automaticamente
            obj = cmd.ExecuteScalar()
        End Using

        Return obj
    End Function

    'Carga dato escalar en base a una instruccion Odbc
    Public Shared Function GetDataScalar(ByVal instruccionodbc As String) As Object

        Dim cmd As New OdbcCommand
        Dim obj As Object

        Using cn As OdbcConnection = GetConnection()
            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = instruccionodbc

            'cargamos objeto y desechamos la conexion, La conexion se cerra automaticamente
            obj = cmd.ExecuteScalar()
        End Using

        Return obj
    End Function

#End Region

#Region "Metodos Para Execute"

    Public Shared Function Execute(ByVal cmd As OdbcCommand) As Integer

        ValidCommand(cmd)

        Using cn As OdbcConnection = GetConnection()
            cmd.Connection = cn
            'retornamos el resultado del comando y desechamos la conexion, La conexion se cerra automaticamente

            Return cmd.ExecuteNonQuery()

        End Using
    End Function

    ''' <summary>
    ''' The transaction's connection is borrowed, not opened or closed here; commit, rollback and
    ''' closing stay with the caller.
    ''' </summary>
    Public Shared Function Execute(ByVal cmd As OdbcCommand, ByVal transaction As OdbcTransaction) As Integer
        ValidCommand(cmd)

        cmd.Connection = transaction.Connection
        cmd.Transaction = transaction
        Return cmd.ExecuteNonQuery
    End Function

    Public Shared Function Execute(ByVal instruccionodbc As String) As Integer
        Dim cmd As New OdbcCommand

        Using cn As OdbcConnection = GetConnection()
            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = instruccionodbc

            'retornamos el resultado del comando y desechamos la conexion, La conexion se cerra automaticamente
            Return cmd.ExecuteNonQuery
        End Using
    End Function

#End Region

#Region "Metodos de Apoyo"

    ''' <summary>
    ''' Either returns True or throws, so callers never need to test the result.
    ''' </summary>
    Private Shared Function ValidCommand(ByVal cmd As OdbcCommand) _
    As Boolean

        If cmd Is Nothing Then
            Throw New ArgumentException("Debe proporcionar un objecto odbcCommand")
        End If
        If String.IsNullOrEmpty(cmd.CommandText) Then
            Throw New ArgumentException("Debe proporcionar el nombre del procedimiento almacenado o instruccion odbc")
        End If
        ' retornamos true si todo va bien
        Return True
    End Function

    Public Shared Function GetDateValue(ByRef dr As IDataReader, ByVal campo As Integer) As Nullable(Of Date)
        ' A NULL column comes back as a Date? with HasValue False rather than a default date.
        If dr(campo) Is DBNull.Value Then
            Return Nothing
        Else
            Return dr.GetDateTime(campo)
        End If
    End Function

    Public Shared Function GetNumericValue(ByRef dr As IDataReader, ByVal campo As Integer) As Object
        ' A NULL becomes a boxed Integer 0; otherwise the column's own type is returned, so
        ' callers must convert it.
        If dr.IsDBNull(campo) Then Return 0
        Return dr(campo)
    End Function

    Public Shared Function GetStringValue(ByRef dr As IDataReader, ByVal campo As Integer) As String
        If dr.IsDBNull(campo) Then Return ""
        Return dr(campo).ToString
    End Function

    Public Shared Function GetStringValue(ByRef dr As IDataReader, ByVal campo As String) As String
        ' Looking up a column name the reader does not contain throws instead of returning "".
        If dr(campo) Is DBNull.Value Then Return ""
        Return dr(campo).ToString
    End Function

#End Region

End Class
