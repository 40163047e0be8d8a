' Shared helpers used across the application: fetching a web page as text, spelling a number out
' in Spanish words, checking a card number's check digit, e-mailing status notices for a messaging
' folio, and looking up the period that covers a date range. The routines that query the database
' through DbConn open their own connection, run parameterized queries and close it before
' returning. DbSoldaRix is different: it hands an open connection to the caller, who must close
' it. Most failures are caught and come back as an empty string or a silent return. The public
' fields at the end hold navigation state that persists for the whole process.
Option Strict Off
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Net.Mail
Imports System.Windows.Forms
Partial Module modTalviVo

    Public Function GetPageHTML(ByVal URL As String) As String
        Dim resPagina As String
        ' WebClient.DownloadData returns the raw response bytes, which are then decoded below.
        Dim objWC As New System.Net.WebClient()
        Try

            Dim objBytes As Byte() = objWC.DownloadData(URL)

            ' Always decoded as UTF-8, whatever character set the server declares.
            resPagina = New System.Text.UTF8Encoding().GetString(objBytes)

        Catch ex As Exception
            ' Any failure (bad URL, network error, HTTP error status) comes back as an empty
            ' string, so callers cannot tell it apart from an empty page.
            resPagina = ""
        End Try

        Return resPagina
    End Function

    Public Function Num2Text(ByVal value As Double) As String

        ' Builds the words recursively, and Select Case takes the first matching Case. Exact
        ' values must therefore stay above the range test that follows them; for example 20 is
        ' tested only after "Is < 20" has failed. Expects a non-negative whole number.
        Select Case value

            Case 0 : Num2Text = "CERO"
            Case 1 : Num2Text = "UN"
            Case 2 : Num2Text = "DOS"
            Case 3 : Num2Text = "TRES"
            Case 4 : Num2Text = "CUATRO"
            Case 5 : Num2Text = "CINCO"
            Case 6 : Num2Text = "SEIS"
            Case 7 : Num2Text = "SIETE"
            Case 8 : Num2Text = "OCHO"
            Case 9 : Num2Text = "NUEVE"
            Case 10 : Num2Text = "DIEZ"
            Case 11 : Num2Text = "ONCE"
            Case 12 : Num2Text = "DOCE"
            Case 13 : Num2Text = "TRECE"
            Case 14 : Num2Text = "CATORCE"
            Case 15 : Num2Text = "QUINCE"
            ' Covers 16 to 19; for example 17 gives "DIECI" & "SIETE" = "DIECISIETE".
            Case Is < 20 : Num2Text = "DIECI" & Num2Text(value - 10)
            Case 20 : Num2Text = "VEINTE"
            Case Is < 30 : Num2Text = "VEINTI" & Num2Text(value - 20)
            Case 30 : Num2Text = "TREINTA"
            Case 40 : Num2Text = "CUARENTA"
            Case 50 : Num2Text = "CINCUENTA"
            Case 60 : Num2Text = "SESENTA"
            Case 70 : Num2Text = "SETENTA"
            Case 80 : Num2Text = "OCHENTA"
            Case 90 : Num2Text = "NOVENTA"
            ' Splits into tens and units; for example 45 gives Num2Text(40) & " Y " & Num2Text(5)
            ' = "CUARENTA Y CINCO".
            Case Is < 100 : Num2Text = Num2Text(Int(value \ 10) * 10) & " Y " & Num2Text(value Mod 10)
            Case 100 : Num2Text = "CIEN"
            Case Is < 200 : Num2Text = "CIENTO " & Num2Text(value - 100)
            ' Prefixes the hundreds digit; for example 300 gives "TRES" & "CIENTOS" =
            ' "TRESCIENTOS". The irregular forms 500, 700 and 900 have their own cases below.
            Case 200, 300, 400, 600, 800 : Num2Text = Num2Text(Int(value \ 100)) & "CIENTOS"
            Case 500 : Num2Text = "QUINIENTOS"
            Case 700 : Num2Text = "SETECIENTOS"
            Case 900 : Num2Text = "NOVECIENTOS"
            ' For example 345 gives Num2Text(300) & " " & Num2Text(45) = "TRESCIENTOS CUARENTA Y
            ' CINCO".
            Case Is < 1000 : Num2Text = Num2Text(Int(value \ 100) * 100) & " " & Num2Text(value Mod 100)
            Case 1000 : Num2Text = "MIL"
            Case Is < 2000 : Num2Text = "MIL " & Num2Text(value Mod 1000)
            Case Is < 1000000
                Num2Text = Num2Text(Int(value \ 1000)) & " MIL"
                ' With Option Strict Off a non-zero remainder counts as True, so the remainder is
                ' appended only when it is non-zero; for example 25000 gives just "VEINTICINCO
                ' MIL".
                If value Mod 1000 Then Num2Text = Num2Text & " " & Num2Text(value Mod 1000)
            Case 1000000 : Num2Text = "UN MILLON"
            Case Is < 2000000 : Num2Text = "UN MILLON " & Num2Text(value Mod 1000000)
            Case Is < 1000000000000.0#
                ' Uses floating division with Int instead of Mod so the millions count works for
                ' large values. For example 2500000 gives "DOS MILLONES " followed by
                ' Num2Text(500000) = "QUINIENTOS MIL".
                Num2Text = Num2Text(Int(value / 1000000)) & " MILLONES "
                If (value - Int(value / 1000000) * 1000000) Then _
                   Num2Text = Num2Text & Num2Text(value - Int(value / 1000000) * 1000000)
            Case 1000000000000.0# : Num2Text = "UN BILLON"
            Case Is < 2000000000000.0# _
              : Num2Text = "UN BILLON " & Num2Text(value - Int(value / 1000000000000.0#) * 1000000000000.0#)
            Case Else : Num2Text = Num2Text(Int(value / 1000000000000.0#)) & " BILLONES"
                If (value - Int(value / 1000000000000.0#) * 1000000000000.0#) Then _
                   Num2Text = Num2Text & " " & Num2Text(value - Int(value / 1000000000000.0#) * 1000000000000.0#)
        End Select

    End Function

    ''' <summary>
    ''' Luhn check: working from the right, every second digit is doubled and 9 is subtracted from
    ''' any result above 9. The number is valid when the total is a multiple of 10.
    ''' </summary>
    Public Function ValidaTC(ByVal strNumTC As String) As Boolean
        Dim lngI, lngDigito, lngSuma, lngNumPto, lngModulo As Integer
        Dim chrDigito As Char

        lngSuma = 0

        lngNumPto = Len(strNumTC)
        ' The digits to double are those whose index has the same parity as the length. With a
        ' length of 2, index 0 is doubled, so "18" gives 2 + 8 = 10 and passes.
        lngModulo = lngNumPto Mod 2

        For lngI = 0 To lngNumPto - 1
            chrDigito = strNumTC.Chars(lngI)
            ' Char.GetNumericValue returns -1 for characters that are not digits, and that -1 is
            ' added to the sum. Only digits should be passed in. An empty string skips the loop
            ' and returns True.
            lngDigito = Char.GetNumericValue(chrDigito)
            If lngI Mod 2 = lngModulo Then
                lngDigito = lngDigito * 2
            End If
            If lngDigito > 9 Then
                lngDigito = lngDigito - 9
            End If
            lngSuma = lngSuma + lngDigito
        Next lngI

        If lngSuma Mod 10 = 0 Then
            ValidaTC = True
        Else
            ValidaTC = False
        End If
    End Function
    ''' <summary>
    ''' Estatus selects the message text. menFolio together with the current strSucId identifies the
    ''' messaging record. The mail goes from the branch's leader messenger address to the e-mail of
    ''' the user who owns the folio.
    ''' </summary>
    Public Sub SendMail(ByVal Estatus As Integer, ByVal menFolio As Integer)
        Dim objConn As SqlClient.SqlConnection = DbConn()

        If objConn IsNot Nothing Then

            Dim objStrCmd As SqlClient.SqlCommand
            Dim strMailOrig As String
            Dim strMailDest As String
            Dim strServMail As String
            Dim strSQL As String
            Dim strNomMen As String

            Try
                objStrCmd = New SqlClient.SqlCommand
                objStrCmd.Connection = objConn
                ' Both parameters are added once, and every later query reuses the same command by
                ' changing only CommandText. strSucId falls back to an empty string when it is
                ' Nothing.
                objStrCmd.Parameters.AddWithValue("@suc_id", If(strSucId, ""))
                objStrCmd.Parameters.AddWithValue("@men_folio", CStr(menFolio))

                strMailOrig = ""
                strSQL = "SELECT mjro_email FROM mensajero WHERE mjro_lider = 'TRUE' " &
                         "AND suc_id = @suc_id "

                objStrCmd.CommandText = strSQL

                ' ExecuteScalar returns the first column of the first row, or Nothing when no row
                ' matches.
                strMailOrig = objStrCmd.ExecuteScalar()

                strSQL = "SELECT usr_email FROM usuario WHERE usr_id = " &
                         "(SELECT usr_id FROM mensajeria WHERE men_folio = @men_folio AND " &
                         "suc_id = @suc_id) AND " &
                         "suc_id = @suc_id"

                objStrCmd.CommandText = strSQL

                strMailDest = objStrCmd.ExecuteScalar()

                strSQL = "SELECT men_destinatario FROM mensajeria WHERE " &
                         "men_folio = @men_folio AND suc_id = @suc_id "

                objStrCmd.CommandText = strSQL

                strNomMen = objStrCmd.ExecuteScalar()

                strServMail = ""
                strSQL = "SELECT ISNULL(mjro_servidor_smtp, '') FROM mensajero WHERE mjro_lider = 'TRUE' " &
                         "AND suc_id = @suc_id "

                objStrCmd.CommandText = strSQL

                ' ISNULL in the query turns a NULL server column into '' so the Trim test below
                ' can handle it.
                strServMail = objStrCmd.ExecuteScalar()

                ' If a lookup returned Nothing, Trim throws; the outer Catch then closes the
                ' connection and no mail is sent. Because And does not short-circuit, all three
                ' values are evaluated.
                If strMailOrig.Trim <> "" And strMailDest.Trim <> "" And strServMail.Trim <> "" Then

                    Dim objMailMessage As MailMessage = New MailMessage()

                    ' Define From and To
                    objMailMessage.From = New MailAddress(strMailOrig)
                    objMailMessage.To.Add(strMailDest)

                    ' Define Subject and Body
                    objMailMessage.Subject = "Aviso de SYSTEM ANT DRAVERA"

                    Select Case Estatus
                        Case 1
                            'LA MENSAJERIA PARA <PASAJERO> HA SIDO SOLICITADA...
                            objMailMessage.Body = "LA MENSAJERIA PARA " & strNomMen & " HA SIDO SOLICITADA..."
                        Case 2
                            Dim strMjro As String = ""
                            strSQL = "SELECT (mjro_nombre + ' ' + mjro_paterno) As Nombre FROM mensajero "
                            strSQL &= "WHERE usr_id_mjro = (SELECT usr_id_mjro FROM mensajeria_asignacion "
                            strSQL &= "WHERE men_folio = @men_folio AND suc_id = @suc_id) "

                            objStrCmd.CommandText = strSQL

                            ' Only status 2 needs the assigned messenger's name, which is looked
                            ' up through mensajeria_asignacion by the same folio and branch.
                            strMjro = objStrCmd.ExecuteScalar

                            'LA MENSAJERIA PARA <PASAJERO> ESTA EN PROCESO... <CRLF> A CARGO DE <FULANO>
                            objMailMessage.Body = "LA MENSAJERIA PARA " & strNomMen & " ESTA EN PROCESO... " & vbCrLf & _
                                                  "A CARGO DE " & strMjro
                        Case 3
                            'LA MENSAJERIA PARA <PASAJERO> HA SIDO POSPUESTA...
                            objMailMessage.Body = "LA MENSAJERIA PARA " & strNomMen & " HA SIDO POSPUESTA..."
                        Case 4
                            'LA MENSAJERIA PARA <PASAJERO> FUE ENTREGADA...
                            objMailMessage.Body = "LA MENSAJERIA PARA " & strNomMen & " FUE ENTREGADA..."
                        Case 5
                            'LA MENSAJERIA PARA <PASAJERO> FUE CANCELADA...
                            objMailMessage.Body = "LA MENSAJERIA PARA " & strNomMen & " FUE CANCELADA..."
                        Case Else
                            objMailMessage.Body = "SISTEMAS DE MENSAJES DE ANT DRAVERA..."
                    End Select

                    ' Define body as HTML
                    objMailMessage.IsBodyHtml = True

                    ' Define priority
                    objMailMessage.Priority = MailPriority.Normal

                    ' Instantiate an SmtpClient class
                    Dim objSmtpClient As SmtpClient = New SmtpClient()

                    ' Define the SMTP server to use
                    objSmtpClient.Host = strServMail

                    ' Send the e-mail message
                    Try
                        ' A failed send is swallowed here, so the connection below is still
                        ' closed.
                        objSmtpClient.Send(objMailMessage)
                    Catch ex As Exception
                    End Try

                End If

            Catch Exp As Exception
                ' Database errors close the connection and leave without sending.
                objConn.Close()
                Exit Sub
            End Try
            objConn.Close()
        End If
    End Sub
    ''' <summary>
    ''' Finds the period whose start is on or before dtFecIni and whose end is on or after dtFecFin,
    ''' so it covers the whole range. It then reorders the characters of that period code.
    ''' </summary>
    Public Function PeriodoBSPLink(ByVal dtFecIni As Date, ByVal dtFecFin As Date) As String
        Dim strPeriodoBSP As String = ""
        Dim objConn As SqlClient.SqlConnection = DbConn()

        If objConn IsNot Nothing Then

            Dim objStrCmd As SqlClient.SqlCommand
            Dim strSQL As String

            objStrCmd = New SqlClient.SqlCommand
            objStrCmd.Connection = objConn

            strSQL = "SELECT "
            strSQL &= "pbsp_periodo_bsp "
            strSQL &= "FROM "
            strSQL &= "tsr_periodo_bsp "
            strSQL &= "WHERE "
            strSQL &= "pbsp_fecha_inicia <= @fec_ini AND "
            strSQL &= "pbsp_fecha_termina >= @fec_fin "

            objStrCmd.CommandText = strSQL
            objStrCmd.Parameters.AddWithValue("@fec_ini", dtFecIni)
            objStrCmd.Parameters.AddWithValue("@fec_fin", dtFecFin)

            Try
                strPeriodoBSP = objStrCmd.ExecuteScalar
                ' Characters 4–7, then 2–3, then 1; for example "abcdefg" becomes "defgbca".
                strPeriodoBSP = Mid(strPeriodoBSP, 4, 4) & Mid(strPeriodoBSP, 2, 2) & Mid(strPeriodoBSP, 1, 1)
            Catch ex As Exception
                ' A query failure, or a value that cannot be converted to String, yields an empty
                ' result.
                strPeriodoBSP = ""
            End Try

            objConn.Close()

        End If

        PeriodoBSPLink = strPeriodoBSP
    End Function

    ''' <summary>
    ''' Runs the same lookup as PeriodoBSPLink but returns the stored period code unchanged, or ""
    ''' on failure.
    ''' </summary>
    Public Function PeriodoBSP(ByVal dtFecIni As Date, ByVal dtFecFin As Date) As String
        Dim strPeriodoBSP As String = ""
        Dim objConn As SqlClient.SqlConnection = DbConn()

        If objConn IsNot Nothing Then

            Dim objStrCmd As SqlClient.SqlCommand
            Dim strSQL As String

            objStrCmd = New SqlClient.SqlCommand
            objStrCmd.Connection = objConn

            strSQL = "SELECT "
            strSQL &= "pbsp_periodo_bsp "
            strSQL &= "FROM "
            strSQL &= "tsr_periodo_bsp "
            strSQL &= "WHERE "
            strSQL &= "pbsp_fecha_inicia <= @fec_ini AND "
            strSQL &= "pbsp_fecha_termina >= @fec_fin "

            objStrCmd.CommandText = strSQL
            objStrCmd.Parameters.AddWithValue("@fec_ini", dtFecIni)
            objStrCmd.Parameters.AddWithValue("@fec_fin", dtFecFin)

            Try
                strPeriodoBSP = objStrCmd.ExecuteScalar
            Catch ex As Exception
                strPeriodoBSP = ""
            End Try

            objConn.Close()

        End If

        PeriodoBSP = strPeriodoBSP
    End Function

    '****************************************************************
    '****    FUNCIÓN PARA CONECTARSE AL BACK OFFICE EN SQL SERVER  ****
    '****************************************************************
    ' Back-office documents (documento, documento_servicio, contacto) read by frmReembolsos
    ' when bAnt is set; they live on the same server as DbAntBOF.
    Public Function DbSoldaRix() As SqlClient.SqlConnection
        ' Len of Nothing is 0, and with Option Strict Off any non-zero length counts as True, so
        ' an unset server name takes the Else branch.
        If Len(strServidor) Then
            Dim cn As New SqlClient.SqlConnection("data source=" & strServidor & ";initial catalog=ant;password=YOUR_PASSWORD;persist security info=True;user id=ant;packet size=4096")
            Try
                cn.Open()
            Catch ex As SqlClient.SqlException
                MessageBox.Show("No se puede conectar a la base de datos debido a la siguiente causa: " & ex.Message, "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            Return cn
        Else
            MessageBox.Show("Imposible conectarse a la base de datos", "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If
    End Function

    'Navegación BSPLink (frmBSPLink / frmListado)
    Public intCapturaBSPLink As Integer 'Tipo de captura en BSPLink ( 1-Reembolso, 2-ADM, 3-ACM )
    Public bDentroBSPLink As Boolean 'Se esta navegando dentro de BSPLink
    Public bNoNavegar As Boolean 'La siguiente pagina es un detalle
    Public bActualizandoEst As Boolean 'Actualizando estatus desde el listado
    Public bReembolsosDisp As Boolean 'Captura de reembolsos disponibles
    Public bAdmDisp As Boolean 'Captura de ADMs disponibles
    Public bAcmDisp As Boolean 'Captura de ACMs disponibles
    Public bReembPer As Boolean 'Captura de reembolsos por periodo
    Public bAdmPer As Boolean 'Captura de ADMs por periodo
    Public bAcmPer As Boolean 'Captura de ACMs por periodo
    Public strUrlAnt As String = "" 'URL anterior dentro de BSPLink
    Public strUsrBSPLink As String = "" 'Usuario BSPLink
    ''' <summary>
    ''' These are Public module fields, so every form sees the same values and they keep them until
    ''' they are reassigned.
    ''' </summary>
    Public strPwdBSPLink As String = "" 'Contraseña BSPLink

End Module
