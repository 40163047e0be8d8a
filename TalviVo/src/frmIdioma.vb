' Lets the user choose one of three interface languages (1 Spanish, 2 English, 3 Portuguese),
' labelling its own controls in the current language held in intIdioma. Cambiar stores the choice
' in intIdioma and in the VB application settings under "ANT", strLlave, "IDIOMA", then sets
' bCambiarIdioma and closes. FormClosing turns that flag into the dialog result, so the caller
' sees OK only after Cambiar and Cancel otherwise.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports System.Data.SqlClient

Public Class frmIdioma
    ''' <summary>
    ''' Read in FormClosing; it stays False for Salir, the window's close box or Alt+F4, so those
    ''' all report Cancel.
    ''' </summary>
    Dim bCambiarIdioma As Boolean = False

#Region "Idioma"
    Private Sub frmIdioma_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
    End Sub
    Private Sub Idioma()
        ' A value outside 1 to 3 matches no case, and the controls keep their designer text.
        Select Case intIdioma
            Case 1
                Me.Text = "Idioma"
                tslNomCat.Text = "Idioma"
                tsbCambiar.Text = "Cambiar"
                tsbSalir.Text = "Salir"
                tsbSalir.ToolTipText = "Salir"
                lblIdioma.Text = "Seleccione el idioma:"
                rbEsp.Text = "Español"
                rbIng.Text = "Ingles"
                rbPor.Text = "Portugués"
            Case 2
                Me.Text = "Language"
                tslNomCat.Text = "Language"
                tsbCambiar.Text = "Change"
                tsbSalir.Text = "Exit"
                tsbSalir.ToolTipText = "Exit"
                lblIdioma.Text = "Choose language:"
                rbEsp.Text = "Spanish"
                rbIng.Text = "English"
                rbPor.Text = "Portuguese"
            Case 3
                Me.Text = "Idioma"
                tslNomCat.Text = "Idioma"
                tsbCambiar.Text = "Trocar"
                tsbSalir.Text = "Fechar"
                tsbSalir.ToolTipText = "Fechar"
                lblIdioma.Text = "Selecionar Idioma:"
                rbEsp.Text = "Espanhol"
                rbIng.Text = "Inglês"
                rbPor.Text = "Portugués"
        End Select
    End Sub
#End Region

#Region "Guardar Idioma"
    Private Sub tsbCambiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCambiar.Click
        ' If no option is checked, nothing is saved and intIdioma is unchanged, yet the flag still
        ' makes the dialog return OK.
        If rbEsp.Checked = True Then
            intIdioma = 1
            SaveSetting("ANT", strLlave, "IDIOMA", CStr(intIdioma))
        End If
        If rbIng.Checked = True Then
            intIdioma = 2
            SaveSetting("ANT", strLlave, "IDIOMA", CStr(intIdioma))
        End If
        If rbPor.Checked = True Then
            intIdioma = 3
            SaveSetting("ANT", strLlave, "IDIOMA", CStr(intIdioma))
        End If
        bCambiarIdioma = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs on every close path, so the result always follows the flag rather than whatever
    ''' DialogResult held before.
    ''' </summary>
    Private Sub frmIdioma_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case bCambiarIdioma
            Case True
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case False
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub
    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        ' Cleared so this close reports Cancel.
        bCambiarIdioma = False
        Me.Close()
    End Sub
#End Region

End Class
