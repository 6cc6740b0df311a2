''' <summary>
''' The users table, TABFU.
''' </summary>
Public Class clsTablaTABFU
    Inherits clsTabla

    ''' <summary>
    ''' The user's name in the current row.
    ''' </summary>
    Public ReadOnly Property NOKOFU As String
        Get
            Return Datos.Rows(Posicion)("NOKOFU")
        End Get
    End Property
End Class
