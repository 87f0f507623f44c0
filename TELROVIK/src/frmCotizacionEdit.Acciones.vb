' Edits one quotation inside a maximized form. On load, the window title comes from a catalog row,
' and the form either resets to a blank capture or loads a previously selected event and
' quotation. Toolbar buttons open listing dialogs, which report the chosen ids through the shared
' fields dblConEveId and dblConCotId; the handlers then load, clone or import from those ids.
' Clave holds the current record's key: zero means a new, unsaved capture, and approve and cancel
' do nothing while it is zero.
Partial Public Class frmCotizacionEdit
    Inherits System.Windows.Forms.Form

#Region "DECLARACION DE VARIABLES"

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' Catalog id stored in dblCatId; it filters the producto_catalogo lookup and is passed on to
    ''' the quotation listing dialogs.
    ''' </summary>
    Public Property CatId() As Double
        Set(ByVal dblValor As Double)
            dblCatId = dblValor
        End Set
        Get
            Return dblCatId
        End Get
    End Property


    ''' <summary>
    ''' Key of the quotation being edited, stored in dblClave; zero marks a new capture.
    ''' </summary>
    Public Property Clave() As Double
        Set(ByVal dblValor As Double)
            dblClave = dblValor
        End Set
        Get
            Return dblClave
        End Get
    End Property
#End Region

#Region "EVENTOS"

    ''' <summary>
    ''' The wait cursor stays on until every load step below has finished.
    ''' </summary>
    Private Sub frmCotizacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        DatosCatalogo()
        If Clave <> 0 Then
        Else
            ' The form is reset to a blank capture only when no key was assigned before it was
            ' shown.
            NuevaCaptura()
        End If
        'Si se seleccionó un evento, cargar su informacion
        If (dblSelEveId <> 0 And dblSelCotId <> 0) Then
            ' Data is loaded only when both the event id and the quotation id are nonzero; a blank
            ' capture from NuevaCaptura is then overwritten by the loaded record.
            ObtieneInformacion(dblSelEveId, dblSelCotId)
        End If
        If bMostrarCotAereos = False Then
            ' The tab at index 6 is hidden when bMostrarCotAereos is False.
            tabCotizacion.TabPages(6).Visible = False
            tabCotizacion.TabPages(6).TabVisible = False
        End If


        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the form caption from the producto_catalogo row that matches the current product,
    ''' language and CatId. If several rows match, the last one read wins; if none match, the
    ''' caption is left unchanged.
    ''' </summary>
    Private Sub DatosCatalogo()
        Dim Cnn As SqlClient.SqlConnection
        Cnn = DbConn()

        ' When DbConn returns Nothing, the caption lookup is skipped.
        If Cnn IsNot Nothing Then
            Dim Cmd As New SqlClient.SqlCommand
            Dim Rs As SqlClient.SqlDataReader
            Dim strConsulta As String

            Cmd.Connection = Cnn

            'COSULTA PARA OBTENER LOS DATOS DEL CATALOGO
            strConsulta = ""
            strConsulta = "SELECT * FROM producto_catalogo "
            strConsulta += "WHERE "
            strConsulta += "producto_id = @producto_id AND "
            strConsulta += "idioma_id = @idioma_id AND "
            strConsulta += "productocat_id = @productocat_id"

            Cmd.CommandText = strConsulta
            Cmd.Parameters.AddWithValue("@producto_id", dblProducto)
            Cmd.Parameters.AddWithValue("@idioma_id", dblIdiomaSel)
            Cmd.Parameters.AddWithValue("@productocat_id", CatId)
            ' Any query or read error is swallowed, which leaves the caption as it was; the
            ' connection is still closed afterwards.
            Try
                Rs = Cmd.ExecuteReader
                While Rs.Read
                    Me.Text = Rs("productocat_nombre_modulo")
                End While
                Rs.Close()

            Catch ex As Exception

            End Try

            Cnn.Close()
        End If
    End Sub

    Private Sub biImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biImportar.Click
        ' After confirmation, the user picks an event from the listing opened with CatId 12; on
        ' OK, the event whose id the dialog left in dblConEveId is imported.
        If MessageBox.Show("Estás seguro que vas a crear una nueva cotización", "NUEVA COTIZACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            'Bucar Imporación
            Dim frmImp As New frmEventoListado
            frmImp.CatId = 12
            frmImp.ShowDialog()
            If frmImp.DialogResult = Windows.Forms.DialogResult.OK Then
                ImportarEvento(dblConEveId)
            End If
        End If
    End Sub

    Private Sub biConsultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biConsultar.Click
        ' The listing is filtered by this form's CatId. On OK, it leaves the selected event and
        ' quotation ids in dblConEveId and dblConCotId.
        Dim frmCon As New frmCotizacionListado
        frmCon.CatId = CatId
        frmCon.ShowDialog()

        If frmCon.DialogResult = Windows.Forms.DialogResult.OK Then
            'Obtener Informacion
            ObtieneInformacion(dblConEveId, dblConCotId)
        End If
    End Sub

    Private Sub biNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biNuevo.Click
        NuevaCaptura()
    End Sub

    Private Sub biGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        'Grabar Informacion
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub

    Private Sub biClonar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biClonar.Click
        ' Uses the same selection flow as biConsultar_Click, but the chosen quotation is loaded
        ' through the cloning routine.
        Dim frmCon As New frmCotizacionListado
        frmCon.CatId = CatId
        frmCon.ShowDialog()

        If frmCon.DialogResult = Windows.Forms.DialogResult.OK Then
            'Obtener Informacion
            ObtieneInformacionClonar(dblConEveId, dblConCotId)
        End If
    End Sub

    Private Sub biAprobar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biAprobar.Click
        If Clave <> 0 Then
            Aprobar()
        End If
    End Sub

    Private Sub biCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCancelar.Click
        ' Cancelling needs an existing key, a Yes answer and an OK from the authorization dialog,
        ' checked in that order.
        If Clave <> 0 Then
            If MessageBox.Show("Está seguro que quiere cancelar la cotización?", "CANCELAR COTIZACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                Dim frmAuto As New frmPasswordAutorizacion
                frmAuto.ShowDialog()
                If frmAuto.DialogResult = Windows.Forms.DialogResult.OK Then
                    Cancelar()
                End If
            End If
        End If
    End Sub

    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub
#End Region

#Region "FUNCIONES"

    ''' <summary>
    ''' Resets the form to a new capture. It clears the key and event state, blanks the general-data
    ''' panel, restores default percentages, reloads clients, reinitializes each section, and stamps
    ''' the current user as author.
    ''' </summary>
    Private Sub NuevaCaptura()

        ' With Clave at zero, the approve and cancel buttons have no effect until a record gets a
        ' key.
        Clave = 0
        dblEveId = 0
        dblIdMonEvento = 0
        strCodigoMonEvento = ""
        strReferencia = ""
        bDesaprobar = False
        bNueva = True
        bExisteDk = False
        strDkEvento = ""

        'Limpiar los datos del evento
        Dim component As Object
        Dim txtComponente As C1.Win.C1InputPanel.InputTextBox
        Dim dtComponente As C1.Win.C1InputPanel.InputDatePicker
        Dim chbComponente As C1.Win.C1InputPanel.InputCheckBox

        For Each component In Me.ipDatosGenerales.Items
            ' Items are matched by their type name, so panel items of any other type keep their
            ' values.
            Select Case component.GetType().Name
                Case "InputTextBox"
                    txtComponente = CType(component, C1.Win.C1InputPanel.InputTextBox)
                    txtComponente.Text = ""
                Case "InputDatePicker"
                    dtComponente = CType(component, C1.Win.C1InputPanel.InputDatePicker)
                    dtComponente.Value = Now
                Case "InputCheckBox"
                    chbComponente = CType(component, C1.Win.C1InputPanel.InputCheckBox)
                    chbComponente.Checked = False
            End Select
        Next

        ' Default percentages are entered as text: 7, 16, 15 and 2.
        txtPctMFee.Text = "7"
        txtPctIva.Text = "16"
        txtPctServicio.Text = "15"
        txtPctIsh.Text = "2"

        chbHabilitarECOnline.Checked = False

        Clientes()


        ConfiguraHospedaje(True)
        ConfiguraAlimentos(True)
        ConfiguraSesion(True)
        ConfiguraAudioVideo(True)

        ConfiguraTranspTerrestre(True)
        ConfiguraTranspAereo(True)
        ConfiguraOtros(True)

        ConfiguraBitacora(True)

        txtCotizadoPor.Text = strUsrNombre

        'Ocultar la leya de cancelado
        lblCancelado.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

        'Titulos Anexos
        txtTituloAnexo.Text = "ANEXO 1"
    End Sub

#End Region

End Class
