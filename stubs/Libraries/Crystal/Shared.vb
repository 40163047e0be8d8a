' Stand-in for CrystalDecisions.Shared (Crystal Reports for .NET), written from the program's calls in
' frmInfoBoletos.vb and frmCartaReembolso.vb: a ConnectionInfo filled with ServerName/DatabaseName/
' UserID/Password, a TableLogOnInfo that carries it to each report table, and ParameterValues filled
' with AddValue and handed to ParameterFieldDefinition.ApplyCurrentValues.
' No type here may be named like a framework type the importing files use unqualified (see libs.md §18).
Namespace CrystalDecisions.Shared

    ''' <summary>Logon data for the report's database: server (or ODBC data source name), database, user and password.</summary>
    Public Class ConnectionInfo
        Public Property ServerName As String = ""
        Public Property DatabaseName As String = ""
        Public Property UserID As String = ""
        Public Property Password As String = ""
    End Class

    ''' <summary>Logon data of one report table.</summary>
    Public Class TableLogOnInfo
        Public Property ConnectionInfo As ConnectionInfo = New ConnectionInfo()
        Public Property TableName As String = ""
    End Class

    ''' <summary>The values given to one report parameter, in the order they were added.</summary>
    Public Class ParameterValues
        Implements IEnumerable

        Private ReadOnly lstValores As New System.Collections.Generic.List(Of Object)

        Public Sub AddValue(ByVal valor As Object)
            lstValores.Add(valor)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return lstValores.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal indice As Integer) As Object
            Get
                Return lstValores(indice)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstValores.GetEnumerator()
        End Function
    End Class

End Namespace
