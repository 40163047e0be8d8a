' Handles edits to the check column (column 3) of the fgCat grid, only when intModulo is
' SConcilTodos. It warns when the value in column 2 is already checked on another row. BeforeEdit
' and Click share the bChecked flag. BeforeEdit clears it when an unchecked box is about to be
' edited, and Click runs the duplicate check only while it is clear.
Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set after the user declines a duplicate, so later clicks skip the check until BeforeEdit
    ''' sees an unchecked box again.
    ''' </summary>
    Private bChecked As Boolean

    Private Sub fgCat_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCat.BeforeEdit
        ' Row 0 is the header row, so it is skipped.
        If e.Row > 0 Then
            Select Case intModulo
                Case eModulosTalviVo.SConcilTodos
                    Select Case e.Col
                        Case 3
                            If fgCat.GetData(e.Row, 3) = False Then
                                bChecked = False
                            End If
                    End Select
            End Select
        End If
    End Sub

    Private Sub fgCat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgCat.Click
        Dim i As Integer
        Dim iQ As Double
        If fgCat.Row > 0 Then
            Select Case intModulo
                Case eModulosTalviVo.SConcilTodos
                    Select Case fgCat.Col
                        Case 3
                            If bChecked = False Then
                                If IsNumeric(fgCat.GetData(fgCat.Row, 2)) Then
                                    iQ = CDbl(fgCat.GetData(fgCat.Row, 2))
                                    ' Scans every data row except the current one, comparing
                                    ' column 2 numerically, so 5 and 5.0 count as the same value.
                                    For i = 1 To fgCat.Rows.Count - 1
                                        If IsNumeric(fgCat.GetData(i, 2)) And i <> fgCat.Row Then
                                            If CDbl(fgCat.GetData(i, 2)) = iQ Then
                                                ' Each matching row that is already checked shows
                                                ' its own prompt. The loop goes on after Yes, so
                                                ' several matches can mean several prompts.
                                                If fgCat.GetData(i, 3) = True Then 'si ya hay uno igual, ver si lo agrega
                                                    If MessageBox.Show("Este boleto ya esta conciliado en otro renglon. Quiere agregarlo?", "BOLETO CONCILIADO", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No Then
                                                        fgCat.SetData(fgCat.Row, 3, False)
                                                        bChecked = True
                                                        Exit Sub
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                Else
                                    ' A row whose column 2 is not numeric can never stay checked.
                                    fgCat.SetData(fgCat.Row, 3, False)
                                End If
                            End If
                    End Select
            End Select
        End If
    End Sub

End Class
