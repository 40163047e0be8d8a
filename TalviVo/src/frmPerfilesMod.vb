' Edits one role in the rol table together with its permission flags, shown as a check-box tree of
' products, modules and four levels of options below them. On load, Permisos rebuilds the tree
' from the modulo tables. ObtenerInfo then reads each node's stored flag for the role in Clave and
' applies it, and it can only run after the tree exists because it walks its nodes. Checking a box
' spreads down through the node's subtree and up through its ancestors in tvPrm_AfterCheck, with
' bAfterCheck controlling re-entry. Guardar inserts or updates the role row, then in one
' transaction deletes the role's flag rows within the product scope and writes one row back for
' every node below product level. Texts follow intIdioma, and the set of products loaded and
' deleted follows intProducto.
Imports System.Data.SqlClient
Public Class frmPerfilesMod

    ''' <summary>
    ''' Backing store for Clave: the rol_id being edited, with 0 meaning a role not yet saved.
    ''' Guardar declares a local with the same name, so inside Guardar this field is reached only
    ''' through the Clave property.
    ''' </summary>
    Private intClave As Integer
    ''' <summary>
    ''' Holds the state of the last tsbMarcar toggle, not the state of the tree. When False, the
    ''' next click checks every product node; when True, it unchecks them. Clicks made directly in
    ''' the tree never change it.
    ''' </summary>
    Private bChecked As Boolean = False
    ''' <summary>
    ''' While False, tvPrm_AfterCheck does nothing. It is lowered only around the upward step that
    ''' checks ancestors, so checking a parent from one of its children does not push that check
    ''' back down onto the parent's other children.
    ''' </summary>
    Private bAfterCheck As Boolean = True

    ''' <summary>
    ''' Only builds the designer controls. Texts, the tree and the role data are loaded in the Load
    ''' handler.
    ''' </summary>
    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Key of the role being edited. A nonzero value makes Guardar update that row, and 0 makes it
    ''' insert a new row with the next free rol_id. Guardar writes the saved key back here, and
    ''' tsbNuevo and tsbGuardarNuevo reset it to 0.
    ''' </summary>
    Public Property Clave() As Integer
        Get
            Return intClave
        End Get
        Set(ByVal intValor As Integer)
            intClave = intValor
        End Set
    End Property

    ''' <summary>
    ''' The order is required. Idioma sets the texts, and NuevaCaptura builds the permission tree
    ''' and clears the fields. Only after that can ObtenerInfo mark nodes, because it walks
    ''' tvPrm.Nodes and would find nothing in an empty tree.
    ''' </summary>
    Private Sub frmPerfilesMod_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        NuevaCaptura()
        ' Len applied to an Integer returns its size in bytes, 4, so this test holds for every
        ' Clave and ObtenerInfo always runs. With Clave 0 the rol query returns no row unless a
        ' role with rol_id 0 exists. txtClave then stays empty, the tree marking is skipped, and
        ' the blank form from NuevaCaptura is left as it was.
        If Len(Clave) > 0 Then
            ObtenerInfo()
        End If
    End Sub

    ''' <summary>
    ''' Sets the caption, toolbar texts and tooltips, and labels for the language in intIdioma: 1
    ''' gives Spanish, 2 English and 3 Portuguese. Any other value leaves the texts set in the
    ''' designer. All three cases set the same controls, so a new control needs an entry in each
    ''' case.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1
                Me.Text = "Perfiles"

                'Barra herramientas 
                tsbNuevo.Text = "Nuevo"
                tsbNuevo.ToolTipText = "Nuevo perfíl"
                tsbGuardarCerrar.Text = "Guardar y cerrar"
                tsbGuardarCerrar.ToolTipText = "Guardar y cerrar"
                tsbGuardarNuevo.Text = "Guardar y nuevo"
                tsbGuardarNuevo.ToolTipText = "Guardar y nuevo"
                tsbCerrar.Text = "Cerrar"
                tsbCerrar.ToolTipText = "Cerrar"

                'Label

                lblNomComer.Text = "Nombre:"
                tslPermisos.Text = "Permisos"
            Case 2
                Me.Text = "User Profiles"

                'Barra de herramientas
                tsbNuevo.Text = "New"
                tsbNuevo.ToolTipText = "New profile"
                tsbGuardarCerrar.Text = "Save and close"
                tsbGuardarCerrar.ToolTipText = "Save and close"
                tsbGuardarNuevo.Text = "Save and new"
                tsbGuardarNuevo.ToolTipText = "Save and new"
                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"


                'Label
                lblNomComer.Text = "Name:"
                tslPermisos.Text = "Permissions"
            Case 3
                Me.Text = "Perfis"

                'Barra de herramientas
                tsbNuevo.Text = "Novo"
                tsbNuevo.ToolTipText = "Novo perfil"
                tsbGuardarCerrar.Text = "Guardar e fechar"
                tsbGuardarCerrar.ToolTipText = "Guardar e fechar"
                tsbGuardarNuevo.Text = "Guardar e novo"
                tsbGuardarNuevo.ToolTipText = "Guardar e novo"
                tsbCerrar.Text = "Fechar"
                tsbCerrar.ToolTipText = "Fechar"

                'Label
                lblNomComer.Text = "Nome:"
                tslPermisos.Text = "Permisos"
        End Select
    End Sub

    ''' <summary>
    ''' Resets the form for a new role. Permisos runs first so the tree is rebuilt from the
    ''' database, which discards any checks left from the previous role because new nodes start
    ''' unchecked. The fields are cleared after that.
    ''' </summary>
    Private Sub NuevaCaptura()
        'Obtiene todos los permisos del perfil para poder marcarlos
        Permisos()
        Me.txtClave.Text = ""
        ' The key box is disabled because a key never comes from typing. It is filled either by
        ' ObtenerInfo from the database or by Guardar with the newly assigned rol_id. Being
        ' disabled keeps it from taking input even though ReadOnly is False.
        Me.txtClave.Enabled = False
        Me.txtClave.ReadOnly = False
        Me.txtNombre.Text = ""
        ' A new role starts out active. ObtenerInfo overwrites this from rol_estatus when it loads
        ' an existing role.
        Me.chbEstatus.Checked = True
        Me.txtNombre.Focus()
    End Sub

    ''' <summary>
    ''' Fills the form from the role whose rol_id is Clave, then sets each tree node's check box
    ''' from the stored flags. Nodes are visited top-down: product, module, option, then two option
    ''' levels beneath. Each node has its own scalar query, built from its Tag and the Tags of its
    ''' ancestors. The walk needs the tree that Permisos built, and a node's Tag must still match
    ''' the ids in the flag tables.
    ''' </summary>
    Private Sub ObtenerInfo()
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim strSQL As String
        Dim intPermiso As Integer
        Dim trvNodePerfiles, trvNodeModulos, trvNodeOpcionesUno, trvNodeOpcionesDos, trvNodeOpcionesTres As TreeNode

        ' When DbConn returns Nothing, nothing is loaded and the form keeps the blank state from
        ' NuevaCaptura.
        Conn = DbConn()
        If Not Conn Is Nothing Then
            strSQL = "SELECT * "
            strSQL += "FROM "
            strSQL += "rol "
            strSQL += "WHERE "
            ' Clave is concatenated in as a number. rol_id identifies a role, so the read loop
            ' below normally sees at most one row.
            strSQL += "rol_id = " & Clave

            ' One command object serves the rol query and every node query that follows; each
            ' later step replaces only CommandText on the same connection.
            Cmd = New SqlClient.SqlCommand(strSQL, Conn)
            Try
                Reader = Cmd.ExecuteReader
                ' If several rows did come back, the last one read would set the fields.
                While Reader.Read
                    Me.txtClave.Text = Reader.Item("rol_id")
                    Me.txtNombre.Text = Reader.Item("rol_descripcion")
                    ' Only a rol_estatus of 1 shows the role as active. Any other number shows it
                    ' as inactive.
                    If Reader.Item("rol_estatus") = 1 Then
                        Me.chbEstatus.Checked = True
                    Else
                        Me.chbEstatus.Checked = False
                    End If
                End While
                ' The reader must be closed before the scalar queries below. The same connection
                ' cannot run another command while a data reader on it is still open.
                Reader.Close()

                'Marca todos los perfiles a los que esta asignado el nivel
                If Len(txtClave.Text) > 0 Then
                    ' txtClave is filled only when the rol row was found, so the walk is skipped
                    ' for an unknown key. From here on, every query takes the key from
                    ' txtClave.Text rather than from Clave.
                    For Each trvNodePerfiles In tvPrm.Nodes
                        ' The product level has no flag column of its own. The product node is
                        ' checked when any rol_modulo row exists for this role and product,
                        ' whatever its rm_mostrar value. Guardar writes a row for every module,
                        ' flagged 0 or 1, so once a product has been saved its node comes back
                        ' checked, provided its prod_id is positive.
                        strSQL = "SELECT DISTINCT prod_id "
                        strSQL += "FROM "
                        strSQL += "rol_modulo "
                        strSQL += "WHERE "
                        strSQL += "rol_id = " & txtClave.Text & " AND "
                        strSQL += "prod_id = " & trvNodePerfiles.Tag
                        ' The command text is swapped in place. The connection and command object
                        ' from the rol query are reused for each node.
                        Cmd.CommandText = strSQL
                        Try
                            ' ExecuteScalar returns Nothing when no row matches, which converts to
                            ' 0 and leaves the node unchecked. A NULL flag cannot convert to
                            ' Integer and lands in the catch, which ends the whole load.
                            intPermiso = Cmd.ExecuteScalar
                            If intPermiso > 0 Then
                                ' Setting Checked raises tvPrm_AfterCheck, so checking a node here
                                ' also checks its whole subtree. The queries for each child then
                                ' overwrite that child's own state, because parents are always
                                ' visited before their children.
                                trvNodePerfiles.Checked = True
                            Else
                                trvNodePerfiles.Checked = False
                            End If
                        Catch ex As Exception
                            ' On any failure the connection is closed and the method stops. Nodes
                            ' already visited keep the state set for them, and the rest keep
                            ' whatever the cascade or Permisos left.
                            Conn.Close()
                            Select Case intIdioma
                                Case 1
                                    ' The message carries the exception text. Wording and title
                                    ' follow intIdioma, and any value other than 1, 2 or 3 shows
                                    ' no message at all.
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Sub
                        End Try

                        ' Module level: reads rm_mostrar from rol_modulo, matched on the role, the
                        ' product Tag and the module Tag.
                        For Each trvNodeModulos In trvNodePerfiles.Nodes
                            'Obtiene los permisos de cada modulo
                            strSQL = "SELECT rm_mostrar "
                            strSQL += "FROM "
                            strSQL += "rol_modulo "
                            strSQL += "WHERE "
                            strSQL += "rol_id = " & txtClave.Text & " AND "
                            strSQL += "prod_id = " & trvNodePerfiles.Tag & " AND "
                            strSQL += "mod_id = " & trvNodeModulos.Tag
                            Cmd.CommandText = strSQL
                            Try
                                ' As at product level, a missing row means unchecked and a NULL
                                ' flag ends the load through the catch.
                                intPermiso = Cmd.ExecuteScalar
                                If intPermiso > 0 Then
                                    ' Checking a module here also checks its product through
                                    ' AfterCheck, even when the product query found nothing.
                                    ' Unchecking it unchecks its subtree but leaves the product as
                                    ' it was.
                                    trvNodeModulos.Checked = True
                                Else
                                    trvNodeModulos.Checked = False
                                End If
                            Catch ex As Exception
                                Conn.Close()
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                Exit Sub
                            End Try

                            ' Option level: reads rmo_mostrar from rol_modulo_opcion, keyed by
                            ' role, module, product and option Tags.
                            For Each trvNodeOpcionesUno In trvNodeModulos.Nodes
                                'Obtiene los permisos de cada submodulo
                                strSQL = "SELECT rmo_mostrar "
                                strSQL += "FROM "
                                strSQL += "rol_modulo_opcion "
                                strSQL += "WHERE "
                                strSQL += "rol_id = " & txtClave.Text & " AND "
                                strSQL += "mod_id = " & trvNodeModulos.Tag & " AND "
                                strSQL += "prod_id = " & trvNodePerfiles.Tag & " AND "
                                strSQL += "op_id = " & trvNodeOpcionesUno.Tag
                                Cmd.CommandText = strSQL
                                Try
                                    ' Same conversion rules as above: no row gives 0, a positive
                                    ' flag checks the option and its descendants.
                                    intPermiso = Cmd.ExecuteScalar
                                    If intPermiso > 0 Then
                                        trvNodeOpcionesUno.Checked = True
                                    Else
                                        trvNodeOpcionesUno.Checked = False
                                    End If
                                Catch ex As Exception
                                    Conn.Close()
                                    Select Case intIdioma
                                        Case 1
                                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case 2
                                            MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case 3
                                            MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Select
                                    Exit Sub
                                End Try

                                ' First level below an option: reads rmonu_mostrar from
                                ' rol_modulo_opcion_nivel_uno, keyed additionally by the monu_id
                                ' Tag.
                                For Each trvNodeOpcionesDos In trvNodeOpcionesUno.Nodes
                                    'Obtiene los permisos de cada submodulo
                                    strSQL = "SELECT rmonu_mostrar "
                                    strSQL += "FROM "
                                    strSQL += "rol_modulo_opcion_nivel_uno "
                                    strSQL += "WHERE "
                                    strSQL += "rol_id = " & txtClave.Text & " AND "
                                    strSQL += "prod_id = " & trvNodePerfiles.Tag & " AND "
                                    strSQL += "mod_id = " & trvNodeModulos.Tag & " AND "
                                    strSQL += "op_id = " & trvNodeOpcionesUno.Tag & " AND "
                                    strSQL += "monu_id = " & trvNodeOpcionesDos.Tag
                                    Cmd.CommandText = strSQL
                                    Try
                                        ' A check here also re-checks the option, module and
                                        ' product above it, since AfterCheck raises every
                                        ' ancestor.
                                        intPermiso = Cmd.ExecuteScalar
                                        If intPermiso > 0 Then
                                            trvNodeOpcionesDos.Checked = True
                                        Else
                                            trvNodeOpcionesDos.Checked = False
                                        End If
                                    Catch ex As Exception
                                        Conn.Close()
                                        Select Case intIdioma
                                            Case 1
                                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 2
                                                MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 3
                                                MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Select
                                        Exit Sub
                                    End Try

                                    ' Second level: reads rmond_mostrar from
                                    ' rol_modulo_opcion_nivel_dos, keyed additionally by mond_id.
                                    ' Setting this node through AfterCheck also gives its mont_id
                                    ' children the same state.
                                    For Each trvNodeOpcionesTres In trvNodeOpcionesDos.Nodes
                                        'Obtiene los permisos de cada submodulo
                                        strSQL = "SELECT rmond_mostrar "
                                        strSQL += "FROM "
                                        strSQL += "rol_modulo_opcion_nivel_dos "
                                        strSQL += "WHERE "
                                        strSQL += "rol_id = " & txtClave.Text & " AND "
                                        strSQL += "prod_id = " & trvNodePerfiles.Tag & " AND "
                                        strSQL += "mod_id = " & trvNodeModulos.Tag & " AND "
                                        strSQL += "op_id = " & trvNodeOpcionesUno.Tag & " AND "
                                        strSQL += "monu_id = " & trvNodeOpcionesDos.Tag & " AND "
                                        strSQL += "mond_id = " & trvNodeOpcionesTres.Tag
                                        Cmd.CommandText = strSQL
                                        Try
                                            ' This is the deepest query in the walk. A positive
                                            ' value checks the node, and through AfterCheck every
                                            ' ancestor up to the product.
                                            intPermiso = Cmd.ExecuteScalar
                                            If intPermiso > 0 Then
                                                trvNodeOpcionesTres.Checked = True
                                            Else
                                                trvNodeOpcionesTres.Checked = False
                                            End If
                                        Catch ex As Exception
                                            Conn.Close()
                                            Select Case intIdioma
                                                Case 1
                                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 2
                                                    MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 3
                                                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End Select
                                            Exit Sub
                                        End Try
                                    Next
                                Next
                            Next
                        Next
                    Next
                End If
            Catch ex As Exception
                ' Catches errors from running the rol query or reading its row. The inner catches
                ' handle failures in the per-node queries.
                Conn.Close()
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Sub
            End Try
            ' Normal exit after every node has been marked.
            Conn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Starts a new role. Clave 0 makes the next save insert a row, and NuevaCaptura rebuilds an
    ''' unchecked tree and clears the fields.
    ''' </summary>
    Private Sub tsbNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuevo.Click
        Clave = 0
        NuevaCaptura()
    End Sub

    ''' <summary>
    ''' Rebuilds tvPrm from one joined query of modulo and its four option tables, with one row per
    ''' path from a module down to its deepest option. Rows arrive sorted by every id level, so a
    ''' node is created only when its id differs from the last id seen at that level. Six integer
    ''' trackers hold those last ids, and each is reset to 0 whenever a level above it changes. Each
    ''' node's Tag holds its id as a string, and ObtenerInfo and Guardar build their SQL from these
    ''' Tags.
    ''' </summary>
    Private Sub Permisos()
        Dim newPerfil, newModulo, newOpcionUno, newOpcionDos, newOpcionTres, newOpcionCuatro As TreeNode
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim strSQL As String
        ' Last id seen at each level: intUltimoPerfil holds the prod_id, intPerfil the mod_id,
        ' intModulo the op_id, intOpcionUno the monu_id, intOpcionDos the mond_id and
        ' intOpcionTres the mont_id.
        Dim intUltimoPerfil, intPerfil, intModulo, intOpcionUno, intOpcionDos, intOpcionTres As Integer

        'Limpia el TreeView
        tvPrm.Nodes.Clear()
        ' Saving is enabled again on every rebuild. The catch below turns it off when the load
        ' fails.
        tsbGuardarCerrar.Enabled = True
        tsbGuardarNuevo.Enabled = True

        ' When DbConn returns Nothing the tree stays empty, and the save buttons keep the enabled
        ' state just set.
        Conn = DbConn()
        If Not Conn Is Nothing Then
            ' Crea el objeto Command.
            Cmd = New SqlClient.SqlCommand
            Cmd.Connection = Conn

            ' The left outer joins keep a module or option even when nothing lies beneath it, and
            ' the missing deeper columns come back as NULL. Columns that several joined tables
            ' share, such as prod_id or op_id, are read by name below, which returns the first
            ' column of that name in the select list.
            strSQL = "SELECT *"
            strSQL += "FROM "
            strSQL += "modulo a LEFT OUTER JOIN modulo_opcion b ON "
            strSQL += "b.prod_id = a.prod_id AND "
            strSQL += "b.mod_id = a.mod_id "
            strSQL += "LEFT OUTER JOIN modulo_opcion_nivel_uno c ON "
            strSQL += "c.prod_id = b.prod_id AND "
            strSQL += "c.mod_id = b.mod_id AND "
            strSQL += "c.op_id = b.op_id "
            strSQL += "LEFT OUTER JOIN modulo_opcion_nivel_dos d ON "
            strSQL += "d.prod_id = c.prod_id AND "
            strSQL += "d.mod_id = c.mod_id AND "
            strSQL += "d.op_id = c.op_id AND "
            strSQL += "d.monu_id = c.monu_id "
            strSQL += "LEFT OUTER JOIN modulo_opcion_nivel_tres e ON "
            strSQL += "e.prod_id = d.prod_id AND "
            strSQL += "e.mod_id = d.mod_id AND "
            strSQL += "e.op_id = d.op_id AND "
            strSQL += "e.monu_id = d.monu_id AND "
            strSQL += "e.mond_id = d.mond_id "
            ' For intProducto 1 or 3 every product is loaded, and any other value limits the tree
            ' to that one product. Guardar's deletes use the same test, so the rows it removes
            ' cover exactly the products shown in the tree.
            If intProducto <> 1 And intProducto <> 3 Then
                strSQL += "WHERE "
                strSQL += "a.prod_id = " & intProducto & " "
            End If
            ' The ordering keeps all rows of one product, module and option together and in id
            ' order. The change detection in the loop depends on this: with unsorted rows, a level
            ' that came back after a different id would get a second node.
            strSQL += "ORDER BY "
            strSQL += "a.prod_id ASC, "
            strSQL += "a.mod_id ASC, "
            strSQL += "b.op_id ASC, "
            strSQL += "c.monu_id ASC, "
            strSQL += "d.mond_id ASC, "
            strSQL += "e.mont_id ASC"
            Cmd.CommandText = strSQL
            Try
                ' Every tracker starts at 0, so the first row always opens a new product, provided
                ' its prod_id is not 0. An id of 0 at any level compares equal to the reset value
                ' and gets no node of its own.
                intUltimoPerfil = 0
                intPerfil = 0
                intModulo = 0
                intOpcionUno = 0
                intOpcionDos = 0
                intOpcionTres = 0
                Reader = Cmd.ExecuteReader
                ' Example with rows (prod 2, mod 1, op 1), (prod 2, mod 1, op 2) and (prod 2, mod
                ' 2, no option). The first row creates product 2, module 1 and option 1. The
                ' second matches the product and module, so it only adds option 2 under module 1.
                ' The third changes mod_id, so it adds module 2, which gets no children.
                While Reader.Read
                    ' A new prod_id creates a product node and resets every lower tracker. The
                    ' module test just below then sees 0 and creates this row's module node.
                    If intUltimoPerfil <> Reader.Item("prod_id") Then
                        intUltimoPerfil = Reader.Item("prod_id")
                        intPerfil = 0
                        intModulo = 0
                        intOpcionUno = 0
                        intOpcionDos = 0
                        intOpcionTres = 0

                        ' NombreProducto supplies the node text from the prod_id. Product nodes
                        ' are drawn bold in Arial with image 0, module nodes also use image 0, and
                        ' every option level uses image 1.
                        newPerfil = tvPrm.Nodes.Add(NombreProducto(Reader.Item("prod_id")))
                        newPerfil.Tag = CStr(Reader.Item("prod_id"))
                        newPerfil.ForeColor = System.Drawing.Color.YellowGreen
                        newPerfil.NodeFont = New Font("Arial", 9, FontStyle.Bold)
                        newPerfil.ImageIndex = 0
                        newPerfil.SelectedImageIndex = 0

                        ' After the reset intPerfil is 0, so this branch is taken unless the row's
                        ' mod_id is itself 0.
                        If intPerfil <> Reader.Item("mod_id") Then
                            intPerfil = Reader.Item("mod_id")
                            intModulo = 0
                            intOpcionUno = 0
                            intOpcionDos = 0
                            intOpcionTres = 0

                            newModulo = newPerfil.Nodes.Add(Reader.Item("mod_nombre"))
                            newModulo.Tag = CStr(Reader.Item("mod_id"))
                            newModulo.ImageIndex = 0
                            newModulo.SelectedImageIndex = 0

                            ' Each level is tested for DBNull before its id is compared. A row
                            ' with no option at this level has NULL in every deeper column, and
                            ' comparing DBNull with an Integer would throw.
                            If Not IsDBNull(Reader.Item("op_id")) Then
                                If intModulo <> Reader.Item("op_id") Then
                                    intModulo = Reader.Item("op_id")
                                    intOpcionUno = 0
                                    intOpcionDos = 0
                                    intOpcionTres = 0

                                    newOpcionUno = newModulo.Nodes.Add(Reader.Item("op_descripcion"))
                                    newOpcionUno.Tag = CStr(Reader.Item("op_id"))
                                    newOpcionUno.ImageIndex = 1
                                    newOpcionUno.SelectedImageIndex = 1

                                    ' In this branch each level was just reset, so any non-NULL id
                                    ' below creates its node. The same pattern repeats down to
                                    ' mont_id.
                                    If Not IsDBNull(Reader.Item("monu_id")) Then
                                        If intOpcionUno <> Reader.Item("monu_id") Then
                                            intOpcionUno = Reader.Item("monu_id")
                                            intOpcionDos = 0
                                            intOpcionTres = 0

                                            newOpcionDos = newOpcionUno.Nodes.Add(Reader.Item("monu_descripcion"))
                                            newOpcionDos.Tag = CStr(Reader.Item("monu_id"))
                                            newOpcionDos.ImageIndex = 1
                                            newOpcionDos.SelectedImageIndex = 1

                                            If Not IsDBNull(Reader.Item("mond_id")) Then
                                                If intOpcionDos <> Reader.Item("mond_id") Then
                                                    intOpcionDos = Reader.Item("mond_id")

                                                    newOpcionTres = newOpcionDos.Nodes.Add(Reader.Item("mond_descripcion"))
                                                    newOpcionTres.Tag = CStr(Reader.Item("mond_id"))
                                                    newOpcionTres.ImageIndex = 1
                                                    newOpcionTres.SelectedImageIndex = 1

                                                    ' The deepest level: mont_id nodes come from
                                                    ' modulo_opcion_nivel_tres and get no children.
                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        If intOpcionTres <> Reader.Item("mont_id") Then
                                                            intOpcionTres = Reader.Item("mont_id")

                                                            newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                            newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                            newOpcionCuatro.ImageIndex = 1
                                                            newOpcionCuatro.SelectedImageIndex = 1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' Reached only when the row's mod_id equals the 0 just stored in
                            ' intPerfil. The row's options are then added under newModulo as it
                            ' already stands.
                            If Not IsDBNull(Reader.Item("op_id")) Then
                                If intModulo <> Reader.Item("op_id") Then
                                    intModulo = Reader.Item("op_id")
                                    intOpcionUno = 0
                                    intOpcionDos = 0
                                    intOpcionTres = 0

                                    newOpcionUno = newModulo.Nodes.Add(Reader.Item("op_descripcion"))
                                    newOpcionUno.Tag = CStr(Reader.Item("op_id"))
                                    newOpcionUno.ImageIndex = 1
                                    newOpcionUno.SelectedImageIndex = 1

                                    If Not IsDBNull(Reader.Item("monu_id")) Then
                                        If intOpcionUno <> Reader.Item("monu_id") Then
                                            intOpcionUno = Reader.Item("monu_id")
                                            intOpcionDos = 0
                                            intOpcionTres = 0

                                            newOpcionDos = newOpcionUno.Nodes.Add(Reader.Item("monu_descripcion"))
                                            newOpcionDos.Tag = CStr(Reader.Item("monu_id"))
                                            newOpcionDos.ImageIndex = 1
                                            newOpcionDos.SelectedImageIndex = 1

                                            If Not IsDBNull(Reader.Item("mond_id")) Then
                                                If intOpcionDos <> Reader.Item("mond_id") Then
                                                    intOpcionDos = Reader.Item("mond_id")

                                                    newOpcionTres = newOpcionDos.Nodes.Add(Reader.Item("mond_descripcion"))
                                                    newOpcionTres.Tag = CStr(Reader.Item("mond_id"))
                                                    newOpcionTres.ImageIndex = 1
                                                    newOpcionTres.SelectedImageIndex = 1

                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        ' The mond node was just created for this row, so
                                                        ' its mont_id is added without comparing it to
                                                        ' intOpcionTres.
                                                        intOpcionTres = Reader.Item("mont_id")

                                                        newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                        newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                        newOpcionCuatro.ImageIndex = 1
                                                        newOpcionCuatro.SelectedImageIndex = 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Same op_id as the tracker: only a change at a deeper level
                                    ' adds nodes, under the existing newOpcionUno.
                                    If Not IsDBNull(Reader.Item("monu_id")) Then
                                        If intOpcionUno <> Reader.Item("monu_id") Then
                                            intOpcionUno = Reader.Item("monu_id")
                                            intOpcionDos = 0
                                            intOpcionTres = 0

                                            newOpcionDos = newOpcionUno.Nodes.Add(Reader.Item("monu_descripcion"))
                                            newOpcionDos.Tag = CStr(Reader.Item("monu_id"))
                                            newOpcionDos.ImageIndex = 1
                                            newOpcionDos.SelectedImageIndex = 1

                                            If Not IsDBNull(Reader.Item("mond_id")) Then
                                                If intOpcionDos <> Reader.Item("mond_id") Then
                                                    ' intOpcionTres is cleared before a new second-level
                                                    ' node, so the first third-level id under it always
                                                    ' counts as new.
                                                    intOpcionTres = 0
                                                    intOpcionDos = Reader.Item("mond_id")

                                                    newOpcionTres = newOpcionDos.Nodes.Add(Reader.Item("mond_descripcion"))
                                                    newOpcionTres.Tag = CStr(Reader.Item("mond_id"))
                                                    newOpcionTres.ImageIndex = 1
                                                    newOpcionTres.SelectedImageIndex = 1

                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        intOpcionTres = Reader.Item("mont_id")

                                                        newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                        newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                        newOpcionCuatro.ImageIndex = 1
                                                        newOpcionCuatro.SelectedImageIndex = 1
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Same option and same first-level entry: the
                                            ' comparison moves one level deeper.
                                            If Not IsDBNull(Reader.Item("mond_id")) Then
                                                If intOpcionDos <> Reader.Item("mond_id") Then
                                                    intOpcionDos = Reader.Item("mond_id")
                                                    intOpcionTres = 0

                                                    newOpcionTres = newOpcionDos.Nodes.Add(Reader.Item("mond_descripcion"))
                                                    newOpcionTres.Tag = CStr(Reader.Item("mond_id"))
                                                    newOpcionTres.ImageIndex = 1
                                                    newOpcionTres.SelectedImageIndex = 1


                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        intOpcionTres = Reader.Item("mont_id")

                                                        newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                        newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                        newOpcionCuatro.ImageIndex = 1
                                                        newOpcionCuatro.SelectedImageIndex = 1
                                                    End If
                                                Else
                                                    'Tercer Nivel
                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        intOpcionTres = Reader.Item("mont_id")

                                                        newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                        newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                        newOpcionCuatro.ImageIndex = 1
                                                        newOpcionCuatro.SelectedImageIndex = 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Same product as the previous row. A changed mod_id starts a new module
                        ' under the current product node and resets the lower trackers.
                        If intPerfil <> Reader.Item("mod_id") Then
                            intPerfil = Reader.Item("mod_id")
                            intModulo = 0
                            intOpcionUno = 0
                            intOpcionDos = 0
                            intOpcionTres = 0

                            newModulo = newPerfil.Nodes.Add(Reader.Item("mod_nombre"))
                            newModulo.Tag = CStr(Reader.Item("mod_id"))
                            newModulo.ImageIndex = 0
                            newModulo.SelectedImageIndex = 0

                            ' A fresh module has reset trackers, so a non-NULL op_id here always
                            ' differs unless it is 0.
                            If Not IsDBNull(Reader.Item("op_id")) Then
                                If intModulo <> Reader.Item("op_id") Then
                                    intModulo = Reader.Item("op_id")
                                    intOpcionUno = 0
                                    intOpcionDos = 0
                                    intOpcionTres = 0

                                    newOpcionUno = newModulo.Nodes.Add(Reader.Item("op_descripcion"))
                                    newOpcionUno.Tag = CStr(Reader.Item("op_id"))
                                    newOpcionUno.ImageIndex = 1
                                    newOpcionUno.SelectedImageIndex = 1

                                    If Not IsDBNull(Reader.Item("monu_id")) Then
                                        If intOpcionUno <> Reader.Item("monu_id") Then
                                            intOpcionUno = Reader.Item("monu_id")
                                            intOpcionDos = 0
                                            intOpcionTres = 0

                                            newOpcionDos = newOpcionUno.Nodes.Add(Reader.Item("monu_descripcion"))
                                            newOpcionDos.Tag = CStr(Reader.Item("monu_id"))
                                            newOpcionDos.ImageIndex = 1
                                            newOpcionDos.SelectedImageIndex = 1

                                            If Not IsDBNull(Reader.Item("mond_id")) Then
                                                If intOpcionDos <> Reader.Item("mond_id") Then
                                                    intOpcionDos = Reader.Item("mond_id")

                                                    newOpcionTres = newOpcionDos.Nodes.Add(Reader.Item("mond_descripcion"))
                                                    newOpcionTres.Tag = CStr(Reader.Item("mond_id"))
                                                    newOpcionTres.ImageIndex = 1
                                                    newOpcionTres.SelectedImageIndex = 1

                                                    ' Under a second-level node created in this branch,
                                                    ' intOpcionTres still holds the value from the
                                                    ' previous row, so a mont_id equal to it would be
                                                    ' skipped.
                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        If intOpcionTres <> Reader.Item("mont_id") Then
                                                            intOpcionTres = Reader.Item("mont_id")

                                                            newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                            newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                            newOpcionCuatro.ImageIndex = 1
                                                            newOpcionCuatro.SelectedImageIndex = 1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' Same product and module: op_id is compared next, then the deeper
                            ' levels, following the same pattern as the new-product branch.
                            If Not IsDBNull(Reader.Item("op_id")) Then
                                If intModulo <> Reader.Item("op_id") Then
                                    intModulo = Reader.Item("op_id")
                                    intOpcionUno = 0
                                    intOpcionDos = 0
                                    intOpcionTres = 0

                                    newOpcionUno = newModulo.Nodes.Add(Reader.Item("op_descripcion"))
                                    newOpcionUno.Tag = CStr(Reader.Item("op_id"))
                                    newOpcionUno.ImageIndex = 1
                                    newOpcionUno.SelectedImageIndex = 1

                                    If Not IsDBNull(Reader.Item("monu_id")) Then
                                        If intOpcionUno <> Reader.Item("monu_id") Then
                                            intOpcionUno = Reader.Item("monu_id")
                                            intOpcionDos = 0
                                            intOpcionTres = 0

                                            newOpcionDos = newOpcionUno.Nodes.Add(Reader.Item("monu_descripcion"))
                                            newOpcionDos.Tag = CStr(Reader.Item("monu_id"))
                                            newOpcionDos.ImageIndex = 1
                                            newOpcionDos.SelectedImageIndex = 1

                                            If Not IsDBNull(Reader.Item("mond_id")) Then
                                                If intOpcionDos <> Reader.Item("mond_id") Then
                                                    intOpcionDos = Reader.Item("mond_id")

                                                    newOpcionTres = newOpcionDos.Nodes.Add(Reader.Item("mond_descripcion"))
                                                    newOpcionTres.Tag = CStr(Reader.Item("mond_id"))
                                                    newOpcionTres.ImageIndex = 1
                                                    newOpcionTres.SelectedImageIndex = 1

                                                    ' The second-level node was just created for this
                                                    ' row, so its third-level child is added directly.
                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        intOpcionTres = Reader.Item("mont_id")

                                                        newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                        newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                        newOpcionCuatro.ImageIndex = 1
                                                        newOpcionCuatro.SelectedImageIndex = 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Same option as the previous row: a new monu_id adds a
                                    ' first-level node under newOpcionUno.
                                    If Not IsDBNull(Reader.Item("monu_id")) Then
                                        If intOpcionUno <> Reader.Item("monu_id") Then
                                            intOpcionUno = Reader.Item("monu_id")
                                            intOpcionDos = 0
                                            intOpcionTres = 0

                                            newOpcionDos = newOpcionUno.Nodes.Add(Reader.Item("monu_descripcion"))
                                            newOpcionDos.Tag = CStr(Reader.Item("monu_id"))
                                            newOpcionDos.ImageIndex = 1
                                            newOpcionDos.SelectedImageIndex = 1

                                            If Not IsDBNull(Reader.Item("mond_id")) Then
                                                If intOpcionDos <> Reader.Item("mond_id") Then
                                                    intOpcionTres = 0
                                                    intOpcionDos = Reader.Item("mond_id")

                                                    newOpcionTres = newOpcionDos.Nodes.Add(Reader.Item("mond_descripcion"))
                                                    newOpcionTres.Tag = CStr(Reader.Item("mond_id"))
                                                    newOpcionTres.ImageIndex = 1
                                                    newOpcionTres.SelectedImageIndex = 1

                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        intOpcionTres = Reader.Item("mont_id")

                                                        newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                        newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                        newOpcionCuatro.ImageIndex = 1
                                                        newOpcionCuatro.SelectedImageIndex = 1
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Same first-level entry: a new mond_id adds a
                                            ' second-level node, and otherwise the row contributes
                                            ' only its mont_id.
                                            If Not IsDBNull(Reader.Item("mond_id")) Then
                                                If intOpcionDos <> Reader.Item("mond_id") Then
                                                    intOpcionDos = Reader.Item("mond_id")
                                                    intOpcionTres = 0

                                                    newOpcionTres = newOpcionDos.Nodes.Add(Reader.Item("mond_descripcion"))
                                                    newOpcionTres.Tag = CStr(Reader.Item("mond_id"))
                                                    newOpcionTres.ImageIndex = 1
                                                    newOpcionTres.SelectedImageIndex = 1

                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        intOpcionTres = Reader.Item("mont_id")

                                                        newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                        newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                        newOpcionCuatro.ImageIndex = 1
                                                        newOpcionCuatro.SelectedImageIndex = 1
                                                    End If
                                                Else
                                                    ' Rows that match down to mond_id differ only in
                                                    ' mont_id, because each row is a distinct path. Each
                                                    ' such row therefore adds one new third-level node.
                                                    If Not IsDBNull(Reader.Item("mont_id")) Then
                                                        intOpcionTres = Reader.Item("mont_id")

                                                        newOpcionCuatro = newOpcionTres.Nodes.Add(Reader.Item("mont_descripcion"))
                                                        newOpcionCuatro.Tag = CStr(Reader.Item("mont_id"))
                                                        newOpcionCuatro.ImageIndex = 1
                                                        newOpcionCuatro.SelectedImageIndex = 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End While
                Reader.Close()
            Catch ex As Exception
                ' Saving replaces every stored row in scope, so an incomplete tree is not kept.
                tvPrm.Nodes.Clear()
                ' With the buttons disabled, Guardar cannot run against an empty tree until a
                ' later rebuild succeeds.
                tsbGuardarCerrar.Enabled = False
                tsbGuardarNuevo.Enabled = False
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End Try
            ' Also reached after any failure in the loop. The error is shown, the tree is left
            ' empty and saving stays disabled until the tree loads.
            Conn.Close()
        End If
        ' Runs whether or not the load succeeded, so every level is open for checking.
        tvPrm.ExpandAll()
    End Sub

    ''' <summary>
    ''' Toggles every product node between checked and unchecked. Each change runs tvPrm_AfterCheck,
    ''' which carries it through the whole subtree. bChecked flips afterwards, so successive clicks
    ''' alternate between check all and uncheck all, whatever the user changed by hand in between.
    ''' </summary>
    Private Sub tsbMarcar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMarcar.Click
        Dim intNode As TreeNode
        For Each intNode In tvPrm.Nodes
            If bChecked = True Then
                intNode.Checked = False
            Else
                intNode.Checked = True
            End If
        Next

        If bChecked = True Then
            bChecked = False
        Else
            bChecked = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the tree consistent when a box changes. The node's children take its new state, and
    ''' each child's own AfterCheck carries that state further down, so the whole subtree ends up
    ''' the same. A checked node also checks its ancestors, up to five levels, which reaches the
    ''' product from the deepest option. An uncheck never travels upward, so a parent can stay
    ''' checked with none of its children checked.
    ''' </summary>
    Private Sub tvPrm_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvPrm.AfterCheck
        Dim newNode As TreeNode
        ' bAfterCheck is False only while ancestors are being checked from below. Without this
        ' guard, checking a parent would cascade down and check all of its other children.
        If bAfterCheck = True Then
            If e.Node IsNot Nothing Then
                If e.Node.Nodes.Count > 0 Then
                    ' Children are set one by one. Each assignment re-enters this handler with
                    ' bAfterCheck still True, which recurses into grandchildren and, for a check,
                    ' sets the ancestors again.
                    For Each newNode In e.Node.Nodes
                        If e.Node.Checked Then
                            newNode.Checked = True
                        Else
                            newNode.Checked = False
                        End If
                    Next
                End If

                ' Only checks travel upward. For example, checking an option under module 3 of
                ' product 2 checks module 3 and product 2, while the other options of module 3
                ' stay as they were.
                If e.Node.Parent IsNot Nothing Then
                    If e.Node.Checked Then
                        ' The flag is lowered around each ancestor so that ancestor's AfterCheck
                        ' returns at once. It is raised again before the next level up.
                        bAfterCheck = False
                        e.Node.Parent.Checked = True
                        bAfterCheck = True
                        If e.Node.Parent.Parent IsNot Nothing Then
                            bAfterCheck = False
                            e.Node.Parent.Parent.Checked = True
                            bAfterCheck = True
                            If e.Node.Parent.Parent.Parent IsNot Nothing Then
                                bAfterCheck = False
                                e.Node.Parent.Parent.Parent.Checked = True
                                bAfterCheck = True
                                If e.Node.Parent.Parent.Parent.Parent IsNot Nothing Then
                                    bAfterCheck = False
                                    e.Node.Parent.Parent.Parent.Parent.Checked = True
                                    bAfterCheck = True
                                    If e.Node.Parent.Parent.Parent.Parent.Parent IsNot Nothing Then
                                        bAfterCheck = False
                                        e.Node.Parent.Parent.Parent.Parent.Parent.Checked = True
                                        bAfterCheck = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form closes only when Guardar reports a committed save. On cancel, a missing name or a
    ''' database error, the form stays open with its data.
    ''' </summary>
    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        If Guardar() = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' After a successful save the form is reset for another new role, with Clave 0 and a freshly
    ''' loaded, unchecked tree.
    ''' </summary>
    Private Sub tsbGuardarNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarNuevo.Click
        If Guardar() = True Then
            Clave = 0
            NuevaCaptura()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only after the transaction commits. The role row is inserted or updated first.
    ''' Then every permission row for the role within the product scope is deleted and rebuilt from
    ''' the tree, all in one transaction, so a failure at any step also rolls back the role row.
    ''' Exits that never set the result still return False, the default for a Boolean function.
    ''' </summary>
    Private Function Guardar() As Boolean
        Dim strSQL, strMensaje, strTitulo As String
        ' The new key, used only on the insert path. It shadows the intClave field.
        Dim intClave As Integer
        Dim newPerfil, newModulo, newOpcionUno, newOpcionDos, newOpcionTres, newOpcionCuatro As TreeNode

        ' Crea un objeto Connection.
        Dim Conn As SqlConnection
        ' Crea un objeto Transacntion.
        Dim objTrans As SqlTransaction

        ' With an intIdioma other than 1 to 3, both strings stay Nothing.
        Select Case intIdioma
            Case 1
                strMensaje = "¿Desea guardar la información?"
                strTitulo = "GUARDAR"
            Case 2
                strMensaje = "Do you want to save the data?"
                strTitulo = "SAVE"
            Case 3
                strMensaje = "Você quer guardar sua informação?"
                strTitulo = "GUARDAR"
        End Select

        ' Answering No returns False without touching the database.
        If MessageBox.Show(strMensaje, strTitulo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' The role name is the only required field, and an empty one stops the save here.
            If Len(Me.txtNombre.Text) = 0 Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Falta especificar la clave para el perfil.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("You need to specify the profile ID.", "INFORMATION INCOMPLETE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("Falta especificar a chave pelo perfil.", "INFORMAÇÃO INCOMPLETA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Me.txtNombre.Focus()
                Guardar = False
            Else
                Dim objCmd As New SqlCommand
                ' Only a new role is checked for a duplicate name, on its own connection that is
                ' closed before the transaction opens. Saving an existing role skips this check.
                If Clave = 0 Then
                    'Comprueba que el nombre del perfil no estuviera dado de alta
                    Conn = DbConn()
                    If Not Conn Is Nothing Then
                        ' objCmd is created once and reused: here for the name check, then on the
                        ' transaction connection for every later statement.
                        objCmd.Connection = Conn
                        strSQL = "SELECT rol_descripcion "
                        strSQL += "FROM "
                        strSQL += "rol WHERE rol_descripcion = @rol_descripcion"
                        objCmd.CommandText = strSQL
                        objCmd.Parameters.Clear()
                        ' The name is passed as a parameter, exactly as typed, with no trimming.
                        objCmd.Parameters.AddWithValue("@rol_descripcion", Me.txtNombre.Text)
                        Dim strDesNombre As String
                        strDesNombre = objCmd.ExecuteScalar
                        ' ExecuteScalar returns Nothing when no role has this name, and Nothing
                        ' joined with the literal has length 0. Only a name that is found and not
                        ' blank after trimming stops the save.
                        If Len(Trim(strDesNombre & "")) <> 0 Then
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("El nombre del perfil ya se encuentra dado de alta", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("El nombre del perfil ya se encuentra dado de alta", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("El nombre del perfil ya se encuentra dado de alta", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Me.txtNombre.Focus()
                            Guardar = False
                            Conn.Close()
                            Exit Function
                        End If
                        ' The check connection is closed on both paths before a second connection
                        ' is opened for the transaction.
                        Conn.Close()
                    End If
                End If

                'Guarda el perfil
                Conn = DbConn()
                ' From here on every statement runs on one connection inside one transaction. Each
                ' catch rolls back, closes the connection and exits, so no partial save is kept.
                If Not Conn Is Nothing Then
                    ' Inicia una transacción.
                    objTrans = Conn.BeginTransaction(IsolationLevel.ReadCommitted)
                    ' The command must be tied to both the connection and the transaction, because
                    ' commands on a connection with an open transaction must join it.
                    objCmd.Connection = Conn
                    objCmd.Transaction = objTrans
                    intClave = 0
                    If Clave = 0 Then
                        ' The next key is the largest rol_id plus one, or 1 for an empty table.
                        ' With rol_ids 1, 2 and 5 the new role gets 6. UPDLOCK with HOLDLOCK keeps
                        ' the range locked until the commit, so a second save running the same
                        ' query waits rather than receiving the same number.
                        strSQL = "SELECT ISNULL(MAX(rol_id), 0) + 1 "
                        strSQL += "FROM "
                        strSQL += "rol WITH (UPDLOCK, HOLDLOCK) "
                        objCmd.CommandText = strSQL
                        Try
                            intClave = objCmd.ExecuteScalar
                        Catch ex As Exception
                            ' Nothing has been written yet, but the rollback also ends the
                            ' transaction before the connection is closed.
                            objTrans.Rollback()
                            Conn.Close()
                            Guardar = False
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Function
                        End Try
                        ' The new key goes into the statement as a number. The name is passed as a
                        ' parameter, and the status is written as 1 or 0 from the check box.
                        strSQL = "INSERT INTO rol("
                        strSQL += "rol_id, "
                        strSQL += "rol_descripcion, "
                        strSQL += "rol_estatus) "
                        strSQL += "VALUES("
                        strSQL += intClave & ", "
                        strSQL += "@rol_descripcion, "
                        If Me.chbEstatus.Checked = True Then
                            strSQL += "1) "
                        Else
                            strSQL += "0) "
                        End If
                        objCmd.CommandText = strSQL
                        objCmd.Parameters.Clear()
                        objCmd.Parameters.AddWithValue("@rol_descripcion", Me.txtNombre.Text)
                        Try
                            objCmd.ExecuteScalar()
                            ' txtClave.Text now carries the new key, and every delete and insert
                            ' below reads the key from it.
                            Me.txtClave.Text = intClave
                        Catch ex As Exception
                            objTrans.Rollback()
                            Conn.Close()
                            Guardar = False
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Function
                        End Try
                    Else
                        ' Existing role: name and status are updated, matched on the key shown in
                        ' txtClave.
                        strSQL = "UPDATE rol "
                        strSQL += "SET "
                        strSQL += "rol_descripcion = @rol_descripcion, "
                        If Me.chbEstatus.Checked = True Then
                            strSQL += "rol_estatus = 1 "
                        Else
                            strSQL += "rol_estatus = 0 "
                        End If
                        strSQL += "WHERE "
                        strSQL += "rol_id = " & Me.txtClave.Text
                        objCmd.CommandText = strSQL
                        objCmd.Parameters.Clear()
                        objCmd.Parameters.AddWithValue("@rol_descripcion", Me.txtNombre.Text)
                        Try
                            objCmd.ExecuteScalar()
                        Catch ex As Exception
                            ' Unlike the insert path, Guardar is not set here, so the function
                            ' returns its default False.
                            objTrans.Rollback()
                            Conn.Close()
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Function
                        End Try
                    End If

                    'Borra todos los permisos guardados para el perfil, para volver a insertarlos
                    'borra primero los permisos de nivel Uno
                    strSQL = "DELETE FROM rol_modulo WHERE rol_id = " & txtClave.Text
                    ' Checa si el producto es diferente a Catalogos o Sistema para borrar por producto
                    If intProducto <> 1 And intProducto <> 3 Then
                        ' Outside products 1 and 3, only this product's rows are removed, matching
                        ' the single product that Permisos loaded. For 1 and 3, rows for every
                        ' product go, and the tree holds every product to write back.
                        strSQL += " AND prod_id = '" & intProducto & "'"
                    End If
                    ' Each flag table is emptied for the role before reinsertion. An unchecked
                    ' node therefore ends up stored with flag 0, and rows for nodes no longer in
                    ' the tree are dropped.
                    objCmd.CommandText = strSQL
                    Try
                        objCmd.ExecuteScalar()
                    Catch ex As Exception
                        objTrans.Rollback()
                        Conn.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Function
                    End Try

                    'Borra los permisos de nivel Dos
                    strSQL = "DELETE FROM rol_modulo_opcion WHERE rol_id = " & txtClave.Text
                    ' Checa si el producto es diferente a Catalogos o Sistema para borrar por producto
                    If intProducto <> 1 And intProducto <> 3 Then
                        strSQL += " AND prod_id = '" & intProducto & "'"
                    End If
                    ' Option-level flags, cleared with the same product scope.
                    objCmd.CommandText = strSQL
                    Try
                        objCmd.ExecuteScalar()
                    Catch ex As Exception
                        objTrans.Rollback()
                        Conn.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Function
                    End Try

                    'Borra los permisos de nivel Tres
                    strSQL = "DELETE FROM rol_modulo_opcion_nivel_uno WHERE rol_id = " & txtClave.Text
                    ' Checa si el producto es diferente a Catalogos o Sistema para borrar por producto
                    If intProducto <> 1 And intProducto <> 3 Then
                        strSQL += " AND prod_id = '" & intProducto & "'"
                    End If
                    ' First-level flags under options, cleared with the same scope.
                    objCmd.CommandText = strSQL
                    Try
                        objCmd.ExecuteScalar()
                    Catch ex As Exception
                        objTrans.Rollback()
                        Conn.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Function
                    End Try

                    'Borra los permisos de nivel Quatro
                    strSQL = "DELETE FROM rol_modulo_opcion_nivel_dos WHERE rol_id = " & txtClave.Text
                    ' Checa si el producto es diferente a Catalogos o Sistema para borrar por producto
                    If intProducto <> 1 And intProducto <> 3 Then
                        strSQL += " AND prod_id = '" & intProducto & "'"
                    End If
                    ' Second-level flags, same scope.
                    objCmd.CommandText = strSQL
                    Try
                        objCmd.ExecuteScalar()
                    Catch ex As Exception
                        objTrans.Rollback()
                        Conn.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Function
                    End Try

                    'Borra los permisos de nivel Quinto
                    strSQL = "DELETE FROM rol_modulo_opcion_nivel_tres WHERE rol_id = " & txtClave.Text
                    ' Checa si el producto es diferente a Catalogos o Sistema para borrar por producto
                    If intProducto <> 1 And intProducto <> 3 Then
                        strSQL += " AND prod_id = '" & intProducto & "'"
                    End If
                    ' Third-level flags, the deepest level the tree holds. After this delete, all
                    ' five tables are clear for the role within scope.
                    objCmd.CommandText = strSQL
                    Try
                        objCmd.ExecuteScalar()
                    Catch ex As Exception
                        objTrans.Rollback()
                        Conn.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Function
                    End Try

                    'GUARDA TODOS LOS PERMISOS QUE SE TIENEN PARA EL NIVEL SELECCIONADO
                    For Each newPerfil In tvPrm.Nodes
                        ' Product nodes get no row of their own, so their check state is not
                        ' saved. On reload ObtenerInfo works it out from whether rol_modulo has
                        ' any row for the product.
                        For Each newModulo In newPerfil.Nodes
                            'Guarda el permiso del nivel
                            strSQL = "INSERT INTO rol_modulo("
                            strSQL += "rol_id, "
                            strSQL += "prod_id, "
                            strSQL += "mod_id, "
                            strSQL += "rm_mostrar) "
                            strSQL += "VALUES("
                            ' The Tags are the ids that Permisos stored as strings, so they go
                            ' into the statement unquoted and read as numbers.
                            strSQL += txtClave.Text & ", "
                            strSQL += newPerfil.Tag & ", "
                            strSQL += newModulo.Tag & ", "
                            ' Every module gets a row, 1 when checked and 0 when not. For example,
                            ' a product with modules 1 and 2 where only module 2 is checked writes
                            ' (key, prod, 1, 0) and (key, prod, 2, 1).
                            If newModulo.Checked = True Then
                                strSQL += "1)"
                            Else
                                strSQL += "0)"
                            End If
                            objCmd.CommandText = strSQL
                            Try
                                objCmd.ExecuteScalar()
                            Catch ex As Exception
                                ' A failed insert at any depth rolls back everything in the
                                ' transaction: the deletes above, the earlier inserts and the role
                                ' row.
                                objTrans.Rollback()
                                Conn.Close()
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                Exit Function
                            End Try
                            ' One row per option beneath the module, each carrying the product and
                            ' module keys along with its own flag.
                            For Each newOpcionUno In newModulo.Nodes
                                'Guarda el permiso de cada una de las opciones de nivel uno
                                strSQL = "INSERT INTO rol_modulo_opcion("
                                strSQL += "rol_id, "
                                strSQL += "prod_id, "
                                strSQL += "mod_id, "
                                strSQL += "op_id, "
                                strSQL += "rmo_mostrar) "
                                strSQL += "VALUES("
                                strSQL += txtClave.Text & ", "
                                strSQL += newPerfil.Tag & ", "
                                strSQL += newModulo.Tag & ", "
                                strSQL += newOpcionUno.Tag & ", "
                                If newOpcionUno.Checked = True Then
                                    strSQL += "1)"
                                Else
                                    strSQL += "0)"
                                End If
                                objCmd.CommandText = strSQL
                                Try
                                    objCmd.ExecuteScalar()
                                Catch ex As Exception
                                    objTrans.Rollback()
                                    Conn.Close()
                                    Select Case intIdioma
                                        Case 1
                                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case 2
                                            MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case 3
                                            MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Select
                                    Exit Function
                                End Try
                                ' First-level entries under the option, written to
                                ' rol_modulo_opcion_nivel_uno with the full key path.
                                For Each newOpcionDos In newOpcionUno.Nodes
                                    'Guarda el permiso de cada una de las opciones de nivel dos
                                    strSQL = "INSERT INTO rol_modulo_opcion_nivel_uno("
                                    strSQL += "rol_id, "
                                    strSQL += "prod_id, "
                                    strSQL += "mod_id, "
                                    strSQL += "op_id, "
                                    strSQL += "monu_id, "
                                    strSQL += "rmonu_mostrar) "
                                    strSQL += "VALUES("
                                    strSQL += txtClave.Text & ", "
                                    strSQL += newPerfil.Tag & ", "
                                    strSQL += newModulo.Tag & ", "
                                    strSQL += newOpcionUno.Tag & ", "
                                    strSQL += newOpcionDos.Tag & ", "
                                    If newOpcionDos.Checked = True Then
                                        strSQL += "1)"
                                    Else
                                        strSQL += "0)"
                                    End If
                                    objCmd.CommandText = strSQL
                                    Try
                                        objCmd.ExecuteScalar()
                                    Catch ex As Exception
                                        objTrans.Rollback()
                                        Conn.Close()
                                        Select Case intIdioma
                                            Case 1
                                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 2
                                                MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 3
                                                MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Select
                                        Exit Function
                                    End Try
                                    ' Second-level entries, written to
                                    ' rol_modulo_opcion_nivel_dos.
                                    For Each newOpcionTres In newOpcionDos.Nodes
                                        'Guarda el permiso de cada una de las opciones de nivel dos
                                        strSQL = "INSERT INTO rol_modulo_opcion_nivel_dos("
                                        strSQL += "rol_id, "
                                        strSQL += "prod_id, "
                                        strSQL += "mod_id, "
                                        strSQL += "op_id, "
                                        strSQL += "monu_id, "
                                        strSQL += "mond_id, "
                                        strSQL += "rmond_mostrar) "
                                        strSQL += "VALUES("
                                        strSQL += txtClave.Text & ", "
                                        strSQL += newPerfil.Tag & ", "
                                        strSQL += newModulo.Tag & ", "
                                        strSQL += newOpcionUno.Tag & ", "
                                        strSQL += newOpcionDos.Tag & ", "
                                        strSQL += newOpcionTres.Tag & ", "
                                        If newOpcionTres.Checked = True Then
                                            strSQL += "1)"
                                        Else
                                            strSQL += "0)"
                                        End If
                                        objCmd.CommandText = strSQL
                                        Try
                                            objCmd.ExecuteScalar()
                                        Catch ex As Exception
                                            objTrans.Rollback()
                                            Conn.Close()
                                            Select Case intIdioma
                                                Case 1
                                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 2
                                                    MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 3
                                                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End Select
                                            Exit Function
                                        End Try
                                        ' Third-level entries, the deepest nodes Permisos builds,
                                        ' written to rol_modulo_opcion_nivel_tres.
                                        For Each newOpcionCuatro In newOpcionTres.Nodes
                                            'Guarda el permiso de cada una de las opciones de nivel tres
                                            strSQL = "INSERT INTO rol_modulo_opcion_nivel_tres("
                                            strSQL += "rol_id, "
                                            strSQL += "prod_id, "
                                            strSQL += "mod_id, "
                                            strSQL += "op_id, "
                                            strSQL += "monu_id, "
                                            strSQL += "mond_id, "
                                            strSQL += "mont_id, "
                                            strSQL += "rmont_mostrar) "
                                            strSQL += "VALUES("
                                            strSQL += txtClave.Text & ", "
                                            strSQL += newPerfil.Tag & ", "
                                            strSQL += newModulo.Tag & ", "
                                            strSQL += newOpcionUno.Tag & ", "
                                            strSQL += newOpcionDos.Tag & ", "
                                            strSQL += newOpcionTres.Tag & ", "
                                            strSQL += newOpcionCuatro.Tag & ", "
                                            If newOpcionCuatro.Checked = True Then
                                                strSQL += "1)"
                                            Else
                                                strSQL += "0)"
                                            End If
                                            objCmd.CommandText = strSQL
                                            Try
                                                objCmd.ExecuteScalar()
                                            Catch ex As Exception
                                                objTrans.Rollback()
                                                Conn.Close()
                                                Select Case intIdioma
                                                    Case 1
                                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 2
                                                        MessageBox.Show("The following error has occured: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 3
                                                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                End Select
                                                Exit Function
                                            End Try
                                        Next
                                    Next
                                Next
                            Next
                        Next
                    Next

                    ' Guarda el resultado en la variable publica
                    Me.Clave = txtClave.Text
                    ' Clave now holds the saved key taken from the text box, so the next save from
                    ' this form updates the role rather than inserting another.
                    txtClave.Enabled = False
                    ' Cierra la transacción.
                    objTrans.Commit()
                    ' The connection is closed only after the commit, and the success message
                    ' comes after both.
                    Conn.Close()

                    Guardar = True
                    ' The same confirmation text is shown whatever intIdioma is, as long as it is
                    ' 1 to 3.
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 2
                            MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 3
                            MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Select
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Closes without saving and without asking for confirmation, so any unsaved changes to the
    ''' checks are lost.
    ''' </summary>
    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

End Class
