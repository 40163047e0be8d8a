' Handles toolbar and selector events of the reconciliation form, plus a helper that tracks ticket
' numbers it has already seen. The Excel export saves the contents of grid fgCat. When module 6 is
' active under one of two product keys, it also reloads reimbursements, before the save for one
' key and after it for the other. The currency and out-of-period selectors both re-run a data
' query into fgCat. The currency selector picks the query from the caption of tslConsulta, while
' the out-of-period selector sets intModulo to 2 first. User-facing text comes from intIdioma,
' where 1 and 3 give Spanish and 2 gives English.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Exports fgCat to an .xls file the user chooses. Under the first product key with module 6, a
    ''' filter dialog opens first, and reimbursements are reloaded into the grid before saving only
    ''' if that dialog returns OK.
    ''' </summary>
    Private Sub tsbExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbExcel.Click

        If strProductKey = "UNGHTYHBBNMDDERFGG" = True And intModulo = 6 Then

            Dim frmExpFil As New frmExpFiltro
            frmExpFil.ShowDialog()


            If frmExpFil.DialogResult = Windows.Forms.DialogResult.OK Then
                ObtieneReembolsos()
            End If

        End If

        ' intExpFilt is set to 3 on every export, whether or not the filter dialog was shown.
        intExpFilt = 3

        sfdExcel.RestoreDirectory = True
        sfdExcel.FilterIndex = 1

        ' For any intIdioma other than 1 to 3, the filter keeps whatever value it had before.
        Select Case intIdioma
            Case 1
                sfdExcel.Filter = "Archivos de excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
            Case 2
                sfdExcel.Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
            Case 3
                sfdExcel.Filter = "Archivos de excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
        End Select
        
        sfdExcel.AddExtension = True
        ' Cancelling the dialog or returning an empty name skips both the save and the
        ' confirmation message.
        If sfdExcel.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdExcel.FileName) > 0 Then
            ' IncludeFixedCells also writes the fixed rows and columns, so the grid's header
            ' captions appear in the sheet, which is named ANT TSR.
            fgCat.SaveExcel(sfdExcel.FileName, "ANT TSR", FileFlags.IncludeFixedCells)
            Select Case intIdioma
                Case 1
                    MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 2
                    MessageBox.Show("The file was correctly saved!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 3
                    MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
        End If


        ' Under the second product key with module 6, reimbursements are reloaded once the save
        ' dialog closes, whether the user saved or cancelled.
        If strProductKey = "KAUDGHCNSWOPHDGAHY" = True And intModulo = 6 Then
            ObtieneReembolsos()
        End If
    End Sub


    Private Sub tsbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Re-runs the current query when the currency changes, choosing it by the visible caption of
    ''' tslConsulta. Nothing runs until strIata has a value. With intIdioma 1, each caption listed
    ''' below has its own loader or filter. With 2 or 3 only Sólo BSP reloads, so other views keep
    ''' their previous data.
    ''' </summary>
    Private Sub cmbMoneda_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMoneda.SelectedIndexChanged
        If Len(strIata) = 0 Then Exit Sub

        Select Case intIdioma
            Case 1
                Select Case tslConsulta.Text()
                    Case "Sólo BSP"
                        ObtieneBSP()

                    Case "BSP y BackOffice"
                        ObtieneConcil()

                    Case "BSP y BackOffice (Marcados)"
                        FilMarc()

                    Case "BSP y BackOffice (Sin Marcar)"
                        FilSMarc()

                    Case "Fuera de BSP"
                        ObtieneFueraBSP()

                    Case "Fuera de BackOffice"
                        ObtieneFueraBO()

                    Case "Créditos"
                        ObtieneCreditos()

                    Case "Débitos"
                        ObtieneDebitos()

                    Case "Reembolsos"
                        ObtieneReembolsos()

                    Case "Sólo Ventas"
                        ObtieneVentas()

                    Case "Auditoría de Boletos"
                        ObtieneSeries()

                    Case "Conciliación Por Número de Boleto"
                        ObtieneConNumBol()

                    Case "Conciliación Por Número de Boleto (Conciliados)"
                        FilConcil(3)

                    Case "Conciliación Por Número de Boleto (Sin Conciliar)"
                        FilSConcil(3)

                    Case "Conciliación Por Cantidades"
                        ObtieneConCant()

                    Case "Conciliación Por Cantidades (Conciliados)"
                        FilConcil(5)

                    Case "Conciliación Por Cantidades (Sin Conciliar)"
                        FilSConcil(6)


                    Case "Comisiones (Conciliados)"
                        ObtieneComisionesConciliados()

                    Case "Comisiones (Sin Conciliar)"
                        ObtieneComisionesSConciliar()

                    Case "Conciliados Todos"
                        ObtieneConcilTodos()

                    Case "Sin Conciliar Todos"
                        ObtieneSConcilTodos()

                End Select
            Case 2
                Select Case tslConsulta.Text()
                    Case "Sólo BSP"
                        ObtieneBSP()
                End Select
            Case 3
                Select Case tslConsulta.Text()
                    Case "Sólo BSP"
                        ObtieneBSP()
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Comma-separated ticket numbers already passed to ValidaBoletoBo; it is a form field, so the
    ''' list persists between calls.
    ''' </summary>
    Private strBoletos As String

    ''' <summary>
    ''' Returns True when the ticket is not yet in strBoletos, then always appends it. While the
    ''' list is empty, every ticket counts as new. For example, 123 on an empty list gives
    ''' True and leaves "123". A second 123 gives False and leaves "123,123".
    ''' </summary>
    Private Function ValidaBoletoBo(ByVal bol As Double) As Boolean
        Dim fExiste As Boolean = False
        If Len(strBoletos) = 0 Then
            fExiste = True
        Else
            ' The lookup and the stored entries both come from bol.ToString, so a number is
            ' searched for in the same text form in which it was appended.
            If InStr(strBoletos, bol.ToString) > 0 Then
                fExiste = False
            Else
                fExiste = True
            End If
        End If
        If Len(strBoletos) = 0 Then
            strBoletos = bol.ToString
        Else
            strBoletos = strBoletos & "," & bol.ToString
        End If
        Return fExiste
    End Function
    ''' <summary>
    ''' Reloads the reconciliation view when the out-of-period choice changes, but only once strIata
    ''' is set. The adjustments toolbar is hidden, and the filter button is shown only when strPais
    ''' is ARGENTINA. intModulo becomes 2 before ObtieneConcil runs.
    ''' </summary>
    Private Sub tscmbFueraPeriodo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscmbFueraPeriodo.SelectedIndexChanged
        
        If Len(strIata) > 0 Then
            tsAjustes.Visible = False
            Me.Cursor = Cursors.WaitCursor
            If strPais = "ARGENTINA" Then
                tsbFiltro.Visible = True
            Else
                tsbFiltro.Visible = False
            End If
            ' Redraw stays off while ObtieneConcil refills the grid, so the grid repaints once at
            ' the end instead of during every change.
            fgCat.Redraw = False
            intModulo = 2
            ObtieneConcil()
            fgCat.Redraw = True
            Me.Cursor = Cursors.Default
        End If

    End Sub
End Class
