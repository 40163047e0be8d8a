' Checks whether the reconciliation period in IdConcil has already been posted for one of five
' kinds of posting, by reading a single flag column from tsr_contabilizacion. The option number
' picks the column, and the flag's value decides the result.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Partial Public Class frmOtrosAjustes
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' intOpcion 1 to 5 picks the tsrcont_ column that is read; for example, 3 reads
    ''' tsrcont_reembolsos.
    ''' </summary>
    Private Function PeriodoContabilizado(ByVal intOpcion As Integer) As Boolean
        Dim Cn As SqlConnection
        Dim Cm As SqlCommand
        Dim strSQL As String
        Dim intReturn As Integer

        Cn = DbConn()


        ' If DbConn returns Nothing, no query runs and the function returns False.
        If Not Cn Is Nothing Then
            'Definiendo la conexión del objeto command
            Cm = New SqlCommand
            Cm.Connection = Cn

            'Creando query para saber si el periodo ya esta contabilizado
            strSQL = "SELECT "
            Select Case intOpcion
                Case 1
                    strSQL &= "tsrcont_pago_bsp "
                Case 2
                    strSQL &= "tsrcont_comisiones "
                Case 3
                    strSQL &= "tsrcont_reembolsos "
                Case 4
                    strSQL &= "tsrcont_debitos "
                Case 5
                    strSQL &= "tsrcont_creditos "
            End Select
            strSQL &= "FROM "
            strSQL &= "tsr_contabilizacion "
            strSQL &= "WHERE "
            strSQL &= "concil_id = @concil_id"

            'Ejecutando query
            Cm.CommandText = strSQL
            Cm.Parameters.AddWithValue("@concil_id", IdConcil)
            ' The connection is closed even if the query throws, and the exception still reaches
            ' the caller.
            Try
            intReturn = CInt(Cm.ExecuteScalar())

            ' Only a flag equal to exactly 1 counts as posted, so 0 or 2 both give False.
            If intReturn = 1 Then
                PeriodoContabilizado = True
            Else
                PeriodoContabilizado = False
            End If

            Finally
            'Cerrar la conexion
            Cn.Close()
            End Try
        End If
    End Function

End Class
