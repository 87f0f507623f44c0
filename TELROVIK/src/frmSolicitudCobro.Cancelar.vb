' Cancels a charge request inside one database transaction by setting its status to 0 and then
' inserting a log row with the user's email and a timestamp. If either statement fails, the
' routine rolls back both, closes the connection, shows the error and stops. Only when both
' succeed does it commit and show the cancelled label.
Imports System.Data.SqlClient

Partial Public Class frmSolicitudCobro
    Inherits System.Windows.Forms.Form

    Private Sub Cancelar()
        Dim cnn As SqlConnection
        Dim cmdIns As SqlCommand
        Dim trnIns As SqlTransaction
        Dim strSql As String

        cnn = DbConn()
        ' No message is shown here when no connection is returned; the routine just ends.
        If cnn Is Nothing Then Exit Sub

        trnIns = cnn.BeginTransaction()
        cmdIns = New SqlCommand
        cmdIns.Connection = cnn
        ' Binding the command to the transaction makes the update and the log insert commit or
        ' roll back together.
        cmdIns.Transaction = trnIns

        'Actualizar el estatus de la solicitud
        strSql = ""
        strSql = "UPDATE telrovik_agencia_solicitud_cobro SET solcob_estatus = 0 WHERE "
        strSql &= "agencia_id = @agencia_id AND "
        strSql &= "evento_id = @evento_id AND "
        strSql &= "cot_id = @cot_id AND "
        strSql &= "solcob_id = @solcob_id"
        cmdIns.CommandText = strSql
        ' The request row is matched on four keys taken from the form fields dblAgSel, dblEveId,
        ' dblCotId and Clave.
        cmdIns.Parameters.AddWithValue("@agencia_id", dblAgSel)
        cmdIns.Parameters.AddWithValue("@evento_id", dblEveId)
        cmdIns.Parameters.AddWithValue("@cot_id", dblCotId)
        cmdIns.Parameters.AddWithValue("@solcob_id", Clave)
        Try
            cmdIns.ExecuteScalar()
        Catch ex As Exception
            trnIns.Rollback()
            cnn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        strSql = "INSERT INTO [corponline].[dbo].[telrovik_agencia_solicitud_cobro_bitacora]"
        strSql &= "([agencia_id]"
        strSql &= ",[evento_id]"
        strSql &= ",[cot_id]"
        strSql &= ",[solcob_id]"
        strSql &= ",[ageusr_email]"
        strSql &= ",[solcobbit_fecha]"
        strSql &= ",[solcobbit_descripcion]) "
        strSql &= "VALUES("
        strSql &= "@agencia_id"
        strSql &= ",@evento_id"
        strSql &= ",@cot_id"
        strSql &= ",@solcob_id"
        strSql &= ",@ageusr_email"
        strSql &= ",@solcobbit_fecha"
        strSql &= ",'CANCELACION DE LA SOLICITUD')"
        ' The same command object is reused, so the four key parameters added for the update also
        ' feed the log insert; only the email and date are added.
        cmdIns.CommandText = strSql
        cmdIns.Parameters.AddWithValue("@ageusr_email", strUsrEmail)
        ' The timestamp is sent as text in the pattern year, month, day, then 24-hour time, taken
        ' from the local clock.
        cmdIns.Parameters.AddWithValue("@solcobbit_fecha", Format(Now, "yyyyMMdd HH:mm:ss"))
        Try
            cmdIns.ExecuteScalar()
        Catch ex As Exception
            trnIns.Rollback()
            cnn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' Reached only when both statements succeeded.
        trnIns.Commit()
        cnn.Close()
        lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
        MessageBox.Show("La solicitud se canceló correctamente!", "SOLICITUD CANELADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

End Class
