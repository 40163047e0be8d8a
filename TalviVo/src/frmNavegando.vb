''' <summary>
''' Shows a waiting form whose caption and note come from properties, then lets shared flags drive
''' it through a timer. On each tick it may swap in a live caption, show one message box chosen by
''' number, and close itself once navigation has ended and no box is open.
''' </summary>
Public Class frmNavegando
    ''' <summary>
    ''' Load copies these into the labels only once, so set Leyenda and Nota before the form is
    ''' shown.
    ''' </summary>
    Private strLeyenda As String = "", strNota As String = ""
    Private bMostrandoMsg As Boolean = False
    Public Property Leyenda() As String
        Set(ByVal Value As String)
            strLeyenda = Value
        End Set
        Get
            Return strLeyenda
        End Get
    End Property
    Public Property Nota() As String
        Set(ByVal Value As String)
            strNota = Value
        End Set
        Get
            Return strNota
        End Get
    End Property
    Private Sub frmNavegando_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblLeyenda.Text = Me.Leyenda
        Me.lblNota.Text = Me.Nota
    End Sub
    Private Sub tmrNavegando_Tick(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles tmrNavegando.Tick
        If bActMsg Then
            Me.lblLeyenda.Text = strMsgAct
        End If

        If bMensaje Then
            ' Clearing the flag before the box opens makes each raised request show exactly one
            ' box.
            bMensaje = False
            ' MessageBox.Show is modal but still pumps messages, so later ticks can run while it
            ' is open; this flag stops those ticks from closing the form.
            bMostrandoMsg = True
            ' Numbers outside 1 to 5 show nothing and are simply consumed.
            Select Case intNumMsg
                Case 1
                    MessageBox.Show("No se puede establecer la conexión con la página del BSPLink.", "PAGINA NO DISPONIBLE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("Los reembolsos se descargaron correctamente!", "REEMBOLSOS DESCARGADOS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 3
                    MessageBox.Show("Los reembolsos se actualizaron correctamente!", "REEMBOLSOS ACTUALIZADOS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 4
                    MessageBox.Show("Los ADM's se descargaron correctamente!", "ADM's DESCARGADOS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 5
                    MessageBox.Show("Los ACM's se descargaron correctamente!", "ACM's DESCARGADOS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
            bMostrandoMsg = False
        End If

        If Not bNavegando AndAlso Not bMostrandoMsg Then
            Me.Close()
        End If

    End Sub
End Class
