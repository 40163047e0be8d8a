<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Every form of the program opens with the resources its designer code reads (.resx) and closes.
Public Class FormulariosTests
    <Fact>
    Public Sub CadaFormularioAbreYCierra()
        Sesion()
        AlAbrir = Sub(f) f.Close()
        Dim fallas As New List(Of String)
        For Each t As Type In GetType(mdiTalviVo).Assembly.GetTypes().Where(Function(x) GetType(Form).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
            Try
                Dim f As Form = CType(Activator.CreateInstance(t), Form)
                ' The main window runs the licence check on Load; it is only built here.
                If t IsNot GetType(mdiTalviVo) Then
                    f.Show()
                    Espera(50)
                    f.Close()
                End If
                f.Dispose()
            Catch ex As Exception
                fallas.Add(t.Name & ": " & If(ex.InnerException, ex).ToString())
            End Try
        Next
        fallas.AddRange(Errores.Select(Function(x) x.ToString()))
        Assert.True(fallas.Count = 0, String.Join(vbLf, fallas))
    End Sub
End Class
