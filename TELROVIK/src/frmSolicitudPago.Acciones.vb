' Runs the entry form for a payment request. The CatId and Clave properties hold the category and
' the record key, and a zero Clave means a new, unsaved request. On load, the form clears itself
' for a zero key and imports an approved event and quote when ids for them are set. The toolbar
' handlers open listing dialogs, ask for confirmation before saving or cancelling, and close the
' form. When a dialog returns OK, the chosen ids are read from the shared fields dblConEveId,
' dblConCotId and dblConSolPagId, not from the dialog.
Partial Public Class frmSolicitudPago
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The request listing receives this value so that it filters by the same category.
    ''' </summary>
    Public Property CatId() As Double
        Get
            Return dblCatId
        End Get
        Set(ByVal Value As Double)
            dblCatId = Value
        End Set
    End Property

    ''' <summary>
    ''' A zero key means a new request. Load, cancel and NuevaCaptura all test or reset it.
    ''' </summary>
    Public Property Clave() As Double
        Get
            Return dblClave
        End Get
        Set(ByVal Value As Double)
            dblClave = Value
        End Set
    End Property


    Private Sub frmSolicitudPago_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        ' Turns off WinForms cross-thread access checks for every form, so touching controls from
        ' other threads raises no exception.
        Form.CheckForIllegalCrossThreadCalls = False

        ' A nonzero key leaves the fields as they are. Only a zero key clears the form.
        If Clave <> 0 Then
        Else
            NuevaCaptura()
        End If

        ' The import runs only when the event id and quote id are both nonzero and the quote is
        ' flagged approved. And evaluates all three operands.
        If dblSelEveId <> 0 And dblSelCotId <> 0 And bSelCotAprobada Then
            ImportarEvento(dblSelEveId, dblSelCotId)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub biImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biImportar.Click
        Dim frmCotConsulta As New frmCotizacionListado
        ' The listing uses a fixed category and shows approved quotes only. On OK, the import uses
        ' the shared fields dblConEveId and dblConCotId.
        frmCotConsulta.CatId = 13
        frmCotConsulta.SoloAprobadas = True
        frmCotConsulta.ShowDialog()
        If frmCotConsulta.DialogResult = Windows.Forms.DialogResult.OK Then
            ImportarEvento(dblConEveId, dblConCotId)
        End If
    End Sub

    Private Sub biConsultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biConsultar.Click
        Dim frmSolPagoConsulta As New frmSolicitudPagoListado
        ' The listing is filtered by the current category, event and quote. On OK,
        ' ObtieneInformacion loads the chosen request from the three shared ids.
        frmSolPagoConsulta.CatId = Me.CatId
        frmSolPagoConsulta.EveId = dblEveId
        frmSolPagoConsulta.CotId = dblCotId
        frmSolPagoConsulta.ShowDialog()
        If frmSolPagoConsulta.DialogResult = Windows.Forms.DialogResult.OK Then
            ObtieneInformacion(dblConEveId, dblConCotId, dblConSolPagId)
        End If
    End Sub

    Private Sub biNueva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biNueva.Click
        NuevaCaptura()
    End Sub

    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    Private Sub biCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCancelar.Click
        ' Cancelling is offered only for a saved request. With a zero key the button does nothing.
        If Clave <> 0 Then
            If MessageBox.Show("Está seguro que quiere cancelar la solicitud de pago?", "CANCELAR SOLICITUD PAGO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Cancelar()
            End If
        End If
    End Sub

    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub

    Private Sub NuevaCaptura()
        Dim oControl As Object
        Dim Caja As C1.Win.C1InputPanel.InputTextBox
        Dim Fecha As C1.Win.C1InputPanel.InputDatePicker
        Dim Seleccion As C1.Win.C1InputPanel.InputCheckBox

        ' A zero Clave marks a new request, which turns biCancelar_Click into a no-op.
        Clave = 0
        strProvBOId = ""
        ' bNueva is True only while this reset runs and is set back to False at the end.
        bNueva = True

        ' Controls are matched by runtime type name. Text boxes are emptied, date pickers set to
        ' now and check boxes checked. Later lines override specific boxes, so chbPagada ends up
        ' unchecked.
        For Each oControl In ipDatosGenerales.Items
            Select Case oControl.GetType.Name
                Case "InputTextBox"
                    Caja = CType(oControl, C1.Win.C1InputPanel.InputTextBox)
                    Caja.Text = ""
                Case "InputDatePicker"
                    Fecha = CType(oControl, C1.Win.C1InputPanel.InputDatePicker)
                    Fecha.Value = Now
                Case "InputCheckBox"
                    Seleccion = CType(oControl, C1.Win.C1InputPanel.InputCheckBox)
                    Seleccion.Checked = True
            End Select
        Next

        'Generales
        ClasificacionPago()
        Monedas()
        Tarjetas()
        ConfiguraBitacora(True)

        'Soportes
        tvSop.Nodes.Clear()
        pdfvcSoporte.Visible = False
        wbSop.Visible = False

        bMonedaNacional = True
        ' The exchange rate starts at dblTipoCambio and every amount at "0.00", with national
        ' currency selected through bMonedaNacional.
        txtTipoCambio.Text = dblTipoCambio
        txtSubTotal.Text = "0.00"
        txtIva.Text = "0.00"
        txtIsh.Text = "0.00"
        txtServicio.Text = "0.00"
        txtCantidadMN.Text = "0.00"
        txtCantidadExt.Text = "0.00"
        txtMontoPago.Text = "0.00"
        txtOtrosImpuestos.Text = "0.00"

        chbPagada.Checked = False
        chbNoDesglosaIVA.Checked = False
        chbHospedaje.Checked = False
        chbAlimentos.Checked = False
        chbSesion.Checked = False
        chbAudioVideo.Checked = False
        chbTTerrestre.Checked = False
        chbTAereo.Checked = False
        chbOtro.Checked = False

        txtCapturadaPor.Text = strUsrNombre

        ' The cancel button and the cancelled label are hidden because a new request cannot be
        ' cancelled.
        biCancelar.Visible = False
        lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

        bNueva = False
    End Sub
End Class
