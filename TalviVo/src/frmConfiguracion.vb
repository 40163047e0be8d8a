' Shows and edits per-key settings stored in the registry through GetSetting and SaveSetting under
' the ANT application name. On load, a packed list held under SystemInfo for strProducto is parsed
' into grid rows. Each key's own section, named strProducto plus the key, supplies its RFC, PP,
' LOCAL and REMOTO values, and PP is also turned into an ACTIVA or INACTIVA status. Saving walks
' the grid rows and writes PP, LOCAL and REMOTO back to the same sections before closing.
Imports C1.Win.C1FlexGrid

Public Class frmConfiguracion

    Private Sub frmConfiguracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Registros()
    End Sub

    ''' <summary>
    ''' Builds a seven-column grid holding only the header row, then scans the packed setting one
    ''' character at a time. Text gathers in sHead. A colon adds a row and stores the gathered text
    ''' as Razon Social. An at sign or the final character ends a key, stores it in column 0 of the
    ''' newest row and reads that key's section. Example: ACME:K1 stores ACME on the colon, and at
    ''' the final character 1 is appended, giving key K1 and section strProducto followed by K1.
    ''' </summary>
    Private Sub Registros()

        fgConfiguracion.Cols.Count = 7
        fgConfiguracion.Rows.Count = 1
        fgConfiguracion.Cols(0).Caption = "Llave"
        fgConfiguracion.Cols(1).Caption = "Razon Social"
        fgConfiguracion.Cols(2).Caption = "RFC"
        fgConfiguracion.Cols(3).Caption = "Fecha"
        fgConfiguracion.Cols(4).Caption = "Local"
        fgConfiguracion.Cols(5).Caption = "Remoto"
        fgConfiguracion.Cols(6).Caption = "Estatus"
        Dim i As Integer
        Dim i2 As Integer
        Dim sSetting As String = ""
        Dim sHead As String
        i = 1
        sHead = ""
        ' A missing or empty setting has length 0, so the loop never runs and the grid keeps only
        ' its header.
        i2 = Len(GetSetting("ANT", "SystemInfo", strProducto, ""))
        sSetting = GetSetting("ANT", "SystemInfo", strProducto, "")

        Do While i <= i2
            If Mid(sSetting, i, 1) <> "@" And Mid(sSetting, i, 1) <> ":" And i <> i2 Then
                sHead = sHead & Mid(sSetting, i, 1)

            ElseIf Mid(sSetting, i, 1) = ":" Then
                fgConfiguracion.AddItem("")
                fgConfiguracion.SetData(fgConfiguracion.Rows.Count - 1, 1, sHead)
                sHead = ""
            Else
                ' The final character is kept unless it is an at sign, which only marks the end of
                ' a key.
                If Mid(sSetting, i, 1) <> "@" Then
                    sHead = sHead & Mid(sSetting, i, 1)
                Else
                    sHead = sHead
                End If
                fgConfiguracion.SetData(fgConfiguracion.Rows.Count - 1, 0, sHead)
                Dim strFecTmp As String
                Dim strMes As String
                Dim strDia As String
                Dim strAno As String
                Dim strLlave As String = strProducto & sHead
                strFecTmp = ""
                ' Column 3 shows PP exactly as stored; the symbol-to-digit substitution below only
                ' feeds the status check.
                fgConfiguracion.SetData(fgConfiguracion.Rows.Count - 1, 3, GetSetting("ANT", strLlave, "PP", ""))
                strFecTmp = GetSetting("ANT", strLlave, "PP", "")
                strFecTmp = Replace(strFecTmp, "!", "1")
                strFecTmp = Replace(strFecTmp, "@", "2")
                strFecTmp = Replace(strFecTmp, "#", "3")
                strFecTmp = Replace(strFecTmp, "$", "4")
                strFecTmp = Replace(strFecTmp, "%", "5")
                strFecTmp = Replace(strFecTmp, "^", "6")
                strFecTmp = Replace(strFecTmp, "&", "7")
                strFecTmp = Replace(strFecTmp, "*", "8")
                strFecTmp = Replace(strFecTmp, "(", "9")
                strFecTmp = Replace(strFecTmp, ")", "0")
                ' After substitution, the text is read as month from characters 1 to 2, day from 3
                ' to 4 and year from 5 to 8.
                strMes = Mid(strFecTmp, 1, 2)
                strDia = Mid(strFecTmp, 3, 2)
                strAno = Mid(strFecTmp, 5, 4)
                Dim dtmFecha As Date = Now()
                ' DateDiff counts the days from now to that date, so a date of today or earlier
                ' marks the key INACTIVA and a later date marks it ACTIVA. CDate raises an
                ' exception when the rebuilt text is not a valid date for the current culture.
                If DateDiff(DateInterval.Day, dtmFecha, CDate(strMes & "/" & strDia & "/" & strAno)) <= 0 Then
                    fgConfiguracion.SetData(fgConfiguracion.Rows.Count - 1, 6, "INACTIVA")
                Else
                    fgConfiguracion.SetData(fgConfiguracion.Rows.Count - 1, 6, "ACTIVA")
                End If
                fgConfiguracion.SetData(fgConfiguracion.Rows.Count - 1, 2, GetSetting("ANT", strLlave, "RFC", ""))
                fgConfiguracion.SetData(fgConfiguracion.Rows.Count - 1, 4, GetSetting("ANT", strLlave, "LOCAL", ""))
                fgConfiguracion.SetData(fgConfiguracion.Rows.Count - 1, 5, GetSetting("ANT", strLlave, "REMOTO", ""))
                sHead = ""
            End If

            i = i + 1
        Loop
        fgConfiguracion.AutoSizeCols()

    End Sub
    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes PP, LOCAL and REMOTO for every row after the header, keyed by strProducto plus column
    ''' 0. RFC, Razon Social and Estatus are not saved, and editing the key column changes which
    ''' section receives the values.
    ''' </summary>
    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click

        Dim i As Integer
        Dim strLlave As String
        For i = 1 To fgConfiguracion.Rows.Count - 1
            strLlave = ""
            strLlave = strProducto & fgConfiguracion.GetData(i, 0)
            SaveSetting("ANT", strLlave, "PP", fgConfiguracion.GetData(i, 3))
            SaveSetting("ANT", strLlave, "LOCAL", fgConfiguracion.GetData(i, 4))
            SaveSetting("ANT", strLlave, "REMOTO", fgConfiguracion.GetData(i, 5))
        Next
        MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Me.Close()
    End Sub
End Class
