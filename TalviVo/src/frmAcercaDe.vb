' On load, fills txtInfo with the product name, version, licensee, activation code and the
' database update ID stored for the current product; the toolbar button closes the form.
Imports System.data
Imports System.Data.SqlClient

Public Class frmAcercaDe

    Private Sub frmAcercaDe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim db As SqlClient.SqlConnection
        Dim pId As String
        Dim msg As String

        db = DbConn()

        ' When DbConn returns Nothing, pId stays Nothing and the ID line ends blank.
        If Not (db Is Nothing) Then
            Dim dbc As New SqlCommand
            dbc.Connection = db


            Dim sql As String
            sql = "SELECT "
            ' A NULL ui_id reads as 0; with no matching row ExecuteScalar returns Nothing, leaving
            ' the ID blank.
            sql = sql & "ISNULL(ui_id, 0) "
            sql = sql & "FROM "
            sql = sql & "update_info WHERE prod_id = @prod_id"
            dbc.CommandText = sql
            dbc.Parameters.AddWithValue("@prod_id", intProducto)

            Try
                pId = dbc.ExecuteScalar
            Catch ex As Exception
                pId = ""
            End Try

            db.Close()

        End If

        msg = NombreProducto(intProducto) & vbCrLf & vbCrLf
        msg = msg & "Versión " & Application.ProductVersion & vbCrLf & vbCrLf

        msg = msg & "Contoso Soluciones ®" & vbCrLf
        msg = msg & "Todos los derechos reservados" & vbCrLf & vbCrLf & vbCrLf

        msg = msg & "Licenciado a: " & NombreLicenciatario() & vbCrLf & vbCrLf
        msg = msg & "Código del producto: " & CodigoActivacion() & vbCrLf & vbCrLf
        msg = msg & "ID Actualización BD: " & pId

        txtInfo.Text = msg
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub
End Class
