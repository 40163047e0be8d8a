''' <summary>
''' Aviso que se muestra mientras bgwPermisos carga los permisos del usuario. mdiTalviVo pone
''' bCargandoPermisos en True antes de mostrarla y bgwPermisos_RunWorkerCompleted lo regresa a
''' False; entonces esta ventana habilita bMuestraVentanaOficinas (que tmrVentanaOficinas espera
''' para abrir la selección de oficina) y se cierra.
''' </summary>
Public Class frmCargandoPermisos

    Private Sub frmCargandoPermisos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        tmrPermisos.Enabled = True
    End Sub

    Private Sub Idioma()
        Select Case intIdioma
            Case 1
                Me.Text = "Permisos"
                lblCargando.Text = "Cargando permisos, espere un momento por favor..."
            Case 2
                Me.Text = "Permissions"
                lblCargando.Text = "Loading permissions, please wait..."
            Case 3
                Me.Text = "Permissões"
                lblCargando.Text = "Carregando permissões, aguarde um momento por favor..."
        End Select
    End Sub

    'Revisa si ya terminó la carga de permisos
    Private Sub tmrPermisos_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPermisos.Tick
        If Not bCargandoPermisos Then
            tmrPermisos.Enabled = False
            'Ya con permisos se permite mostrar la ventana de oficinas
            bMuestraVentanaOficinas = True
            Me.Close()
        End If
    End Sub

End Class
