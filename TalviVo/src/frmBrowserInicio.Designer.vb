<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowserInicio
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBrowserInicio))
        Me.wbHomeNet = New System.Windows.Forms.WebBrowser
        Me.SuspendLayout()
        '
        'wbHomeNet
        '
        Me.wbHomeNet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbHomeNet.Location = New System.Drawing.Point(0, 0)
        Me.wbHomeNet.MinimumSize = New System.Drawing.Size(23, 19)
        Me.wbHomeNet.Name = "wbHomeNet"
        Me.wbHomeNet.Size = New System.Drawing.Size(341, 266)
        Me.wbHomeNet.TabIndex = 0
        Me.wbHomeNet.Url = New System.Uri("http://www.microsoft.com", System.UriKind.Absolute)
        '
        'frmBrowserInicio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(341, 266)
        Me.Controls.Add(Me.wbHomeNet)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBrowserInicio"
        Me.Text = "ANT Home Net"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbHomeNet As System.Windows.Forms.WebBrowser
End Class
