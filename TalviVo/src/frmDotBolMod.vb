' Edits one ticket-stock record in tsr_dotacion_boleto, keyed by IATA code, ticket type and first
' and last ticket numbers. The four public key properties are read when the form loads. Load first
' sets captions for the language in intIdioma and clears and refills the pick lists. It then looks
' up the row matching those keys and, if one exists, shows it with the key fields locked. The key
' properties also hold the form's mode: an empty Iata makes Guardar insert a new row, otherwise it
' updates only the delivery date of the row they name. A successful save copies the entered keys
' back into the properties, and the New button clears them, so the next save inserts again.
Imports System.Data.SqlClient

Public Class frmDotBolMod

    ''' <summary>
    ''' Key of the record being edited. An empty value means the form is capturing a new record, and
    ''' Guardar uses that to choose INSERT over UPDATE.
    ''' </summary>
    Private strIata As String
    Private strTipBol As String
    ''' <summary>
    ''' Ticket numbers are kept as Double, matching the CDbl conversions of the text boxes and the
    ''' Double parameters passed to the queries.
    ''' </summary>
    Private dblBolIni As Double
    Private dblBolFin As Double

    ''' <summary>
    ''' Plain wrappers over the key fields; callers set them before load, and Guardar and
    ''' tsbNuevo_Click rewrite them to switch between edit and insert mode.
    ''' </summary>
    Public Property Iata() As String
        Get
            Iata = strIata
        End Get

        Set(ByVal value As String)
            strIata = value
        End Set
    End Property

    Public Property TipBol() As String
        Get
            TipBol = strTipBol
        End Get

        Set(ByVal value As String)
            strTipBol = value
        End Set
    End Property

    Public Property BolIni() As Double
        Get
            BolIni = dblBolIni
        End Get

        Set(ByVal value As Double)
            dblBolIni = value
        End Set
    End Property

    Public Property BolFin() As Double
        Get
            BolFin = dblBolFin
        End Get

        Set(ByVal value As Double)
            dblBolFin = value
        End Set
    End Property

    ''' <summary>
    ''' Order matters here: NuevaCaptura binds the combo lists before ObtenerInfo sets their
    ''' SelectedValue, which can only select a code that is already in the bound table.
    ''' </summary>
    Private Sub frmCodigosBSPMod_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Idioma()

        Call NuevaCaptura()

        If Len(BolFin) > 0 Then
            Call ObtenerInfo()
        End If
    End Sub

#Region "Controles"

    ''' <summary>
    ''' Sets captions from the global language code: 1 gives Spanish, 2 English and 3 Portuguese
    ''' text. Any other value leaves the designer captions untouched.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1
                Me.Text = "Dotación de Boletos"

                tsbNuevo.Text = "Nueva"
                tsbNuevo.ToolTipText = "Nueva dotación"

                tsbGuardarCerrar.Text = "Guardar y cerrar"
                tsbGuardarCerrar.ToolTipText = "Guardar y cerrar"

                tsbGuardarNuevo.Text = "Guardar y nueva"
                tsbGuardarNuevo.ToolTipText = "Guardar y nueva"

                tsbCerrar.Text = "Cerrar"
                tsbCerrar.ToolTipText = "Cerrar"

                lblTipBol.Text = "Tipo boleto:"
                lblNumInicia.Text = "Boleto inicial:"
                lblNumTermina.Text = "Boleto termina:"
                lblCantidad.Text = "Cantidad:"
                lblFechaEntrega.Text = "Fecha entrega:"

            Case 2
                Me.Text = "Ticket Stock"

                tsbNuevo.Text = "New"
                tsbNuevo.ToolTipText = "New stock"

                tsbGuardarCerrar.Text = "Save and close"
                tsbGuardarCerrar.ToolTipText = "Save and close"

                tsbGuardarNuevo.Text = "Save and new"
                tsbGuardarNuevo.ToolTipText = "Save and new"

                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"

                lblTipBol.Text = "Ticket type:"
                lblNumInicia.Text = "Initial tkt:"
                lblNumTermina.Text = "Final tkt:"
                lblCantidad.Text = "Tkt count:"
                lblFechaEntrega.Text = "Delivery date:"

            Case 3
                Me.Text = "Dotação de Bilhetes"

                tsbNuevo.Text = "Novo"
                tsbNuevo.ToolTipText = "Novo dotação"

                tsbGuardarCerrar.Text = "Guardar e fechar"
                tsbGuardarCerrar.ToolTipText = "Guardar e fechar"

                tsbGuardarNuevo.Text = "Guardar e novo"
                tsbGuardarNuevo.ToolTipText = "Guardar e novo"

                tsbCerrar.Text = "Fechar"
                tsbCerrar.ToolTipText = "Fechar"

                lblTipBol.Text = "Tipo de Bilhete:"
                lblNumInicia.Text = "Número do inicio:"
                lblNumTermina.Text = "Número do termo:"
                lblCantidad.Text = "Cantidade:"
                lblFechaEntrega.Text = "Data de entrega:"

        End Select
    End Sub

    ''' <summary>
    ''' Resets the form to a blank capture. It shows either the IATA combo or a free-text IATA box
    ''' depending on bIATAFree, reloads both lists and clears the number boxes. It sets the delivery
    ''' date to now and unlocks the key fields that ObtenerInfo may have locked.
    ''' </summary>
    Private Sub NuevaCaptura()
        If Not bIATAFree Then
            cmbIata.Visible = True
            txtIata.Visible = False
        Else
            txtIata.Visible = True
            cmbIata.Visible = False
        End If

        Call Iatas()

        Call TiposBoleto()

        txtNumInicia.Text = ""
        txtNumTermina.Text = ""
        txtCantidad.Text = ""
        dtFechaEntrega.Value = Now()

        cmbIata.Enabled = True
        txtIata.Enabled = True
        cmbTipBol.Enabled = True
        txtNumInicia.ReadOnly = False
        txtNumTermina.ReadOnly = False

        ' Focus goes to the combo even in free mode, where the combo is hidden.
        cmbIata.Focus()

    End Sub

    ''' <summary>
    ''' Fills the IATA combo from the database; if DbConn returns Nothing the combo is simply left
    ''' empty.
    ''' </summary>
    Private Sub Iatas()
        ' DataSource is cleared before Items.Clear because a bound ComboBox does not allow its
        ' Items to be changed directly.
        cmbIata.DataSource = Nothing
        cmbIata.Items.Clear()
        cmbIata.Text = ""

        Dim cnSQL As SqlConnection = DbConn()
        If Not cnSQL Is Nothing Then

            Dim cmdSQL As New SqlCommand

            With cmdSQL
                .Connection = cnSQL
            End With

            Dim strSQL As String
            ' With a fixed list, only the codes of the current country are offered, and a Nothing
            ' strPais is passed as an empty string. In free mode the combo is hidden but is still
            ' filled with every distinct code found in tsr_conciliacion.
            If Not bIATAFree Then

                strSQL = "SELECT "
                strSQL &= "iata "
                strSQL &= "FROM "
                strSQL &= "tsr_iata "
                strSQL &= "WHERE "
                strSQL &= "iata_pais = @pais "
                strSQL &= "ORDER BY "
                strSQL &= "iata ASC"
                cmdSQL.Parameters.AddWithValue("@pais", If(strPais, ""))

            Else

                strSQL = "SELECT DISTINCT "
                strSQL &= "iata "
                strSQL &= "FROM "
                strSQL &= "tsr_conciliacion "
                strSQL &= "ORDER BY "
                strSQL &= "iata ASC"

            End If
            cmdSQL.CommandText = strSQL

            Dim da As New SqlDataAdapter

            With da
                .SelectCommand = cmdSQL
            End With

            Dim ds As New DataSet

            da.Fill(ds, "Iata")
            ' ValueMember and DisplayMember point at the same column, so SelectedValue returns the
            ' code the user sees. Guardar writes that value into the row and into the Iata
            ' property.
            cmbIata.ValueMember = "iata"
            cmbIata.DisplayMember = "iata"
            cmbIata.DataSource = ds.Tables("Iata")

            cnSQL.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads the ticket types of the current country the same way. cmbTipBol.SelectedValue is later
    ''' used both as a key column in the insert and as TipBol after saving.
    ''' </summary>
    Private Sub TiposBoleto()
        cmbTipBol.DataSource = Nothing
        cmbTipBol.Items.Clear()
        cmbTipBol.Text = ""

        Dim cnSQL As SqlConnection = DbConn()
        If Not cnSQL Is Nothing Then

            Dim cmdSQL As New SqlCommand

            With cmdSQL
                .Connection = cnSQL
            End With

            Dim strSQL As String = "SELECT "
            strSQL &= "tipbol_tipo "
            strSQL &= "FROM "
            strSQL &= "tsr_tipo_boleto "
            strSQL &= "WHERE "
            strSQL &= "tipbol_pais = @pais "
            strSQL &= "ORDER BY "
            strSQL &= "tipbol_tipo ASC"
            cmdSQL.CommandText = strSQL
            ' Nothing in strPais is passed as an empty string, so the query still runs and simply
            ' returns the types stored with an empty country.
            cmdSQL.Parameters.AddWithValue("@pais", If(strPais, ""))

            Dim da As New SqlDataAdapter

            With da
                .SelectCommand = cmdSQL
            End With

            Dim ds As New DataSet

            da.Fill(ds, "TipBol")
            cmbTipBol.ValueMember = "tipbol_tipo"
            cmbTipBol.DisplayMember = "tipbol_tipo"
            cmbTipBol.DataSource = ds.Tables("TipBol")

            cnSQL.Close()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the row whose four key columns equal the properties. When no row matches, the loop
    ''' body never runs and the blank capture from NuevaCaptura stays on screen.
    ''' </summary>
    Private Sub ObtenerInfo()
        Dim cnSQL As SqlConnection = DbConn()
        If Not cnSQL Is Nothing Then
            Dim strSQL As String = "SELECT * "
            strSQL &= "FROM "
            strSQL &= "tsr_dotacion_boleto "
            strSQL &= "WHERE "
            strSQL &= "iata = @iata AND "
            strSQL &= "tipbol_tipo = @tipbol AND "
            strSQL &= "dotbol_numero_inicia = @bolini AND "
            strSQL &= "dotbol_numero_termina = @bolfin"
            Dim cmdSQL As New SqlCommand(strSQL, cnSQL)
            cmdSQL.Parameters.AddWithValue("@iata", If(Iata, ""))
            cmdSQL.Parameters.AddWithValue("@tipbol", If(TipBol, ""))
            ' Ticket numbers are compared as Double against the stored columns, so the exact
            ' values read from the row must be passed back for a match.
            cmdSQL.Parameters.AddWithValue("@bolini", BolIni)
            cmdSQL.Parameters.AddWithValue("@bolfin", BolFin)

            Dim dtrSQL As SqlDataReader

            Try
                dtrSQL = cmdSQL.ExecuteReader()

                ' When a row is found, the key fields are disabled or made read-only, leaving only
                ' the delivery date editable. That is the only column the UPDATE in Guardar
                ' writes.
                While dtrSQL.Read()
                    cmbIata.SelectedValue = dtrSQL("iata")
                    txtIata.Text = dtrSQL("iata")
                    cmbTipBol.SelectedValue = dtrSQL("tipbol_tipo")
                    txtNumInicia.Text = dtrSQL("dotbol_numero_inicia")
                    txtNumTermina.Text = dtrSQL("dotbol_numero_termina")
                    txtCantidad.Text = dtrSQL("dotbol_cantidad")
                    dtFechaEntrega.Value = dtrSQL("dotbol_fecha_entrega")

                    cmbIata.Enabled = False
                    txtIata.Enabled = False
                    cmbTipBol.Enabled = False
                    txtNumInicia.ReadOnly = True
                    txtNumTermina.ReadOnly = True
                End While

                dtrSQL.Close()

            Catch exSQL As Exception
                cnSQL.Close()

                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & exSQL.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & exSQL.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & exSQL.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                Exit Sub
            End Try

            cnSQL.Close()
        End If
    End Sub

    ''' <summary>
    ''' Validates the initial number when leaving the box. A non-numeric entry is blanked and the
    ''' quantity is not recalculated. If both boxes are numeric and the start exceeds the end, the
    ''' start is blanked after a message.
    ''' </summary>
    Private Sub txtNumInicia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumInicia.Leave
        If Not IsNumeric(txtNumInicia.Text) Then
            txtNumInicia.Text = ""
            Exit Sub

        ElseIf IsNumeric(txtNumTermina.Text) Then
            If IsNumeric(txtNumTermina.Text) Then
                If CDbl(txtNumInicia.Text) > CDbl(txtNumTermina.Text) Then
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("El número con el que inicia la dotación no puede ser mayor que el número con el que termina.", "NUMERO INCORRECTO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The initial ticket can not be higher than the final ticket.", "NUMERO INCORRECTO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("El número con el que inicia la dotación no puede ser mayor que el número con el que termina.", "NUMERO INCORRECTO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    txtNumInicia.Text = ""
                    Exit Sub
                End If
            End If
        End If

        Call Cantidad()
    End Sub

    ''' <summary>
    ''' Same check when leaving the final number. A non-numeric final number is blanked; in the
    ''' reversed-range case the initial number box is the one cleared.
    ''' </summary>
    Private Sub txtNumTermina_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumTermina.Leave
        If Not IsNumeric(txtNumTermina.Text) Then
            txtNumTermina.Text = ""
            Exit Sub

        ElseIf IsNumeric(txtNumInicia.Text) Then
            If IsNumeric(txtNumInicia.Text) Then
                If CDbl(txtNumInicia.Text) > CDbl(txtNumTermina.Text) Then
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("El número con el que inicia la dotación no puede ser mayor que el número con el que termina.", "NUMERO INCORRECTO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The initial ticket can not be higher than the final ticket.", "NUMERO INCORRECTO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("El número con el que inicia la dotación no puede ser mayor que el número con el que termina.", "NUMERO INCORRECTO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    txtNumInicia.Text = ""
                    Exit Sub
                End If
            End If
        End If

        Call Cantidad()
    End Sub

    ''' <summary>
    ''' The count includes both ends: a start of 1001 and an end of 1050 give 1050 - 1001 + 1 = 50
    ''' tickets. The box is left unchanged unless both inputs are numeric.
    ''' </summary>
    Private Sub Cantidad()
        If IsNumeric(txtNumInicia.Text) And IsNumeric(txtNumTermina.Text) Then
            txtCantidad.Text = CDbl(txtNumTermina.Text) - CDbl(txtNumInicia.Text) + 1
        End If
    End Sub

    ''' <summary>
    ''' Clearing the key properties puts the form back in insert mode, since Guardar inserts
    ''' whenever Iata is empty.
    ''' </summary>
    Private Sub tsbNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuevo.Click
        Iata = ""
        TipBol = ""
        BolIni = 0
        BolFin = 0
        Call NuevaCaptura()
    End Sub

    ''' <summary>
    ''' Closes only when Guardar returns True, so a declined prompt, a failed validation or a
    ''' database error keeps the form open with its data.
    ''' </summary>
    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        If Guardar() Then Me.Close()
    End Sub

    Private Sub tsbGuardarNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarNuevo.Click
        ' After a successful save, reuses the New handler to clear the keys and the inputs for
        ' another record.
        If Guardar() Then tsbNuevo_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Asks for confirmation, validates, then inserts or updates inside a ReadCommitted
    ''' transaction, and returns True only after commit. Answering No skips everything and leaves
    ''' the Boolean result at its default False.
    ''' </summary>
    Private Function Guardar() As Boolean
        Dim strMensaje As String
        Dim strTitulo As String

        Select Case intIdioma
            Case 1
                strMensaje = "Desea guardar la información?"
                strTitulo = "GUARDAR"

            Case 2
                strMensaje = "Do you want to save the data?"
                strTitulo = "GUARDAR"

            Case 3
                strMensaje = "Você quer guardar sua informação?"
                strTitulo = "GUARDAR"

        End Select

        If MessageBox.Show(strMensaje, strTitulo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Checks run in order: IATA, ticket type, initial number, final number. The first
            ' failure shows a message, moves focus to that field and returns False.
            If Not bIATAFree Then
                If Len(cmbIata.Text) = 0 Then
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Falta especificar el número IATA.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("You need to specify the IATA number.", "INFORMATION INCOMPLETE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("Falta especificar o número IATA.", "INFORMAÇÃO INCOMPLETA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select

                    cmbIata.Focus()
                    Return False
                End If
            Else
                If Len(txtIata.Text) = 0 Then
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Falta especificar el número IATA.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("You need to specify the IATA number.", "INFORMATION INCOMPLETE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("Falta especificar o número IATA.", "INFORMAÇÃO INCOMPLETA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select

                    txtIata.Focus()
                    Return False
                End If
            End If

            ' Only the text is checked, so any non-empty text passes even if it matches no listed
            ' type; the insert then stores SelectedValue.
            If Len(cmbTipBol.Text) = 0 Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Falta especificar el tipo de boleto.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("You need to specify the ticket type.", "INFORMATION INCOMPLETE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("Falta especificar o tipo de boleto.", "INFORMAÇÃO INCOMPLETA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                cmbTipBol.Focus()
                Return False

            ElseIf Not IsNumeric(txtNumInicia.Text) Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Falta especificar el número de inicio de la dotación.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("You need to specify the initial ticket number.", "INFORMATION INCOMPLETE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("Falta especificar o número do inicio da dotação.", "INFORMAÇÃO INCOMPLETA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                txtNumInicia.Focus()
                Return False

            ElseIf Not IsNumeric(txtNumTermina.Text) Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Falta especificar el número con el que termina la dotación.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("You need to specify the final ticket number.", "INFORMATION INCOMPLETE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("Falta especificar o número do termo da dotação.", "INFORMAÇÃO INCOMPLETA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                txtNumTermina.Focus()
                Return False

            Else
                ' BeginTransaction needs an open connection, so DbConn is relied on to return one
                ' already opened. Every command below carries myTrans.
                Dim cnSQL As SqlConnection = DbConn()
                If Not cnSQL Is Nothing Then
                    Dim myTrans As SqlTransaction

                    myTrans = cnSQL.BeginTransaction(IsolationLevel.ReadCommitted)

                    Dim cmdSQL As New SqlCommand

                    With cmdSQL
                        .Connection = cnSQL
                        .Transaction = myTrans
                    End With

                    Dim strSQL As String

                    ' An empty Iata key means the record was neither loaded nor saved yet, so a
                    ' new row is inserted with all key columns taken from the controls. Otherwise
                    ' only the delivery date of the row named by the stored keys is changed.
                    If Len(Iata) = 0 Then
                        strSQL = "INSERT INTO tsr_dotacion_boleto("
                        strSQL &= "iata, "
                        strSQL &= "tipbol_tipo, "
                        strSQL &= "dotbol_numero_inicia, "
                        strSQL &= "dotbol_numero_termina, "
                        strSQL &= "dotbol_fecha_entrega) "
                        strSQL &= "VALUES("

                        If Not bIATAFree Then
                            strSQL &= "@iata, "
                            ' Concatenating with an empty string turns a Nothing SelectedValue
                            ' into an empty string parameter.
                            cmdSQL.Parameters.AddWithValue("@iata", "" & cmbIata.SelectedValue)
                        Else
                            strSQL &= "@iata, "
                            cmdSQL.Parameters.AddWithValue("@iata", txtIata.Text)
                        End If

                        strSQL &= "@tipbol, "
                        strSQL &= "@bolini, "
                        strSQL &= "@bolfin, "
                        strSQL &= "@fecha) "
                        cmdSQL.Parameters.AddWithValue("@tipbol", "" & cmbTipBol.SelectedValue)
                        cmdSQL.Parameters.AddWithValue("@bolini", CDbl(txtNumInicia.Text))
                        cmdSQL.Parameters.AddWithValue("@bolfin", CDbl(txtNumTermina.Text))
                        ' Only the date part is sent, as an eight-digit yyyyMMdd string, so the
                        ' time of day set by Now() in NuevaCaptura is dropped.
                        cmdSQL.Parameters.AddWithValue("@fecha", Format(dtFechaEntrega.Value, "yyyyMMdd"))
                        cmdSQL.CommandText = strSQL

                        Try
                            ' On failure the transaction is rolled back and the function exits
                            ' with False before the key properties are touched, so the form stays
                            ' in insert mode.
                            cmdSQL.ExecuteScalar()
                        Catch exSQL As Exception
                            myTrans.Rollback()
                            cnSQL.Close()
                            Guardar = False
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & exSQL.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("The following error has occurred: '" & exSQL.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: '" & exSQL.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Function
                        End Try
                    Else
                        strSQL = "UPDATE tsr_dotacion_boleto "
                        strSQL &= "SET "
                        strSQL &= "dotbol_fecha_entrega = @fecha "
                        strSQL &= "WHERE "
                        strSQL &= "iata = @iata AND "
                        strSQL &= "tipbol_tipo = @tipbol AND "
                        strSQL &= "dotbol_numero_inicia = @bolini AND "
                        strSQL &= "dotbol_numero_termina = @bolfin"
                        cmdSQL.Parameters.AddWithValue("@fecha", Format(dtFechaEntrega.Value, "yyyyMMdd"))
                        ' The WHERE clause uses the stored properties, not the text boxes, so the
                        ' row changed is the one loaded or last saved even if the boxes were
                        ' altered.
                        cmdSQL.Parameters.AddWithValue("@iata", Iata)
                        cmdSQL.Parameters.AddWithValue("@tipbol", TipBol)
                        cmdSQL.Parameters.AddWithValue("@bolini", BolIni)
                        cmdSQL.Parameters.AddWithValue("@bolfin", BolFin)
                        cmdSQL.CommandText = strSQL

                        Try
                            cmdSQL.ExecuteScalar()
                        Catch exSQL As Exception
                            myTrans.Rollback()
                            cnSQL.Close()
                            Guardar = False
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & exSQL.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("The following error has occurred: '" & exSQL.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: '" & exSQL.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Function
                        End Try
                    End If

                    ' Keys are copied from the controls so that a later save from the same form
                    ' updates this row instead of inserting it again.
                    If Not bIATAFree Then
                        Iata = cmbIata.SelectedValue
                    Else
                        Iata = txtIata.Text
                    End If
                    TipBol = cmbTipBol.SelectedValue
                    BolIni = CDbl(txtNumInicia.Text)
                    BolFin = CDbl(txtNumTermina.Text)

                    ' Commit comes after the properties are updated, and the success message is
                    ' shown only once the connection is closed.
                    myTrans.Commit()
                    cnSQL.Close()
                    Guardar = True

                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 2
                            MessageBox.Show("The data was correctly saved!", "DATA SAVED", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 3
                            MessageBox.Show("A informação se guardó de maneira correta!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Select

                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Closes without prompting or saving; unsaved input is discarded.
    ''' </summary>
    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

#End Region

End Class
