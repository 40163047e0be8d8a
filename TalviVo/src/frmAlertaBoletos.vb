Imports System.Data.SqlClient

''' <summary>
''' Lists the ticket types with alerts enabled whose remaining stock is at or below their alert
''' level.
''' </summary>
Public Class frmAlertaBoletos

    Private Sub frmAlertaBoletos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Llamada al procedimiento Idioma para el manejo de etiquetas dentro de la forma
        Idioma()

        'Llamada al procedimiento ObtieneAlertas para dibujar los nodos necesarios en el Treeview de acuerdo a las alertas que se encuentren dentro de la base de datos
        ObtieneAlertas()
    End Sub

    'Procedimiento que cambia el idioma de la forma al idioma definido por el usuario en el registro
    Private Sub Idioma()
        Select Case intIdioma
            ' Case 3 sets nothing, so Portuguese keeps the Spanish labels from the designer.
            Case 1
                Me.Text = "Alerta de Boletos"
                tslTitulo.Text = "Alerta de Boletos"
                tsbCerrar.Text = "Cerrar"
                tsbCerrar.ToolTipText = "Cerrar"
            Case 2
                Me.Text = "Ticket Sotck Alert"
                tslTitulo.Text = "Ticket Sotck Alert"
                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"
            Case 3
        End Select
    End Sub

    'Procedimiento que obtiene las alertas de escasez de boletos y las muestra en el Treeview
    Private Sub ObtieneAlertas()

        'Se hace la declaracion del objeto de coneccion
        Dim myConnection As SqlConnection

        'Se llama a la función de coneccion a la base de datos database
        myConnection = DbConn()

        ' If DbConn returns Nothing, the window opens with an empty tree.
        If myConnection IsNot Nothing Then

            'Creación del Command que ejecutará las transacciones SQL a la Base de Datos
            Dim myCommand As New SqlCommand
            myCommand.Connection = myConnection

            'Creación del DataReader que manejará la lectura con la Base de Datos
            Dim rAlertas As SqlDataReader

            'Se crea el query que obtendrá las alertas necesarias para llenar el TreeView de Alerta de Boletos
            Dim myQuery As String = "SELECT "
            myQuery += "b.tipbol_tipo, "
            ' Each allotment's size less the reports of its IATA that start inside it, as frmDotBol counts them;
            ' allotment 1001-1100 with reports 1001-1020 and 1021-1030 gives 100 - 30 = 70.
            myQuery += strBoletosRestantes & " AS restantes "
            myQuery += "FROM "
            myQuery += strDotacionReportada
            myQuery += "WHERE "
            myQuery += "b.tipbol_tipo = c.tipbol_tipo AND "
            myQuery += "c.tipbol_alerta = 1 "
            myQuery += "GROUP BY "
            myQuery += "b.tipbol_tipo, "
            ' Grouping on the alert level lets the HAVING clause compare the sum against it.
            myQuery += "c.tipbol_alerta_boletos "
            myQuery += "HAVING "
            myQuery += strBoletosRestantes & " <= c.tipbol_alerta_boletos "

            'Se anexa el query al command
            myCommand.CommandText = myQuery


            'Se intenta ejecutar el query para llenar las alertas generadas
            Try
                rAlertas = myCommand.ExecuteReader

                'Ciclo de lectura de todos los elementos enlazados con la consulta.
                While rAlertas.Read

                    Dim tnodoHijo As TreeNode
                    tnodoHijo = tvAts.Nodes.Add(rAlertas.Item("tipbol_tipo") & " - RESTANTES: " & CStr(rAlertas.Item("restantes")))

                End While

            Catch ex As Exception
                ' Any query or read error ends the load without a message and keeps the nodes
                ' already added.
                myConnection.Close()
                Exit Sub
            End Try

            'Se cierra la conexión con la Base de Datos
            myConnection.Close()

        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

End Class
