' Stand-in for Microsoft SQL Server, which can't be had on these machines. It listens on
' 127.0.0.1, answers SqlClient over TDS 7.4 (no TLS, no RPC, no parameters; any login is accepted)
' and hands the SQL of each batch, one statement at a time, to SQLite (Microsoft.Data.Sqlite).
' Of SET it serves only XACT_ABORT ON/OFF.
' Start: dotnet run --project stubs/SqlServer -- [port] [database file]
Module Program
    Private RutaBase As String
    ' SQL_Latin1_General_CP1_CI_AS
    Private ReadOnly Intercalacion As Byte() = {&H9, &H4, &HD0, 0, &H34}
    Private Const DONE_MORE As Integer = &H1, DONE_ERROR As Integer = &H2, DONE_COUNT As Integer = &H10
    Private ReadOnly InicioSentencia As String() = {"SELECT", "UPDATE", "DELETE", "INSERT", "BEGIN", "COMMIT", "ROLLBACK"}
    ' SET XACT_ABORT of the connection that this thread serves.
    <ThreadStatic> Private AbortarLote As Boolean

    Sub Main(args As String())
        Dim Puerto As Integer = If(args.Length > 0, Integer.Parse(args(0)), 8058)
        RutaBase = Path.GetFullPath(If(args.Length > 1, args(1), "rd083bd02.db"))
        If Not File.Exists(RutaBase) Then
            Using Base As New SqliteConnection("Data Source=" & RutaBase), Comando As SqliteCommand = Base.CreateCommand()
                Base.Open()
                Comando.CommandText = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "rd083bd02.sql"))
                Comando.ExecuteNonQuery()
            End Using
        End If
        Dim Escucha As New TcpListener(IPAddress.Loopback, Puerto)
        Escucha.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & Puerto & ", database " & RutaBase)
        Do
            Dim Cliente As TcpClient = Escucha.AcceptTcpClient()
            Dim Hilo As New Thread(Sub() Atender(Cliente)) With {.IsBackground = True}
            Hilo.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Serves one connection until the client closes it. Each connection has its own SQLite
    ''' connection, so a transaction stays on the connection that began it.
    ''' </summary>
    Private Sub Atender(Cliente As TcpClient)
        Using Conexion As TcpClient = Cliente, Flujo As NetworkStream = Cliente.GetStream(), Base As New SqliteConnection("Data Source=" & RutaBase)
            Base.Open()
            Try
                Do
                    Dim Cuerpo As Byte() = Nothing
                    Select Case LeerMensaje(Flujo, Cuerpo)
                        Case -1
                            Exit Do
                        Case &H12 ' PRELOGIN: VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
                            Enviar(Flujo, {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF,
                                           16, 0, 0, 0, 0, 0, 2, 0, 0, 0, 0, 0, 0})
                        Case &H10 ' LOGIN7
                            Enviar(Flujo, Ingreso())
                        Case &H1 ' SQL batch: ALL_HEADERS, whose first 4 bytes give its length, then the text
                            Dim Largo As Integer = BitConverter.ToInt32(Cuerpo, 0)
                            Enviar(Flujo, EjecutarLote(Base, Encoding.Unicode.GetString(Cuerpo, Largo, Cuerpo.Length - Largo)))
                        Case Else
                            Enviar(Flujo, Respuesta(Sub(W) Fallo(W, "Only SQL batches are served")))
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads a whole message, which may come in several packets. Returns its type, or -1 when the
    ''' client has gone.
    ''' </summary>
    Private Function LeerMensaje(Flujo As Stream, ByRef Cuerpo As Byte()) As Integer
        Dim Mensaje As New MemoryStream
        Dim Cabecera As Byte()
        Do
            Cabecera = LeerBytes(Flujo, 8)
            If Cabecera Is Nothing Then Return -1
            Dim Parte As Byte() = LeerBytes(Flujo, Cabecera(2) * 256 + Cabecera(3) - 8)
            If Parte Is Nothing Then Return -1
            Mensaje.Write(Parte, 0, Parte.Length)
        Loop Until (Cabecera(1) And 1) = 1
        Cuerpo = Mensaje.ToArray()
        Return Cabecera(0)
    End Function

    Private Function LeerBytes(Flujo As Stream, Cantidad As Integer) As Byte()
        Dim Buffer(Cantidad - 1) As Byte
        Dim Leidos As Integer = 0
        While Leidos < Cantidad
            Dim n As Integer = Flujo.Read(Buffer, Leidos, Cantidad - Leidos)
            If n = 0 Then Return Nothing
            Leidos += n
        End While
        Return Buffer
    End Function

    ''' <summary>
    ''' Sends a tabular result (type 4) in packets of at most 4096 bytes, the end bit on the last.
    ''' </summary>
    Private Sub Enviar(Flujo As Stream, Datos As Byte())
        Dim Inicio As Integer = 0
        Dim Numero As Integer = 1
        Dim Ultimo As Boolean
        Do
            Dim Parte As Integer = Math.Min(4088, Datos.Length - Inicio)
            Ultimo = Inicio + Parte >= Datos.Length
            Dim Largo As Integer = Parte + 8
            Flujo.Write({4, CByte(If(Ultimo, 1, 0)), CByte(Largo >> 8), CByte(Largo And 255), 0, 0, CByte(Numero And 255), 0}, 0, 8)
            Flujo.Write(Datos, Inicio, Parte)
            Inicio += Parte
            Numero += 1
        Loop Until Ultimo
        Flujo.Flush()
    End Sub

    Private Function Respuesta(Escribir As Action(Of BinaryWriter)) As Byte()
        Using Salida As New MemoryStream, W As New BinaryWriter(Salida)
            Escribir(W)
            W.Flush()
            Return Salida.ToArray()
        End Using
    End Function

    Private Sub BVarChar(W As BinaryWriter, Texto As String)
        W.Write(CByte(Texto.Length))
        W.Write(Encoding.Unicode.GetBytes(Texto))
    End Sub

    Private Sub Done(W As BinaryWriter, Estado As Integer, Comando As Integer, Filas As Long)
        W.Write(CByte(&HFD))
        W.Write(CUShort(Estado))
        W.Write(CUShort(Comando))
        W.Write(Filas)
    End Sub

    Private Sub Fallo(W As BinaryWriter, Mensaje As String, Optional Estado As Integer = 0)
        Const Servidor As String = "SqlServer"
        W.Write(CByte(&HAA))
        W.Write(CUShort(4 + 1 + 1 + 2 + Mensaje.Length * 2 + 1 + Servidor.Length * 2 + 1 + 4))
        ' Every error goes out as number 50000, severity 16, state 1, so SqlException.Number is
        ' 50000 whatever failed, where SQL Server sends the error's own number.
        W.Write(50000)
        W.Write(CByte(1))
        W.Write(CByte(16))
        W.Write(CUShort(Mensaje.Length))
        W.Write(Encoding.Unicode.GetBytes(Mensaje))
        BVarChar(W, Servidor)
        BVarChar(W, "")
        W.Write(1)
        Done(W, Estado Or DONE_ERROR, 0, 0)
    End Sub

    ''' <summary>
    ''' ENVCHANGE database and collation, LOGINACK and DONE.
    ''' </summary>
    Private Function Ingreso() As Byte()
        Return Respuesta(Sub(W)
                             ' The database named in the login is ignored and the file's name is
                             ' reported instead, so any name connects; SQL Server opens the
                             ' requested database or fails the login.
                             Dim Nombre As String = Path.GetFileNameWithoutExtension(RutaBase)
                             W.Write(CByte(&HE3))
                             W.Write(CUShort(3 + Nombre.Length * 2))
                             W.Write(CByte(1))
                             BVarChar(W, Nombre)
                             W.Write(CByte(0))
                             W.Write(CByte(&HE3))
                             W.Write(CUShort(8))
                             W.Write(CByte(7))
                             W.Write(CByte(5))
                             W.Write(Intercalacion)
                             W.Write(CByte(0))
                             Const Programa As String = "SQL Server stand-in"
                             W.Write(CByte(&HAD))
                             W.Write(CUShort(10 + Programa.Length * 2))
                             W.Write(CByte(1))
                             W.Write(New Byte() {&H74, 0, 0, 4})
                             BVarChar(W, Programa)
                             W.Write(New Byte() {16, 0, 0, 0})
                             Done(W, 0, 0, 0)
                         End Sub)
    End Function

    ''' <summary>
    ''' Runs the statements of a batch in order. As in SQL Server, a statement that fails sends its
    ''' error and the batch goes on, unless XACT_ABORT is ON: then an open transaction is rolled back
    ''' and the batch ends.
    ''' </summary>
    Private Function EjecutarLote(Base As SqliteConnection, Sql As String) As Byte()
        Return Respuesta(Sub(W)
                             Dim Sentencias As List(Of String) = Separar(Sql)
                             If Sentencias.Count = 0 Then Done(W, 0, 0, 0)
                             For i As Integer = 0 To Sentencias.Count - 1
                                 Dim Estado As Integer = If(i < Sentencias.Count - 1, DONE_MORE, 0)
                                 Try
                                     EjecutarSentencia(Base, Sentencias(i), W, Estado)
                                 Catch ex As SqliteException
                                     ' A statement SQLite cannot parse fails alone and the rest of
                                     ' the batch still runs; in SQL Server a syntax error keeps
                                     ' the whole batch from running.
                                     If Not AbortarLote Then
                                         Fallo(W, ex.Message, Estado)
                                         Continue For
                                     End If
                                     Try
                                         Using Deshacer As SqliteCommand = Base.CreateCommand()
                                             Deshacer.CommandText = "ROLLBACK"
                                             Deshacer.ExecuteNonQuery()
                                         End Using
                                     Catch SinTransaccion As SqliteException
                                     End Try
                                     Fallo(W, ex.Message)
                                     Exit For
                                 End Try
                             Next
                         End Sub)
    End Function

    ''' <summary>
    ''' Splits a batch before each word that starts a statement and at each semicolon, outside
    ''' quotes and parentheses.
    ''' </summary>
    Private Function Separar(Sql As String) As List(Of String)
        Dim Sentencias As New List(Of String)
        Dim Inicio As Integer = 0
        Dim Nivel As Integer = 0
        Dim i As Integer = 0
        While i < Sql.Length
            Dim c As Char = Sql(i)
            If c = "'"c OrElse c = """"c OrElse c = "["c Then
                Dim Cierre As Char = If(c = "["c, "]"c, c)
                i = Sql.IndexOf(Cierre, i + 1)
                If i < 0 Then i = Sql.Length
            ElseIf c = "("c Then
                Nivel += 1
            ElseIf c = ")"c Then
                Nivel -= 1
            ElseIf c = ";"c Then
                Sentencias.Add(Sql.Substring(Inicio, i - Inicio))
                Inicio = i + 1
            ElseIf Char.IsLetter(c) AndAlso (i = 0 OrElse Not (Char.IsLetterOrDigit(Sql(i - 1)) OrElse Sql(i - 1) = "_"c)) Then
                Dim Fin As Integer = i
                While Fin < Sql.Length AndAlso (Char.IsLetterOrDigit(Sql(Fin)) OrElse Sql(Fin) = "_"c)
                    Fin += 1
                End While
                ' Splitting is by keyword alone, so INSERT INTO T SELECT ... becomes an INSERT
                ' without rows and a separate SELECT, where SQL Server runs it as one statement.
                If Nivel = 0 AndAlso InicioSentencia.Contains(Sql.Substring(i, Fin - i).ToUpperInvariant()) Then
                    Sentencias.Add(Sql.Substring(Inicio, i - Inicio))
                    Inicio = i
                End If
                i = Fin - 1
            End If
            i += 1
        End While
        Sentencias.Add(Sql.Substring(Inicio))
        Return Sentencias.Where(Function(s) s.Trim() <> "").ToList()
    End Function

    ''' <summary>
    ''' Runs one statement. SELECT TOP n becomes SELECT ... LIMIT n. A SELECT sends its columns and
    ''' rows; UPDATE, DELETE and INSERT send the rows they changed under their own CurCmd, so that
    ''' SqlClient adds them to RecordsAffected.
    ''' </summary>
    Private Sub EjecutarSentencia(Base As SqliteConnection, Sentencia As String, W As BinaryWriter, Estado As Integer)
        Dim Palabra As String = Regex.Match(Sentencia, "\w+").Value.ToUpperInvariant()
        Dim Opcion As Match = Regex.Match(Sentencia, "^\s*SET\s+XACT_ABORT\s+(ON|OFF)\s*$", RegexOptions.IgnoreCase)
        If Opcion.Success Then
            AbortarLote = Opcion.Groups(1).Value.ToUpperInvariant() = "ON"
            Done(W, Estado, 0, 0)
            Return
        End If
        Using Comando As SqliteCommand = Base.CreateCommand()
            Dim Top As Match = Regex.Match(Sentencia, "^\s*SELECT\s+TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
            ' Only a TOP right after the leading SELECT is rewritten; a TOP in a subquery reaches
            ' SQLite unchanged, though SQL Server accepts it.
            Comando.CommandText = If(Top.Success, "SELECT " & Sentencia.Substring(Top.Length) & " LIMIT " & Top.Groups(1).Value, Sentencia)
            ' A statement not starting with SELECT returns no rows, so WITH ... SELECT sends no
            ' result set here, unlike SQL Server.
            If Palabra <> "SELECT" Then
                Dim Cambiadas As Integer = Comando.ExecuteNonQuery()
                Dim Codigo As Integer = Array.IndexOf({"INSERT", "DELETE", "UPDATE"}, Palabra)
                If Codigo < 0 Then
                    Done(W, Estado, 0, 0)
                Else
                    Done(W, Estado Or DONE_COUNT, &HC3 + Codigo, Cambiadas)
                End If
                Return
            End If
            Using Lector As SqliteDataReader = Comando.ExecuteReader()
                ' Column kinds: 0 integer (INTN 8), 1 date-time (DATETIMN 8), 2 text (NVARCHAR 4000)
                Dim Tipos(Lector.FieldCount - 1) As Integer
                W.Write(CByte(&H81))
                W.Write(CUShort(Lector.FieldCount))
                For c As Integer = 0 To Lector.FieldCount - 1
                    Dim Declarado As String = Lector.GetDataTypeName(c).ToUpperInvariant()
                    ' INT-declared columns go out as 8-byte integers, so SqlClient reads an INT
                    ' column as Int64, not Int32 as from SQL Server; DECIMAL, FLOAT and any other
                    ' unmatched type go out as NVARCHAR text.
                    Tipos(c) = If(Declarado.Contains("INT"), 0, If(Declarado.Contains("DATE") OrElse Declarado.Contains("TIME"), 1, 2))
                    W.Write(0)
                    W.Write(CUShort(1))
                    Select Case Tipos(c)
                        Case 0
                            W.Write(New Byte() {&H26, 8})
                        Case 1
                            W.Write(New Byte() {&H6F, 8})
                        Case Else
                            W.Write(CByte(&HE7))
                            W.Write(CUShort(8000))
                            W.Write(Intercalacion)
                    End Select
                    BVarChar(W, Lector.GetName(c))
                Next
                Dim Filas As Long = 0
                While Lector.Read()
                    W.Write(CByte(&HD1))
                    For c As Integer = 0 To Lector.FieldCount - 1
                        If Lector.IsDBNull(c) Then
                            If Tipos(c) = 2 Then W.Write(UShort.MaxValue) Else W.Write(CByte(0))
                        ElseIf Tipos(c) = 0 Then
                            W.Write(CByte(8))
                            W.Write(Lector.GetInt64(c))
                        ElseIf Tipos(c) = 1 Then
                            Dim Fecha As Date = Lector.GetDateTime(c)
                            W.Write(CByte(8))
                            W.Write(CInt((Fecha.Date - New Date(1900, 1, 1)).TotalDays))
                            W.Write(CInt(Math.Round(Fecha.TimeOfDay.TotalMilliseconds * 0.3)))
                        Else
                            Dim Texto As Byte() = Encoding.Unicode.GetBytes(Lector.GetString(c))
                            W.Write(CUShort(Texto.Length))
                            W.Write(Texto)
                        End If
                    Next
                    Filas += 1
                End While
                Done(W, Estado Or DONE_COUNT, &HC1, Filas)
            End Using
        End Using
    End Sub
End Module
