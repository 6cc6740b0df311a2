<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the stand-in SQL Server of stubs/SqlServer on a free port with a fresh database, points
''' the program at it and opens Form1 as the program does. A timer answers the windows that open in
''' modal loops, in the order given, as a user would.
''' </summary>
Public Class Programa
    Implements IDisposable

    Private ReadOnly Servidor As Process
    Private ReadOnly Base As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
    Public ReadOnly Principal As Form1
    ''' <summary>The text of every message box answered, in order.</summary>
    Public ReadOnly Mensajes As New List(Of String)
    Private ReadOnly Pasos As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents Reloj As New Timer With {.Interval = 50}
    Private UltimaAtendida As Form
    Private UltimoPaso As Date = Now

    Public Sub New()
        Dim Libre As New TcpListener(IPAddress.Loopback, 0)
        Libre.Start()
        Dim Puerto As Integer = CType(Libre.LocalEndpoint, IPEndPoint).Port
        Libre.Stop()
        Dim Raiz As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(Raiz, "stubs"))
            Raiz = Path.GetDirectoryName(Raiz.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim Dll As String = Directory.GetFiles(Path.Combine(Raiz, "stubs", "SqlServer", "bin"), "SqlServer.dll", SearchOption.AllDirectories).OrderBy(Function(f) File.GetLastWriteTime(f)).Last()
        Servidor = Process.Start(New ProcessStartInfo("dotnet", $"""{Dll}"" {Puerto} ""{Base}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Servidor.StandardOutput.ReadLine()
        Module1.sConexion = "uid=prueba;pwd=prueba;database=rd083bd02;address=127.0.0.1," & Puerto
        Module1.Cargado = False
        Principal = New Form1
        Principal.Show()
        Esperar(Function() Module1.Cargado AndAlso Not Principal.BackgroundWorker1.IsBusy)
        Reloj.Start()
    End Sub

    Public Shared Sub Esperar(Condicion As Func(Of Boolean))
        Dim Limite As Date = Now.AddSeconds(30)
        Do Until Condicion() OrElse Now > Limite
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' When the newest open window is of this name or type, runs the action on it.
    ''' </summary>
    Public Sub Cuando(Nombre As String, Accion As Action(Of Form))
        Pasos.Enqueue(New KeyValuePair(Of String, Action(Of Form))(Nombre, Accion))
    End Sub

    ''' <summary>
    ''' Answers the next message box with this button, keeping its text in Mensajes.
    ''' </summary>
    Public Sub Responder(Boton As DialogResult)
        Cuando("MessageBoxForm", Sub(f)
                                     Mensajes.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                     f.DialogResult = Boton
                                 End Sub)
    End Sub

    Public ReadOnly Property Pendientes As Integer
        Get
            Return Pasos.Count
        End Get
    End Property

    Private Sub Reloj_Tick(sender As Object, e As EventArgs) Handles Reloj.Tick
        Dim Ultima As Form = Application.OpenForms(Application.OpenForms.Count - 1)
        If Pasos.Count = 0 OrElse Ultima Is UltimaAtendida Then
            ' A window that no step expects is closed after a while, and kept in Mensajes, so that a
            ' failing test ends.
            If Ultima IsNot Principal AndAlso Now > UltimoPaso.AddSeconds(20) AndAlso Ultima.DialogResult = DialogResult.None Then
                Mensajes.Add("Sin respuesta: " & Ultima.GetType().Name)
                Ultima.DialogResult = DialogResult.Cancel
            End If
            Return
        End If
        If Ultima.Name <> Pasos.Peek().Key AndAlso Ultima.GetType().Name <> Pasos.Peek().Key Then Return
        Dim Accion As Action(Of Form) = Pasos.Dequeue().Value
        UltimaAtendida = Ultima
        UltimoPaso = Now
        Ultima.BeginInvoke(Sub() Accion(Ultima))
    End Sub

    ''' <summary>
    ''' Calls a control's protected On... method, as the control does on a user's input.
    ''' </summary>
    Public Shared Sub Llamar(Control As Control, Metodo As String, Argumento As EventArgs)
        Control.GetType().GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Control, {Argumento})
    End Sub

    Public Sub DobleClic(Fila As Integer)
        Llamar(Principal.DataGridView1, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(1, Fila, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
    End Sub

    ''' <summary>The grid's column, one value a row, joined by commas.</summary>
    Public Function Grilla(Columna As String) As String
        Return String.Join(",", Principal.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(Columna).Value)))
    End Function

    ''' <summary>A query's rows, joined by commas, with their columns joined by bars.</summary>
    Public Function Valor(Sql As String) As String
        Dim Tabla As New clsTablaMAEEN With {.ConnectionString = Module1.sConexion}
        Tabla.EjecutaQry(Sql)
        Return String.Join(",", Tabla.Datos.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Reloj.Stop()
        Principal.Close()
        Principal.Dispose()
        Servidor.Kill()
        Servidor.WaitForExit()
        File.Delete(Base)
    End Sub
End Class
