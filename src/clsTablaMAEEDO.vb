''' <summary>
''' The documents table, MAEEDO, read to know whether an entity has movements.
''' </summary>
Public Class clsTablaMAEEDO
    Inherits clsTabla
End Class
