Module Module1
    ''' <summary>
    ''' Every clsTablaMAEEN instance is given this string before running queries. The appSettings
    ''' entry sConexion in App.config, when present, takes the place of the literal.
    ''' </summary>
    Public sConexion As String = If(Configuration.ConfigurationManager.AppSettings("sConexion"), "uid=usr_app;pwd=<password>;database=rd083bd02;language=Español;network=DBMSSOCN;address=servidor.example,8058")
    Public Cargado As Boolean = False
    Public Filtrando As Boolean = False
    Public Cambiado As Boolean = False
End Module
