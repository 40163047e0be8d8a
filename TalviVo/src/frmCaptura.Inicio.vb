' Sets up the capture form when it loads. One of two input modes is chosen from the flags bAnt and
' bIATAFree. One mode lets the user pick a provider type from a list read from the database. The
' other asks for a back-office type and a back-office file. Country-specific controls are then
' shown or hidden from strPais, and every caption is translated by intIdioma. The Load handler
' calls Idioma last, and TiposProveedor only in provider-type mode.
Imports System.Data.SqlClient

Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

    Private Sub frmCaptura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Provider-type mode needs bAnt set and bIATAFree clear. Any other combination, such as
        ' both flags set, falls to the back-office file mode.
        If (bAnt = True And bIATAFree = False) Then

            lblTipBO.Visible = False
            cmbBO.Visible = False

            ' The back-office controls are hidden, but they still get values: "ANT" as the
            ' back-office type and a root path as the file, so code that reads them finds
            ' something filled in.
            cmbBO.Text = "ANT"

            btnInfoLayout.Visible = False

            lblBO.Visible = False
            txtBO.Visible = False
            txtBO.Text = "C:\"
            btnBO.Visible = False

            lblTipProv.Visible = True
            cmbTipProv.Visible = True

            ' The provider-type list is loaded only in this mode, because its combo is visible
            ' only here.
            TiposProveedor()

        Else

            lblTipBO.Visible = True
            cmbBO.Visible = True

            btnInfoLayout.Visible = True

            lblBO.Visible = True
            txtBO.Visible = True
            btnBO.Visible = True

            lblTipProv.Visible = False
            cmbTipProv.Visible = False

        End If

        ' The weekly and preview radio buttons appear only for Mexico and Peru. These are the same
        ' countries for which rbPrevio_CheckedChanged switches the file label to XLS.
        Select Case strPais
            Case "MEXICO", "PERU"
                rbSemanal.Visible = True
                rbPrevio.Visible = True
            Case Else
                rbSemanal.Visible = False
                rbPrevio.Visible = False
        End Select

        ' Only Bolivia gets a currency choice. strMonedas holds the allowed codes as a
        ' comma-separated list, and it is emptied for other countries so no currency is implied.
        Select Case strPais
            Case "BOLIVIA"
                cmbMoneda.Items.Add("BOB")
                cmbMoneda.Items.Add("USD")
                cmbMoneda.Text = "BOB"
                strMonedas = "BOB,USD"
                lblMoneda.Visible = True
                cmbMoneda.Visible = True
            Case Else
                cmbMoneda.Text = ""
                strMonedas = ""
                lblMoneda.Visible = False
                cmbMoneda.Visible = False
        End Select
    
        ' This is a shared setting. It turns off cross-thread access checks for every control in
        ' the process, not only this form.
        Control.CheckForIllegalCrossThreadCalls = False

        ' Idioma runs after the mode and country setup, so it sets captions whether or not the
        ' controls are visible.
        Idioma()

    End Sub

    ''' <summary>
    ''' Sets captions for language codes 1 to 3. Any other code leaves the designer text in place,
    ''' and cmbBO then gets no item from here.
    ''' </summary>
    Private Sub Idioma()

        Select Case intIdioma
            Case 1 'ESPAÑOL
                Me.Text = "Captura"
                tsbNuevo.Text = "Nueva"
                tsbNuevo.ToolTipText = "Nueva"
                tsbCargar.Text = "Cargar información"
                tsbCargar.ToolTipText = "Cargar información"
                tsbCerrar.Text = "Salir"
                tsbCerrar.ToolTipText = "Salir de captura"

                lblBSP.Text = "Archivo BSP Link (PDF):"
                lblTipBO.Text = "Seleccione el BackOffice:"
                lblBO.Text = "Archivo BackOffice:"

                lblFecIni.Text = "Fecha periodo inicia:"
                lblFecFin.Text = "Fecha periodo termina:"

                lblNombre.Text = "Nombre sugerido:"

                rbSemanal.Text = "Archivo semanal"
                rbPrevio.Text = "Archivo previo"

                ' Each call appends one entry to cmbBO. The list is not cleared first, so calling
                ' Idioma again would add a duplicate.
                cmbBO.Items.Add("GENERICO")

                lblCargando.Text = "Cargando información..."


            Case 2 'INGLES

                Me.Text = "Upload"
                tsbNuevo.Text = "New"
                tsbNuevo.ToolTipText = "New"
                tsbCargar.Text = "Upload data"
                tsbCargar.ToolTipText = "Upload data"
                tsbCerrar.Text = "Exit"
                tsbCerrar.ToolTipText = "Exit upload"

                lblBSP.Text = "BSP Link file (PDF):"
                lblTipBO.Text = "Choose the BackOffice:"
                lblBO.Text = "BackOffice file:"

                lblFecIni.Text = "Initial date:"
                lblFecFin.Text = "End date:"

                lblNombre.Text = "Suggested name:"

                rbSemanal.Text = "Weekly file"
                rbPrevio.Text = "Preview file"

                cmbBO.Items.Add("GENERIC")

                lblCargando.Text = "Uploading data..."

            Case 3 'PORTUGUES
                Me.Text = "Captura"
                tsbNuevo.Text = "Nova"
                tsbNuevo.ToolTipText = "Nova"
                tsbCargar.Text = "Armazenar Informação"
                tsbCargar.ToolTipText = "Armazenar Informação"
                tsbCerrar.Text = "Fechar"
                tsbCerrar.ToolTipText = "Fechar do captura"

                lblBSP.Text = "Arquivo BSP Link (PDF):"
                lblTipBO.Text = "Selecione o BackOffice:"
                lblBO.Text = "Arquivo BackOffice:"

                lblFecIni.Text = "Data período inicia:"
                lblFecFin.Text = "Data período termina:"

                lblNombre.Text = "Nome sugerido:"

                rbSemanal.Text = "Arquivo semanal"
                rbPrevio.Text = "Arquivo previo"

                cmbBO.Items.Add("GENERICO")

                lblCargando.Text = "Cargando Informação..."

        End Select

    End Sub

    ''' <summary>
    ''' Fills cmbTipProv from the database. Values are tiprov_id and the shown text is
    ''' tiprov_nombre. If DbAntBOF returns Nothing, the combo is left empty and no error is raised.
    ''' </summary>
    Private Sub TiposProveedor()

        ' The data source is detached first because Items cannot be changed while a DataSource is
        ' bound.
        cmbTipProv.DataSource = Nothing
        cmbTipProv.Items.Clear()
        cmbTipProv.Text = ""
        cmbTipProv.SelectedValue = ""

        Dim cnnTiposProv As SqlConnection

        cnnTiposProv = DbAntBOF()

        If Not cnnTiposProv Is Nothing Then
            Try
            Dim cmdTiposProv As New SqlCommand
            With cmdTiposProv
                .Connection = cnnTiposProv

                Dim strQuery As String

                ' Only provider types with status 1 and the BSP flag 1 are listed, sorted by name.
                ' An empty result leaves the combo bound to an empty table.
                strQuery = "SELECT "
                strQuery = strQuery & "tiprov_id, "
                strQuery = strQuery & "tiprov_nombre "

                strQuery = strQuery & "FROM "
                strQuery = strQuery & "tipo_proveedor "

                strQuery = strQuery & "WHERE "
                strQuery = strQuery & "tiprov_estatus = 1 AND "
                strQuery = strQuery & "tiprov_bsp = 1 "
                strQuery = strQuery & "ORDER BY "
                strQuery = strQuery & "tiprov_nombre ASC"

                .CommandText = strQuery

                Dim daTiposProv As New SqlDataAdapter
                daTiposProv.SelectCommand = cmdTiposProv

                Dim dsTiposProv As New DataSet
                daTiposProv.Fill(dsTiposProv, "TiposProveedor")

                ' The value and display columns are set before binding, so the combo shows names
                ' rather than row objects when the table is attached.
                cmbTipProv.ValueMember = "tiprov_id"
                cmbTipProv.DisplayMember = "tiprov_nombre"

                cmbTipProv.DataSource = dsTiposProv.Tables("TiposProveedor")

            End With
            Finally
                ' The connection is closed even if the query or Fill fails. The exception still
                ' reaches frmCaptura_Load.
                cnnTiposProv.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when the button is checked and when it is unchecked, so this
    ''' resets the label to PDF in either case.
    ''' </summary>
    Private Sub rbSemanal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSemanal.CheckedChanged
        Select Case intIdioma
            Case 1
                lblBSP.Text = "Archivo BSP Link (PDF):"
            Case 2
                lblBSP.Text = "BSP Link file (PDF):"
            Case 3
                lblBSP.Text = "Arquivo BSP Link (PDF):"
        End Select
    End Sub

    ''' <summary>
    ''' This also fires on unchecking. Outside Mexico and Peru it leaves the label unchanged.
    ''' </summary>
    Private Sub rbPrevio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPrevio.CheckedChanged
        Select Case strPais
            Case "MEXICO", "PERU"
                Select Case intIdioma
                    Case 1
                        lblBSP.Text = "Archivo BSP Link (XLS):"
                    Case 2
                        lblBSP.Text = "BSP Link file (XLS):"
                    Case 3
                        lblBSP.Text = "Arquivo BSP Link (XLS):"
                End Select
        End Select
    End Sub

    Private Sub btnBSP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBSP.Click
        ' The work of choosing the BSP file is left to ArchBSP.
        ArchBSP()
    End Sub

End Class
