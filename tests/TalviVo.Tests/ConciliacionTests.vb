Imports System.Data.SqlClient
Imports System.Reflection

Public Class ConciliacionTests
    Private Const Iata As String = "7777771"
    Private Const IdConcil As Integer = 97001

    Private Shared Function Llama(ByVal obj As Object, ByVal nombre As String, ByVal ParamArray args() As Object) As Object
        Dim m = obj.GetType().GetMethod(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Return m.Invoke(obj, args)
    End Function

    Private Shared Function Control(Of T)(ByVal obj As Object, ByVal nombre As String) As T
        Dim p = obj.GetType().GetProperty(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        If p IsNot Nothing Then Return CType(p.GetValue(obj), T)
        Return CType(obj.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase).GetValue(obj), T)
    End Function

    ''' <summary>A BSP line written as the import writes it (InsertaBSP).</summary>
    Private Shared Sub InsertaBSP(ByVal id As Integer, ByVal boleto As Double, ByVal tipo As String, ByVal contado As Double, ByVal impuestos As Double, ByVal pct As Double, ByVal comision As Double)
        Using cn As New SqlConnection("data source=" & Servidor & ";initial catalog=ant;user id=ant;password=x")
            cn.Open()
            Dim cmd As New SqlCommand("InsertaBSP", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.AddWithValue("@concil_id", IdConcil)
            cmd.Parameters.AddWithValue("@conbsp_id", id)
            cmd.Parameters.AddWithValue("@conbsp_boleto", boleto)
            cmd.Parameters.AddWithValue("@conbsp_codigo", "139")
            cmd.Parameters.AddWithValue("@conbsp_fecha_emision", Inicio.AddDays(1))
            cmd.Parameters.AddWithValue("@conbsp_tipo_boleto", tipo)
            cmd.Parameters.AddWithValue("@conbsp_contado", contado)
            cmd.Parameters.AddWithValue("@conbsp_impuestos", impuestos)
            cmd.Parameters.AddWithValue("@conbsp_pct_comision", pct)
            cmd.Parameters.AddWithValue("@conbsp_comision", comision)
            cmd.Parameters.AddWithValue("@conbsp_iva_comision", Math.Round(comision * 0.16, 2))
            cmd.Parameters.AddWithValue("@conbsp_neto", contado + impuestos - comision * 1.16)
            ' The import stores every line as still to be reconciled (2).
            cmd.Parameters.AddWithValue("@conbsp_concil_num", 2)
            cmd.Parameters.AddWithValue("@conbsp_concil_cant", 2)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A back-office line written as the import writes it (InsertaBO).</summary>
    Private Shared Sub InsertaBO(ByVal id As Integer, ByVal boleto As Double, ByVal contado As Double, ByVal impuestos As Double, ByVal pct As Double, ByVal comision As Double)
        Using cn As New SqlConnection("data source=" & Servidor & ";initial catalog=ant;user id=ant;password=x")
            cn.Open()
            Dim cmd As New SqlCommand("InsertaBO", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.AddWithValue("@concil_id", IdConcil)
            cmd.Parameters.AddWithValue("@conbo_id", id)
            cmd.Parameters.AddWithValue("@conbo_boleto", boleto)
            cmd.Parameters.AddWithValue("@conbo_codigo", "139")
            cmd.Parameters.AddWithValue("@conbo_fecha_emision", Inicio.AddDays(1))
            cmd.Parameters.AddWithValue("@conbo_contado", contado)
            cmd.Parameters.AddWithValue("@conbo_impuestos", impuestos)
            cmd.Parameters.AddWithValue("@conbo_pct_comision", pct)
            cmd.Parameters.AddWithValue("@conbo_comision", comision)
            cmd.Parameters.AddWithValue("@conbo_seriefac", "A")
            cmd.Parameters.AddWithValue("@conbo_numfac", 500 + id)
            cmd.Parameters.AddWithValue("@conbo_concil_num", 2)
            cmd.Parameters.AddWithValue("@conbo_concil_cant", 2)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared ReadOnly Property Inicio As Date
        Get
            Return New Date(Today.Year, 1, 5)
        End Get
    End Property

    ''' <summary>
    ''' One stored period of IATA 7777771: ticket ...001 agrees on both sides, ...002 differs in the fare,
    ''' ...003 is only in BSP, ...004 only in the back office.
    ''' </summary>
    Private Shared Sub Sembrar()
        Limpiar()
        Ejecuta("INSERT INTO tsr_iata (iata, iata_pais, iata_razon_social) VALUES (@p0, @p1, @p2)", Iata, "MEXICO", "AGENCIA DE PRUEBA")
        Ejecuta("INSERT INTO tsr_conciliacion (concil_id, concil_nombre, iata, concil_fecha_inicia, concil_fecha_termina, concil_fecha_captura, concil_bo, usr_id, concil_periodo_bsp) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 1, @p6, @p7)", IdConcil, "PERIODO DE PRUEBA", Iata, Inicio, Inicio.AddDays(6), Now, "ADMIN", "P01")
        InsertaBSP(1, 1000000001, "TKTT", 1000, 160, 5, 50)
        InsertaBSP(2, 1000000002, "TKTT", 2000, 320, 5, 100)
        InsertaBSP(3, 1000000003, "TKTT", 3000, 480, 5, 150)
        InsertaBO(1, 1000000001, 1000, 160, 5, 50)
        InsertaBO(2, 1000000002, 1800, 320, 5, 100)
        InsertaBO(4, 1000000004, 700, 100, 5, 35)
    End Sub

    Private Shared Sub Limpiar()
        For Each t In {"tsr_conciliacion_bsp", "tsr_conciliacion_backoffice", "tsr_ajuste_backoffice", "tsr_contabilizacion", "tsr_conciliacion_consulta", "tsr_conciliacion"}
            Ejecuta("DELETE FROM " & t & " WHERE concil_id = @p0", IdConcil)
        Next
        Ejecuta("DELETE FROM tsr_iata WHERE iata = @p0", Iata)
    End Sub

    ''' <summary>Opens Conciliación as the menu does and returns the window it shows.</summary>
    Private Shared Function AbreConciliacion() As frmConciliacion
        Dim mdi As New mdiTalviVo()
        Llama(mdi, "nbpConciliacion_Click", mdi, EventArgs.Empty)
        Espera(300)
        Return mdi.MdiChildren.OfType(Of frmConciliacion)().Single()
    End Function

    ''' <summary>Seleccionar Info.: frmConsulta with the IATA ticked and the period double-clicked.</summary>
    Private Shared Sub EligePeriodo(ByVal frm As frmConciliacion)
        Dim hecho As Boolean = False
        AlAbrir = Sub(f)
                      If hecho OrElse Not TypeOf f Is frmConsulta Then Return
                      hecho = True
                      Dim tv = Control(Of TreeView)(f, "tvIata")
                      tv.Nodes.Cast(Of TreeNode)().Single(Function(n) CStr(n.Tag) = Iata).Checked = True
                      Dim fg = Control(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgCat")
                      For r As Integer = 1 To fg.Rows.Count - 1
                          If CInt(fg.GetData(r, 5)) = IdConcil Then fg.Row = r
                      Next
                      Llama(f, "fgCat_DoubleClick", fg, EventArgs.Empty)
                  End Sub
        Dim tvCap = Control(Of TreeView)(frm, "tvCap")
        Llama(frm, "tvCap_NodeMouseClick", tvCap, New TreeNodeMouseClickEventArgs(tvCap.Nodes(1), MouseButtons.Left, 1, 0, 0))
        AlAbrir = Nothing
    End Sub

    Private Shared Function Grid(ByVal frm As Form) As C1.Win.C1FlexGrid.C1FlexGrid
        Return Control(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "fgCat")
    End Function

    Private Shared Sub Nodo(ByVal frm As Form, ByVal arbol As String, ByVal n As TreeNode)
        Dim tv = Control(Of TreeView)(frm, arbol)
        Llama(frm, arbol & "_NodeMouseClick", tv, New TreeNodeMouseClickEventArgs(n, MouseButtons.Left, 1, 0, 0))
        Espera(50)
    End Sub

    <Fact>
    Public Sub Recorrido()
        Sesion()
        AddHandler AppDomain.CurrentDomain.FirstChanceException, Sub(o, ev)
                                                                     If ev.Exception.Message.Contains("Expression") Then Console.WriteLine("FCE " & ev.Exception.GetType().Name & ": " & ev.Exception.Message & vbLf & New Diagnostics.StackTrace(True).ToString())
                                                                 End Sub
        Sembrar()
        Dim frm = AbreConciliacion()
        EligePeriodo(frm)
        Dim fg = Grid(frm)
        Console.WriteLine("after choose: rows=" & fg.Rows.Count & " msgs=" & String.Join(" | ", Mensajes))
        For Each arbol In {"tvVis", "tvConcil"}
            Dim tv = Control(Of TreeView)(frm, arbol)
            Dim todos As New List(Of TreeNode)
            Dim agrega As Action(Of TreeNodeCollection) = Nothing
            agrega = Sub(c)
                         For Each n As TreeNode In c
                             todos.Add(n)
                             agrega(n.Nodes)
                         Next
                     End Sub
            agrega(tv.Nodes)
            For Each n In todos
                If arbol = "tvConcil" AndAlso (CStr(n.Tag) = "14" Or CStr(n.Tag) = "15") Then Continue For
                Mensajes.Clear()
                Errores.Clear()
                Try
                    Nodo(frm, arbol, n)
                    Dim vis = Enumerable.Range(2, Math.Max(0, fg.Rows.Count - 2)).Count(Function(i) fg.Rows(i).Visible)
                    Console.WriteLine(arbol & " " & n.Text & " tag=" & CStr(n.Tag) & ": rows=" & fg.Rows.Count & " visible=" & vis & " cols=" & fg.Cols.Count & " [" & String.Join(",", Enumerable.Range(2, Math.Max(0, fg.Rows.Count - 2)).Where(Function(i) fg.Rows(i).Visible).Select(Function(i) Convert.ToString(fg.GetData(i, 0)) & "/" & Convert.ToString(fg.GetData(i, 1)) & "/" & Convert.ToString(fg.GetData(i, 2)))) & "] msgs=" & String.Join(" | ", Mensajes) & " err=" & String.Join(" | ", Errores.Select(Function(x) x.Message)))
                Catch ex As Exception
                    Console.WriteLine(arbol & " " & n.Text & ": EXC " & If(ex.InnerException, ex).ToString())
                End Try
            Next
        Next
        frm.Close()
        Limpiar()
    End Sub
End Class
