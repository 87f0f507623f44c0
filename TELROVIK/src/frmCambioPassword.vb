Imports C1.Win.C1InputPanel
Imports System.Data.SqlClient
Public Class frmCambioPassword

    ''' <summary>
    ''' Set by the caller before the form is shown. The value is matched against ageusr_email, so it
    ''' holds an email address rather than a numeric id.
    ''' </summary>
    Private strUsrId As String = ""
    Public Property UsrId() As String
        Get
            Return strUsrId
        End Get
        Set(ByVal strParamValor As String)
            strUsrId = strParamValor
        End Set
    End Property

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' The empty check runs before the confirmation match. Either failure leaves the form open
        ' without touching the database.
        If txtPasswordNuevo.Text.Length = 0 Then
            MessageBox.Show("El password no puede estar vacio.", "PASSWORD INCORRECTO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If txtPasswordNuevo.Text <> txtPasswordConfirmar.Text Then
            MessageBox.Show("La confirmación del password es incorrecta.", "CONFIRMACION INCORRECTA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim dbcnTELROVIK As SqlConnection = DbConn()
        ' When DbConn returns Nothing, no update runs, no message is shown and the dialog stays
        ' open.
        If Not (dbcnTELROVIK Is Nothing) Then
            Dim cmdSql As New SqlCommand

            cmdSql.Connection = dbcnTELROVIK

            Dim strSql As String = ""

            ' Zeroing ageusr_cambiar_password together with the new password clears the
            ' must-change flag in the same statement.
            strSql = "UPDATE agencia_usuario SET ageusr_password = @password, ageusr_cambiar_password = 0 "
            strSql += "WHERE "
            strSql += "ageusr_email = @email"

            cmdSql.CommandText = strSql
            ' Both text boxes hold the same text by this point, so sending the confirmation value
            ' equals sending the new one.
            cmdSql.Parameters.AddWithValue("@password", txtPasswordConfirmar.Text)
            cmdSql.Parameters.AddWithValue("@email", If(UsrId, String.Empty))
            Try
                cmdSql.ExecuteScalar()
            Catch ex As Exception

                ' On failure the connection is closed and DialogResult is never set to OK.
                dbcnTELROVIK.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            dbcnTELROVIK.Close()
            MessageBox.Show("El cambio de password se realizó correctamente!", "PASSWORD ACTUALIZADO", MessageBoxButtons.OK, MessageBoxIcon.Question)
            ' OK tells the code that opened the dialog that the password was saved.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
