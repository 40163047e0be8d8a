Imports System.Data.SqlClient
Imports TalviVo.ConstantesGlobales
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports C1.Win

Partial Public Class frmReembolsos
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


End Class
