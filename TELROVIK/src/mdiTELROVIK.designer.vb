<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiTELROVIK
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiTELROVIK))
        Me.c1rTELROVIK = New C1.Win.C1Ribbon.C1Ribbon()
        Me.ramTELROVIK = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.rbtnSalir = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.rtabEventos = New C1.Win.C1Ribbon.RibbonTab()
        Me.rgInicio = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnCrearEvento = New C1.Win.C1Ribbon.RibbonButton()
        Me.rgEvento = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rtxtEvento = New C1.Win.C1Ribbon.RibbonTextBox()
        Me.rbtnBuscarEvento = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnLimpiarEvento = New C1.Win.C1Ribbon.RibbonButton()
        Me.rgAdministracion = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnCotizar = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnSolPagos = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnSolCobros = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnCierre = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnConsolidarCierre = New C1.Win.C1Ribbon.RibbonButton()
        Me.rgHousing = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnHousing = New C1.Win.C1Ribbon.RibbonButton()
        Me.rgSoporte = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnSoporteRemoto = New C1.Win.C1Ribbon.RibbonButton()
        Me.rTabOperacion = New C1.Win.C1Ribbon.RibbonTab()
        Me.rGpoTraslados = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnTraslados = New C1.Win.C1Ribbon.RibbonButton()
        Me.rGpoMateriales = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnMateriales = New C1.Win.C1Ribbon.RibbonButton()
        Me.rGpoRooming = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnRooming = New C1.Win.C1Ribbon.RibbonButton()
        Me.rGpoImagenes = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnImagenes = New C1.Win.C1Ribbon.RibbonButton()
        Me.rtabConfiguracion = New C1.Win.C1Ribbon.RibbonTab()
        Me.rgPersonalizacion = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnPersonalizacion = New C1.Win.C1Ribbon.RibbonButton()
        Me.rgSeguridad = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnPerfilesUsuario = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnUsuarios = New C1.Win.C1Ribbon.RibbonButton()
        Me.rgCatalogos = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnTipoEvento = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnTipoAsistente = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnTitulos = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnCodigosRazon = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnCodigosAptos = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnSedes = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnServicios = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnEstados = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnCiudades = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnFormatosEmail = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnTemplatesSitiosWeb = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnProveedores = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnClientes = New C1.Win.C1Ribbon.RibbonButton()
        Me.rtabFinanzas = New C1.Win.C1Ribbon.RibbonTab()
        Me.rgpAdminFinanzas = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnAdminPagos = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnAdminCobros = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbtnRepUtilidadEvento = New C1.Win.C1Ribbon.RibbonButton()
        Me.rtabReportes = New C1.Win.C1Ribbon.RibbonTab()
        Me.rbgpReportesPredeterminados = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnReportesPredeterminados = New C1.Win.C1Ribbon.RibbonButton()
        Me.rbgpReportesOLAP = New C1.Win.C1Ribbon.RibbonGroup()
        Me.rbtnReportesOLAP = New C1.Win.C1Ribbon.RibbonButton()
        Me.sbTELROVIK = New C1.Win.C1Ribbon.C1StatusBar()
        Me.rlblAgencia = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.rlblUsuario = New C1.Win.C1Ribbon.RibbonLabel()
        Me.msTELROVIK = New System.Windows.Forms.MenuStrip()
        Me.tsmiModulosEnUso = New System.Windows.Forms.ToolStripMenuItem()
        Me.rbtnBalanceDK = New C1.Win.C1Ribbon.RibbonButton()
        CType(Me.c1rTELROVIK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbTELROVIK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.msTELROVIK.SuspendLayout()
        Me.SuspendLayout()
        '
        'c1rTELROVIK
        '
        Me.c1rTELROVIK.ApplicationMenuHolder = Me.ramTELROVIK
        Me.c1rTELROVIK.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.c1rTELROVIK.Location = New System.Drawing.Point(0, 24)
        Me.c1rTELROVIK.Name = "c1rTELROVIK"
        Me.c1rTELROVIK.QatHolder = Me.RibbonQat1
        Me.c1rTELROVIK.Size = New System.Drawing.Size(1008, 156)
        Me.c1rTELROVIK.Tabs.Add(Me.rtabEventos)
        Me.c1rTELROVIK.Tabs.Add(Me.rTabOperacion)
        Me.c1rTELROVIK.Tabs.Add(Me.rtabConfiguracion)
        Me.c1rTELROVIK.Tabs.Add(Me.rtabFinanzas)
        Me.c1rTELROVIK.Tabs.Add(Me.rtabReportes)
        '
        'ramTELROVIK
        '
        Me.ramTELROVIK.LargeImage = CType(resources.GetObject("ramTELROVIK.LargeImage"), System.Drawing.Image)
        Me.ramTELROVIK.LeftPaneItems.Add(Me.rbtnSalir)
        Me.ramTELROVIK.Name = "ramTELROVIK"
        '
        'rbtnSalir
        '
        Me.rbtnSalir.LargeImage = CType(resources.GetObject("rbtnSalir.LargeImage"), System.Drawing.Image)
        Me.rbtnSalir.Name = "rbtnSalir"
        Me.rbtnSalir.Text = "Salir"
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        '
        'rtabEventos
        '
        Me.rtabEventos.Groups.Add(Me.rgInicio)
        Me.rtabEventos.Groups.Add(Me.rgEvento)
        Me.rtabEventos.Groups.Add(Me.rgAdministracion)
        Me.rtabEventos.Groups.Add(Me.rgHousing)
        Me.rtabEventos.Groups.Add(Me.rgSoporte)
        Me.rtabEventos.Name = "rtabEventos"
        Me.rtabEventos.Text = "Eventos"
        '
        'rgInicio
        '
        Me.rgInicio.Items.Add(Me.rbtnCrearEvento)
        Me.rgInicio.Name = "rgInicio"
        Me.rgInicio.Text = "Inicio"
        '
        'rbtnCrearEvento
        '
        Me.rbtnCrearEvento.LargeImage = CType(resources.GetObject("rbtnCrearEvento.LargeImage"), System.Drawing.Image)
        Me.rbtnCrearEvento.Name = "rbtnCrearEvento"
        Me.rbtnCrearEvento.Tag = "12"
        Me.rbtnCrearEvento.Text = "Crear / Consultar Evento"
        '
        'rgEvento
        '
        Me.rgEvento.Items.Add(Me.rtxtEvento)
        Me.rgEvento.Items.Add(Me.rbtnBuscarEvento)
        Me.rgEvento.Items.Add(Me.rbtnLimpiarEvento)
        Me.rgEvento.Name = "rgEvento"
        Me.rgEvento.Text = "Evento Seleccionado"
        '
        'rtxtEvento
        '
        Me.rtxtEvento.Name = "rtxtEvento"
        Me.rtxtEvento.TextAreaWidth = 410
        '
        'rbtnBuscarEvento
        '
        Me.rbtnBuscarEvento.Name = "rbtnBuscarEvento"
        Me.rbtnBuscarEvento.SmallImage = CType(resources.GetObject("rbtnBuscarEvento.SmallImage"), System.Drawing.Image)
        Me.rbtnBuscarEvento.Text = "Seleccionar Evento"
        '
        'rbtnLimpiarEvento
        '
        Me.rbtnLimpiarEvento.Name = "rbtnLimpiarEvento"
        Me.rbtnLimpiarEvento.SmallImage = CType(resources.GetObject("rbtnLimpiarEvento.SmallImage"), System.Drawing.Image)
        Me.rbtnLimpiarEvento.Text = "Limpiar Evento"
        '
        'rgAdministracion
        '
        Me.rgAdministracion.Items.Add(Me.rbtnCotizar)
        Me.rgAdministracion.Items.Add(Me.rbtnSolPagos)
        Me.rgAdministracion.Items.Add(Me.rbtnSolCobros)
        Me.rgAdministracion.Items.Add(Me.rbtnCierre)
        Me.rgAdministracion.Items.Add(Me.rbtnConsolidarCierre)
        Me.rgAdministracion.Name = "rgAdministracion"
        Me.rgAdministracion.Text = "Administración"
        '
        'rbtnCotizar
        '
        Me.rbtnCotizar.Name = "rbtnCotizar"
        Me.rbtnCotizar.SmallImage = CType(resources.GetObject("rbtnCotizar.SmallImage"), System.Drawing.Image)
        Me.rbtnCotizar.Tag = "13"
        Me.rbtnCotizar.Text = "Cotizar Eventos"
        '
        'rbtnSolPagos
        '
        Me.rbtnSolPagos.Name = "rbtnSolPagos"
        Me.rbtnSolPagos.SmallImage = CType(resources.GetObject("rbtnSolPagos.SmallImage"), System.Drawing.Image)
        Me.rbtnSolPagos.Tag = "14"
        Me.rbtnSolPagos.Text = "Solicitar Pagos"
        '
        'rbtnSolCobros
        '
        Me.rbtnSolCobros.Name = "rbtnSolCobros"
        Me.rbtnSolCobros.SmallImage = CType(resources.GetObject("rbtnSolCobros.SmallImage"), System.Drawing.Image)
        Me.rbtnSolCobros.Tag = "15"
        Me.rbtnSolCobros.Text = "Solicitar Cobros"
        '
        'rbtnCierre
        '
        Me.rbtnCierre.Name = "rbtnCierre"
        Me.rbtnCierre.SmallImage = CType(resources.GetObject("rbtnCierre.SmallImage"), System.Drawing.Image)
        Me.rbtnCierre.Tag = "16"
        Me.rbtnCierre.Text = "Cierre Eventos"
        '
        'rbtnConsolidarCierre
        '
        Me.rbtnConsolidarCierre.Name = "rbtnConsolidarCierre"
        Me.rbtnConsolidarCierre.SmallImage = CType(resources.GetObject("rbtnConsolidarCierre.SmallImage"), System.Drawing.Image)
        Me.rbtnConsolidarCierre.Tag = "25"
        Me.rbtnConsolidarCierre.Text = "Consolidación Cierres"
        '
        'rgHousing
        '
        Me.rgHousing.Items.Add(Me.rbtnHousing)
        Me.rgHousing.Name = "rgHousing"
        Me.rgHousing.Text = "Housing"
        Me.rgHousing.Visible = False
        '
        'rbtnHousing
        '
        Me.rbtnHousing.LargeImage = CType(resources.GetObject("rbtnHousing.LargeImage"), System.Drawing.Image)
        Me.rbtnHousing.Name = "rbtnHousing"
        Me.rbtnHousing.Tag = "19"
        Me.rbtnHousing.Text = "Housing"
        '
        'rgSoporte
        '
        Me.rgSoporte.Items.Add(Me.rbtnSoporteRemoto)
        Me.rgSoporte.Name = "rgSoporte"
        Me.rgSoporte.Text = "Soporte Remoto"
        '
        'rbtnSoporteRemoto
        '
        Me.rbtnSoporteRemoto.LargeImage = CType(resources.GetObject("rbtnSoporteRemoto.LargeImage"), System.Drawing.Image)
        Me.rbtnSoporteRemoto.Name = "rbtnSoporteRemoto"
        '
        'rTabOperacion
        '
        Me.rTabOperacion.Groups.Add(Me.rGpoTraslados)
        Me.rTabOperacion.Groups.Add(Me.rGpoMateriales)
        Me.rTabOperacion.Groups.Add(Me.rGpoRooming)
        Me.rTabOperacion.Groups.Add(Me.rGpoImagenes)
        Me.rTabOperacion.Name = "rTabOperacion"
        Me.rTabOperacion.Text = "Operación"
        '
        'rGpoTraslados
        '
        Me.rGpoTraslados.Items.Add(Me.rbtnTraslados)
        Me.rGpoTraslados.Name = "rGpoTraslados"
        Me.rGpoTraslados.Text = "Traslados"
        '
        'rbtnTraslados
        '
        Me.rbtnTraslados.LargeImage = CType(resources.GetObject("rbtnTraslados.LargeImage"), System.Drawing.Image)
        Me.rbtnTraslados.Name = "rbtnTraslados"
        Me.rbtnTraslados.Tag = "20"
        '
        'rGpoMateriales
        '
        Me.rGpoMateriales.Items.Add(Me.rbtnMateriales)
        Me.rGpoMateriales.Name = "rGpoMateriales"
        Me.rGpoMateriales.Text = "Materiales"
        '
        'rbtnMateriales
        '
        Me.rbtnMateriales.LargeImage = CType(resources.GetObject("rbtnMateriales.LargeImage"), System.Drawing.Image)
        Me.rbtnMateriales.Name = "rbtnMateriales"
        Me.rbtnMateriales.Tag = "21"
        '
        'rGpoRooming
        '
        Me.rGpoRooming.Items.Add(Me.rbtnRooming)
        Me.rGpoRooming.Name = "rGpoRooming"
        Me.rGpoRooming.Text = "Rooming"
        '
        'rbtnRooming
        '
        Me.rbtnRooming.LargeImage = CType(resources.GetObject("rbtnRooming.LargeImage"), System.Drawing.Image)
        Me.rbtnRooming.Name = "rbtnRooming"
        Me.rbtnRooming.Tag = "22"
        '
        'rGpoImagenes
        '
        Me.rGpoImagenes.Items.Add(Me.rbtnImagenes)
        Me.rGpoImagenes.Name = "rGpoImagenes"
        Me.rGpoImagenes.Text = "Imágenes"
        '
        'rbtnImagenes
        '
        Me.rbtnImagenes.LargeImage = CType(resources.GetObject("rbtnImagenes.LargeImage"), System.Drawing.Image)
        Me.rbtnImagenes.Name = "rbtnImagenes"
        Me.rbtnImagenes.Tag = "23"
        '
        'rtabConfiguracion
        '
        Me.rtabConfiguracion.Groups.Add(Me.rgPersonalizacion)
        Me.rtabConfiguracion.Groups.Add(Me.rgSeguridad)
        Me.rtabConfiguracion.Groups.Add(Me.rgCatalogos)
        Me.rtabConfiguracion.Name = "rtabConfiguracion"
        Me.rtabConfiguracion.Text = "Configuración"
        '
        'rgPersonalizacion
        '
        Me.rgPersonalizacion.Items.Add(Me.rbtnPersonalizacion)
        Me.rgPersonalizacion.Name = "rgPersonalizacion"
        Me.rgPersonalizacion.Text = "Personalización"
        '
        'rbtnPersonalizacion
        '
        Me.rbtnPersonalizacion.LargeImage = CType(resources.GetObject("rbtnPersonalizacion.LargeImage"), System.Drawing.Image)
        Me.rbtnPersonalizacion.Name = "rbtnPersonalizacion"
        '
        'rgSeguridad
        '
        Me.rgSeguridad.Items.Add(Me.rbtnPerfilesUsuario)
        Me.rgSeguridad.Items.Add(Me.rbtnUsuarios)
        Me.rgSeguridad.Name = "rgSeguridad"
        Me.rgSeguridad.Text = "Seguridad"
        '
        'rbtnPerfilesUsuario
        '
        Me.rbtnPerfilesUsuario.Name = "rbtnPerfilesUsuario"
        Me.rbtnPerfilesUsuario.SmallImage = CType(resources.GetObject("rbtnPerfilesUsuario.SmallImage"), System.Drawing.Image)
        Me.rbtnPerfilesUsuario.Tag = "10"
        Me.rbtnPerfilesUsuario.Text = "Perfiles de Usuario"
        Me.rbtnPerfilesUsuario.Visible = False
        '
        'rbtnUsuarios
        '
        Me.rbtnUsuarios.Name = "rbtnUsuarios"
        Me.rbtnUsuarios.SmallImage = CType(resources.GetObject("rbtnUsuarios.SmallImage"), System.Drawing.Image)
        Me.rbtnUsuarios.Tag = "11"
        Me.rbtnUsuarios.Text = "Usuarios"
        '
        'rgCatalogos
        '
        Me.rgCatalogos.Items.Add(Me.rbtnTipoEvento)
        Me.rgCatalogos.Items.Add(Me.rbtnTipoAsistente)
        Me.rgCatalogos.Items.Add(Me.rbtnTitulos)
        Me.rgCatalogos.Items.Add(Me.rbtnCodigosRazon)
        Me.rgCatalogos.Items.Add(Me.rbtnCodigosAptos)
        Me.rgCatalogos.Items.Add(Me.rbtnSedes)
        Me.rgCatalogos.Items.Add(Me.rbtnServicios)
        Me.rgCatalogos.Items.Add(Me.rbtnEstados)
        Me.rgCatalogos.Items.Add(Me.rbtnCiudades)
        Me.rgCatalogos.Items.Add(Me.rbtnFormatosEmail)
        Me.rgCatalogos.Items.Add(Me.rbtnTemplatesSitiosWeb)
        Me.rgCatalogos.Items.Add(Me.rbtnProveedores)
        Me.rgCatalogos.Items.Add(Me.rbtnClientes)
        Me.rgCatalogos.Name = "rgCatalogos"
        Me.rgCatalogos.Text = "Catálogos"
        '
        'rbtnTipoEvento
        '
        Me.rbtnTipoEvento.Name = "rbtnTipoEvento"
        Me.rbtnTipoEvento.SmallImage = CType(resources.GetObject("rbtnTipoEvento.SmallImage"), System.Drawing.Image)
        Me.rbtnTipoEvento.Tag = "1"
        Me.rbtnTipoEvento.Text = "Tipos de Evento"
        '
        'rbtnTipoAsistente
        '
        Me.rbtnTipoAsistente.Name = "rbtnTipoAsistente"
        Me.rbtnTipoAsistente.SmallImage = CType(resources.GetObject("rbtnTipoAsistente.SmallImage"), System.Drawing.Image)
        Me.rbtnTipoAsistente.Tag = "2"
        Me.rbtnTipoAsistente.Text = "Tipos de Asistentes"
        '
        'rbtnTitulos
        '
        Me.rbtnTitulos.Name = "rbtnTitulos"
        Me.rbtnTitulos.SmallImage = CType(resources.GetObject("rbtnTitulos.SmallImage"), System.Drawing.Image)
        Me.rbtnTitulos.Tag = "3"
        Me.rbtnTitulos.Text = "Títulos"
        Me.rbtnTitulos.Visible = False
        '
        'rbtnCodigosRazon
        '
        Me.rbtnCodigosRazon.Name = "rbtnCodigosRazon"
        Me.rbtnCodigosRazon.SmallImage = CType(resources.GetObject("rbtnCodigosRazon.SmallImage"), System.Drawing.Image)
        Me.rbtnCodigosRazon.Tag = "4"
        Me.rbtnCodigosRazon.Text = "Códigos de Razón"
        Me.rbtnCodigosRazon.Visible = False
        '
        'rbtnCodigosAptos
        '
        Me.rbtnCodigosAptos.Name = "rbtnCodigosAptos"
        Me.rbtnCodigosAptos.SmallImage = CType(resources.GetObject("rbtnCodigosAptos.SmallImage"), System.Drawing.Image)
        Me.rbtnCodigosAptos.Tag = "5"
        Me.rbtnCodigosAptos.Text = "Códigos de Aeropuertos"
        Me.rbtnCodigosAptos.Visible = False
        '
        'rbtnSedes
        '
        Me.rbtnSedes.Name = "rbtnSedes"
        Me.rbtnSedes.SmallImage = CType(resources.GetObject("rbtnSedes.SmallImage"), System.Drawing.Image)
        Me.rbtnSedes.Tag = "6"
        Me.rbtnSedes.Text = "Sedes"
        '
        'rbtnServicios
        '
        Me.rbtnServicios.Name = "rbtnServicios"
        Me.rbtnServicios.SmallImage = CType(resources.GetObject("rbtnServicios.SmallImage"), System.Drawing.Image)
        Me.rbtnServicios.Tag = "7"
        Me.rbtnServicios.Text = "Servicios"
        '
        'rbtnEstados
        '
        Me.rbtnEstados.LargeImage = CType(resources.GetObject("rbtnEstados.LargeImage"), System.Drawing.Image)
        Me.rbtnEstados.Name = "rbtnEstados"
        Me.rbtnEstados.Tag = "25"
        Me.rbtnEstados.Text = "Estados"
        '
        'rbtnCiudades
        '
        Me.rbtnCiudades.LargeImage = CType(resources.GetObject("rbtnCiudades.LargeImage"), System.Drawing.Image)
        Me.rbtnCiudades.Name = "rbtnCiudades"
        Me.rbtnCiudades.Tag = "26"
        Me.rbtnCiudades.Text = "Ciudades"
        '
        'rbtnFormatosEmail
        '
        Me.rbtnFormatosEmail.Name = "rbtnFormatosEmail"
        Me.rbtnFormatosEmail.SmallImage = CType(resources.GetObject("rbtnFormatosEmail.SmallImage"), System.Drawing.Image)
        Me.rbtnFormatosEmail.Tag = "8"
        Me.rbtnFormatosEmail.Text = "Formatos Email"
        Me.rbtnFormatosEmail.Visible = False
        '
        'rbtnTemplatesSitiosWeb
        '
        Me.rbtnTemplatesSitiosWeb.Name = "rbtnTemplatesSitiosWeb"
        Me.rbtnTemplatesSitiosWeb.SmallImage = CType(resources.GetObject("rbtnTemplatesSitiosWeb.SmallImage"), System.Drawing.Image)
        Me.rbtnTemplatesSitiosWeb.Tag = "9"
        Me.rbtnTemplatesSitiosWeb.Text = "Templates Sitios Web"
        Me.rbtnTemplatesSitiosWeb.Visible = False
        '
        'rbtnProveedores
        '
        Me.rbtnProveedores.LargeImage = CType(resources.GetObject("rbtnProveedores.LargeImage"), System.Drawing.Image)
        Me.rbtnProveedores.Name = "rbtnProveedores"
        Me.rbtnProveedores.Tag = "17"
        Me.rbtnProveedores.Text = "Proveedores"
        '
        'rbtnClientes
        '
        Me.rbtnClientes.LargeImage = CType(resources.GetObject("rbtnClientes.LargeImage"), System.Drawing.Image)
        Me.rbtnClientes.Name = "rbtnClientes"
        Me.rbtnClientes.Tag = "18"
        Me.rbtnClientes.Text = "Clientes"
        '
        'rtabFinanzas
        '
        Me.rtabFinanzas.Groups.Add(Me.rgpAdminFinanzas)
        Me.rtabFinanzas.Name = "rtabFinanzas"
        Me.rtabFinanzas.Text = "Finanzas"
        '
        'rgpAdminFinanzas
        '
        Me.rgpAdminFinanzas.Items.Add(Me.rbtnAdminPagos)
        Me.rgpAdminFinanzas.Items.Add(Me.rbtnAdminCobros)
        Me.rgpAdminFinanzas.Items.Add(Me.rbtnRepUtilidadEvento)
        Me.rgpAdminFinanzas.Items.Add(Me.rbtnBalanceDK)
        Me.rgpAdminFinanzas.Name = "rgpAdminFinanzas"
        Me.rgpAdminFinanzas.Text = "Administración"
        '
        'rbtnAdminPagos
        '
        Me.rbtnAdminPagos.LargeImage = CType(resources.GetObject("rbtnAdminPagos.LargeImage"), System.Drawing.Image)
        Me.rbtnAdminPagos.Name = "rbtnAdminPagos"
        Me.rbtnAdminPagos.Tag = "14"
        Me.rbtnAdminPagos.Text = "Administración de Pagos"
        '
        'rbtnAdminCobros
        '
        Me.rbtnAdminCobros.LargeImage = CType(resources.GetObject("rbtnAdminCobros.LargeImage"), System.Drawing.Image)
        Me.rbtnAdminCobros.Name = "rbtnAdminCobros"
        Me.rbtnAdminCobros.Tag = "15"
        Me.rbtnAdminCobros.Text = "Administración de Cobros"
        '
        'rbtnRepUtilidadEvento
        '
        Me.rbtnRepUtilidadEvento.LargeImage = CType(resources.GetObject("rbtnRepUtilidadEvento.LargeImage"), System.Drawing.Image)
        Me.rbtnRepUtilidadEvento.Name = "rbtnRepUtilidadEvento"
        Me.rbtnRepUtilidadEvento.Tag = "24"
        Me.rbtnRepUtilidadEvento.Text = "Reporte Utilidad Eventos"
        '
        'rtabReportes
        '
        Me.rtabReportes.Groups.Add(Me.rbgpReportesPredeterminados)
        Me.rtabReportes.Groups.Add(Me.rbgpReportesOLAP)
        Me.rtabReportes.Name = "rtabReportes"
        Me.rtabReportes.Text = "Reportes"
        Me.rtabReportes.Visible = False
        '
        'rbgpReportesPredeterminados
        '
        Me.rbgpReportesPredeterminados.Items.Add(Me.rbtnReportesPredeterminados)
        Me.rbgpReportesPredeterminados.Name = "rbgpReportesPredeterminados"
        Me.rbgpReportesPredeterminados.Text = "Reportes Predeterminados"
        '
        'rbtnReportesPredeterminados
        '
        Me.rbtnReportesPredeterminados.Name = "rbtnReportesPredeterminados"
        Me.rbtnReportesPredeterminados.SmallImage = CType(resources.GetObject("rbtnReportesPredeterminados.SmallImage"), System.Drawing.Image)
        '
        'rbgpReportesOLAP
        '
        Me.rbgpReportesOLAP.Items.Add(Me.rbtnReportesOLAP)
        Me.rbgpReportesOLAP.Name = "rbgpReportesOLAP"
        Me.rbgpReportesOLAP.Text = "Reportes OLAP"
        '
        'rbtnReportesOLAP
        '
        Me.rbtnReportesOLAP.Name = "rbtnReportesOLAP"
        Me.rbtnReportesOLAP.SmallImage = CType(resources.GetObject("rbtnReportesOLAP.SmallImage"), System.Drawing.Image)
        '
        'sbTELROVIK
        '
        Me.sbTELROVIK.LeftPaneItems.Add(Me.rlblAgencia)
        Me.sbTELROVIK.LeftPaneItems.Add(Me.RibbonSeparator1)
        Me.sbTELROVIK.LeftPaneItems.Add(Me.rlblUsuario)
        Me.sbTELROVIK.Location = New System.Drawing.Point(0, 708)
        Me.sbTELROVIK.Name = "sbTELROVIK"
        Me.sbTELROVIK.Size = New System.Drawing.Size(1008, 22)
        '
        'rlblAgencia
        '
        Me.rlblAgencia.Name = "rlblAgencia"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'rlblUsuario
        '
        Me.rlblUsuario.Name = "rlblUsuario"
        '
        'msTELROVIK
        '
        Me.msTELROVIK.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiModulosEnUso})
        Me.msTELROVIK.Location = New System.Drawing.Point(0, 0)
        Me.msTELROVIK.MdiWindowListItem = Me.tsmiModulosEnUso
        Me.msTELROVIK.Name = "msTELROVIK"
        Me.msTELROVIK.Size = New System.Drawing.Size(1008, 24)
        Me.msTELROVIK.TabIndex = 3
        Me.msTELROVIK.Text = "MenuStrip1"
        '
        'tsmiModulosEnUso
        '
        Me.tsmiModulosEnUso.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsmiModulosEnUso.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsmiModulosEnUso.Name = "tsmiModulosEnUso"
        Me.tsmiModulosEnUso.Size = New System.Drawing.Size(106, 20)
        Me.tsmiModulosEnUso.Text = "Ventanas en Uso"
        '
        'rbtnBalanceDK
        '
        Me.rbtnBalanceDK.LargeImage = CType(resources.GetObject("rbtnBalanceDK.LargeImage"), System.Drawing.Image)
        Me.rbtnBalanceDK.Name = "rbtnBalanceDK"
        Me.rbtnBalanceDK.Tag = "26"
        Me.rbtnBalanceDK.Text = "Balance DK"
        '
        'mdiTELROVIK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.sbTELROVIK)
        Me.Controls.Add(Me.c1rTELROVIK)
        Me.Controls.Add(Me.msTELROVIK)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.msTELROVIK
        Me.Name = "mdiTELROVIK"
        Me.Text = "TELROVIK"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.c1rTELROVIK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbTELROVIK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.msTELROVIK.ResumeLayout(False)
        Me.msTELROVIK.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rbtnTipoEvento As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnTipoAsistente As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnTitulos As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnCodigosRazon As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnCodigosAptos As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnSedes As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnFormatosEmail As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnTemplatesSitiosWeb As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnPerfilesUsuario As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnUsuarios As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnCrearEvento As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnServicios As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnCotizar As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnSolPagos As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnSolCobros As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnUploadSocios As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnPersonalizacion As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnHousing As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnSoporteRemoto As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents sbTELROVIK As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents rbtnSalir As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnProveedores As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnClientes As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnTraslados As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnCierre As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnMateriales As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnRooming As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnImagenes As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnBuscarEvento As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnLimpiarEvento As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnAdminPagos As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents msTELROVIK As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiModulosEnUso As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents c1rTELROVIK As C1.Win.C1Ribbon.C1Ribbon
    Private WithEvents ramTELROVIK As C1.Win.C1Ribbon.RibbonApplicationMenu
    Private WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Private WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Private WithEvents rtabConfiguracion As C1.Win.C1Ribbon.RibbonTab
    Private WithEvents rgCatalogos As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rgPersonalizacion As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rgSeguridad As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rtabEventos As C1.Win.C1Ribbon.RibbonTab
    Private WithEvents rgInicio As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rgAdministracion As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rtabReportes As C1.Win.C1Ribbon.RibbonTab
    Private WithEvents rgHousing As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rgSoporte As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rlblAgencia As C1.Win.C1Ribbon.RibbonLabel
    Private WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Private WithEvents rlblUsuario As C1.Win.C1Ribbon.RibbonLabel
    Private WithEvents rTabOperacion As C1.Win.C1Ribbon.RibbonTab
    Private WithEvents rGpoTraslados As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rGpoRooming As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rGpoMateriales As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rGpoImagenes As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rgEvento As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents rtxtEvento As C1.Win.C1Ribbon.RibbonTextBox
    Private WithEvents rtabFinanzas As C1.Win.C1Ribbon.RibbonTab
    Private WithEvents rgpAdminFinanzas As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents rbgpReportesPredeterminados As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents rbgpReportesOLAP As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents rbtnAdminCobros As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnReportesPredeterminados As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnReportesOLAP As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnRepUtilidadEvento As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnEstados As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnCiudades As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnConsolidarCierre As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnBalanceDK As C1.Win.C1Ribbon.RibbonButton

End Class
