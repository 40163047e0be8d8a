''' <summary>
''' Soporte remoto: reúne los datos que pide soporte técnico (producto, versión, razón social,
''' RFC, país, llave de la licencia, vigencia del mantenimiento, servidor, usuario y oficina) y
''' abre el sitio del proveedor, el mismo de LinkVELVEROFavoritos. Cuando la licencia de
''' mantenimiento caducó (bActivaSoporte = False) lo indica, como el aviso del inicio.
''' </summary>
Public Class frmSoporte

    Private Const strSitioProveedor As String = "http://www.proveedor.example"

    Private Sub frmSoporte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        InfoSoporte()
    End Sub

    ''' <summary>
    ''' Sets the captions for intIdioma 1, 2 or 3 (Spanish, English, Portuguese). Any other value
    ''' leaves the designer captions as they are, while InfoSoporte still writes its text in
    ''' Spanish, so a form with such a value can mix languages.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1
                Me.Text = "Soporte Remoto"
                tslTitulo.Text = "Soporte Remoto"
                tsbSitio.Text = "Sitio del proveedor"
                tsbCerrar.Text = "Cerrar"
            Case 2
                Me.Text = "Remote Support"
                tslTitulo.Text = "Remote Support"
                tsbSitio.Text = "Vendor site"
                tsbCerrar.Text = "Close"
            Case 3
                Me.Text = "Suporte Remoto"
                tslTitulo.Text = "Suporte Remoto"
                tsbSitio.Text = "Site do fornecedor"
                tsbCerrar.Text = "Fechar"
        End Select
    End Sub

    Private Sub InfoSoporte()
        Dim msg As String = ""
        ' The day-first pattern is used for all three languages and does not follow the machine's
        ' culture settings.
        Dim strVigencia As String = Format(dtFecFinVal, "dd/MM/yyyy")

        ' Value 2 builds English text, value 3 Portuguese, and every other value, 1 included,
        ' falls to Spanish.
        Select Case intIdioma
            Case 2
                ' The expiry warning starts an empty msg and ends with a blank line. Each line
                ' after it is appended, so when support is active the text starts directly with
                ' the product name.
                If Not bActivaSoporte Then
                    msg = "Your maintenance, updates and technical support licence has expired." & vbCrLf & "Please contact your distributor to renew it." & vbCrLf & vbCrLf
                End If
                msg = msg & NombreProducto(intProducto) & vbCrLf
                ' Application.ProductVersion reads the running assembly's version attributes, so
                ' the shown version changes only when the built assembly changes.
                msg = msg & "Version " & Application.ProductVersion & vbCrLf & vbCrLf
                msg = msg & "Company: " & strRazonSocial & vbCrLf
                msg = msg & "RFC: " & strRfc & vbCrLf
                msg = msg & "Country: " & strPais & vbCrLf
                msg = msg & "Product key: " & strProductKey & vbCrLf
                msg = msg & "Maintenance valid until: " & strVigencia & vbCrLf & vbCrLf
                msg = msg & "Server: " & strServidor & vbCrLf
                ' Id and name are joined with " - ". If one of them is empty, the separator still
                ' appears.
                msg = msg & "User: " & strUsrId & " - " & strUsrNombre & vbCrLf
                msg = msg & "Office: " & strSucId & " - " & strSucNombre
            Case 3
                If Not bActivaSoporte Then
                    msg = "Sua licença de manutenção, atualizações e suporte técnico expirou." & vbCrLf & "Para renová-la entre em contato com seu distribuidor." & vbCrLf & vbCrLf
                End If
                msg = msg & NombreProducto(intProducto) & vbCrLf
                msg = msg & "Versão " & Application.ProductVersion & vbCrLf & vbCrLf
                msg = msg & "Razão social: " & strRazonSocial & vbCrLf
                msg = msg & "RFC: " & strRfc & vbCrLf
                msg = msg & "País: " & strPais & vbCrLf
                msg = msg & "Código do produto: " & strProductKey & vbCrLf
                msg = msg & "Manutenção vigente até: " & strVigencia & vbCrLf & vbCrLf
                msg = msg & "Servidor: " & strServidor & vbCrLf
                msg = msg & "Usuário: " & strUsrId & " - " & strUsrNombre & vbCrLf
                msg = msg & "Escritório: " & strSucId & " - " & strSucNombre
            Case Else
                If Not bActivaSoporte Then
                    msg = "Su licencia de mantenimiento, actualizaciones y soporte técnico ha caducado." & vbCrLf & "Para renovarla por favor póngase en contacto con su distribuidor." & vbCrLf & vbCrLf
                End If
                msg = msg & NombreProducto(intProducto) & vbCrLf
                msg = msg & "Versión " & Application.ProductVersion & vbCrLf & vbCrLf
                msg = msg & "Razón social: " & strRazonSocial & vbCrLf
                msg = msg & "RFC: " & strRfc & vbCrLf
                msg = msg & "País: " & strPais & vbCrLf
                msg = msg & "Código del producto: " & strProductKey & vbCrLf
                msg = msg & "Mantenimiento vigente hasta: " & strVigencia & vbCrLf & vbCrLf
                msg = msg & "Servidor: " & strServidor & vbCrLf
                msg = msg & "Usuario: " & strUsrId & " - " & strUsrNombre & vbCrLf
                ' The office line has no trailing vbCrLf, so the text ends without an empty last
                ' line.
                msg = msg & "Oficina: " & strSucId & " - " & strSucNombre
        End Select

        txtInfo.Text = msg
        ' Setting the length to zero clears any selection, so the text is not shown highlighted
        ' when the box gets focus.
        txtInfo.SelectionLength = 0
    End Sub

    'Abre el sitio del proveedor en el navegador predeterminado
    Private Sub tsbSitio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSitio.Click
        Try
            ' Process.Start hands the address to the shell. If no program is set to open it, the
            ' call throws and the handler below reports the message.
            Process.Start(strSitioProveedor)
        Catch ex As Exception
            ' The error text follows the same language choice as InfoSoporte, with Spanish for any
            ' value other than 2 or 3.
            Select Case intIdioma
                Case 2
                    MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        ' Closing ends the form. The text is rebuilt from the shared values on each load, so
        ' reopening it shows current data.
        Me.Close()
    End Sub

End Class
