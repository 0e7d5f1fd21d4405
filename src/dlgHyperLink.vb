Imports TXTextControl

''' <summary>
''' Inserts a hyperlink into tx in place of its selection. tx must be set before ShowDialog.
''' </summary>
Public Class dlgHyperLink

    Public tx As TextControl

    Private Sub dlgHyperLink_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtText.Text = tx.Selection.Text
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' As in uiTextControl.SetText, a link needs both its text and its address.
        If txtText.Text <> "" And txtAddress.Text <> "" Then
            tx.HypertextLinks.Add(New HypertextLink(txtText.Text, txtAddress.Text))
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
