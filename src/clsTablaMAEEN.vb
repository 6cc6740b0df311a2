''' <summary>
''' The entities table, MAEEN.
''' </summary>
Public Class clsTablaMAEEN
    Inherits clsTabla
End Class
