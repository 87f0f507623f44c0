Imports System.Data.SqlClient

Public Class frmPasswordAutorizacion
    ''' <summary>
    ''' Holds the outcome of the most recent check, set from the query count before the result
    ''' message is chosen.
    ''' </summary>
    Dim bPasswordOk As Boolean = False
    Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click

        If txtPassword.Text.Length = 0 Then
            MessageBox.Show("Necesita especificar el password de autorización.", "FALTA PASSWORD", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        Dim cnTELROVIK As SqlConnection

        cnTELROVIK = DbConn()

        ' When no connection comes back, the handler ends without a message and the dialog stays
        ' open.
        If cnTELROVIK Is Nothing = False Then
            Dim cmdTemp As SqlCommand

            cmdTemp = New SqlCommand

            cmdTemp.Connection = cnTELROVIK

            Dim strSQL As String = "SELECT COUNT(*) "

            strSQL &= "FROM "
            strSQL &= "agencia_usuario "
            strSQL &= "WHERE "
            ' The match is limited to users of the agency in dblAgSel, so a password that belongs
            ' only to another agency counts as zero.
            strSQL &= "agencia_id = " & dblAgSel & " AND "
            strSQL &= "ageusr_password_autorizacion = @password"

            cmdTemp.CommandText = strSQL
            cmdTemp.Parameters.AddWithValue("@password", txtPassword.Text)

            Try
                ' Any count above zero is accepted; for example, a count of 2 when two users share
                ' the password still sets bPasswordOk to True.
                If CInt(cmdTemp.ExecuteScalar) = 0 Then
                    bPasswordOk = False
                Else
                    bPasswordOk = True
                End If
            Finally
                ' Runs even if the query throws, so the command is disposed and the connection
                ' closed before the exception leaves the handler.
                cmdTemp.Dispose()
                cnTELROVIK.Close()
            End Try

            If bPasswordOk = False Then
                MessageBox.Show("El password ingresado es incorrecto.", "PASSWORD INCORRECTO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Else
                ' A caller using ShowDialog can tell this OK result apart from the Cancel set by
                ' btnCancelar.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If

    End Sub

    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
