' Stand-in for CrystalDecisions.Windows.Forms.CrystalReportViewer (Crystal Reports for .NET), written from the
' program's use: a control placed by the designers (Dock, Location, Size, Name, TabIndex, Enabled, ActiveViewIndex,
' BorderStyle, BeginInit/EndInit through ISupportInitialize) that shows the ReportDocument given in ReportSource
' (frmInfoBoletos.vb, frmCartaReembolso.vb). It shows the report's title and the rows its query returns in a grid.
' As with the original, errors while reading the report are raised from the ReportSource assignment.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.UserControl
        Implements ISupportInitialize

        Private ReadOnly lblTitulo As New System.Windows.Forms.Label()
        Private ReadOnly dgvDatos As New System.Windows.Forms.DataGridView()
        Private objFuente As Object
        Private intVistaActiva As Integer = -1

        Public Sub New()
            lblTitulo.Dock = System.Windows.Forms.DockStyle.Top
            lblTitulo.Height = 32
            lblTitulo.Font = New System.Drawing.Font("Arial", 12, System.Drawing.FontStyle.Bold)
            lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            dgvDatos.Dock = System.Windows.Forms.DockStyle.Fill
            dgvDatos.ReadOnly = True
            dgvDatos.AllowUserToAddRows = False
            dgvDatos.AllowUserToDeleteRows = False
            dgvDatos.RowHeadersVisible = False
            dgvDatos.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
            dgvDatos.BackgroundColor = System.Drawing.SystemColors.Window
            Controls.Add(dgvDatos)
            Controls.Add(lblTitulo)
        End Sub

        ''' <summary>The report shown: a ReportDocument (or a path to a report definition file).</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ReportSource As Object
            Get
                Return objFuente
            End Get
            Set(ByVal value As Object)
                Dim doc As ReportDocument = TryCast(value, ReportDocument)
                If doc Is Nothing AndAlso TypeOf value Is String Then
                    doc = New ReportDocument()
                    doc.Load(CStr(value))
                End If
                If value IsNot Nothing AndAlso doc Is Nothing Then
                    Throw New ArgumentException("Invalid report source.", NameOf(value))
                End If
                objFuente = value
                If doc Is Nothing Then
                    lblTitulo.Text = ""
                    dgvDatos.DataSource = Nothing
                    intVistaActiva = -1
                Else
                    Dim dt As DataTable = doc.ObtenerDatos()
                    lblTitulo.Text = doc.ObtenerTitulo()
                    dgvDatos.DataSource = dt
                    intVistaActiva = 1
                End If
            End Set
        End Property

        Public Property ActiveViewIndex As Integer
            Get
                Return intVistaActiva
            End Get
            Set(ByVal value As Integer)
                intVistaActiva = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
