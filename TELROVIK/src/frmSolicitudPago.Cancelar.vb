' Cancels a payment request by setting its status to 0 in the main database and, when the form's
' link flag is set, in a second back-office database. It then records the cancellation in a log
' table and updates the form. The request is identified by the form's agency, event, quote and
' request-key fields, which must be set before Cancelar runs. Each database gets its own
' transaction. The main one spans both the status update and the log insert, so a failed insert
' undoes the status change, and it is committed before the back-office one.
Partial Public Class frmSolicitudPago
    Inherits System.Windows.Forms.Form

#Region "Funciones"

    Private Sub Cancelar()
        Dim dbConexion As SqlClient.SqlConnection
        Dim dbCmd As SqlClient.SqlCommand
        Dim dbTran As SqlClient.SqlTransaction
        Dim strSQL As String
        Dim dbConnBO As SqlClient.SqlConnection = Nothing
        Dim dbTranBO As SqlClient.SqlTransaction = Nothing

        dbConexion = DbConn()
        ' Without a connection the method leaves at once, changing nothing and showing no message.
        If dbConexion Is Nothing Then Exit Sub
        ' BeginTransaction needs an open connection, so DbConn is expected to return one already
        ' opened.
        dbTran = dbConexion.BeginTransaction
        dbCmd = New SqlClient.SqlCommand
        dbCmd.Connection = dbConexion
        dbCmd.Transaction = dbTran

        strSQL = ""
        strSQL = "UPDATE telrovik_agencia_solicitud_pago SET solpag_estatus = 0 WHERE "
        strSQL = strSQL & "agencia_id = @agencia_id AND "
        strSQL = strSQL & "evento_id = @evento_id AND "
        strSQL = strSQL & "cot_id = @cot_id AND "
        strSQL = strSQL & "solpag_id = @solpag_id"
        dbCmd.CommandText = strSQL
        dbCmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
        dbCmd.Parameters.AddWithValue("@evento_id", dblEveId)
        dbCmd.Parameters.AddWithValue("@cot_id", dblCotId)
        dbCmd.Parameters.AddWithValue("@solpag_id", Clave)

        Try
            ' ExecuteScalar runs the UPDATE and its result is discarded, so a key that matches no
            ' row still counts as success.
            dbCmd.ExecuteScalar()
        Catch ex As Exception
            dbTran.Rollback()
            dbConexion.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' This step is skipped when back-office linking is off or DbBO returns Nothing, and the
        ' cancellation then reaches only the main database.
        If bAgLigarBO = True Then
            dbConnBO = DbBO()
            If Not dbConnBO Is Nothing Then
                Dim dbCmdBO As New SqlClient.SqlCommand
                dbTranBO = dbConnBO.BeginTransaction
                dbCmdBO.Connection = dbConnBO
                dbCmdBO.Transaction = dbTranBO

                strSQL = "UPDATE solicitud_pago SET solpag_estatus = 0 WHERE solpag_id = @solpag_id"
                dbCmdBO.CommandText = strSQL
                ' The back-office row is matched on the request key alone, not on agency, event or
                ' quote.
                dbCmdBO.Parameters.AddWithValue("@solpag_id", Clave)

                Try
                    dbCmdBO.ExecuteScalar()
                Catch ex As Exception
                    dbTran.Rollback()
                    dbConexion.Close()
                    dbConnBO.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If
        End If

        strSQL = "INSERT INTO [corponline].[dbo].[telrovik_agencia_solicitud_pago_bitacora]"
        strSQL = strSQL & "([agencia_id]"
        strSQL = strSQL & ",[evento_id]"
        strSQL = strSQL & ",[cot_id]"
        strSQL = strSQL & ",[solpag_id]"
        strSQL = strSQL & ",[ageusr_email]"
        strSQL = strSQL & ",[solpagbit_fecha]"
        strSQL = strSQL & ",[solpagbit_descripcion]) "
        strSQL = strSQL & "VALUES("
        strSQL = strSQL & "@agencia_id"
        strSQL = strSQL & ",@evento_id"
        strSQL = strSQL & ",@cot_id"
        strSQL = strSQL & ",@solpag_id"
        strSQL = strSQL & ",@ageusr_email"
        ' The timestamp goes into the SQL text as a literal in the unseparated yyyyMMdd HH:mm:ss
        ' form, which SQL Server reads the same under any language setting.
        strSQL = strSQL & ",'" & Format(Now, "yyyyMMdd HH:mm:ss") & "'"
        strSQL = strSQL & ",'" & "CANCELACION DE LA SOLICITUD" & "')"
        dbCmd.CommandText = strSQL
        ' The same command and transaction are reused, so the UPDATE's parameters must be cleared
        ' before the INSERT's set is added.
        dbCmd.Parameters.Clear()
        dbCmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
        dbCmd.Parameters.AddWithValue("@evento_id", dblEveId)
        dbCmd.Parameters.AddWithValue("@cot_id", dblCotId)
        dbCmd.Parameters.AddWithValue("@solpag_id", Clave)
        ' A missing user email is stored as an empty string rather than NULL.
        dbCmd.Parameters.AddWithValue("@ageusr_email", If(strUsrEmail, ""))

        Try
            dbCmd.ExecuteScalar()
        Catch ex As Exception
            dbTran.Rollback()
            dbConexion.Close()
            If Not dbTranBO Is Nothing Then dbTranBO.Rollback()
            If Not dbConnBO Is Nothing Then dbConnBO.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Commits are reached only when every statement succeeded, because each failure path above
        ' shows its error and exits.
        dbTran.Commit()
        dbConexion.Close()
        If Not dbTranBO Is Nothing Then dbTranBO.Commit()
        If Not dbConnBO Is Nothing Then dbConnBO.Close()

        ' The form is refreshed only after both commits, so the log it reloads already contains
        ' the new cancellation entry.
        ActualizaBitacora()
        lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
        MessageBox.Show("La solicitud se canceló correctamente!", "SOLICITUD CANELADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

#End Region

End Class
