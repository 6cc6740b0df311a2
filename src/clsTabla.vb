''' <summary>
''' Runs SQL against the database in ConnectionString and keeps the rows of the last query.
''' clsTablaMAEEN, clsTablaTABFU and clsTablaMAEEDO inherit it.
''' </summary>
Public Class clsTabla
    Public Property ConnectionString As String
    Public Property Datos As New DataTable
    Protected Posicion As Integer = 0

    ''' <summary>
    ''' Returns the number of rows read when the batch returns rows; otherwise the rows changed,
    ''' summed over the batch.
    ''' </summary>
    Public Function EjecutaQry(ByVal Sql As String) As Integer
        Using Conexion As New SqlConnection(ConnectionString)
            Conexion.Open()
            Using Comando As New SqlCommand(Sql, Conexion), Lector As SqlDataReader = Comando.ExecuteReader()
                Dim Tabla As New DataTable
                Dim TieneFilas As Boolean = Lector.FieldCount > 0
                If TieneFilas Then Tabla.Load(Lector)
                Lector.Close()
                Datos = Tabla
                If TieneFilas Then Return Tabla.Rows.Count
                Return Lector.RecordsAffected
            End Using
        End Using
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property

    Public Sub MoveFirst()
        Posicion = 0
    End Sub
End Class
