' Drives the edit form for a closing record (cierre) linked to an event and a quote: the record
' can be started blank, loaded from a listing, filled by importing a quote, saved, cancelled or
' audited. On load the form is maximized, the air transport tab is hidden unless bMostrarCotAereos
' is set, and the delivered checkbox is shown only to administrators. After a listing dialog
' returns OK, its handler reads the ids kept in the dblCon… variables and passes them to
' ImportarCotizacion or ObtieneInformacion. Clave is the shared marker of a loaded record: zero
' means a new capture, and cancelling or auditing runs only when it is nonzero. NuevaCaptura
' clears that state and every captured field back to its defaults.
Partial Class frmCierreEdit
    Inherits System.Windows.Forms.Form

    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property

    Public Property Clave() As Double
        Get
            Return dblClave
        End Get
        Set(ByVal Value As Double)
            dblClave = Value
        End Set
    End Property

    Private Sub frmCierreEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        If Not bMostrarCotAereos = True Then
            tpTranspAerea.Visible = False
            tpTranspAerea.TabVisible = False
        End If

        If bAdministrador = True Then
            chbCorteEntregado.Visibility = C1.Win.C1InputPanel.Visibility.Visible
        Else
            chbCorteEntregado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        End If


        ' The empty branch keeps whatever a caller preloaded when Clave is nonzero; only a zero
        ' Clave resets the form.
        If Clave <> 0.0 Then
        Else
            NuevaCaptura()
        End If

        'Aquí se abre si se mandó llamar del listado de seleccion
        If Not dblSelEveId = 0 And Not dblSelCotId = 0 Then
            ' Runs after any reset, so a record chosen from the selection listing replaces the
            ' blank defaults; both ids must be nonzero.
            ObtieneInformacion(dblSelEveId, dblSelCotId)
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub biImportarCotizacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biImportar.Click
        Dim frmNvo As New frmCotizacionListado

        ' The quote listing is opened with a fixed category of 13, not with this form's CatId.
        frmNvo.CatId = 13
        frmNvo.ShowDialog()

        If frmNvo.DialogResult = Windows.Forms.DialogResult.OK Then
            ImportarCotizacion(dblConEveId, dblConCotId, False)
        End If

    End Sub

    Private Sub biConsultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biConsultar.Click

        Dim frmNvo As New frmCierreListado

        frmNvo.CatId = CatId
        frmNvo.ShowDialog()

        If frmNvo.DialogResult = Windows.Forms.DialogResult.OK Then
            ' A closing id is passed here as well, unlike the import path, which passes only event
            ' and quote ids.
            ObtieneInformacion(dblConEveId, dblConCotId, dblConCierreId)
        End If

    End Sub

    Private Sub biNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biNueva.Click
        NuevaCaptura()
    End Sub

    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", System.Windows.Forms.MessageBoxButtons.YesNo, _
        System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    Private Sub biCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCancelar.Click

        ' Only a loaded record can be cancelled; refusing either the confirmation or the
        ' authorization dialog leaves it unchanged.
        If Clave <> 0.0 Then
            If MessageBox.Show("Está seguro que quiere cancelar el cierre?", "CANCELAR CIERRE", System.Windows.Forms.MessageBoxButtons.YesNo, _
            System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                Dim frmAutorizacion As New frmPasswordAutorizacion

                frmAutorizacion.ShowDialog()

                If frmAutorizacion.DialogResult = Windows.Forms.DialogResult.OK Then
                    Cancelar()
                End If
            End If
        End If
    End Sub

    Private Sub biAuditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAuditar.Click
        If Clave <> 0.0 Then
            Auditar()
        End If
    End Sub

    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

    Private Sub NuevaCaptura()
        Dim objCtrl As Object, txtCtrl As C1.Win.C1InputPanel.InputTextBox
        Dim dtpCtrl As C1.Win.C1InputPanel.InputDatePicker, chbCtrl As C1.Win.C1InputPanel.InputCheckBox

        ' Event, quote, client and currency state is cleared first, so a later save does not carry
        ' ids from the previously shown record.
        Clave = 0
        dblEveId = 0
        dblCotId = 0
        dblCteId = 0
        dblIdMonEvento = 0
        strCodigoMonEvento = ""
        strReferencia = ""

        ' Controls are matched by runtime type name; items of any other type, such as labels, keep
        ' their content.
        For Each objCtrl In ipDatosGenerales.Items
            Select Case objCtrl.GetType().Name
                Case "InputTextBox"
                    txtCtrl = objCtrl
                    txtCtrl.Text = ""
                Case "InputDatePicker"
                    dtpCtrl = objCtrl
                    dtpCtrl.Value = Now
                Case "InputCheckBox"
                    chbCtrl = objCtrl
                    ' Every checkbox becomes checked here, so the ones that must start unchecked
                    ' are reset after the loop.
                    chbCtrl.Checked = True
            End Select
        Next

        ' Default percentages are written after the loop so they replace the blanks it just set.
        txtPctMFee.Text = "7"
        txtPctIva.Text = "16"
        txtPctServicio.Text = "2.5"
        txtPctIsh.Text = "2"
        chbHabilitarECOnline.Checked = False
        chbCorteEntregado.Checked = False
        ConfiguraHospedaje(True)
        ConfiguraAlimentos(True)
        ConfiguraSesion(True)
        ConfiguraAudioVideo(True)
        ConfiguraTranspTerrestre(True)
        ConfiguraTranspAereo(True)
        ConfiguraOtros(True)
        ConfiguraExtras(True)
        ConfiguraBitacora(True)
        ' Filled after clearing, so a new capture always shows the current user as the one closing
        ' it.
        txtCerradoPor.Text = strUsrNombre

        ' Hides the cancelled marker that a previously loaded record may have shown.
        lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

        txtTituloAnexo.Text = "ANEXO 2"

    End Sub

End Class
