' What the tests share: the session that the login leaves behind, the SQL Server stand-in's address, reading rows back,
' and a watcher that answers the program's message boxes and dialogs as a user would.
Imports System.Data.SqlClient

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

    ''' <summary>Answers the next save-file dialog with this path, as a user typing it and pressing Save would.</summary>
    Public Sub GuardarComo(ByVal ruta As String)
        AlAbrir = Sub(f)
                      Dim nombre As Control = Nothing, guardar As Button = Nothing
                      Dim pendientes As New Stack(Of Control)(f.Controls.Cast(Of Control)())
                      Do While pendientes.Count > 0
                          Dim c As Control = pendientes.Pop()
                          If TypeOf c Is ComboBox AndAlso nombre Is Nothing AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then nombre = c
                          If TypeOf c Is Button AndAlso (c.Text.Replace("&", "") = "Save" OrElse c.Text.Replace("&", "") = "Guardar") Then guardar = CType(c, Button)
                          For Each h As Control In c.Controls : pendientes.Push(h) : Next
                      Loop
                      If nombre Is Nothing OrElse guardar Is Nothing Then Exit Sub
                      AlAbrir = Nothing
                      nombre.Text = ruta
                      guardar.PerformClick()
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
