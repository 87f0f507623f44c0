' A supplier (proveedor) capture and edit form that reads and writes the proveedor table, and
' optionally the cliente table, for the agency in modTELROVIK.dblAgSel. The Clave property picks
' the mode: 0 opens a blank capture, and any other value loads that supplier when the form loads.
' For a new supplier, Guardar inserts the row for the selected agency and then one copy for each
' checked agency in tvAgencias, all inside one transaction. For an existing supplier, Guardar
' updates only the selected agency's row. Each database method takes its connection from
' modTELROVIK.DbConn and closes it before returning.
Imports System.Data.SqlClient

Public Class frmProveedoresEdit
    ''' <summary>
    ''' Backing value for Clave. It holds the supplier's prov_id within the selected agency, and 0
    ''' marks a record that has not been saved yet.
    ''' </summary>
    Private dblClave As Double = 0 'implementa la propiedad de Clave
    ''' <summary>
    ''' Must be set before the form is shown, because Load reads it once to choose between editing
    ''' and a new capture. After a successful insert, Guardar leaves the new id here, so the next
    ''' save updates that record instead of inserting it again.
    ''' </summary>
    Public Property Clave() As Double
        Get
            Return dblClave
        End Get
        Set(ByVal value As Double)
            dblClave = value
        End Set
    End Property

#Region "Eventos de la forma"

#Region "Eventos del Load"
    ''' <summary>
    ''' Chooses the mode from Clave. A nonzero value loads that supplier, and 0 clears the form for
    ''' a new capture. The wait cursor covers the database reads done in both paths.
    ''' </summary>
    Private Sub frmProveedoresEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'CARGA INICIAL DE LA FORMA
        Cursor = Cursors.WaitCursor
        WindowState = FormWindowState.Maximized
        'SI ES UNA EDICION
        If Clave <> 0 Then
            ObtieneInformacion(Clave)
        Else
            'SI ES UNA NUEVA CAPTURA
            NuevaCaptura()
        End If
        Cursor = Cursors.Default
    End Sub
#End Region
#Region "Eventos de biNuevo"
    ''' <summary>
    ''' Starts over on a blank capture. NuevaCaptura sets Clave back to 0, so the next save inserts
    ''' a new supplier instead of updating the one on screen.
    ''' </summary>
    Private Sub biNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biNuevo.Click
        NuevaCaptura()
    End Sub
#End Region
#Region "Eventos de biGuardar"
    Private Sub biGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biGuardar.Click
        ' Guardar runs only when the user answers Yes. Answering No leaves the screen and the
        ' database untouched.
        If MessageBox.Show("Guardar la información?", "CONFIRMACION", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Guardar()
        End If
    End Sub
#End Region
#Region "Eventos de biCerrar"
    Private Sub biCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles biCerrar.Click
        Me.Close()
    End Sub
#End Region

#End Region

#Region "Funciones y Subs"

#Region "Funcion de NuevaCaptura"
    ''' <summary>
    ''' Puts the form in new-record state. It zeroes Clave, resets the input panel's date pickers
    ''' and check boxes, refills and enables the agency tree, and unchecks chbProvCliente.
    ''' ObtieneInformacion also calls it first to clear the screen before loading a record, so
    ''' anything added here also runs on every load.
    ''' </summary>
    Private Sub NuevaCaptura()
        Dim objControl As Object
        Dim itmDato As C1.Win.C1InputPanel.InputTextBox
        Dim idtDato As C1.Win.C1InputPanel.InputDatePicker
        Dim ickDato As C1.Win.C1InputPanel.InputCheckBox

        'VARIABLES
        Clave = 0 'volvemos el ID a CERO

        'LIMPIAMOS LOS OBJETOS
        For Each objControl In ipModulo.Items
            ' Matches on the exact runtime type name, so an item whose class has a different name,
            ' such as a subclass, falls through every Case and is left as it is.
            Select Case objControl.GetType().Name
                'SI ES UN TEXTBOX
                Case "InputTextBox"
                    itmDato = objControl

                    'SI ES UN INPUTDATETIMEPICKER
                Case "InputDatePicker"
                    ' Every date picker in the panel starts at the current date and time.
                    idtDato = objControl

                    'PONEMOS LA FECHA ACTUAL
                    idtDato.Value = Now

                    'SI ES UN INPUTCHECKBOX
                Case "InputCheckBox"
                    ' Every check box in the panel starts checked, which includes the status box
                    ' read by Guardar (chbEstatus) if it sits in ipModulo, so a new supplier
                    ' defaults to status 1.
                    ickDato = objControl

                    'PONEMOS CHECK
                    ickDato.Checked = True

            End Select
        Next

        'LLENAMOS EL ARBOL DE AGENCIAS
        Agencias()

        'HABILITAMOS EL ARBOL DE AGENCIAS
        tvAgencias.Enabled = True
        ' Set after the loop, so this box ends unchecked even if the loop above checked it.
        ' Guardar's new-record path ignores it, and the edit path uses it to decide whether to ask
        ' about adding the supplier as a client.
        chbProvCliente.Checked = False
    End Sub
#End Region

#Region "Función de Agencias"
    ''' <summary>
    ''' Fills the replication tree with the agencies linked to the user's email, leaving out the
    ''' selected agency (modTELROVIK.dblAgSel). Every node starts checked.
    ''' </summary>
    Private Sub Agencias()
        ' The tree filled here is what Guardar walks to make the per-agency copies of a new
        ' supplier. Clearing the tree first means a repeated call never leaves duplicate nodes.
        Dim cmdPOS As SqlCommand = Nothing
        Dim sqlAgencias As SqlDataReader
        Dim strSQL As String
        Dim objError As Exception
        Dim tnAgencia As TreeNode

        'LIMPIAMOS EL ARBOL
        tvAgencias.Nodes.Clear()

        'CONECTAMOS A LA BASE DE DATOS
        Dim dbTELROVIK As SqlConnection = modTELROVIK.DbConn

        ' DbConn returning Nothing is treated as no connection. The tree then stays empty, so a
        ' new supplier is saved only in the selected agency.
        If Not dbTELROVIK Is Nothing Then
            'GENERAMOS EL OBJETO 
            cmdPOS = New SqlCommand
            cmdPOS.Connection = dbTELROVIK

            'TODAS LAS AGENCIAS
            strSQL = ""
            strSQL = "SELECT "
            strSQL = strSQL & "a.agencia_razon_social, "
            strSQL = strSQL & "a.agencia_id "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "agencia a, "
            strSQL = strSQL & "agencia_usuario b "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "b.agencia_id = a.agencia_id AND "
            strSQL = strSQL & "b.ageusr_email = @Email AND "
            ' The selected agency is left out, so Guardar's replication loop never inserts a
            ' second copy into the agency it has already written. The email, by contrast, is
            ' passed as a parameter.
            strSQL = strSQL & "a.agencia_id <> " & modTELROVIK.dblAgSel
            cmdPOS.CommandText = strSQL
            ' A Nothing email becomes an empty string.
            cmdPOS.Parameters.AddWithValue("@Email", If(modTELROVIK.strUsrEmail, ""))

            'EJECUTAMOS EL QUERY
            Try
                ' Any exception while running or reading is caught and dropped. The tree then
                ' keeps the nodes added before the failure, and the connection is still closed
                ' below.
                sqlAgencias = cmdPOS.ExecuteReader

                Do While sqlAgencias.Read

                    'AGREGAMOS LA AGENCIA
                    tnAgencia = tvAgencias.Nodes.Add(sqlAgencias("agencia_razon_social"))
                    ' The Tag holds agencia_id. Guardar concatenates it into its SQL as the target
                    ' agency of each copy.
                    tnAgencia.Tag = sqlAgencias("agencia_id")
                    tnAgencia.Checked = True

                Loop

                'CERRAMOS EL LECTOR
                sqlAgencias.Close()

            Catch objError
            End Try

            'CERRAMOS CONEXION CON LA BASE
            dbTELROVIK.Close()
        End If
    End Sub
#End Region

#Region "Funcion de ObtieneInformacion"
    ''' <summary>
    ''' Loads supplier dblId of the selected agency into the form for editing. It calls NuevaCaptura
    ''' first to clear the screen. Because that call zeroes Clave, Clave is set to dblId only
    ''' afterwards. The agency tree is then cleared and disabled, because an edit touches only the
    ''' selected agency's row and Guardar's update path never reads the tree.
    ''' </summary>
    Private Sub ObtieneInformacion(ByVal dblId As Double)
        Dim cmdUsuario As SqlCommand
        Dim sqlDatos As SqlDataReader
        Dim strSQL As String
        Dim objError As Exception
        Dim contador As Integer

        'LIMPIAMOS LA PANTALLA
        NuevaCaptura()

        'LIMPIAMOS EL ARBOL
        tvAgencias.Nodes.Clear()

        'BLOQUEAMOS TVAGENCIAS
        tvAgencias.Enabled = False

        'PONEMOS EL ID
        Clave = dblId

        'CONECTAMOS A LA BASE DE DATOS
        Dim dbTELROVIK As SqlConnection = modTELROVIK.DbConn

        ' With no connection, the form keeps the cleared fields while Clave already holds dblId,
        ' so a save would run as an update.
        If Not dbTELROVIK Is Nothing Then
            'GENERAMOS EL OBJETO
            cmdUsuario = New SqlCommand
            cmdUsuario.Connection = dbTELROVIK

            'PREPARAMOS EL QUERY
            strSQL = "SELECT * FROM proveedor WHERE agencia_id = " & modTELROVIK.dblAgSel & " AND prov_id = " & dblId
            ' Both keys are numbers concatenated into the SQL. Agency 3 and supplier 42, for
            ' example, give WHERE agencia_id = 3 AND prov_id = 42.
            cmdUsuario.CommandText = strSQL

            'EJECUTAMOS EL QUERY
            Try
                ' If no row matches, the loop body never runs and the fields keep the values
                ' NuevaCaptura left. If several rows matched, the last one read would fill the
                ' screen.
                sqlDatos = cmdUsuario.ExecuteReader

                contador = 0
                Do While sqlDatos.Read

                    'PONEMOS LA INFORMACION EN PANTALLA
                    txtIdProveedor.Text = sqlDatos("prov_id")
                    txtRazonSocial.Text = sqlDatos("prov_razon_social")
                    txtNombreComercial.Text = sqlDatos("prov_nombre_comercial")
                    txtRFC.Text = sqlDatos("prov_rfc")
                    txtCalle.Text = sqlDatos("prov_calle")
                    txtNoExterior.Text = sqlDatos("prov_no_ext")
                    txtNoInterior.Text = sqlDatos("prov_no_int")
                    txtColonia.Text = sqlDatos("prov_colonia")
                    txtMunicipio.Text = sqlDatos("prov_municipio")
                    txtCP.Text = sqlDatos("prov_cp")
                    txtPais.Text = sqlDatos("prov_pais")
                    txtEstado.Text = sqlDatos("prov_estado")
                    txtCiudad.Text = sqlDatos("prov_ciudad")
                    txtContacto.Text = sqlDatos("prov_nombre_email")
                    txtMailContacto.Text = sqlDatos("prov_email")
                    txtClaveBO.Text = sqlDatos("prov_clave_bo")
                    ' Only a stored 1 checks the status box. Any other number unchecks it.
                    If CInt(sqlDatos("prov_estatus")) = 1 Then
                        chbEstatus.Checked = True
                    Else
                        chbEstatus.Checked = False
                    End If
                    ' Any nonzero prov_cliente checks the box. Guardar's edit path then skips the
                    ' question about registering the supplier as a client.
                    chbProvCliente.Checked = CBool(sqlDatos("prov_cliente"))
                    txtBanco.Text = sqlDatos("prov_banco")
                    txtCuenta.Text = sqlDatos("prov_cuenta")
                    txtClabe.Text = sqlDatos("prov_clabe")
                    txtAba.Text = sqlDatos("prov_aba")
                    txtSwift.Text = sqlDatos("prov_swift")
                    txtIban.Text = sqlDatos("prov_iban")

                Loop

                'CERRAMOS EL LECTOR
                sqlDatos.Close()
            Catch objError
                ' The connection is closed before the message so it is not held open while the
                ' dialog waits. Exit Sub skips the second Close below.
                dbTELROVIK.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            'CERRAMOS LA CONEXION
            dbTELROVIK.Close()
        End If
    End Sub
#End Region

#Region "Funcion de AgregaParametros"
    ''' <summary>
    ''' Loads the 21 screen values as named parameters on the command Guardar reuses for every
    ''' statement. Clearing first keeps a reused command from carrying duplicate names. Each name
    ''' must match a placeholder spelled the same way in Guardar's INSERT and UPDATE text.
    ''' </summary>
    Private Sub AgregaParametros(ByVal cmdSQL As SqlCommand)
        'PARAMETROS CON LOS DATOS CAPTURADOS
        cmdSQL.Parameters.Clear()
        ' If() turns a Nothing Text into an empty string, so no parameter is sent without a value.
        cmdSQL.Parameters.AddWithValue("@RazonSocial", If(txtRazonSocial.Text, ""))
        cmdSQL.Parameters.AddWithValue("@RFC", If(txtRFC.Text, ""))
        cmdSQL.Parameters.AddWithValue("@NombreComercial", If(txtNombreComercial.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Contacto", If(txtContacto.Text, ""))
        cmdSQL.Parameters.AddWithValue("@MailContacto", If(txtMailContacto.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Banco", If(txtBanco.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Cuenta", If(txtCuenta.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Clabe", If(txtClabe.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Aba", If(txtAba.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Swift", If(txtSwift.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Iban", If(txtIban.Text, ""))
        cmdSQL.Parameters.AddWithValue("@ClaveBO", If(txtClaveBO.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Calle", If(txtCalle.Text, ""))
        cmdSQL.Parameters.AddWithValue("@NoExterior", If(txtNoExterior.Text, ""))
        cmdSQL.Parameters.AddWithValue("@NoInterior", If(txtNoInterior.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Colonia", If(txtColonia.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Municipio", If(txtMunicipio.Text, ""))
        cmdSQL.Parameters.AddWithValue("@CP", If(txtCP.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Pais", If(txtPais.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Estado", If(txtEstado.Text, ""))
        cmdSQL.Parameters.AddWithValue("@Ciudad", If(txtCiudad.Text, ""))
    End Sub
#End Region

#Region "Funcion de Guardar"
    ''' <summary>
    ''' Saves the screen inside one SqlTransaction. With Clave = 0, it inserts the supplier in the
    ''' selected agency, optionally a client row, and then a copy of both for each checked tree
    ''' node. Otherwise, it updates the selected agency's row and may add a client. Every failure
    ''' rolls back the whole transaction, closes the connection, shows the message and exits, so
    ''' either all rows are written or none are.
    ''' </summary>
    Private Sub Guardar()
        Dim cmdPIM As SqlCommand
        Dim strSQL As String
        Dim trsBegin As SqlTransaction
        Dim dblRegId As Double
        Dim tnNodeA As TreeNode
        Dim objError As Exception
        Dim blnAltaCliente As Boolean
        Dim dblIdCliente As Double
        Dim dblIdProvCliente As Double

        'CONECTAMOS A LA BASE DE DATOS
        Dim dbPIM As SqlConnection = modTELROVIK.DbConn
        'VERIFICAMOS SI PUDO CONECTAR
        If Not dbPIM Is Nothing Then
            'DEFINIMOS EL TRANSACT SQL
            trsBegin = dbPIM.BeginTransaction

            'DEFINIMOS EL OBJETO DE COMANDO SQL
            cmdPIM = New SqlCommand
            ' One command serves every statement. It is tied to the transaction because statements
            ' on a connection with a pending transaction must be enlisted in it.
            cmdPIM.Connection = dbPIM
            cmdPIM.Transaction = trsBegin

            'AGREGAMOS LOS DATOS CAPTURADOS COMO PARAMETROS
            AgregaParametros(cmdPIM)

            'DEFINIMOS EL CODIGO PARA SQL
            strSQL = ""

            'VERIFICAMOS SI ES UN NUEVO REGISTRO
            If Clave = 0 Then

                '******************************************************************************
                '************* INSERTAMOS EL PROVEEDOR DE LA AGENCIA SELECCIONADA *************
                '******************************************************************************

                strSQL = "SELECT ISNULL(MAX(prov_id), 0) + 1 FROM proveedor WHERE agencia_id = " & modTELROVIK.dblAgSel
                ' Next id is the agency's highest prov_id plus one. If the largest is 41, the new
                ' supplier gets 42; an agency with no suppliers gets ISNULL(NULL, 0) + 1 = 1.
                cmdPIM.CommandText = strSQL
                Try
                    ' The scalar is converted implicitly into the Double behind Clave. From here
                    ' on, Clave holds the id the insert below will use.
                    Clave = cmdPIM.ExecuteScalar

                Catch objError
                    ' Nothing has been written yet, and Clave is still 0 because the assignment
                    ' above did not complete.
                    trsBegin.Rollback()
                    dbPIM.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                'PREGUNTAMOS SI QUIERE GUARDAR COMO CLIENTE
                blnAltaCliente = False
                ' Asked only for new suppliers. The same answer controls prov_cliente and the
                ' client inserts, both in the selected agency and in every copied agency.
                If MessageBox.Show("Quieres dar de alta este proveedor como cliente?", "ALTA COMO CLIENTE", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    blnAltaCliente = True
                Else
                    blnAltaCliente = False
                End If

                'PREPARAMOS EL CODIGO PARA POSTEAR LA CAPTURA
                strSQL = "INSERT INTO [corponline].[dbo].[proveedor]"
                ' Positional VALUES list with no column names, so the order must follow the
                ' proveedor table's columns. The order is agency, id, the twelve name, contact and
                ' bank parameters, status, client flag, the nine address parameters and a closing
                ' constant 1. The replication copy below repeats this list and must stay in step
                ' with it.
                strSQL = strSQL & "VALUES("
                strSQL = strSQL & modTELROVIK.dblAgSel
                ' Clave is concatenated as a number, not passed as a parameter.
                strSQL = strSQL & "," & Clave
                strSQL = strSQL & ",@RazonSocial"
                strSQL = strSQL & ",@RFC"
                strSQL = strSQL & ",@NombreComercial"
                strSQL = strSQL & ",@Contacto"
                strSQL = strSQL & ",@MailContacto"
                strSQL = strSQL & ",@Banco"
                strSQL = strSQL & ",@Cuenta"
                strSQL = strSQL & ",@Clabe"
                strSQL = strSQL & ",@Aba"
                strSQL = strSQL & ",@Swift"
                strSQL = strSQL & ",@Iban"
                strSQL = strSQL & ",@ClaveBO"
                ' Status is written as a literal 1 or 0 taken from the check box.
                If chbEstatus.Checked Then
                    strSQL = strSQL & ",1"
                Else
                    strSQL = strSQL & ",0"
                End If
                ' The client flag follows the answer above, not chbProvCliente.
                If blnAltaCliente Then
                    strSQL = strSQL & ",1"
                Else
                    strSQL = strSQL & ",0"
                End If
                strSQL = strSQL & ",@Calle"
                strSQL = strSQL & ",@NoExterior"
                strSQL = strSQL & ",@NoInterior"
                strSQL = strSQL & ",@Colonia"
                strSQL = strSQL & ",@Municipio"
                strSQL = strSQL & ",@CP"
                strSQL = strSQL & ",@Pais"
                strSQL = strSQL & ",@Estado"
                strSQL = strSQL & ",@Ciudad"
                strSQL = strSQL & ",1)"

                'PREPARAMOS EL QUERY
                cmdPIM.CommandText = strSQL

                'EJECUTAMOS EL QUERY
                Try
                    ' ExecuteScalar only runs the INSERT here, and its result is not used.
                    cmdPIM.ExecuteScalar()
                Catch objError
                    ' Clave goes back to 0 so that, once rolled back, the next save again runs as
                    ' a new record rather than updating an id that was never committed.
                    Clave = 0
                    trsBegin.Rollback()
                    dbPIM.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                'SABEMOS SI ENTRO COMO CLIENTE
                If blnAltaCliente Then

                    '***************************************************************************
                    '************* INSERTAMOS EL CLIENTE EN LA AGENCIA SELECCIONADA *************
                    '***************************************************************************

                    dblIdCliente = 0
                    ' Client ids are numbered per agency in the same MAX + 1 way. Because this
                    ' read runs inside the transaction, it sees any rows this save has already
                    ' inserted.
                    strSQL = "SELECT ISNULL(MAX(cliente_id), 0) + 1 FROM cliente WHERE agencia_id = " & modTELROVIK.dblAgSel
                    cmdPIM.CommandText = strSQL
                    Try
                        dblIdCliente = cmdPIM.ExecuteScalar

                    Catch objError
                        Clave = 0
                        trsBegin.Rollback()
                        dbPIM.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    'PREPARAMOS EL CODIGO PARA POSTEAR LA CAPTURA
                    strSQL = "INSERT INTO [corponline].[dbo].[cliente]"
                    ' Positional INSERT into cliente: agency, new client id, the fixed values 0
                    ' and 18, name, RFC, address, NULL, an empty string, 10, the agency currency
                    ' from modTELROVIK.dblAgMoneda, an empty string, status, contact and no advance percentage. This list
                    ' appears three times in this method, and every copy must follow the cliente
                    ' column order.
                    strSQL = strSQL & "VALUES("
                    strSQL = strSQL & modTELROVIK.dblAgSel
                    strSQL = strSQL & "," & dblIdCliente
                    strSQL = strSQL & ",0"
                    strSQL = strSQL & ",18"
                    strSQL = strSQL & ",@RazonSocial"
                    strSQL = strSQL & ",@RFC"
                    strSQL = strSQL & ",@Calle"
                    strSQL = strSQL & ",@NoExterior"
                    strSQL = strSQL & ",@NoInterior"
                    strSQL = strSQL & ",@Colonia"
                    strSQL = strSQL & ",@Municipio"
                    strSQL = strSQL & ",@CP"
                    strSQL = strSQL & ",@Pais"
                    strSQL = strSQL & ",@Estado"
                    strSQL = strSQL & ",@Ciudad"
                    strSQL = strSQL & ",NULL"
                    strSQL = strSQL & ",''"
                    strSQL = strSQL & ",10"
                    strSQL = strSQL & "," & modTELROVIK.dblAgMoneda
                    strSQL = strSQL & ",''"
                    If chbEstatus.Checked Then
                        strSQL = strSQL & ",1"
                    Else
                        strSQL = strSQL & ",0"
                    End If
                    strSQL = strSQL & ",@Contacto"
                    strSQL = strSQL & ",@MailContacto,0,0)"

                    'PREPARAMOS EL QUERY
                    cmdPIM.CommandText = strSQL

                    'EJECUTAMOS EL QUERY
                    Try
                        cmdPIM.ExecuteScalar()
                    Catch objError
                        Clave = 0
                        trsBegin.Rollback()
                        dbPIM.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If

                'PONEMOS EL ID EN LA PANTALLA
                txtIdProveedor.Text = Clave

                '******************************************************************
                '************* RECORREMOS CADA UNA DE LAS AGENCIAS *************
                '******************************************************************
                For Each tnNodeA In tvAgencias.Nodes

                    'CHECAMOS SI EL NODO ESTA CHECADO
                    If tnNodeA.Checked Then

                        '*************************************************************
                        '************* INSERTAMOS EL PROVEEDOR DE LA AGENCIA *************
                        '*************************************************************

                        'OBTENEMOS EL ULTIMO ID
                        dblRegId = 0
                        ' Each agency gets its own next prov_id, so a copy's id can differ from
                        ' Clave. If agency 7's highest id is 10, its copy gets 11, whatever Clave
                        ' is.
                        strSQL = "SELECT ISNULL(MAX(prov_id), 0) + 1 FROM proveedor WHERE agencia_id = " & tnNodeA.Tag
                        cmdPIM.CommandText = strSQL
                        Try
                            ' A failure at any copy rolls back everything, including the selected
                            ' agency's insert and the copies already made.
                            dblRegId = cmdPIM.ExecuteScalar

                        Catch objError
                            Clave = 0
                            trsBegin.Rollback()
                            dbPIM.Close()
                            MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try

                        'HACEMOS EL INSERT
                        If dblRegId > 0 Then

                            'PREPARAMOS EL CODIGO PARA POSTEAR LA CAPTURA
                            strSQL = "INSERT INTO [corponline].[dbo].[proveedor]"
                            strSQL = strSQL & "VALUES("
                            ' The Tag holds the agency id loaded by Agencias, concatenated as the
                            ' copy's agency.
                            strSQL = strSQL & tnNodeA.Tag
                            strSQL = strSQL & "," & dblRegId
                            strSQL = strSQL & ",@RazonSocial"
                            strSQL = strSQL & ",@RFC"
                            strSQL = strSQL & ",@NombreComercial"
                            strSQL = strSQL & ",@Contacto"
                            strSQL = strSQL & ",@MailContacto"
                            strSQL = strSQL & ",@Banco"
                            strSQL = strSQL & ",@Cuenta"
                            strSQL = strSQL & ",@Clabe"
                            strSQL = strSQL & ",@Aba"
                            strSQL = strSQL & ",@Swift"
                            strSQL = strSQL & ",@Iban"
                            strSQL = strSQL & ",@ClaveBO"
                            If chbEstatus.Checked Then
                                strSQL = strSQL & ",1"
                            Else
                                strSQL = strSQL & ",0"
                            End If
                            If blnAltaCliente Then
                                strSQL = strSQL & ",1"
                            Else
                                strSQL = strSQL & ",0"
                            End If
                            strSQL = strSQL & ",@Calle"
                            strSQL = strSQL & ",@NoExterior"
                            strSQL = strSQL & ",@NoInterior"
                            strSQL = strSQL & ",@Colonia"
                            strSQL = strSQL & ",@Municipio"
                            strSQL = strSQL & ",@CP"
                            strSQL = strSQL & ",@Pais"
                            strSQL = strSQL & ",@Estado"
                            strSQL = strSQL & ",@Ciudad"
                            strSQL = strSQL & ",1)"

                            'PREPARAMOS EL QUERY
                            cmdPIM.CommandText = strSQL

                            'EJECUTAMOS EL QUERY
                            Try
                                ' The copy uses the same parameters as the selected agency's row,
                                ' so every agency receives identical supplier data and only the
                                ' agency and id columns differ.
                                cmdPIM.ExecuteScalar()
                            Catch objError
                                Clave = 0
                                trsBegin.Rollback()
                                dbPIM.Close()
                                MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End Try

                            'SABEMOS SI ENTRO COMO CLIENTE
                            If blnAltaCliente Then

                                '*************************************************************
                                '************* INSERTAMOS EL CLIENTE DE LA AGENCIA *************
                                '*************************************************************

                                dblIdProvCliente = 0
                                ' The client copy is numbered within the node's agency,
                                ' independent of the client id used in the selected agency.
                                strSQL = "SELECT ISNULL(MAX(cliente_id), 0) + 1 FROM cliente WHERE agencia_id = " & tnNodeA.Tag
                                cmdPIM.CommandText = strSQL
                                Try
                                    dblIdProvCliente = cmdPIM.ExecuteScalar

                                Catch objError
                                    Clave = 0
                                    trsBegin.Rollback()
                                    dbPIM.Close()
                                    MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit Sub
                                End Try

                                'PREPARAMOS EL CODIGO PARA POSTEAR LA CAPTURA
                                strSQL = "INSERT INTO [corponline].[dbo].[cliente]"
                                strSQL = strSQL & "VALUES("
                                ' Same positional client column list as above, with the node's
                                ' agency and the id computed just before.
                                strSQL = strSQL & tnNodeA.Tag
                                strSQL = strSQL & "," & dblIdProvCliente
                                strSQL = strSQL & ",0"
                                strSQL = strSQL & ",18"
                                strSQL = strSQL & ",@RazonSocial"
                                strSQL = strSQL & ",@RFC"
                                strSQL = strSQL & ",@Calle"
                                strSQL = strSQL & ",@NoExterior"
                                strSQL = strSQL & ",@NoInterior"
                                strSQL = strSQL & ",@Colonia"
                                strSQL = strSQL & ",@Municipio"
                                strSQL = strSQL & ",@CP"
                                strSQL = strSQL & ",@Pais"
                                strSQL = strSQL & ",@Estado"
                                strSQL = strSQL & ",@Ciudad"
                                strSQL = strSQL & ",NULL"
                                strSQL = strSQL & ",''"
                                strSQL = strSQL & ",10"
                                strSQL = strSQL & "," & modTELROVIK.dblAgMoneda
                                strSQL = strSQL & ",''"
                                If chbEstatus.Checked Then
                                    strSQL = strSQL & ",1"
                                Else
                                    strSQL = strSQL & ",0"
                                End If
                                strSQL = strSQL & ",@Contacto"
                                strSQL = strSQL & ",@MailContacto,0,0)"

                                'PREPARAMOS EL QUERY
                                cmdPIM.CommandText = strSQL

                                'EJECUTAMOS EL QUERY
                                Try
                                    cmdPIM.ExecuteScalar()
                                Catch objError
                                    Clave = 0
                                    trsBegin.Rollback()
                                    dbPIM.Close()
                                    MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit Sub
                                End Try
                            End If
                        End If
                    End If
                Next
            Else
                '******************************************************************************
                '***** ESTAMOS ACTUALIZANDO UN PROVEEDOR DE LA AGENCIA SELECCIONADA *****
                '******************************************************************************

                'PREGUNTAMOS SI QUIERE GUARDAR COMO CLIENTE
                blnAltaCliente = False
                ' Asked only when the stored supplier is not yet a client. An already-flagged
                ' supplier skips the question, and blnAltaCliente stays False, so no second client
                ' row is inserted.
                If Not chbProvCliente.Checked Then
                    If MessageBox.Show("Quieres dar de alta este proveedor como cliente?", "ALTA COMO CLIENTE", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        blnAltaCliente = True
                    Else
                        blnAltaCliente = False
                    End If
                End If

                'PREPARAMOS EL CODIGO PARA POSTEAR LA CAPTURA
                strSQL = "UPDATE [corponline].[dbo].[proveedor] "
                strSQL = strSQL & "SET "
                strSQL = strSQL & "prov_razon_social = @RazonSocial"
                strSQL = strSQL & ",prov_rfc = @RFC"
                strSQL = strSQL & ",prov_nombre_comercial = @NombreComercial"
                strSQL = strSQL & ",prov_nombre_email = @Contacto"
                strSQL = strSQL & ",prov_email = @MailContacto"
                strSQL = strSQL & ",prov_banco = @Banco"
                strSQL = strSQL & ",prov_cuenta = @Cuenta"
                strSQL = strSQL & ",prov_clabe = @Clabe"
                strSQL = strSQL & ",prov_aba = @Aba"
                strSQL = strSQL & ",prov_swift = @Swift"
                strSQL = strSQL & ",prov_iban = @Iban"
                strSQL = strSQL & ",prov_clave_bo = @ClaveBO"
                If chbEstatus.Checked Then
                    strSQL = strSQL & ",prov_estatus = 1"
                Else
                    strSQL = strSQL & ",prov_estatus = 0"
                End If
                ' The flag stays 1 for a supplier already marked as a client, is set to 1 when the
                ' user just said Yes, and otherwise is written as 0.
                If blnAltaCliente Or chbProvCliente.Checked Then
                    strSQL = strSQL & ",prov_cliente = 1"
                Else
                    strSQL = strSQL & ",prov_cliente = 0"
                End If
                strSQL = strSQL & ",prov_calle = @Calle"
                strSQL = strSQL & ",prov_no_ext = @NoExterior"
                strSQL = strSQL & ",prov_no_int = @NoInterior"
                strSQL = strSQL & ",prov_colonia = @Colonia"
                strSQL = strSQL & ",prov_municipio = @Municipio"
                strSQL = strSQL & ",prov_cp = @CP"
                strSQL = strSQL & ",prov_pais = @Pais"
                strSQL = strSQL & ",prov_estado = @Estado"
                strSQL = strSQL & ",prov_ciudad = @Ciudad "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "agencia_id = " & modTELROVIK.dblAgSel & " AND "
                ' Only the selected agency's row is changed. Copies made in other agencies at
                ' insert time keep their old values.
                strSQL = strSQL & "prov_id = " & Clave

                'PREPARAMOS EL QUERY
                cmdPIM.CommandText = strSQL

                'EJECUTAMOS EL QUERY
                Try
                    ' If no row matches these keys, the UPDATE changes nothing and raises no
                    ' error, so the save still reports success.
                    cmdPIM.ExecuteScalar()
                Catch objError
                    trsBegin.Rollback()
                    dbPIM.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                'SABEMOS SI ENTRO COMO CLIENTE
                If blnAltaCliente Then

                    '***************************************************************************
                    '************* INSERTAMOS EL CLIENTE EN LA AGENCIA SELECCIONADA *************
                    '***************************************************************************

                    dblIdCliente = 0
                    ' Client numbering in the selected agency follows the same MAX + 1 rule as in
                    ' the new-record path.
                    strSQL = "SELECT ISNULL(MAX(cliente_id), 0) + 1 FROM cliente WHERE agencia_id = " & modTELROVIK.dblAgSel
                    cmdPIM.CommandText = strSQL
                    Try
                        dblIdCliente = cmdPIM.ExecuteScalar

                    Catch objError
                        trsBegin.Rollback()
                        dbPIM.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    'PREPARAMOS EL CODIGO PARA POSTEAR LA CAPTURA
                    strSQL = "INSERT INTO [corponline].[dbo].[cliente]"
                    ' Same positional cliente list as in the new-record path, built here for the
                    ' selected agency only, since an edit never replicates.
                    strSQL = strSQL & "VALUES("
                    strSQL = strSQL & modTELROVIK.dblAgSel
                    strSQL = strSQL & "," & dblIdCliente
                    strSQL = strSQL & ",0"
                    strSQL = strSQL & ",18"
                    strSQL = strSQL & ",@RazonSocial"
                    strSQL = strSQL & ",@RFC"
                    strSQL = strSQL & ",@Calle"
                    strSQL = strSQL & ",@NoExterior"
                    strSQL = strSQL & ",@NoInterior"
                    strSQL = strSQL & ",@Colonia"
                    strSQL = strSQL & ",@Municipio"
                    strSQL = strSQL & ",@CP"
                    strSQL = strSQL & ",@Pais"
                    strSQL = strSQL & ",@Estado"
                    strSQL = strSQL & ",@Ciudad"
                    strSQL = strSQL & ",NULL"
                    strSQL = strSQL & ",''"
                    strSQL = strSQL & ",10"
                    strSQL = strSQL & "," & modTELROVIK.dblAgMoneda
                    strSQL = strSQL & ",''"
                    If chbEstatus.Checked Then
                        strSQL = strSQL & ",1"
                    Else
                        strSQL = strSQL & ",0"
                    End If
                    strSQL = strSQL & ",@Contacto"
                    strSQL = strSQL & ",@MailContacto,0,0)"

                    'PREPARAMOS EL QUERY
                    cmdPIM.CommandText = strSQL

                    'EJECUTAMOS EL QUERY
                    Try
                        cmdPIM.ExecuteScalar()
                    Catch objError
                        Clave = 0
                        trsBegin.Rollback()
                        dbPIM.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & objError.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                End If
            End If

            'FINALIZAMOS Y CERRAMOS LA CONEXION
            trsBegin.Commit()
            ' Marking the box after commit makes the next save of this record skip the client
            ' question and keep prov_cliente = 1.
            If blnAltaCliente Then chbProvCliente.Checked = True
            ' The connection is closed only after the commit, because a pending transaction is
            ' lost when its connection closes.
            dbPIM.Close()

            'AVISAMOS
            MessageBox.Show("La información se guardó correctamente!", "INFORMACION GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
#End Region

#End Region

End Class
