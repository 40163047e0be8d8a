' The main window's left menu (C1NavBar): a click on a panel's button opens what mdiTalviVo wires to it.
Public Class MenuTests
    ''' <summary>
    ''' The Conciliación panel's button exists only as a rectangle in the nav bar's private
    ''' m_buttonRects, so the test clicks it the way a real mouse click would.
    ''' </summary>
    <Fact>
    Public Sub ElBotonConciliacionAbreLaConciliacion()
        Sesion()
        ' Built only: its Load runs the licence check, which the tests start behind.
        Dim mdi As New mdiTalviVo()
        ' The control is laid out first, so the button rectangles read next match its current
        ' size.
        mdi.nbMenu.PerformLayout()
        ' The private field is read by reflection. If the field is renamed, GetField returns
        ' Nothing and the test fails with a null reference.
        Dim botones = CType(mdi.nbMenu.GetType().GetField("m_buttonRects", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(mdi.nbMenu), IEnumerable)
        Dim zona = botones.Cast(Of KeyValuePair(Of C1.Win.C1Command.C1NavBarPanel, Drawing.Rectangle))().First(Function(kv) kv.Key Is mdi.nbpConciliacion).Value
        ' The click aims at the button's centre. For a rectangle at X 0 with width 200, it lands
        ' at X 100, using integer division.
        Dim clic As New MouseEventArgs(MouseButtons.Left, 1, zona.X + zona.Width \ 2, zona.Y + zona.Height \ 2, 0)
        ' OnMouseClick is protected, so it is invoked by reflection with its argument in an Object
        ' array.
        mdi.nbMenu.GetType().GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(mdi.nbMenu, {clic})
        Espera()
        Assert.Same(mdi.nbpConciliacion, mdi.nbMenu.SelectedPanel)
        Assert.Contains(mdi.MdiChildren, Function(f) TypeOf f Is frmConciliacion)
        Assert.True(Errores.Count = 0, String.Join(vbLf, Errores))
        For Each f In mdi.MdiChildren : f.Close() : Next
        mdi.Dispose()
    End Sub

    <Fact>
    Public Sub CadaEntradaDelMenuAbreSuVentana()
        Sesion()
        Dim abiertas As New List(Of String)
        ' Each form handed to this lambda is logged by type name and closed at once. That is why
        ' the before/after counts below add abiertas to OpenForms.
        AlAbrir = Sub(f)
                      abiertas.Add(f.GetType().Name)
                      f.Close()
                  End Sub
        Dim mdi As mdiTalviVo = Principal()
        ' Entries that open no window of the program: leaving, the search strip, the installer's update service, and
        ' the change of company (a new login over the open session).
        Dim sinVentana = {"miSalir", "tsmiBuscar", "tsmiBuscarAct", "tsmiCambiarRazonSocial"}
        Dim faltan As New List(Of String), probadas As Integer
        ' Walks every MenuStrip placed directly in a nav bar panel; a menu nested deeper inside a
        ' panel is not reached.
        For Each menu As MenuStrip In mdi.nbMenu.Panels.Cast(Of Control)().SelectMany(Function(p) p.Controls.OfType(Of MenuStrip)())
            ' Only leaf entries are clicked, since an entry with a dropdown only opens its
            ' submenu.
            For Each item In Entradas(menu.Items).Where(Function(i) i.DropDownItems.Count = 0 AndAlso Not sinVentana.Contains(i.Name))
                Dim antes = Application.OpenForms.Count + abiertas.Count
                probadas += 1
                item.PerformClick()
                Espera(100)
                ' An entry counts as missing when neither OpenForms nor the lambda's log grew
                ' after its click.
                If Application.OpenForms.Count + abiertas.Count = antes Then faltan.Add(item.Name)
                ' Everything except the main window and frmNotificaciones is closed before the
                ' next entry, so one entry's window cannot stand in for another's. ToList copies
                ' the list first, because closing forms changes OpenForms.
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot mdi AndAlso x.GetType().Name <> "frmNotificaciones").ToList()
                    f.Close()
                Next
            Next
        Next
        ' The floor of 30 stops the test from passing when the walk finds few or no entries.
        Assert.True(probadas >= 30, probadas & " entradas")
        Assert.True(faltan.Count = 0, "sin ventana: " & String.Join(", ", faltan))
        Assert.True(Errores.Count = 0, String.Join(vbLf, Errores))
        mdi.Close()
    End Sub

    ''' <summary>
    ''' Flattens the menu tree depth-first, with each parent before its children. OfType drops
    ''' separators and any other non-menu items.
    ''' </summary>
    Private Shared Function Entradas(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
        Dim lista As New List(Of ToolStripMenuItem)
        For Each i In items.OfType(Of ToolStripMenuItem)()
            lista.Add(i)
            lista.AddRange(Entradas(i.DropDownItems))
        Next
        Return lista
    End Function
End Class
