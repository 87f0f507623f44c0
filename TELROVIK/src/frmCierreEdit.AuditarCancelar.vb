' Two form procedures change the status of one closing record, keyed by the form's dblAgSel,
' dblEveId, dblCotId and Clave values, each inside a transaction on a connection from DbConn.
' Auditar asks for confirmation, sets the status to 2 and writes a log row in the same
' transaction, then calls ActualizaBitacora after commit. Cancelar sets the status to 0 with no
' prompt and no log row, then shows lblCancelado. On any SQL error, both procedures roll back,
' close the connection, show the message and stop.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    Private Sub Auditar()

        ' Answering No leaves the database and form untouched.
        If MessageBox.Show("Está seguro que quiere auditar esta cierre?", "AUDITAR CIERRE", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim cnn As SqlConnection = DbConn()
            ' If DbConn returns Nothing, the procedure ends silently with no message.
            If cnn IsNot Nothing Then
                Dim trans As SqlTransaction = cnn.BeginTransaction
                Dim cmd As New SqlCommand
                Dim strSql As String
                Dim strOrden As String

                cmd.Connection = cnn
                ' One command object, bound to the transaction, runs both statements, so the
                ' status change and the log row commit or roll back together.
                cmd.Transaction = trans

                strSql = ""
                strOrden = ""

                strSql = "UPDATE telrovik_agencia_evento_cierre "
                strSql = strSql & "SET "
                strSql = strSql & "cierre_estatus = 2 "
                strSql = strSql & "WHERE "
                strSql = strSql & "agencia_id = @agencia_id AND "
                strSql = strSql & "evento_id = @evento_id AND "
                strSql = strSql & "cot_id = @cot_id AND "
                strSql = strSql & "cierre_id = @cierre_id"
                cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
                cmd.Parameters.AddWithValue("@evento_id", dblEveId)
                cmd.Parameters.AddWithValue("@cot_id", dblCotId)
                cmd.Parameters.AddWithValue("@cierre_id", Clave)
                cmd.CommandText = strSql

                Try

                    ' The returned value is ignored. A key that matches no row raises no error, so
                    ' the log row is still written.
                    cmd.ExecuteScalar()

                Catch ex As Exception
                    ' Exit Sub stops the log insert from running after a failed update.
                    trans.Rollback()
                    cnn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                strSql = "INSERT INTO [corponline].[dbo].[telrovik_agencia_evento_cierre_bitacora]"
                strSql = strSql & "([agencia_id]"
                strSql = strSql & ",[evento_id]"
                strSql = strSql & ",[cot_id]"
                strSql = strSql & ",[cierre_id]"
                strSql = strSql & ",[ageusr_email]"
                strSql = strSql & ",[cierrebit_fecha]"
                strSql = strSql & ",[cierrebit_descripcion]) "
                strSql = strSql & "VALUES("
                strSql = strSql & "@agencia_id"
                strSql = strSql & ",@evento_id"
                strSql = strSql & ",@cot_id"
                strSql = strSql & ",@cierre_id"
                strSql = strSql & ",@ageusr_email"
                ' The timestamp comes from the client clock and is placed in the SQL text, not
                ' passed as a parameter. The format is an eight-digit date, a space, then 24-hour
                ' time.
                strSql = strSql & ",'" & Format(Now(), "yyyyMMdd HH:mm:ss") & "'"
                strSql = strSql & ",'SE AUDITA EL CIERRE')"
                ' The four key parameters added for the update stay on cmd and are matched by name
                ' here, so only the email is new. A Nothing email is stored as an empty string.
                cmd.Parameters.AddWithValue("@ageusr_email", If(strUsrEmail, ""))
                cmd.CommandText = strSql

                Try

                    cmd.ExecuteScalar()

                Catch ex As Exception
                    'MANEJO DE TRANSACCIONES
                    trans.Rollback()
                    ' Rolling back here also undoes the status update from the first statement, so
                    ' the record keeps its earlier status.
                    cnn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' ActualizaBitacora runs only after both statements have committed.
                trans.Commit()
                cnn.Close()
                Me.ActualizaBitacora()

                MessageBox.Show("El cierre se auditó correctamente!", "CIERRE AUDITADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End If

    End Sub

    Private Sub Cancelar()

        ' Unlike Auditar, nothing asks the user to confirm before the status changes.
        Dim cnn As SqlConnection = DbConn()

        If cnn IsNot Nothing Then
            Dim trans As SqlTransaction = cnn.BeginTransaction
            Dim cmd As New SqlCommand
            Dim strSql As String

            cmd.Connection = cnn
            cmd.Transaction = trans

            strSql = ""

            ' Status 0 is written by this single statement. No log row records the cancellation.
            strSql = "UPDATE telrovik_agencia_evento_cierre SET cierre_estatus = 0 WHERE "
            strSql = strSql & "agencia_id = @agencia_id AND "
            strSql = strSql & "evento_id = @evento_id AND "
            strSql = strSql & "cot_id = @cot_id AND "
            strSql = strSql & "cierre_id = @cierre_id"
            cmd.Parameters.AddWithValue("@agencia_id", dblAgSel)
            cmd.Parameters.AddWithValue("@evento_id", dblEveId)
            cmd.Parameters.AddWithValue("@cot_id", dblCotId)
            cmd.Parameters.AddWithValue("@cierre_id", Clave)
            cmd.CommandText = strSql

            Try

                cmd.ExecuteScalar()

            Catch ex As Exception
                ' On failure, the label keeps its current visibility.
                trans.Rollback()
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            trans.Commit()
            cnn.Close()

            ' The label is shown only after the commit succeeds.
            Me.lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Visible

            MessageBox.Show("El cierre se canceló correctamente!", "CIERRE CANELADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

    End Sub

End Class
