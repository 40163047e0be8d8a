Partial Public Class frmOtrosAjustes
    ''' <summary>
    ''' Stays 0 until the caller sets IdConcil.
    ''' </summary>
    Private dblIdConcil As Double
    Private strMensaje As String = ""

    ''' <summary>
    ''' Propiedad utilizada para almacenar el identificador de la conciliación
    ''' a la que se le van a hacer los ajustes
    '''  </summary>
    ''' <value>Double</value>
    ''' <returns>Double</returns>
    Public Property IdConcil() As Double
        Get
            Return dblIdConcil
        End Get
        Set(ByVal value As Double)
            dblIdConcil = value
        End Set
    End Property

    ''' <summary>
    ''' Realiza la rutina que especifica el usuario
    ''' </summary>
    Private Sub tsbAjustar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAjustar.Click
        ' RunWorkerAsync throws while the worker is still running, so a click during a run is
        ' ignored without a prompt.
        If Not bgwAjustes.IsBusy Then
            If MessageBox.Show("Está seguro que desea hacer los ajustes seleccionados?", "REALIZAR AJUSTES", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                pbProgress.Visible = True
                lblAjustando.Visible = True
                ' DoWork runs off the UI thread and must not touch controls directly;
                ' ReportProgress is enabled for updates.
                bgwAjustes.RunWorkerAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Verifica si ya se hizo una conciliación para el periodo seleccionado
    ''' </summary>
    Private Sub chbPagoBSP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbPagoBSP.CheckedChanged
        ' And does not short-circuit, so PeriodoContabilizado is called on every change, including
        ' unchecking. Setting Checked to False below raises this handler again, but the condition
        ' is then false, so it ends after one more check. Each option passes its own fixed code, 1
        ' to 5.
        If PeriodoContabilizado(1) And chbPagoBSP.Checked Then
            MessageBox.Show("Esta opción para este periodo ya fue contabilizada.", "OPCION CONTABILIZADA", MessageBoxButtons.OK, MessageBoxIcon.Information)
            chbPagoBSP.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Verifica si ya se hizo una conciliación para el periodo seleccionado
    ''' </summary>
    Private Sub chbComision_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbComision.CheckedChanged
        ' Same rule as the BSP payment option, with code 2.
        If PeriodoContabilizado(2) And chbComision.Checked Then
            MessageBox.Show("Esta opción para este periodo ya fue contabilizada.", "OPCION CONTABILIZADA", MessageBoxButtons.OK, MessageBoxIcon.Information)
            chbComision.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Verifica si ya se hizo una conciliación para el periodo seleccionado
    ''' </summary>
    Private Sub chbReembolsos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbReembolsos.CheckedChanged
        ' Same rule, with code 3.
        If PeriodoContabilizado(3) And chbReembolsos.Checked Then
            MessageBox.Show("Esta opción para este periodo ya fue contabilizada.", "OPCION CONTABILIZADA", MessageBoxButtons.OK, MessageBoxIcon.Information)
            chbReembolsos.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Verifica si ya se hizo una conciliación para el periodo seleccionado
    ''' </summary>
    Private Sub chbDebitos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbDebitos.CheckedChanged
        ' Same rule, with code 4.
        If PeriodoContabilizado(4) And chbDebitos.Checked Then
            MessageBox.Show("Esta opción para este periodo ya fue contabilizada.", "OPCION CONTABILIZADA", MessageBoxButtons.OK, MessageBoxIcon.Information)
            chbDebitos.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Verifica si ya se hizo una conciliación para el periodo seleccionado
    ''' </summary>
    Private Sub chbCreditos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbCreditos.CheckedChanged
        ' Same rule, with code 5.
        If PeriodoContabilizado(5) And chbCreditos.Checked Then
            MessageBox.Show("Esta opción para este periodo ya fue contabilizada.", "OPCION CONTABILIZADA", MessageBoxButtons.OK, MessageBoxIcon.Information)
            chbCreditos.Checked = False
        End If
    End Sub
End Class
