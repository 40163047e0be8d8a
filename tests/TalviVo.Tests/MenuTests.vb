' The main window's left menu (C1NavBar): a click on a panel's button opens what mdiTalviVo wires to it.
Public Class MenuTests
    <Fact>
    Public Sub ElBotonConciliacionAbreLaConciliacion()
        Sesion()
        ' Built only: its Load runs the licence check, which the tests start behind.
        Dim mdi As New mdiTalviVo()
        mdi.nbMenu.PerformLayout()
        Dim botones = CType(mdi.nbMenu.GetType().GetField("m_buttonRects", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(mdi.nbMenu), IEnumerable)
        Dim zona = botones.Cast(Of KeyValuePair(Of C1.Win.C1Command.C1NavBarPanel, Drawing.Rectangle))().First(Function(kv) kv.Key Is mdi.nbpConciliacion).Value
        Dim clic As New MouseEventArgs(MouseButtons.Left, 1, zona.X + zona.Width \ 2, zona.Y + zona.Height \ 2, 0)
        mdi.nbMenu.GetType().GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(mdi.nbMenu, {clic})
        Espera()
        Assert.Same(mdi.nbpConciliacion, mdi.nbMenu.SelectedPanel)
        Assert.Contains(mdi.MdiChildren, Function(f) TypeOf f Is frmConciliacion)
        Assert.True(Errores.Count = 0, String.Join(vbLf, Errores))
        For Each f In mdi.MdiChildren : f.Close() : Next
        mdi.Dispose()
    End Sub
End Class
