' Lets the user pick which columns of one module are shown, listing each column with a tick box
' and saving the unticked ones as hidden for the current user. On load, the columns of
' tsr_columnas_modulo for the current country and module are read, and each is ticked unless a row
' for it exists in tsr_conciliacion_vista. Saving runs inside one transaction: it deletes all of
' this user's rows for the module and then inserts one row per unticked column. Modulo must be set
' before the form loads, because the load query reads it.
Imports System.Data.SqlClient

Public Class frmVista

#Region "Variables"

    Private intModulo As Integer
    Private bMarcadas As Boolean = True

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Used in both the load query and the save statements, so it has to be assigned before the
    ''' form is shown.
    ''' </summary>
    Public Property Modulo() As Integer
        Get
            Modulo = intModulo
        End Get
        Set(ByVal value As Integer)
            intModulo = value
        End Set
    End Property

#End Region

#Region "Eventos"

    Private Sub frmVista_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ConfiguraColumnas()
        Columnas()
    End Sub

#End Region

#Region "Procedimientos"

    Private Sub ConfiguraColumnas()
        ' Column 0 shows the name and column 1 the tick box. The hidden column 2 keeps the column
        ' key that saving writes back.
        Me.fgCat.Cols.Count = 3
        ' Only row 0 is left, so loaded columns start at row 1, which is where every loop below
        ' begins.
        Me.fgCat.Rows.Count = 1
        Me.fgCat.Cols(0).Caption = "Columna"
        Me.fgCat.Cols(1).Caption = "Seleccionar"
        Me.fgCat.Cols(1).DataType = GetType(Boolean)
        Me.fgCat.Cols(2).Visible = False
    End Sub

#End Region

#Region "Funciones"

    Private Sub Columnas()

        ' With no shared connection the method returns, leaving the grid with no data rows.
        Dim dbConn As SqlConnection = modTalviVo.DbConn
        If dbConn Is Nothing Then
            Exit Sub
        End If

        Dim dbCmd As New SqlCommand
        dbCmd.Connection = dbConn

        Dim dbRead As SqlDataReader

        Dim StrQuery As String

        ' colmod_visible is worked out per user rather than stored: 0 when a hidden-column row
        ' matches, otherwise 1.
        StrQuery = "SELECT *, "
        StrQuery &= "CASE WHEN EXISTS(SELECT 1 FROM tsr_conciliacion_vista "
        StrQuery &= "WHERE tsr_conciliacion_vista.usr_id = @usr_id AND "
        StrQuery &= "tsr_conciliacion_vista.convis_modulo = tsr_columnas_modulo.colmod_modulo AND "
        StrQuery &= "tsr_conciliacion_vista.convis_columna = tsr_columnas_modulo.colmod_columna) "
        StrQuery &= "THEN 0 ELSE 1 END AS colmod_visible "
        StrQuery &= "FROM "
        StrQuery &= "tsr_columnas_modulo "
        StrQuery &= "WHERE "
        StrQuery &= "pais = @pais AND "
        StrQuery &= "colmod_modulo = " & Modulo

        dbCmd.CommandText = StrQuery
        dbCmd.Parameters.AddWithValue("@pais", modTalviVo.strPais)
        dbCmd.Parameters.AddWithValue("@usr_id", modTalviVo.strUsrId)

        Try
            dbRead = dbCmd.ExecuteReader()

            ' Each new row lands at Rows.Count - 1. For example, the first record makes Count 2
            ' and is written to row 1.
            While dbRead.Read()
                Me.fgCat.Rows.Add()
                Me.fgCat.SetData(Me.fgCat.Rows.Count - 1, 0, dbRead.Item("colmod_nombre"))
                ' A column loads unticked when it was saved as hidden before.
                Me.fgCat.SetData(Me.fgCat.Rows.Count - 1, 1, CBool(dbRead.Item("colmod_visible")))
                Me.fgCat.SetData(Me.fgCat.Rows.Count - 1, 2, dbRead.Item("colmod_columna"))
            End While

            dbRead.Close()
        Catch ex As Exception
            ' On failure the rows read so far stay in the grid, and AutoSizeCols is skipped.
            dbConn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        dbConn.Close()

        Me.fgCat.AutoSizeCols()

    End Sub

#End Region

    ''' <summary>
    ''' Ticks or unticks every row at once, switching on each click. The first click unticks all
    ''' rows.
    ''' </summary>
    Private Sub tsbMarcar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMarcar.Click
        ' This flag starts True. It changes only here, not when
        ' boxes are ticked by hand, so a click may set values that are already set.
        If bMarcadas = True Then
            bMarcadas = False
            Dim I As Integer
            For I = 1 To Me.fgCat.Rows.Count - 1
                Me.fgCat.SetData(I, 1, False)
            Next
        Else
            bMarcadas = True
            Dim I As Integer
            For I = 1 To Me.fgCat.Rows.Count - 1
                Me.fgCat.SetData(I, 1, True)
            Next
        End If
    End Sub

    Private Sub tsbGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardar.Click
        Dim dbConn As SqlConnection = modTalviVo.DbConn
        If dbConn Is Nothing Then
            Exit Sub
        End If

        ' Because the delete and the inserts share this transaction, a failure partway through
        ' leaves the previous saved set in place.
        Dim dbTrans As SqlTransaction = dbConn.BeginTransaction
        Dim dbCmd As New SqlCommand
        dbCmd.Connection = dbConn
        dbCmd.Transaction = dbTrans

        Dim StrQuery As String

        ' Deletes the hidden-column rows of this user for this module, and then this
        ' module's unticked columns are inserted again.
        StrQuery = "DELETE FROM tsr_conciliacion_vista WHERE usr_id = @usr_id AND convis_modulo = @modulo"

        dbCmd.CommandText = StrQuery
        dbCmd.Parameters.AddWithValue("@usr_id", modTalviVo.strUsrId)
        dbCmd.Parameters.AddWithValue("@modulo", Modulo)

        Try

            ' The statement returns no rows, so the result of ExecuteScalar is ignored.
            dbCmd.ExecuteScalar()

            Dim I As Integer
            For I = 1 To Me.fgCat.Rows.Count - 1
                ' Only unticked rows are stored. A column with no row here loads as ticked.
                If Me.fgCat.GetData(I, 1) = False Then
                    StrQuery = "INSERT INTO tsr_conciliacion_vista("
                    StrQuery &= "usr_id, "
                    StrQuery &= "convis_modulo, "
                    StrQuery &= "convis_columna) "
                    StrQuery &= "VALUES("
                    StrQuery &= "@usr_id, "
                    StrQuery &= Modulo & ", "
                    StrQuery &= "@columna)"

                    dbCmd.CommandText = StrQuery
                    ' Clearing drops @modulo and the previous row's values before this row's
                    ' parameters are added again.
                    dbCmd.Parameters.Clear()
                    dbCmd.Parameters.AddWithValue("@usr_id", modTalviVo.strUsrId)
                    dbCmd.Parameters.AddWithValue("@columna", Me.fgCat.GetData(I, 2))

                    dbCmd.ExecuteScalar()
                End If
            Next

            dbTrans.Commit()
            dbConn.Close()

            MessageBox.Show("La información se guardó correctamente.", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' OK tells the caller the choice was saved, while tsbSalir returns Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' Undoes the delete and any inserts made before the error.
            dbTrans.Rollback()
            dbConn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
