' Maintains a tree of nodes whose Tag holds a path or address, and a three-column log grid on the
' quotation edit form. Clicking a node copies its text and Tag into the two text boxes, and the
' view menu loads that Tag into wbSop as a Uri. ActualizaBitacora clears the grid, queries the log
' for the selected agency, event and quotation, binds the rows newest first, then calls
' ConfiguraBitacora again to restore the captions.
Imports System.Data.SqlClient

Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

    Private Sub biDelSop_Click(sender As System.Object, e As System.EventArgs) Handles biDelSop.Click
        If Me.tvSop.SelectedNode IsNot Nothing Then
            ' Removing a node also removes its child nodes, and the name and path boxes keep their
            ' old text.
            Me.tvSop.SelectedNode.Remove()
        End If
    End Sub

    Private Sub tvCon_NodeMouseClick(sender As System.Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSop.NodeMouseClick
        If Me.tvSop.SelectedNode IsNot Nothing Then
            Me.txtNomSoporte.Text = Me.tvSop.SelectedNode.Text
            Me.txtRutaSoporte.Text = CStr(Me.tvSop.SelectedNode.Tag)
        End If

    End Sub

    Private Sub tsmiVisualizarsoporte_Click(sender As System.Object, e As System.EventArgs) Handles tsmiVisualizarSoporte.Click

        If Me.tvSop.SelectedNode IsNot Nothing Then

            ' The Uri constructor throws if the Tag text is not a valid absolute URI or path, and
            ' nothing here catches it.
            Dim uriSoporte As New System.Uri(CStr(Me.tvSop.SelectedNode.Tag))
            Me.wbSop.Url = uriSoporte

        End If

    End Sub

    Private Sub ConfiguraBitacora(bLimpiar As Boolean)

        If bLimpiar Then
            Me.fgBit.DataSource = Nothing
            ' Leaves one row and three columns, so the captions below have columns to apply to
            ' even before any data is bound.
            Me.fgBit.Rows.Count = 1
            Me.fgBit.Cols.Count = 3
        End If

        ' Captions are set by position because binding a DataTable replaces the columns.
        Me.fgBit.Cols(0).Caption = "Fecha"
        Me.fgBit.Cols(1).Caption = "Usuario"
        Me.fgBit.Cols(2).Caption = "Descripción"
        Me.fgBit.AutoSizeCols()
    End Sub

    Private Sub ActualizaBitacora()

        ' When Clave is zero, nothing is queried and the grid keeps its current contents.
        If Me.Clave <> 0 Then
            Dim oDbConn As SqlConnection
            Dim oCmd As SqlCommand
            Dim strCmd As String = ""

            ' Crear conexión a BD
            oDbConn = modTELROVIK.DbConn()

            If oDbConn IsNot Nothing Then
                oCmd = New SqlCommand

                oCmd.Connection = oDbConn
                ConfiguraBitacora(True)

                ' Set SQL command and execute
                strCmd = "SELECT "
                strCmd &= "CONVERT(NVARCHAR(23), a.cotbit_fecha)"
                strCmd &= ",b.ageusr_nombre"
                strCmd &= ",a.cotbit_descripcion "
                strCmd &= "FROM "
                strCmd &= "telrovik_agencia_evento_cotizacion_bitacora a, "
                strCmd &= "agencia_usuario b "
                strCmd &= "WHERE "
                ' Because of this inner join, log rows without a matching user are left out.
                strCmd &= "a.agencia_id = b.agencia_id AND "
                strCmd &= "a.ageusr_email = b.ageusr_email AND "
                strCmd &= "a.agencia_id = @agencia_id AND "
                strCmd &= "a.evento_id = @evento_id AND "
                strCmd &= "a.cot_id = @cot_id "
                strCmd &= "ORDER BY "
                strCmd &= "a.cotbit_fecha DESC"

                oCmd.CommandText = strCmd
                oCmd.Parameters.AddWithValue("@agencia_id", modTELROVIK.dblAgSel)
                oCmd.Parameters.AddWithValue("@evento_id", dblEveId)
                oCmd.Parameters.AddWithValue("@cot_id", Me.Clave)

                Dim oDa As New SqlDataAdapter
                Dim oDt As New DataTable

                oDa.SelectCommand = oCmd
                Try
                    ' If Fill throws, Finally still closes the connection and the grid stays
                    ' cleared.
                    oDa.Fill(oDt)

                    Me.fgBit.DataSource = oDt
                    ConfiguraBitacora(False)

                    Me.fgBit.AutoSizeCols()
                Finally
                    ' Cerrar conexión
                    oDbConn.Close()
                End Try
            End If
        End If

    End Sub

End Class
