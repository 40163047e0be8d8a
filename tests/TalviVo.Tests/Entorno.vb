' What the tests share: the session that the login leaves behind, the SQL Server stand-in's address, reading rows back,
' and a watcher that answers the program's message boxes and dialogs as a user would.
Imports System.Data.SqlClient
Imports System.Reflection

Public Module Entorno
    ''' <summary>The stand-in's address: stubs/services.sh starts it on this machine.</summary>
    Public ReadOnly Servidor As String = If(Environment.GetEnvironmentVariable("TALVIVO_SERVIDOR"), "127.0.0.1,14330")
    Public ReadOnly Mensajes As New List(Of String)
    ''' <summary>Exceptions that a form's event handler let through (the program has no handler of its own).</summary>
    Public ReadOnly Errores As New List(Of Exception)
    ''' <summary>The button a message box is answered with.</summary>
    Public Respuesta As DialogResult = DialogResult.OK
    ''' <summary>What to do with a dialog (not a message box) that opens while a test waits; Nothing leaves it open.</summary>
    Public AlAbrir As Action(Of Form)
    Private WithEvents tmrVigia As Timer

    ''' <summary>
    ''' What mdiTalviVo_Load, frmLogin and frmSelOficina leave behind for user ADMIN in office 1 of the seeded database:
    ''' one company in dtRazonesSociales, as Load fills it, whose LOCAL server is the stand-in. No registry key is written.
    ''' </summary>
    Public Sub Sesion()
        intProducto = 2
        strProducto = "ANTTSR"
        dtRazonesSociales = New DataTable()
        For Each c In {"RazonSocial", "RFC", "Key", "Fecha", "Local", "Remoto"}
            dtRazonesSociales.Columns.Add(c, GetType(String))
        Next
        dtRazonesSociales.Columns.Add("Id", GetType(Integer))
        dtRazonesSociales.Columns.Add("Estatus", GetType(Integer))
        dtRazonesSociales.Rows.Add("AGENCIA DE PRUEBA", "XAXX010101000", "PRUEBA", "", Servidor, "", 1, 1)
        strLlave = strProducto & "PRUEBA"
        strRazonSocial = "AGENCIA DE PRUEBA"
        strServidor = Servidor
        strODBC = Servidor
        intIdioma = 1
        strUsrId = "ADMIN"
        strUsrNombre = "ADMINISTRADOR"
        strSucId = "1"
        strSucNombre = "MATRIZ"
        strPais = "MEXICO"
        bPermiteAccesoOpciones = True
        Mensajes.Clear()
        Respuesta = DialogResult.OK
        AlAbrir = Nothing
        Errores.Clear()
        If tmrVigia Is Nothing Then
            AddHandler Application.ThreadException, Sub(o, ev) Errores.Add(ev.Exception)
            ' The program reads its report definitions from Reportes beside the program that runs it: here, the test host.
            Dim destino As String = IO.Path.Combine(Application.StartupPath, "Reportes")
            IO.Directory.CreateDirectory(destino)
            For Each rpt In IO.Directory.GetFiles(IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(Entorno).Assembly.CodeBase).LocalPath), "Reportes"))
                IO.File.Copy(rpt, IO.Path.Combine(destino, IO.Path.GetFileName(rpt)), True)
            Next
            tmrVigia = New Timer With {.Interval = 100}
            tmrVigia.Start()
        End If
    End Sub

    Private Sub tmrVigia_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrVigia.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Dim campo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Mensajes.Add(If(campo IsNot Nothing, CStr(campo.GetValue(f)), f.Text))
                f.DialogResult = Respuesta
            ElseIf f.Modal AndAlso AlAbrir IsNot Nothing Then
                AlAbrir(f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Answers a file dialog (save or open) with this path, as a user typing it and pressing the dialog's button would;
    ''' False when f is not a file dialog. The button is pressed on the dialog's own loop, so a message it raises is
    ''' answered by the watcher.
    ''' </summary>
    Public Function ContestaArchivo(ByVal f As Form, ByVal ruta As String) As Boolean
        Dim nombre As Control = Nothing, boton As Button = Nothing
        Dim pendientes As New Stack(Of Control)(f.Controls.Cast(Of Control)())
        Do While pendientes.Count > 0
            Dim c As Control = pendientes.Pop()
            If TypeOf c Is ComboBox AndAlso nombre Is Nothing AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then nombre = c
            If TypeOf c Is Button AndAlso {"Save", "Guardar", "Open", "Abrir"}.Contains(c.Text.Replace("&", "")) Then boton = CType(c, Button)
            For Each h As Control In c.Controls : pendientes.Push(h) : Next
        Loop
        If nombre Is Nothing OrElse boton Is Nothing Then Return False
        nombre.Text = ruta
        f.BeginInvoke(New MethodInvoker(AddressOf boton.PerformClick))
        Return True
    End Function

    ''' <summary>Answers the next save-file dialog with this path.</summary>
    Public Sub GuardarComo(ByVal ruta As String)
        AlAbrir = Sub(f)
                      If ContestaArchivo(f, ruta) Then AlAbrir = Nothing
                  End Sub
    End Sub

    ''' <summary>Reads rows back from the database `ant`, with the values as parameters.</summary>
    Public Function Consulta(ByVal sql As String, ByVal ParamArray valores() As Object) As DataTable
        Using cn As New SqlConnection("data source=" & Servidor & ";initial catalog=ant;user id=ant;password=x")
            Dim cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Dim dt As New DataTable()
            Call New SqlDataAdapter(cmd).Fill(dt)
            Return dt
        End Using
    End Function

    ''' <summary>Runs a statement on `ant` (test set-up and clean-up), with the values as parameters.</summary>
    Public Function Ejecuta(ByVal sql As String, ByVal ParamArray valores() As Object) As Integer
        Using cn As New SqlConnection("data source=" & Servidor & ";initial catalog=ant;user id=ant;password=x")
            cn.Open()
            Dim cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Lets the form's message loop run, as a user's pause would.</summary>
    Public Sub Espera(Optional ByVal ms As Integer = 200)
        Dim fin As Date = Now.AddMilliseconds(ms)
        Do While Now < fin
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub
End Module

''' <summary>What the tests of the menu entries share: the forms' own members, reached as the program reaches them.</summary>
Public Module Formas
    Private Const Miembros As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly

    ''' <summary>A control, menu item or field of a form (the designer declares them Friend).</summary>
    Public Function M(ByVal o As Object, ByVal nombre As String) As Object
        Dim t As Type = o.GetType()
        Do While t IsNot Nothing
            Dim p = t.GetProperty(nombre, Miembros)
            If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return p.GetValue(o, Nothing)
            Dim c = t.GetField(nombre, Miembros)
            If c IsNot Nothing Then Return c.GetValue(o)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(o.GetType().Name, nombre)
    End Function

    ''' <summary>The same, typed.</summary>
    Public Function M(Of T)(ByVal o As Object, ByVal nombre As String) As T
        Return CType(M(o, nombre), T)
    End Function

    ''' <summary>Runs a form's own (private) handler or routine.</summary>
    Public Function Llama(ByVal o As Object, ByVal nombre As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(nombre, Miembros).Invoke(o, args)
    End Function

    ''' <summary>Clicks a button, toolbar button or menu item as a user would.</summary>
    Public Sub Clic(ByVal o As Object, ByVal nombre As String)
        Dim x As Object = M(o, nombre)
        If TypeOf x Is Button Then CType(x, Button).PerformClick() Else CType(x, ToolStripItem).PerformClick()
    End Sub

    ''' <summary>
    ''' The main window as the session leaves it: its Load (licence check, login, office) is what Sesion() stands for,
    ''' so it is taken off before the window shows; the windows its menus open are then its MDI children.
    ''' </summary>
    Public Function Principal() As mdiTalviVo
        Dim mdi As New mdiTalviVo()
        Dim lista As ComponentModel.EventHandlerList = CType(GetType(ComponentModel.Component).GetProperty("Events", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(mdi, Nothing), ComponentModel.EventHandlerList)
        For Each clave In GetType(Form).GetFields(BindingFlags.Static Or BindingFlags.NonPublic).Where(Function(c) c.Name.ToUpperInvariant().Contains("LOAD"))
            Dim llave As Object = clave.GetValue(Nothing)
            If llave IsNot Nothing AndAlso lista(llave) IsNot Nothing Then lista.RemoveHandler(llave, lista(llave))
        Next
        mdi.Show()
        Espera(100)
        Return mdi
    End Function

    ''' <summary>Chooses a menu entry of the main window and returns the window it opened in it.</summary>
    Public Function Abre(Of T As Form)(ByVal mdi As mdiTalviVo, ByVal manejador As String) As T
        Llama(mdi, manejador, Nothing, EventArgs.Empty)
        Espera(100)
        Return mdi.MdiChildren.OfType(Of T)().Last()
    End Function

    ''' <summary>
    ''' Drives the next dialog of type T, once, when it opens. The action is posted to the dialog's own loop, so the
    ''' message boxes it raises are answered by the watcher's next ticks.
    ''' </summary>
    Public Sub AlAbrirUna(Of T As Form)(ByVal accion As Action(Of T))
        Dim vistos As New HashSet(Of Form)
        AlAbrir = Sub(f)
                      If TypeOf f Is T AndAlso vistos.Add(f) Then f.BeginInvoke(accion, CType(f, T))
                  End Sub
    End Sub

    ''' <summary>The texts of one column of a grid's data rows.</summary>
    Public Function Columna(ByVal grid As Object, ByVal col As Integer) As List(Of String)
        Dim l As New List(Of String)
        For i As Integer = 1 To CInt(grid.Rows.Count) - 1
            l.Add(CStr(grid.GetData(i, col) & ""))
        Next
        Return l
    End Function
End Module
