Option Compare Text

''' <summary>
''' Adds a new construction model (code, description, remark) to dt_constrdesc, so that it shows
''' in the models grid. A code already there breaks the table's unique rule and is refused.
''' </summary>
Public Class frmNewModel

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Try
            dt_constrdesc.Rows.Add(txtCode.Text, txtDesc.Text, txtRemark.Text)
            frmNNB.DataHasBeenChanged = True
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
