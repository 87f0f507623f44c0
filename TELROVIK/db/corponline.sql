-- corponline: schema and configuration rows of the TELROVIK database (T-SQL).
-- Tables, views and the function read or written by TELROVIK and TELROVIKLauncher, followed by
-- the configuration rows both programs read: catalogs and their listings, column captions,
-- filters, currencies, countries, one agency with its first administrator and product versions.
CREATE TABLE [dbo].[producto_catalogo] (
    [producto_id] numeric(18,0) NOT NULL,
    [idioma_id] numeric(18,0) NOT NULL,
    [productocat_id] numeric(18,0) NOT NULL,
    [productocat_nombre_modulo] nvarchar(255) NULL,
    [productocat_query] nvarchar(max) NULL,
    [productocat_tabla] nvarchar(255) NULL,
    [productocat_actualizar_listado] nvarchar(255) NULL,
    [productocat_nuevo] nvarchar(255) NULL,
    [productocat_editar] nvarchar(255) NULL,
    [productocat_guardar] nvarchar(255) NULL,
    [productocat_cerrar] nvarchar(255) NULL,
    [productocat_buscar] nvarchar(255) NULL,
    [productocat_clave_numerica] bit NULL,
    PRIMARY KEY ([producto_id], [idioma_id], [productocat_id])
)
GO
CREATE TABLE [dbo].[producto_catalogo_campo_filtro] (
    [producto_id] numeric(18,0) NOT NULL,
    [idioma_id] numeric(18,0) NOT NULL,
    [productocat_id] numeric(18,0) NOT NULL,
    [productocatcf_id] numeric(18,0) NOT NULL,
    [productocatcf_campo] nvarchar(255) NULL,
    [productocatcf_campo_sql] nvarchar(255) NULL,
    [productocatcf_tipo_dato] nvarchar(10) NULL,
    PRIMARY KEY ([producto_id], [idioma_id], [productocat_id], [productocatcf_id])
)
GO
CREATE TABLE [dbo].[columna_descripcion] (
    [coldesc_tabla] nvarchar(255) NOT NULL,
    [coldesc_nombre] nvarchar(255) NOT NULL,
    [idioma_id] numeric(18,0) NOT NULL,
    [coldesc_descripcion] nvarchar(255) NULL,
    [coldesc_query_listado] nvarchar(max) NULL,
    [coldesc_campo_id] bit NULL,
    [coldesc_readonly] bit NULL,
    [coldesc_password] bit NULL,
    PRIMARY KEY ([coldesc_tabla], [coldesc_nombre], [idioma_id])
)
GO
CREATE TABLE [dbo].[producto_version] (
    [producto_id] numeric(18,0) NOT NULL,
    [prodver_version] nvarchar(20) NOT NULL,
    [prodver_fecha] datetime NULL,
    [prodver_informacion] nvarchar(max) NULL,
    PRIMARY KEY ([producto_id], [prodver_version])
)
GO
CREATE TABLE [dbo].[producto_version_archivo] (
    [producto_id] numeric(18,0) NOT NULL,
    [prodver_version] nvarchar(20) NOT NULL,
    [prodverarch_id] numeric(18,0) NOT NULL,
    [prodverarch_nombre_descarga] nvarchar(255) NULL,
    [prodverarch_directorio_descarga] nvarchar(255) NULL,
    [prodverarch_ruta_ftp] nvarchar(1000) NULL,
    PRIMARY KEY ([producto_id], [prodver_version], [prodverarch_id])
)
GO
CREATE TABLE [dbo].[moneda] (
    [mon_id] numeric(18,0) NOT NULL,
    [mon_nombre] nvarchar(255) NULL,
    [mon_codigo] nvarchar(10) NULL,
    [mon_nacional] bit NULL,
    PRIMARY KEY ([mon_id])
)
GO
CREATE TABLE [dbo].[pais] (
    [pais_id] numeric(18,0) NOT NULL,
    [pais_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([pais_id])
)
GO
CREATE TABLE [dbo].[estado] (
    [pais_id] numeric(18,0) NOT NULL,
    [edo_id] numeric(18,0) NOT NULL,
    [edo_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([pais_id], [edo_id])
)
GO
CREATE TABLE [dbo].[ciudad] (
    [pais_id] numeric(18,0) NOT NULL,
    [edo_id] numeric(18,0) NOT NULL,
    [cd_id] numeric(18,0) NOT NULL,
    [cd_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([pais_id], [edo_id], [cd_id])
)
GO
CREATE TABLE [dbo].[tipo_industria] (
    [ti_id] numeric(18,0) NOT NULL,
    [ti_descripcion] nvarchar(255) NULL,
    PRIMARY KEY ([ti_id])
)
GO
CREATE TABLE [dbo].[software_contable] (
    [sc_id] numeric(18,0) NOT NULL,
    [sc_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([sc_id])
)
GO
CREATE TABLE [dbo].[telrovik_tipo_pago] (
    [tp_id] numeric(18,0) NOT NULL,
    [tp_descripcion] nvarchar(255) NULL,
    PRIMARY KEY ([tp_id])
)
GO
CREATE TABLE [dbo].[telrovik_tipo_cobro] (
    [tc_id] numeric(18,0) NOT NULL,
    [tc_descripcion] nvarchar(255) NULL,
    PRIMARY KEY ([tc_id])
)
GO
CREATE TABLE [dbo].[telrovik_relacion_impuesto_backoffice] (
    [eribo_iva] numeric(18,0) NOT NULL,
    [eribo_oi] numeric(18,0) NULL,
    PRIMARY KEY ([eribo_iva])
)
GO
CREATE TABLE [dbo].[agencia] (
    [agencia_id] numeric(18,0) NOT NULL,
    [agencia_razon_social] nvarchar(255) NULL,
    [agencia_rfc] nvarchar(20) NULL,
    [agencia_servidor_ant] nvarchar(255) NULL,
    [agencia_pagina_web] nvarchar(255) NULL,
    [agencia_logo] image NULL,
    [mon_id] numeric(18,0) NULL,
    [pais_id] numeric(18,0) NULL,
    [agencia_mostrar_cotaereos] bit NULL,
    [agencia_ligar_bo] bit NULL,
    [agencia_directorio_soportes] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id])
)
GO
CREATE TABLE [dbo].[agencia_usuario] (
    [agencia_id] numeric(18,0) NOT NULL,
    [ageusr_email] nvarchar(255) NOT NULL,
    [ageusr_nombre] nvarchar(255) NULL,
    [ageusr_password] nvarchar(50) NULL,
    [agerol_id] numeric(18,0) NULL,
    [ageusr_estatus] bit NULL,
    [ageusr_cambiar_password] bit NULL,
    [ageusr_password_autorizacion] nvarchar(50) NULL,
    PRIMARY KEY ([agencia_id], [ageusr_email])
)
GO
CREATE TABLE [dbo].[agencia_tarjeta_credito] (
    [agencia_id] numeric(18,0) NOT NULL,
    [agetc_id] numeric(18,0) NOT NULL,
    [pais_id] numeric(18,0) NULL,
    [mon_id] numeric(18,0) NULL,
    [agetc_banco_emisor] nvarchar(255) NULL,
    [agetc_numero_tarjeta] nvarchar(50) NULL,
    [agetc_tarjetahabiente] nvarchar(255) NULL,
    [agetc_tipo_tarjeta] nvarchar(50) NULL,
    [agetc_tipo_programa] nvarchar(50) NULL,
    [agetc_edocta_recibido_por] numeric(18,0) NULL,
    [agetc_tarjeta_pagada_por] numeric(18,0) NULL,
    [agetc_id_tarjeta] nvarchar(50) NULL,
    [agetc_metodo_pago] numeric(18,0) NULL,
    [agetc_dia_corte] numeric(18,0) NULL,
    [agetc_dia_pago] numeric(18,0) NULL,
    [agetc_id_contable] nvarchar(50) NULL,
    PRIMARY KEY ([agencia_id], [agetc_id])
)
GO
CREATE TABLE [dbo].[agencia_incidencia_traslado] (
    [agencia_id] numeric(18,0) NOT NULL,
    [it_id] numeric(18,0) NOT NULL,
    [it_descripcion] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [it_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_tipo_evento] (
    [agencia_id] numeric(18,0) NOT NULL,
    [tipeve_id] numeric(18,0) NOT NULL,
    [tipeve_nombre] nvarchar(255) NULL,
    [tipeve_estatus] bit NULL,
    PRIMARY KEY ([agencia_id], [tipeve_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_tipo_asistente] (
    [agencia_id] numeric(18,0) NOT NULL,
    [tipasist_id] numeric(18,0) NOT NULL,
    [tipasist_nombre] nvarchar(255) NULL,
    [tipasist_estatus] bit NULL,
    PRIMARY KEY ([agencia_id], [tipasist_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_clasificacion_evento] (
    [agencia_id] numeric(18,0) NOT NULL,
    [claeve_id] numeric(18,0) NOT NULL,
    [claeve_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [claeve_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_tipo_funcion] (
    [agencia_id] numeric(18,0) NOT NULL,
    [tipofuncion_id] numeric(18,0) NOT NULL,
    [tipofuncion_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [tipofuncion_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_tipo_servicio] (
    [tipserv_id] numeric(18,0) NOT NULL,
    [tipserv_nombre] nvarchar(255) NULL,
    [tipserv_ordenamiento] numeric(18,0) NULL,
    PRIMARY KEY ([tipserv_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_servicio] (
    [agencia_id] numeric(18,0) NOT NULL,
    [serv_id] numeric(18,0) NOT NULL,
    [tipserv_id] numeric(18,0) NULL,
    [serv_nombre] nvarchar(255) NULL,
    [serv_solo_servicio] bit NULL,
    [serv_estatus] bit NULL,
    PRIMARY KEY ([agencia_id], [serv_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_sede] (
    [agencia_id] numeric(18,0) NOT NULL,
    [sede_id] numeric(18,0) NOT NULL,
    [sede_nombre] nvarchar(255) NULL,
    [pais_id] numeric(18,0) NULL,
    [edo_id] numeric(18,0) NULL,
    [cd_id] numeric(18,0) NULL,
    [sede_referencia_web] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [sede_id])
)
GO
CREATE TABLE [dbo].[cliente] (
    [agencia_id] numeric(18,0) NOT NULL,
    [cliente_id] numeric(18,0) NOT NULL,
    [cliente_padre_id] numeric(18,0) NULL,
    [ti_id] numeric(18,0) NULL,
    [cliente_razon_social] nvarchar(255) NULL,
    [cliente_rfc] nvarchar(20) NULL,
    [cliente_calle] nvarchar(255) NULL,
    [cliente_no_ext] nvarchar(50) NULL,
    [cliente_no_int] nvarchar(50) NULL,
    [cliente_colonia] nvarchar(255) NULL,
    [cliente_municipio] nvarchar(255) NULL,
    [cliente_cp] nvarchar(10) NULL,
    [cliente_pais] nvarchar(255) NULL,
    [cliente_estado] nvarchar(255) NULL,
    [cliente_ciudad] nvarchar(255) NULL,
    [cliente_logo] image NULL,
    [cliente_pagina_web] nvarchar(255) NULL,
    [sc_id] numeric(18,0) NULL,
    [mon_id] numeric(18,0) NULL,
    [cliente_clave_bo] nvarchar(50) NULL,
    [cliente_estatus] int NULL,
    [cte_nombre_email] nvarchar(255) NULL,
    [cte_email] nvarchar(255) NULL,
    [cte_aplica_anticipo] int NULL,
    [cte_pct_anticipo] float NULL,
    PRIMARY KEY ([agencia_id], [cliente_id])
)
GO
CREATE TABLE [dbo].[cliente_departamento] (
    [agencia_id] numeric(18,0) NOT NULL,
    [cliente_id] numeric(18,0) NOT NULL,
    [ctedep_id] numeric(18,0) NOT NULL,
    [ctedep_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [cliente_id], [ctedep_id])
)
GO
CREATE TABLE [dbo].[cliente_dato_adicional] (
    [agencia_id] numeric(18,0) NOT NULL,
    [cliente_id] numeric(18,0) NOT NULL,
    [cteda_titulo_1] nvarchar(255) NULL,
    [cteda_query_1] nvarchar(max) NULL,
    [cteda_titulo_2] nvarchar(255) NULL,
    [cteda_query_2] nvarchar(max) NULL,
    [cteda_titulo_3] nvarchar(255) NULL,
    [cteda_query_3] nvarchar(max) NULL,
    [cteda_titulo_4] nvarchar(255) NULL,
    [cteda_query_4] nvarchar(max) NULL,
    [cteda_titulo_5] nvarchar(255) NULL,
    [cteda_query_5] nvarchar(max) NULL,
    PRIMARY KEY ([agencia_id], [cliente_id])
)
GO
CREATE TABLE [dbo].[cliente_dato_adicional_3] (
    [agencia_id] numeric(18,0) NOT NULL,
    [cliente_id] numeric(18,0) NOT NULL,
    [cteda3_id] numeric(18,0) NOT NULL,
    [cteda3_informacion] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [cliente_id], [cteda3_id])
)
GO
CREATE TABLE [dbo].[proveedor] (
    [agencia_id] numeric(18,0) NOT NULL,
    [prov_id] numeric(18,0) NOT NULL,
    [prov_razon_social] nvarchar(255) NULL,
    [prov_rfc] nvarchar(20) NULL,
    [prov_nombre_comercial] nvarchar(255) NULL,
    [prov_nombre_email] nvarchar(255) NULL,
    [prov_email] nvarchar(255) NULL,
    [prov_banco] nvarchar(255) NULL,
    [prov_cuenta] nvarchar(50) NULL,
    [prov_clabe] nvarchar(50) NULL,
    [prov_aba] nvarchar(50) NULL,
    [prov_swift] nvarchar(50) NULL,
    [prov_iban] nvarchar(50) NULL,
    [prov_clave_bo] nvarchar(50) NULL,
    [prov_estatus] int NULL,
    [prov_cliente] bit NULL,
    [prov_calle] nvarchar(255) NULL,
    [prov_no_ext] nvarchar(50) NULL,
    [prov_no_int] nvarchar(50) NULL,
    [prov_colonia] nvarchar(255) NULL,
    [prov_municipio] nvarchar(255) NULL,
    [prov_cp] nvarchar(10) NULL,
    [prov_pais] nvarchar(255) NULL,
    [prov_estado] nvarchar(255) NULL,
    [prov_ciudad] nvarchar(255) NULL,
    [prov_default] bit NULL,
    PRIMARY KEY ([agencia_id], [prov_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [evento_file] nvarchar(50) NULL,
    [evento_fecha_captura] datetime NULL,
    [evento_nombre] nvarchar(255) NULL,
    [claeve_id] numeric(18,0) NULL,
    [cliente_id] numeric(18,0) NULL,
    [tipeve_id] numeric(18,0) NULL,
    [tipasist_id] numeric(18,0) NULL,
    [evento_no_asistentes] numeric(18,0) NULL,
    [mon_id] numeric(18,0) NULL,
    [evento_multi_moneda] bit NULL,
    [evento_srv_terrestres] bit NULL,
    [evento_srv_aereos] bit NULL,
    [evento_preregistro_web] bit NULL,
    [evento_registro_sitio] bit NULL,
    [evento_observaciones] nvarchar(max) NULL,
    [ageusr_email] nvarchar(255) NULL,
    [evento_estatus] numeric(18,0) NULL,
    [evento_departamento] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [evento_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_contacto] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [evecon_id] numeric(18,0) NOT NULL,
    [evecon_nombre] nvarchar(255) NULL,
    [evecon_funcion] nvarchar(255) NULL,
    [evecon_email] nvarchar(255) NULL,
    [evecon_telefono] nvarchar(50) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [evecon_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_responsable] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [ageusr_email] nvarchar(255) NOT NULL,
    [tipofuncion_id] numeric(18,0) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [ageusr_email])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_sede] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [evesede_id] numeric(18,0) NOT NULL,
    [pais_id] numeric(18,0) NULL,
    [edo_id] numeric(18,0) NULL,
    [cd_id] numeric(18,0) NULL,
    [evesede_fecha_inicia] datetime NULL,
    [evesede_fecha_termina] datetime NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [evesede_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_cotizacion] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [cot_file] nvarchar(50) NULL,
    [cot_inciso] numeric(18,0) NULL,
    [cot_fecha] datetime NULL,
    [cliente_id] numeric(18,0) NULL,
    [evesede_id] numeric(18,0) NULL,
    [sede_id] numeric(18,0) NULL,
    [cot_nombre_evento] nvarchar(255) NULL,
    [cot_fecha_inicia] datetime NULL,
    [cot_fecha_termina] datetime NULL,
    [cot_fecha_limaprob] datetime NULL,
    [cot_asiste_invitados] numeric(18,0) NULL,
    [cot_asiste_staffagencia] numeric(18,0) NULL,
    [cot_asiste_staffcliente] numeric(18,0) NULL,
    [cot_orden_compra] nvarchar(255) NULL,
    [cot_pct_mgnt_fee] float NULL,
    [cot_pct_servicio] float NULL,
    [cot_pct_iva] float NULL,
    [cot_pct_ish] float NULL,
    [cot_observaciones] nvarchar(max) NULL,
    [ageusr_email] nvarchar(255) NULL,
    [cot_dk] nvarchar(50) NULL,
    [cot_dkgm] nvarchar(50) NULL DEFAULT (''),
    [cot_referencia] nvarchar(255) NULL DEFAULT (''),
    [cot_datosads_1] nvarchar(255) NULL DEFAULT (''),
    [cot_datosads_2] nvarchar(255) NULL DEFAULT (''),
    [cot_datosads_3] nvarchar(255) NULL DEFAULT (''),
    [cot_datosads_4] nvarchar(255) NULL DEFAULT (''),
    [cot_datosads_5] nvarchar(255) NULL DEFAULT (''),
    [cot_estatus] numeric(18,0) NULL,
    [cot_econline] bit NULL,
    [cot_titulo_anexo] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_cotizacion_bitacora] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [ageusr_email] nvarchar(255) NULL,
    [cotbit_fecha] datetime NOT NULL,
    [cotbit_descripcion] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_cotizacion_servicio] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [tipserv_id] numeric(18,0) NULL,
    [cotserv_id] numeric(18,0) NOT NULL,
    [cotserv_fecha_inicia] datetime NULL,
    [cotserv_fecha_termina] datetime NULL,
    [serv_id] numeric(18,0) NULL,
    [cotserv_concepto] nvarchar(255) NULL,
    [mon_id] numeric(18,0) NULL,
    [cotserv_tipo_cambio] float NULL,
    [cotserv_precio_por_pax] bit NULL,
    [cotserv_num_pax] numeric(18,0) NULL,
    [cotserv_veces_noches] numeric(18,0) NULL,
    [cotserv_precio_unitario] numeric(18,2) NULL,
    [cotserv_subtotal] numeric(18,2) NULL,
    [cotserv_pct_iva] float NULL,
    [cotserv_iva] numeric(18,2) NULL,
    [cotserv_pct_servicio] float NULL,
    [cotserv_servicio] numeric(18,2) NULL,
    [cotserv_pct_ish] float NULL,
    [cotserv_ish] numeric(18,2) NULL,
    [cotserv_aplica_mfee] bit NULL,
    [cotserv_mfee] numeric(18,2) NULL,
    [cotserv_total] numeric(18,2) NULL,
    [cotserv_total_monedacot] numeric(18,2) NULL,
    [cotserv_observaciones] nvarchar(max) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [cotserv_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_cierre] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [cierre_id] numeric(18,0) NOT NULL,
    [cierre_fecha] datetime NULL,
    [cierre_no_asistentes] numeric(18,0) NULL,
    [cierre_orden_compra] nvarchar(255) NULL,
    [cierre_observaciones] nvarchar(max) NULL,
    [ageusr_email] nvarchar(255) NULL,
    [cierre_estatus] numeric(18,0) NULL,
    [cierre_econline] bit NULL,
    [cierre_titulo_anexo] nvarchar(255) NULL,
    [cierre_entregado] bit NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [cierre_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_cierre_bitacora] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [cierre_id] numeric(18,0) NOT NULL,
    [ageusr_email] nvarchar(255) NULL,
    [cierrebit_fecha] datetime NOT NULL,
    [cierrebit_descripcion] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_cierre_servicio] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [cierre_id] numeric(18,0) NOT NULL,
    [tipserv_id] numeric(18,0) NULL,
    [cierreserv_id] numeric(18,0) NOT NULL,
    [cierreserv_fecha_inicia] datetime NULL,
    [cierreserv_fecha_termina] datetime NULL,
    [serv_id] numeric(18,0) NULL,
    [cierreserv_concepto] nvarchar(255) NULL,
    [mon_id] numeric(18,0) NULL,
    [cierreserv_tipo_cambio] float NULL,
    [cierreserv_precio_por_pax] bit NULL,
    [cierreserv_num_pax] numeric(18,0) NULL,
    [cierreserv_veces_noches] numeric(18,0) NULL,
    [cierreserv_precio_unitario] numeric(18,2) NULL,
    [cierreserv_subtotal] numeric(18,2) NULL,
    [cierreserv_pct_iva] float NULL,
    [cierreserv_iva] numeric(18,2) NULL,
    [cierreserv_pct_servicio] float NULL,
    [cierreserv_servicio] numeric(18,2) NULL,
    [cierreserv_pct_ish] float NULL,
    [cierreserv_ish] numeric(18,2) NULL,
    [cierreserv_aplica_mfee] bit NULL,
    [cierreserv_mfee] numeric(18,2) NULL,
    [cierreserv_total] numeric(18,2) NULL,
    [cierreserv_total_monedacot] numeric(18,2) NULL,
    [cierreserv_observaciones] nvarchar(max) NULL,
    [cierreserv_extra] bit NULL,
    [ctedep_id] numeric(18,0) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [cierre_id], [cierreserv_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_cierre_archivo] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [cierre_id] numeric(18,0) NOT NULL,
    [cierrearch_id] numeric(18,0) NOT NULL,
    [cierrearch_nombre] nvarchar(255) NULL,
    [cierrearch_ruta] nvarchar(1000) NULL,
    [ageusr_email] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [cierre_id], [cierrearch_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_imagen] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [imagen_id] numeric(18,0) NOT NULL,
    [imagen_ruta] nvarchar(1000) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [imagen_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_evento_rooming] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [rooming_id] numeric(18,0) NOT NULL,
    [rooming_consecutivo] numeric(18,0) NOT NULL,
    [rooming_numero_paxhab] numeric(18,0) NULL,
    [cliente_id] numeric(18,0) NULL,
    [ctedep_id] numeric(18,0) NULL,
    [rooming_dato_adicional_nombre_1] nvarchar(255) NULL,
    [rooming_nombre_1] nvarchar(255) NULL,
    [rooming_nombre_1_noshow] bit NULL,
    [rooming_dato_adicional_nombre_2] nvarchar(255) NULL,
    [rooming_nombre_2] nvarchar(255) NULL,
    [rooming_nombre_2_noshow] bit NULL,
    [rooming_comentarios] nvarchar(max) NULL,
    [serv_id] numeric(18,0) NULL,
    [rooming_fecha_in] datetime NULL,
    [rooming_fecha_out] datetime NULL,
    [rooming_dia_1] nvarchar(50) NULL,
    [rooming_dia_2] nvarchar(50) NULL,
    [rooming_dia_3] nvarchar(50) NULL,
    [rooming_dia_4] nvarchar(50) NULL,
    [rooming_dia_5] nvarchar(50) NULL,
    [rooming_dia_6] nvarchar(50) NULL,
    [rooming_dia_7] nvarchar(50) NULL,
    [rooming_dia_8] nvarchar(50) NULL,
    [rooming_dia_9] nvarchar(50) NULL,
    [rooming_dia_10] nvarchar(50) NULL,
    [rooming_total_noches] numeric(18,0) NULL,
    [rooming_hotel] nvarchar(255) NOT NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [rooming_id], [rooming_consecutivo], [rooming_hotel])
)
GO
CREATE TABLE [dbo].[ecool_material_clasificacion] (
    [mat_clasificacion] numeric(18,0) NOT NULL,
    [mat_clasificacion_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([mat_clasificacion])
)
GO
CREATE TABLE [dbo].[ecool_material] (
    [mat_id] numeric(18,0) NOT NULL,
    [mat_nombre] nvarchar(255) NULL,
    [mat_clasificacion] numeric(18,0) NULL,
    PRIMARY KEY ([mat_id])
)
GO
CREATE TABLE [dbo].[ecool_material_evento] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [mat_id] numeric(18,0) NOT NULL,
    [mateve_cantidad_enviada] numeric(18,0) NULL,
    [mateve_cantidad_sitio] numeric(18,0) NULL,
    [mateve_cantidad_final] numeric(18,0) NULL,
    [mateve_observaciones] nvarchar(max) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [mat_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_solicitud_pago] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [solpag_id] numeric(18,0) NOT NULL,
    [cot_dk] nvarchar(50) NULL,
    [solpag_fecha_captura] datetime NULL,
    [prov_id] numeric(18,0) NULL,
    [prov_rfc] nvarchar(20) NULL,
    [prov_razon_social] nvarchar(255) NULL,
    [prov_enviarmail_a] nvarchar(255) NULL,
    [prov_email] nvarchar(255) NULL,
    [prov_banco] nvarchar(255) NULL,
    [prov_cuenta] nvarchar(50) NULL,
    [prov_aba] nvarchar(50) NULL,
    [prov_swift] nvarchar(50) NULL,
    [prov_iban] nvarchar(50) NULL,
    [solpag_tipo_pago] numeric(18,0) NULL,
    [mon_id] numeric(18,0) NULL,
    [agetc_id] numeric(18,0) NULL,
    [solpag_tipo_cambio] float NULL,
    [solpag_monto_mn] numeric(18,2) NULL,
    [solpag_monto_ext] numeric(18,2) NULL,
    [solpag_pagarantes_de] datetime NULL,
    [solpag_monto_pagado] numeric(18,2) NULL,
    [solpag_concepto] nvarchar(255) NULL,
    [solpag_observaciones] nvarchar(max) NULL,
    [ageusr_email] nvarchar(255) NULL,
    [solpag_estatus] numeric(18,0) NULL,
    [solpag_numero_factura] nvarchar(50) NULL,
    [solpag_subtotal] numeric(18,2) NULL,
    [solpag_iva] numeric(18,2) NULL,
    [solpag_ish] numeric(18,2) NULL,
    [solpag_servicio] numeric(18,2) NULL,
    [tp_id] numeric(18,0) NULL,
    [solpag_oi] numeric(18,2) NULL,
    [solpag_hospedaje] bit NULL,
    [solpag_alimento] bit NULL,
    [solpag_sesion] bit NULL,
    [solpag_audiovideo] bit NULL,
    [solpag_tterrestre] bit NULL,
    [solpag_taereo] bit NULL,
    [solpag_otro] bit NULL,
    [solpag_fecha_pago] datetime NULL,
    [solpag_referencia_pago] nvarchar(255) NULL,
    [cc_numero] nvarchar(50) NULL,
    [solpag_comprobante_pago] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [solpag_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_solicitud_pago_archivo] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [solpag_id] numeric(18,0) NOT NULL,
    [solpagarch_id] numeric(18,0) NOT NULL,
    [solpagarch_nombre] nvarchar(255) NULL,
    [solpagarch_ruta] nvarchar(1000) NULL,
    [ageusr_email] nvarchar(255) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [solpag_id], [solpagarch_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_solicitud_pago_bitacora] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [solpag_id] numeric(18,0) NOT NULL,
    [ageusr_email] nvarchar(255) NULL,
    [solpagbit_fecha] datetime NOT NULL,
    [solpagbit_descripcion] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[telrovik_agencia_solicitud_cobro] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [solcob_id] numeric(18,0) NOT NULL,
    [cot_dk] nvarchar(50) NULL,
    [solcob_fecha_captura] datetime NULL,
    [cliente_id] numeric(18,0) NULL,
    [cliente_razon_social] nvarchar(255) NULL,
    [cliente_rfc] nvarchar(20) NULL,
    [cliente_calle] nvarchar(255) NULL,
    [cliente_no_ext] nvarchar(50) NULL,
    [cliente_no_int] nvarchar(50) NULL,
    [cliente_colonia] nvarchar(255) NULL,
    [cliente_municipio] nvarchar(255) NULL,
    [cliente_cp] nvarchar(10) NULL,
    [cliente_pais] nvarchar(255) NULL,
    [cliente_estado] nvarchar(255) NULL,
    [cliente_ciudad] nvarchar(255) NULL,
    [solcob_tipo_documento] numeric(18,0) NULL,
    [mon_id] numeric(18,0) NULL,
    [solcob_tipo_cambio] float NULL,
    [solcob_observaciones] nvarchar(max) NULL,
    [ageusr_email] nvarchar(255) NULL,
    [solcob_estatus] numeric(18,0) NULL,
    [solcob_cliente_enviarmail_a] nvarchar(255) NULL,
    [solcob_cliente_mail] nvarchar(255) NULL,
    [solcob_comdesc_pago] bit NULL,
    [tc_id] numeric(18,0) NULL,
    [solcob_hospedaje] bit NULL,
    [solcob_alimento] bit NULL,
    [solcob_sesion] bit NULL,
    [solcob_audiovideo] bit NULL,
    [solcob_tterrestre] bit NULL,
    [solcob_taereo] bit NULL,
    [solcob_otro] bit NULL,
    [solcob_fecha_factura] datetime NULL,
    [solcob_referencia_factura] nvarchar(255) NULL,
    [solcob_no_incluir_reporte] bit NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [solcob_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_solicitud_cobro_desglose] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [solcob_id] numeric(18,0) NOT NULL,
    [solcobdes_id] numeric(18,0) NOT NULL,
    [solcobdes_concepto] nvarchar(255) NULL,
    [solcobdes_tarifa] numeric(18,2) NULL,
    [solcobdes_pct_iva] float NULL,
    [solcobdes_iva] numeric(18,2) NULL,
    [solcobdes_pct_serv] float NULL,
    [solcobdes_servicio] numeric(18,2) NULL,
    [solcobdes_pct_ish] float NULL,
    [solcobdes_ish] numeric(18,2) NULL,
    [solcobdes_otros_impuestos] numeric(18,2) NULL,
    [solcobdes_total] numeric(18,2) NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [solcob_id], [solcobdes_id])
)
GO
CREATE TABLE [dbo].[telrovik_agencia_solicitud_cobro_bitacora] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [solcob_id] numeric(18,0) NOT NULL,
    [ageusr_email] nvarchar(255) NULL,
    [solcobbit_fecha] datetime NOT NULL,
    [solcobbit_descripcion] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[ecool_traslado_evento] (
    [agencia_id] numeric(18,0) NOT NULL,
    [evento_id] numeric(18,0) NOT NULL,
    [cot_id] numeric(18,0) NOT NULL,
    [traslado_id] numeric(18,0) NOT NULL,
    [traslado_fecha] datetime NULL,
    [traslado_region] nvarchar(255) NULL,
    [traslado_sede] nvarchar(255) NULL,
    [traslado_hotel] nvarchar(255) NULL,
    [traslado_hotel_direccion] nvarchar(255) NULL,
    [traslado_oficina] nvarchar(255) NULL,
    [traslado_punto_salida] nvarchar(255) NULL,
    [traslado_punto_salida_direccion] nvarchar(255) NULL,
    [traslado_tiempo_traslado_cliente] nvarchar(50) NULL,
    [traslado_tiempo_traslado_proveedor] nvarchar(50) NULL,
    [traslado_tiempo_traslado_sct] nvarchar(50) NULL,
    [traslado_horario_salida] nvarchar(50) NULL,
    [traslado_numero_colaboradores_cliente] numeric(18,0) NULL,
    [traslado_numero_colaboradores_agencia] numeric(18,0) NULL,
    [traslado_numero_colaboradores_diferencia] AS ([traslado_numero_colaboradores_agencia] - [traslado_numero_colaboradores_cliente]),
    [traslado_responsable] nvarchar(255) NULL,
    [traslado_destino_1] nvarchar(255) NULL,
    [traslado_destino_1_direccion] nvarchar(255) NULL,
    [traslado_destino_1_tiempo_traslado] nvarchar(50) NULL,
    [traslado_destino_1_horario_llegada] nvarchar(50) NULL,
    [traslado_destino_1_horario_salida] nvarchar(50) NULL,
    [traslado_destino_1_numero_colaboradores] numeric(18,0) NULL,
    [traslado_destino_1_responsable] nvarchar(255) NULL,
    [it_id_destino_1] numeric(18,0) NULL,
    [traslado_destino_2] nvarchar(255) NULL,
    [traslado_destino_2_direccion] nvarchar(255) NULL,
    [traslado_destino_2_tiempo_traslado] nvarchar(50) NULL,
    [traslado_destino_2_horario_llegada] nvarchar(50) NULL,
    [traslado_destino_2_horario_salida] nvarchar(50) NULL,
    [traslado_destino_2_numero_colaboradores] numeric(18,0) NULL,
    [traslado_destino_2_responsable] nvarchar(255) NULL,
    [it_id_destino_2] numeric(18,0) NULL,
    [traslado_destino_final_tiempo_traslado] nvarchar(50) NULL,
    [traslado_destino_final_horario_llegada] nvarchar(50) NULL,
    [it_id_destino_final] numeric(18,0) NULL,
    [traslado_numero_pax_ruta] numeric(18,0) NULL,
    [traslado_fecha_salida] datetime NULL,
    [traslado_fecha_regreso] datetime NULL,
    PRIMARY KEY ([agencia_id], [evento_id], [cot_id], [traslado_id])
)
GO

CREATE FUNCTION [dbo].[telrovikFileEvento] (@agencia numeric(18,0), @evento numeric(18,0)) RETURNS nvarchar(50) AS BEGIN RETURN (SELECT 'EV' + CONVERT(nvarchar(4), YEAR(evento_fecha_captura)) + '-' + CONVERT(nvarchar(18), evento_id) FROM telrovik_agencia_evento WHERE agencia_id = @agencia AND evento_id = @evento) END
GO
CREATE VIEW [dbo].[ecoviewListadoEvento] AS
SELECT a.evento_id AS [ID Evento], a.evento_file AS [File Evento], a.evento_nombre AS [Nombre Evento], ISNULL(c.cliente_razon_social, '') AS [Cliente], u.ageusr_nombre AS [Capturado Por], a.evento_fecha_captura AS [Fecha Captura],
(CASE a.evento_estatus WHEN 0 THEN 'CANCELADO' ELSE 'ACTIVO' END) AS [Estatus],
a.agencia_id AS [ID Agencia], YEAR(a.evento_fecha_captura) AS [Año], DATENAME(month, a.evento_fecha_captura) AS [Mes], MONTH(a.evento_fecha_captura) AS [Número Mes],
(a.ageusr_email + ';' + ISNULL((SELECT MIN(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '') + ';' + ISNULL((SELECT MAX(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '')) AS [Responsables]
FROM telrovik_agencia_evento a
INNER JOIN agencia_usuario u ON u.agencia_id = a.agencia_id AND u.ageusr_email = a.ageusr_email
LEFT JOIN cliente c ON c.agencia_id = a.agencia_id AND c.cliente_id = a.cliente_id
GO
CREATE VIEW [dbo].[ecoviewListadoCotizacion] AS
SELECT b.evento_id AS [ID Evento], b.cot_id AS [ID Cotización], ISNULL(b.cot_dk, '') AS [DK], a.evento_file AS [File Evento], b.cot_inciso AS [Inciso Cotización], a.evento_nombre AS [Evento], ISNULL(b.cot_nombre_evento, '') AS [Sub-Evento],
ISNULL(c.cliente_razon_social, '') AS [Cliente], b.cot_fecha_inicia AS [Fecha Inicia], b.cot_fecha_termina AS [Fecha Termina], ISNULL(s.sede_nombre, '') AS [Sede], u.ageusr_nombre AS [Capturado Por], b.cot_fecha AS [Fecha Captura],
YEAR(b.cot_fecha) AS [Año], DATENAME(month, b.cot_fecha) AS [Mes],
(CASE b.cot_estatus WHEN 0 THEN 'CANCELADA' WHEN 2 THEN 'APROBADA' ELSE 'ACTIVA' END) AS [Estatus],
b.agencia_id AS [ID Agencia], MONTH(b.cot_fecha) AS [Número Mes],
(b.ageusr_email + ';' + a.ageusr_email + ';' + ISNULL((SELECT MIN(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '') + ';' + ISNULL((SELECT MAX(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '')) AS [Responsables]
FROM telrovik_agencia_evento_cotizacion b
INNER JOIN telrovik_agencia_evento a ON a.agencia_id = b.agencia_id AND a.evento_id = b.evento_id
INNER JOIN agencia_usuario u ON u.agencia_id = b.agencia_id AND u.ageusr_email = b.ageusr_email
LEFT JOIN cliente c ON c.agencia_id = b.agencia_id AND c.cliente_id = b.cliente_id
LEFT JOIN telrovik_agencia_sede s ON s.agencia_id = b.agencia_id AND s.sede_id = b.sede_id
GO
CREATE VIEW [dbo].[ecoviewListadoCierre] AS
SELECT d.evento_id AS [ID Evento], d.cot_id AS [ID Cotización], d.cierre_id AS [ID Cierre], a.evento_file AS [File Evento], b.cot_inciso AS [Inciso Cotización], a.evento_nombre AS [Evento], ISNULL(b.cot_nombre_evento, '') AS [Sub-Evento],
ISNULL(b.cot_dk, '') AS [DK], ISNULL(c.cliente_razon_social, '') AS [Cliente], b.cot_fecha_inicia AS [Fecha Inicia], b.cot_fecha_termina AS [Fecha Termina], u.ageusr_nombre AS [Capturado Por], d.cierre_fecha AS [Fecha Cierre],
d.cierre_no_asistentes AS [No Asistentes], YEAR(d.cierre_fecha) AS [Año], DATENAME(month, d.cierre_fecha) AS [Mes],
(CASE d.cierre_estatus WHEN 0 THEN 'CANCELADO' WHEN 2 THEN 'AUDITADO' ELSE 'ACTIVO' END) AS [Estatus],
d.agencia_id AS [ID Agencia], MONTH(d.cierre_fecha) AS [Número Mes],
(d.ageusr_email + ';' + b.ageusr_email + ';' + a.ageusr_email + ';' + ISNULL((SELECT MIN(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '') + ';' + ISNULL((SELECT MAX(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '')) AS [Responsables]
FROM telrovik_agencia_evento_cierre d
INNER JOIN telrovik_agencia_evento_cotizacion b ON b.agencia_id = d.agencia_id AND b.evento_id = d.evento_id AND b.cot_id = d.cot_id
INNER JOIN telrovik_agencia_evento a ON a.agencia_id = d.agencia_id AND a.evento_id = d.evento_id
INNER JOIN agencia_usuario u ON u.agencia_id = d.agencia_id AND u.ageusr_email = d.ageusr_email
LEFT JOIN cliente c ON c.agencia_id = b.agencia_id AND c.cliente_id = b.cliente_id
GO
CREATE VIEW [dbo].[ecoviewListadoSolicitudPago] AS
SELECT p.evento_id AS [ID Evento], p.cot_id AS [ID Cotización], p.solpag_id AS [Folio], ISNULL(p.cot_dk, '') AS [DK], p.solpag_fecha_captura AS [Fecha Captura], ISNULL(p.prov_razon_social, '') AS [Proveedor], ISNULL(p.solpag_concepto, '') AS [Concepto],
ISNULL(m.mon_nombre, '') AS [Moneda], p.solpag_tipo_cambio AS [Tipo Cambio], p.solpag_monto_mn AS [Monto MN], p.solpag_monto_ext AS [Monto Moneda Extranjera], p.solpag_pagarantes_de AS [Pagar Antes De], p.solpag_monto_pagado AS [Monto Pagado], u.ageusr_nombre AS [Solicitado Por],
(CASE p.solpag_estatus WHEN 0 THEN 'CANCELADA' WHEN 2 THEN 'PAGADA' ELSE 'ACTIVA' END) AS [Estatus],
p.agencia_id AS [ID Agencia], p.solpag_hospedaje AS [Hospedaje],
(p.ageusr_email + ';' + b.ageusr_email + ';' + a.ageusr_email + ';' + ISNULL((SELECT MIN(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '') + ';' + ISNULL((SELECT MAX(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '')) AS [Responsables]
FROM telrovik_agencia_solicitud_pago p
INNER JOIN telrovik_agencia_evento_cotizacion b ON b.agencia_id = p.agencia_id AND b.evento_id = p.evento_id AND b.cot_id = p.cot_id
INNER JOIN telrovik_agencia_evento a ON a.agencia_id = p.agencia_id AND a.evento_id = p.evento_id
INNER JOIN agencia_usuario u ON u.agencia_id = p.agencia_id AND u.ageusr_email = p.ageusr_email
LEFT JOIN moneda m ON m.mon_id = p.mon_id
GO
CREATE VIEW [dbo].[ecoviewListadoSolicitudCobro] AS
SELECT s.evento_id AS [ID Evento], s.cot_id AS [ID Cotización], s.solcob_id AS [Folio], ISNULL(s.cot_dk, '') AS [DK], s.solcob_fecha_captura AS [Fecha Captura],
(CASE s.solcob_tipo_documento WHEN 1 THEN 'FACTURA' WHEN 2 THEN 'DOCUMENTO SERVICIO' WHEN 3 THEN 'NOTA CREDITO' WHEN 4 THEN 'FACTURA COMISION' ELSE '' END) AS [Tipo Documento],
ISNULL(s.cliente_razon_social, '') AS [Cliente], ISNULL(m.mon_nombre, '') AS [Moneda], s.solcob_tipo_cambio AS [Tipo Cambio], ISNULL(s.solcob_observaciones, '') AS [Observaciones], u.ageusr_nombre AS [Solicitado Por],
(CASE s.solcob_estatus WHEN 0 THEN 'CANCELADA' WHEN 2 THEN 'COBRADA' ELSE 'ACTIVA' END) AS [Estatus],
s.agencia_id AS [ID Agencia],
(s.ageusr_email + ';' + b.ageusr_email + ';' + a.ageusr_email + ';' + ISNULL((SELECT MIN(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '') + ';' + ISNULL((SELECT MAX(r.ageusr_email) FROM telrovik_agencia_evento_responsable r WHERE r.agencia_id = a.agencia_id AND r.evento_id = a.evento_id), '')) AS [Responsables]
FROM telrovik_agencia_solicitud_cobro s
INNER JOIN telrovik_agencia_evento_cotizacion b ON b.agencia_id = s.agencia_id AND b.evento_id = s.evento_id AND b.cot_id = s.cot_id
INNER JOIN telrovik_agencia_evento a ON a.agencia_id = s.agencia_id AND a.evento_id = s.evento_id
INNER JOIN agencia_usuario u ON u.agencia_id = s.agencia_id AND u.ageusr_email = s.ageusr_email
LEFT JOIN moneda m ON m.mon_id = s.mon_id
GO
CREATE VIEW [dbo].[ecoviewListadoRooming] AS
SELECT r.evento_id AS [ID Evento], r.cot_id AS [ID Cotización], r.rooming_id AS [ID Rooming], ISNULL(b.cot_dk, '') AS [DK], a.evento_nombre AS [Evento], ISNULL(b.cot_nombre_evento, '') AS [Sub-Evento], r.rooming_hotel AS [Hotel],
MIN(r.rooming_fecha_in) AS [Fecha In], MAX(r.rooming_fecha_out) AS [Fecha Out], COUNT(*) AS [Habitaciones], SUM(r.rooming_total_noches) AS [Noches],
(CASE b.cot_estatus WHEN 0 THEN 'CANCELADA' WHEN 2 THEN 'APROBADA' ELSE 'ACTIVA' END) AS [Estatus],
r.agencia_id AS [ID Agencia],
(b.ageusr_email + ';' + a.ageusr_email + ';' + ISNULL((SELECT MIN(x.ageusr_email) FROM telrovik_agencia_evento_responsable x WHERE x.agencia_id = a.agencia_id AND x.evento_id = a.evento_id), '') + ';' + ISNULL((SELECT MAX(x.ageusr_email) FROM telrovik_agencia_evento_responsable x WHERE x.agencia_id = a.agencia_id AND x.evento_id = a.evento_id), '')) AS [Responsables]
FROM telrovik_agencia_evento_rooming r
INNER JOIN telrovik_agencia_evento_cotizacion b ON b.agencia_id = r.agencia_id AND b.evento_id = r.evento_id AND b.cot_id = r.cot_id
INNER JOIN telrovik_agencia_evento a ON a.agencia_id = r.agencia_id AND a.evento_id = r.evento_id
GROUP BY r.agencia_id, r.evento_id, r.cot_id, r.rooming_id, b.cot_dk, a.evento_nombre, b.cot_nombre_evento, r.rooming_hotel, b.cot_estatus, a.agencia_id, a.evento_id, b.ageusr_email, a.ageusr_email
GO
CREATE VIEW [dbo].[ecoviewCotizacion] AS
SELECT b.agencia_id, b.evento_id, b.cot_id, (a.evento_file + '-' + CONVERT(nvarchar(18), b.cot_inciso)) AS [FolioInciso], a.evento_nombre, b.cot_nombre_evento, c.cliente_razon_social, b.cot_fecha_inicia, b.cot_fecha_termina,
p.pais_nombre, e.edo_nombre, d.cd_nombre, s.sede_nombre, b.cot_dk, a.evento_no_asistentes, m.mon_nombre, t.tipserv_nombre, t.tipserv_ordenamiento,
v.cotserv_fecha_inicia, v.cotserv_fecha_termina, sv.serv_nombre, v.cotserv_concepto, v.cotserv_precio_unitario, v.cotserv_num_pax, v.cotserv_veces_noches, v.cotserv_subtotal, v.cotserv_iva, v.cotserv_servicio, v.cotserv_ish, v.cotserv_total
FROM telrovik_agencia_evento_cotizacion_servicio v
INNER JOIN telrovik_agencia_evento_cotizacion b ON b.agencia_id = v.agencia_id AND b.evento_id = v.evento_id AND b.cot_id = v.cot_id
INNER JOIN telrovik_agencia_evento a ON a.agencia_id = b.agencia_id AND a.evento_id = b.evento_id
LEFT JOIN cliente c ON c.agencia_id = b.agencia_id AND c.cliente_id = b.cliente_id
LEFT JOIN telrovik_agencia_sede s ON s.agencia_id = b.agencia_id AND s.sede_id = b.sede_id
LEFT JOIN pais p ON p.pais_id = s.pais_id
LEFT JOIN estado e ON e.pais_id = s.pais_id AND e.edo_id = s.edo_id
LEFT JOIN ciudad d ON d.pais_id = s.pais_id AND d.edo_id = s.edo_id AND d.cd_id = s.cd_id
LEFT JOIN moneda m ON m.mon_id = v.mon_id
LEFT JOIN telrovik_agencia_tipo_servicio t ON t.tipserv_id = v.tipserv_id
LEFT JOIN telrovik_agencia_servicio sv ON sv.agencia_id = v.agencia_id AND sv.serv_id = v.serv_id
GO
CREATE VIEW [dbo].[ecoviewCierre] AS
SELECT k.agencia_id, k.evento_id, k.cot_id, k.cierre_id, (a.evento_file + '-' + CONVERT(nvarchar(18), b.cot_inciso)) AS [FolioInciso], a.evento_nombre, b.cot_nombre_evento, c.cliente_razon_social, b.cot_fecha_inicia, b.cot_fecha_termina,
p.pais_nombre, e.edo_nombre, d.cd_nombre, s.sede_nombre, b.cot_dk, k.cierre_no_asistentes, m.mon_nombre, t.tipserv_nombre, t.tipserv_ordenamiento,
v.cierreserv_fecha_inicia, v.cierreserv_fecha_termina, sv.serv_nombre, v.cierreserv_concepto, v.cierreserv_precio_unitario, v.cierreserv_num_pax, v.cierreserv_veces_noches, v.cierreserv_subtotal, v.cierreserv_iva, v.cierreserv_servicio, v.cierreserv_ish, v.cierreserv_total
FROM telrovik_agencia_evento_cierre_servicio v
INNER JOIN telrovik_agencia_evento_cierre k ON k.agencia_id = v.agencia_id AND k.evento_id = v.evento_id AND k.cot_id = v.cot_id AND k.cierre_id = v.cierre_id
INNER JOIN telrovik_agencia_evento_cotizacion b ON b.agencia_id = k.agencia_id AND b.evento_id = k.evento_id AND b.cot_id = k.cot_id
INNER JOIN telrovik_agencia_evento a ON a.agencia_id = b.agencia_id AND a.evento_id = b.evento_id
LEFT JOIN cliente c ON c.agencia_id = b.agencia_id AND c.cliente_id = b.cliente_id
LEFT JOIN telrovik_agencia_sede s ON s.agencia_id = b.agencia_id AND s.sede_id = b.sede_id
LEFT JOIN pais p ON p.pais_id = s.pais_id
LEFT JOIN estado e ON e.pais_id = s.pais_id AND e.edo_id = s.edo_id
LEFT JOIN ciudad d ON d.pais_id = s.pais_id AND d.edo_id = s.edo_id AND d.cd_id = s.cd_id
LEFT JOIN moneda m ON m.mon_id = v.mon_id
LEFT JOIN telrovik_agencia_tipo_servicio t ON t.tipserv_id = v.tipserv_id
LEFT JOIN telrovik_agencia_servicio sv ON sv.agencia_id = v.agencia_id AND sv.serv_id = v.serv_id
GO
CREATE VIEW [dbo].[ecoviewSolicitudPago] AS
SELECT p.agencia_id, p.evento_id, p.cot_id, p.solpag_id, p.solpag_fecha_captura, p.solpag_pagarantes_de, p.cot_dk, b.cot_nombre_evento, ISNULL(c.cliente_razon_social, '') AS cliente_razon_social, u.ageusr_nombre,
ISNULL(v.prov_nombre_comercial, '') AS prov_nombre_comercial, p.prov_razon_social, p.prov_banco, p.prov_cuenta, ISNULL(v.prov_clabe, '') AS prov_clabe, p.solpag_concepto, m.mon_nombre,
p.solpag_subtotal, p.solpag_iva, p.solpag_servicio, p.solpag_ish, p.solpag_oi, p.solpag_monto_mn, p.solpag_tipo_cambio, p.solpag_monto_ext, p.solpag_monto_pagado,
(CASE p.solpag_estatus WHEN 0 THEN 'CANCELADA' WHEN 2 THEN 'PAGADA' ELSE 'ACTIVA' END) AS solpag_estatus,
p.solpag_fecha_pago, ISNULL(p.solpag_referencia_pago, '') AS solpag_referencia_pago, ISNULL(p.cc_numero, '') AS cc_numero,
CONVERT(bit, (CASE WHEN (SELECT COUNT(*) FROM telrovik_agencia_solicitud_pago_archivo f WHERE f.agencia_id = p.agencia_id AND f.evento_id = p.evento_id AND f.cot_id = p.cot_id AND f.solpag_id = p.solpag_id) > 0 THEN 1 ELSE 0 END)) AS comprobante,
ISNULL(p.solpag_comprobante_pago, '') AS solpag_comprobante_pago
FROM telrovik_agencia_solicitud_pago p
INNER JOIN telrovik_agencia_evento_cotizacion b ON b.agencia_id = p.agencia_id AND b.evento_id = p.evento_id AND b.cot_id = p.cot_id
INNER JOIN agencia_usuario u ON u.agencia_id = p.agencia_id AND u.ageusr_email = p.ageusr_email
LEFT JOIN cliente c ON c.agencia_id = b.agencia_id AND c.cliente_id = b.cliente_id
LEFT JOIN proveedor v ON v.agencia_id = p.agencia_id AND v.prov_id = p.prov_id
LEFT JOIN moneda m ON m.mon_id = p.mon_id
GO
CREATE VIEW [dbo].[ecoviewSolicitudCobro] AS
SELECT s.agencia_id, s.evento_id, s.cot_id, s.solcob_id,
(CASE s.solcob_tipo_documento WHEN 1 THEN 'FACTURA' WHEN 2 THEN 'DOCUMENTO SERVICIO' WHEN 3 THEN 'NOTA CREDITO' WHEN 4 THEN 'FACTURA COMISION' ELSE '' END) AS solcob_tipo_documento,
s.solcob_fecha_captura, s.cot_dk, b.cot_nombre_evento, s.cliente_razon_social, ISNULL(s.solcob_observaciones, '') AS solcob_observaciones, s.mon_id, m.mon_nombre, s.solcob_tipo_cambio,
(CASE s.solcob_estatus WHEN 0 THEN 'CANCELADA' WHEN 2 THEN 'COBRADA' ELSE 'ACTIVA' END) AS solcob_estatus,
s.solcob_fecha_factura, ISNULL(s.solcob_referencia_factura, '') AS solcob_referencia_factura, ISNULL(s.solcob_no_incluir_reporte, 0) AS solcob_no_incluir_reporte,
d.solcobdes_tarifa, d.solcobdes_iva, d.solcobdes_servicio, d.solcobdes_ish, d.solcobdes_otros_impuestos, d.solcobdes_total
FROM telrovik_agencia_solicitud_cobro s
INNER JOIN telrovik_agencia_solicitud_cobro_desglose d ON d.agencia_id = s.agencia_id AND d.evento_id = s.evento_id AND d.cot_id = s.cot_id AND d.solcob_id = s.solcob_id
INNER JOIN telrovik_agencia_evento_cotizacion b ON b.agencia_id = s.agencia_id AND b.evento_id = s.evento_id AND b.cot_id = s.cot_id
LEFT JOIN moneda m ON m.mon_id = s.mon_id
GO
CREATE VIEW [dbo].[ecoviewUtilidadEvento] AS
SELECT x.[DK], x.[Evento], x.[Sub-Evento], x.[Cliente], x.[Fecha], x.[Sede], x.[No. Pax], x.[Estatus], x.[Costo Pagado], x.[Costo Pendiente de Pago], x.[Ingreso Facturado], x.[Ingreso Pendiente de Facturar], x.[Ingreso por Comisión],
(x.[Ingreso Facturado] + x.[Ingreso Pendiente de Facturar] + x.[Ingreso por Comisión] - x.[Costo Pagado] - x.[Costo Pendiente de Pago]) AS [Utilidad del Evento],
x.[ID Agencia], x.[ID Evento], x.[ID Cotización], x.[Fecha Termina]
FROM (
SELECT ISNULL(b.cot_dk, '') AS [DK], a.evento_nombre AS [Evento], ISNULL(b.cot_nombre_evento, '') AS [Sub-Evento], ISNULL(c.cliente_razon_social, '') AS [Cliente], b.cot_fecha_inicia AS [Fecha], ISNULL(s.sede_nombre, '') AS [Sede], a.evento_no_asistentes AS [No. Pax],
(CASE b.cot_estatus WHEN 0 THEN 'CANCELADA' WHEN 2 THEN 'APROBADA' ELSE 'ACTIVA' END) AS [Estatus],
ISNULL((SELECT SUM(p.solpag_monto_pagado) FROM telrovik_agencia_solicitud_pago p WHERE p.agencia_id = b.agencia_id AND p.evento_id = b.evento_id AND p.cot_id = b.cot_id AND p.solpag_estatus <> 0), 0) AS [Costo Pagado],
ISNULL((SELECT SUM(p.solpag_monto_mn - p.solpag_monto_pagado) FROM telrovik_agencia_solicitud_pago p WHERE p.agencia_id = b.agencia_id AND p.evento_id = b.evento_id AND p.cot_id = b.cot_id AND p.solpag_estatus <> 0), 0) AS [Costo Pendiente de Pago],
ISNULL((SELECT SUM(d.solcobdes_total * (CASE WHEN q.mon_id = (SELECT g.mon_id FROM agencia g WHERE g.agencia_id = q.agencia_id) THEN 1 ELSE q.solcob_tipo_cambio END) * (CASE q.solcob_tipo_documento WHEN 3 THEN -1 ELSE 1 END)) FROM telrovik_agencia_solicitud_cobro q, telrovik_agencia_solicitud_cobro_desglose d WHERE d.agencia_id = q.agencia_id AND d.evento_id = q.evento_id AND d.cot_id = q.cot_id AND d.solcob_id = q.solcob_id AND q.agencia_id = b.agencia_id AND q.evento_id = b.evento_id AND q.cot_id = b.cot_id AND q.solcob_estatus = 2 AND q.solcob_tipo_documento <> 4), 0) AS [Ingreso Facturado],
ISNULL((SELECT SUM(d.solcobdes_total * (CASE WHEN q.mon_id = (SELECT g.mon_id FROM agencia g WHERE g.agencia_id = q.agencia_id) THEN 1 ELSE q.solcob_tipo_cambio END) * (CASE q.solcob_tipo_documento WHEN 3 THEN -1 ELSE 1 END)) FROM telrovik_agencia_solicitud_cobro q, telrovik_agencia_solicitud_cobro_desglose d WHERE d.agencia_id = q.agencia_id AND d.evento_id = q.evento_id AND d.cot_id = q.cot_id AND d.solcob_id = q.solcob_id AND q.agencia_id = b.agencia_id AND q.evento_id = b.evento_id AND q.cot_id = b.cot_id AND q.solcob_estatus = 1 AND q.solcob_tipo_documento <> 4), 0) AS [Ingreso Pendiente de Facturar],
ISNULL((SELECT SUM(d.solcobdes_total * (CASE WHEN q.mon_id = (SELECT g.mon_id FROM agencia g WHERE g.agencia_id = q.agencia_id) THEN 1 ELSE q.solcob_tipo_cambio END)) FROM telrovik_agencia_solicitud_cobro q, telrovik_agencia_solicitud_cobro_desglose d WHERE d.agencia_id = q.agencia_id AND d.evento_id = q.evento_id AND d.cot_id = q.cot_id AND d.solcob_id = q.solcob_id AND q.agencia_id = b.agencia_id AND q.evento_id = b.evento_id AND q.cot_id = b.cot_id AND q.solcob_estatus <> 0 AND q.solcob_tipo_documento = 4), 0) AS [Ingreso por Comisión],
b.agencia_id AS [ID Agencia], b.evento_id AS [ID Evento], b.cot_id AS [ID Cotización], b.cot_fecha_termina AS [Fecha Termina]
FROM telrovik_agencia_evento_cotizacion b
INNER JOIN telrovik_agencia_evento a ON a.agencia_id = b.agencia_id AND a.evento_id = b.evento_id
LEFT JOIN cliente c ON c.agencia_id = b.agencia_id AND c.cliente_id = b.cliente_id
LEFT JOIN telrovik_agencia_sede s ON s.agencia_id = b.agencia_id AND s.sede_id = b.sede_id
) x
GO
INSERT INTO [moneda] ([mon_id], [mon_nombre], [mon_codigo], [mon_nacional]) VALUES (101, N'PESO MEXICANO', N'MXN', 1)
INSERT INTO [moneda] ([mon_id], [mon_nombre], [mon_codigo], [mon_nacional]) VALUES (102, N'DOLAR AMERICANO', N'USD', 0)
INSERT INTO [moneda] ([mon_id], [mon_nombre], [mon_codigo], [mon_nacional]) VALUES (103, N'EURO', N'EUR', 0)
GO
INSERT INTO [pais] ([pais_id], [pais_nombre]) VALUES (146, N'MÉXICO')
INSERT INTO [pais] ([pais_id], [pais_nombre]) VALUES (70, N'ESTADOS UNIDOS')
GO
INSERT INTO [estado] ([pais_id], [edo_id], [edo_nombre]) VALUES (146, 9, N'CIUDAD DE MÉXICO')
INSERT INTO [estado] ([pais_id], [edo_id], [edo_nombre]) VALUES (146, 14, N'JALISCO')
INSERT INTO [estado] ([pais_id], [edo_id], [edo_nombre]) VALUES (146, 23, N'QUINTANA ROO')
INSERT INTO [estado] ([pais_id], [edo_id], [edo_nombre]) VALUES (70, 1, N'TEXAS')
GO
INSERT INTO [ciudad] ([pais_id], [edo_id], [cd_id], [cd_nombre]) VALUES (146, 9, 1, N'CIUDAD DE MÉXICO')
INSERT INTO [ciudad] ([pais_id], [edo_id], [cd_id], [cd_nombre]) VALUES (146, 14, 1, N'GUADALAJARA')
INSERT INTO [ciudad] ([pais_id], [edo_id], [cd_id], [cd_nombre]) VALUES (146, 23, 1, N'CANCÚN')
INSERT INTO [ciudad] ([pais_id], [edo_id], [cd_id], [cd_nombre]) VALUES (70, 1, 1, N'HOUSTON')
GO
INSERT INTO [tipo_industria] ([ti_id], [ti_descripcion]) VALUES (10, N'SERVICIOS')
INSERT INTO [tipo_industria] ([ti_id], [ti_descripcion]) VALUES (18, N'TURISMO')
INSERT INTO [tipo_industria] ([ti_id], [ti_descripcion]) VALUES (20, N'FARMACÉUTICA')
GO
INSERT INTO [software_contable] ([sc_id], [sc_nombre]) VALUES (10, N'NINGUNO')
INSERT INTO [software_contable] ([sc_id], [sc_nombre]) VALUES (11, N'CONTPAQ')
GO
INSERT INTO [telrovik_tipo_pago] ([tp_id], [tp_descripcion]) VALUES (1, N'ANTICIPO')
INSERT INTO [telrovik_tipo_pago] ([tp_id], [tp_descripcion]) VALUES (2, N'LIQUIDACIÓN')
INSERT INTO [telrovik_tipo_pago] ([tp_id], [tp_descripcion]) VALUES (3, N'REEMBOLSO')
GO
INSERT INTO [telrovik_tipo_cobro] ([tc_id], [tc_descripcion]) VALUES (1, N'ANTICIPO')
INSERT INTO [telrovik_tipo_cobro] ([tc_id], [tc_descripcion]) VALUES (2, N'LIQUIDACIÓN')
INSERT INTO [telrovik_tipo_cobro] ([tc_id], [tc_descripcion]) VALUES (3, N'COMISIÓN')
GO
INSERT INTO [telrovik_relacion_impuesto_backoffice] ([eribo_iva], [eribo_oi]) VALUES (1, 2)
GO
INSERT INTO [telrovik_agencia_tipo_servicio] ([tipserv_id], [tipserv_nombre], [tipserv_ordenamiento]) VALUES (1, N'ALIMENTOS', 2)
INSERT INTO [telrovik_agencia_tipo_servicio] ([tipserv_id], [tipserv_nombre], [tipserv_ordenamiento]) VALUES (2, N'HOSPEDAJE', 1)
INSERT INTO [telrovik_agencia_tipo_servicio] ([tipserv_id], [tipserv_nombre], [tipserv_ordenamiento]) VALUES (3, N'TRANSPORTE TERRESTRE', 4)
INSERT INTO [telrovik_agencia_tipo_servicio] ([tipserv_id], [tipserv_nombre], [tipserv_ordenamiento]) VALUES (4, N'TRANSPORTE AEREO', 5)
INSERT INTO [telrovik_agencia_tipo_servicio] ([tipserv_id], [tipserv_nombre], [tipserv_ordenamiento]) VALUES (5, N'SESION', 3)
INSERT INTO [telrovik_agencia_tipo_servicio] ([tipserv_id], [tipserv_nombre], [tipserv_ordenamiento]) VALUES (6, N'AUDIO/VIDEO', 6)
INSERT INTO [telrovik_agencia_tipo_servicio] ([tipserv_id], [tipserv_nombre], [tipserv_ordenamiento]) VALUES (99, N'OTROS', 7)
GO
INSERT INTO [agencia] ([agencia_id], [agencia_razon_social], [agencia_rfc], [agencia_servidor_ant], [agencia_pagina_web], [agencia_logo], [mon_id], [pais_id], [agencia_mostrar_cotaereos], [agencia_ligar_bo], [agencia_directorio_soportes]) VALUES (1, N'TELROVIK EVENTOS', N'TEV000101AAA', N'127.0.0.1,1433', N'http://www.telrovik.example', NULL, 101, 146, 1, 1, N'soportes')
GO
INSERT INTO [agencia_usuario] ([agencia_id], [ageusr_email], [ageusr_nombre], [ageusr_password], [agerol_id], [ageusr_estatus], [ageusr_cambiar_password], [ageusr_password_autorizacion]) VALUES (1, N'admin@telrovik.example', N'Administrador Telrovik', N'Admin123', 1, 1, 0, N'Admin123')
GO
INSERT INTO [producto_version] ([producto_id], [prodver_version], [prodver_fecha], [prodver_informacion]) VALUES (3, N'1.0.0', N'20240101', N'Versión inicial.')
INSERT INTO [producto_version] ([producto_id], [prodver_version], [prodver_fecha], [prodver_informacion]) VALUES (3, N'1.0.1', N'20240301', N'Correcciones generales.')
GO
INSERT INTO [producto_version_archivo] ([producto_id], [prodver_version], [prodverarch_id], [prodverarch_nombre_descarga], [prodverarch_directorio_descarga], [prodverarch_ruta_ftp]) VALUES (3, N'1.0.0', 1, N'TELROVIK.exe', N'', N'http://www.files.example/telrovik/3/1.0.0/TELROVIK.exe')
INSERT INTO [producto_version_archivo] ([producto_id], [prodver_version], [prodverarch_id], [prodverarch_nombre_descarga], [prodverarch_directorio_descarga], [prodverarch_ruta_ftp]) VALUES (3, N'1.0.1', 1, N'TELROVIK.exe', N'', N'http://www.files.example/telrovik/3/1.0.1/TELROVIK.exe')
INSERT INTO [producto_version_archivo] ([producto_id], [prodver_version], [prodverarch_id], [prodverarch_nombre_descarga], [prodverarch_directorio_descarga], [prodverarch_ruta_ftp]) VALUES (3, N'1.0.1', 2, N'LEEME.txt', N'', N'http://www.files.example/telrovik/3/1.0.1/LEEME.txt')
GO
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 1, N'Tipos de Evento', N'SELECT tipeve_id, tipeve_nombre, tipeve_estatus FROM telrovik_agencia_tipo_evento ORDER BY tipeve_nombre', N'telrovik_agencia_tipo_evento', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 2, N'Tipos de Asistentes', N'SELECT tipasist_id, tipasist_nombre, tipasist_estatus FROM telrovik_agencia_tipo_asistente ORDER BY tipasist_nombre', N'telrovik_agencia_tipo_asistente', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 6, N'Sedes', N'SELECT sede_id, sede_nombre, sede_referencia_web FROM telrovik_agencia_sede ORDER BY sede_nombre', N'telrovik_agencia_sede', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 7, N'Servicios', N'SELECT serv_id, serv_nombre, serv_solo_servicio, serv_estatus FROM telrovik_agencia_servicio ORDER BY serv_nombre', N'telrovik_agencia_servicio', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 11, N'Usuarios', N'SELECT ageusr_email, ageusr_nombre, agerol_id, ageusr_estatus FROM agencia_usuario ORDER BY ageusr_nombre', N'agencia_usuario', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 0)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 12, N'Eventos', N'SELECT [ID Evento], [File Evento], [Nombre Evento], [Cliente], [Capturado Por], [Fecha Captura], [Estatus] FROM ecoviewListadoEvento ORDER BY [ID Evento] DESC', N'ecoviewListadoEvento', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 13, N'Cotizaciones', N'SELECT [ID Evento], [ID Cotización], [DK], [File Evento], [Inciso Cotización], [Evento], [Sub-Evento], [Cliente], [Fecha Inicia], [Fecha Termina], [Sede], [Capturado Por], [Fecha Captura], [Año], [Mes], [Estatus] FROM ecoviewListadoCotizacion ORDER BY [ID Evento] DESC, [ID Cotización] DESC', N'ecoviewListadoCotizacion', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 14, N'Solicitudes de Pago', N'SELECT [ID Evento], [ID Cotización], [Folio], [DK], [Fecha Captura], [Proveedor], [Concepto], [Moneda], [Tipo Cambio], [Monto MN], [Monto Moneda Extranjera], [Pagar Antes De], [Monto Pagado], [Solicitado Por], [Estatus] FROM ecoviewListadoSolicitudPago ORDER BY [Folio] DESC', N'ecoviewListadoSolicitudPago', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 15, N'Solicitudes de Cobro', N'SELECT [ID Evento], [ID Cotización], [Folio], [DK], [Fecha Captura], [Tipo Documento], [Cliente], [Moneda], [Tipo Cambio], [Observaciones], [Solicitado Por], [Estatus] FROM ecoviewListadoSolicitudCobro ORDER BY [Folio] DESC', N'ecoviewListadoSolicitudCobro', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 16, N'Cierres', N'SELECT [ID Evento], [ID Cotización], [ID Cierre], [File Evento], [Inciso Cotización], [Evento], [Sub-Evento], [DK], [Cliente], [Fecha Inicia], [Fecha Termina], [Capturado Por], [Fecha Cierre], [No Asistentes], [Año], [Mes], [Estatus] FROM ecoviewListadoCierre ORDER BY [ID Evento] DESC, [ID Cierre] DESC', N'ecoviewListadoCierre', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 17, N'Proveedores', N'SELECT prov_id, prov_nombre_comercial, prov_razon_social, prov_rfc, prov_estatus FROM proveedor ORDER BY prov_nombre_comercial', N'proveedor', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 18, N'Clientes', N'SELECT cliente_id, cliente_razon_social, cliente_rfc, cliente_estatus FROM cliente ORDER BY cliente_razon_social', N'cliente', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 19, N'Housing', N'SELECT [ID Evento], [ID Cotización], [Folio], [DK], [Fecha Captura], [Proveedor], [Concepto], [Moneda], [Tipo Cambio], [Monto MN], [Monto Moneda Extranjera], [Pagar Antes De], [Monto Pagado], [Solicitado Por], [Estatus] FROM ecoviewListadoSolicitudPago WHERE [Hospedaje] = 1 ORDER BY [Folio] DESC', N'ecoviewListadoSolicitudPago', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 20, N'Traslados', N'SELECT [ID Evento], [ID Cotización], [DK], [Evento], [Sub-Evento], [Estatus] FROM ecoviewListadoCotizacion ORDER BY [ID Evento] DESC', N'ecoviewListadoCotizacion', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 21, N'Materiales', N'SELECT [ID Evento], [ID Cotización], [DK], [Evento], [Sub-Evento], [Estatus] FROM ecoviewListadoCotizacion ORDER BY [ID Evento] DESC', N'ecoviewListadoCotizacion', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 22, N'Rooming', N'SELECT [ID Evento], [ID Cotización], [ID Rooming], [DK], [Evento], [Sub-Evento], [Hotel], [Fecha In], [Fecha Out], [Habitaciones], [Noches], [Estatus] FROM ecoviewListadoRooming ORDER BY [ID Rooming] DESC', N'ecoviewListadoRooming', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 23, N'Imágenes', N'SELECT [ID Evento], [ID Cotización], [DK], [Evento], [Sub-Evento], [Estatus] FROM ecoviewListadoCotizacion ORDER BY [ID Evento] DESC', N'ecoviewListadoCotizacion', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 24, N'Reporte Utilidad Eventos', N'SELECT [ID Evento], [ID Cotización], [DK], [Evento], [Sub-Evento], [Estatus] FROM ecoviewUtilidadEvento ORDER BY [ID Evento] DESC', N'ecoviewUtilidadEvento', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 25, N'Estados', N'SELECT edo_id, pais_id, edo_nombre FROM estado ORDER BY edo_nombre', N'estado', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
INSERT INTO [producto_catalogo] ([producto_id], [idioma_id], [productocat_id], [productocat_nombre_modulo], [productocat_query], [productocat_tabla], [productocat_actualizar_listado], [productocat_nuevo], [productocat_editar], [productocat_guardar], [productocat_cerrar], [productocat_buscar], [productocat_clave_numerica]) VALUES (3, 1, 26, N'Ciudades', N'SELECT cd_id, edo_id, pais_id, cd_nombre FROM ciudad ORDER BY cd_nombre', N'ciudad', N'Actualizar Listado', N'Nuevo', N'Editar', N'Guardar', N'Cerrar', N'Buscar:', 1)
GO
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 14, 1, N'Folio', N'solpag_id', N'INT')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 14, 2, N'DK', N'cot_dk', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 14, 3, N'Evento', N'cot_nombre_evento', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 14, 4, N'Proveedor', N'prov_nombre_comercial', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 14, 5, N'Concepto', N'solpag_concepto', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 14, 6, N'Fecha Captura', N'solpag_fecha_captura', N'DTT')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 14, 7, N'Pagar Antes De', N'solpag_pagarantes_de', N'DTT')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 14, 8, N'Monto MN', N'solpag_monto_mn', N'DBL')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 15, 1, N'Folio', N'a.solcob_id', N'INT')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 15, 2, N'DK', N'a.cot_dk', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 15, 3, N'Evento', N'a.cot_nombre_evento', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 15, 4, N'Cliente', N'a.cliente_razon_social', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 15, 5, N'Fecha Captura', N'a.solcob_fecha_captura', N'DTT')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 15, 6, N'No Incluir en Reporte', N'a.solcob_no_incluir_reporte', N'BLN')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 24, 1, N'DK', N'[DK]', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 24, 2, N'Evento', N'[Evento]', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 24, 3, N'Cliente', N'[Cliente]', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 24, 4, N'Fecha', N'[Fecha]', N'DTT')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 24, 5, N'Estatus', N'[Estatus]', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 24, 6, N'No. Pax', N'[No. Pax]', N'INT')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 25, 1, N'DK', N'[DK]', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 25, 2, N'Evento', N'[Evento]', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 25, 3, N'Cliente', N'[Cliente]', N'STR')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 25, 4, N'Fecha Inicia', N'[Fecha Inicia]', N'DTT')
INSERT INTO [producto_catalogo_campo_filtro] ([producto_id], [idioma_id], [productocat_id], [productocatcf_id], [productocatcf_campo], [productocatcf_campo_sql], [productocatcf_tipo_dato]) VALUES (3, 1, 25, 5, N'Fecha Termina', N'[Fecha Termina]', N'DTT')
GO
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_tipo_evento', N'agencia_id', 1, N'', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_tipo_evento', N'tipeve_id', 1, N'Clave', N'', 1, 1, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_tipo_evento', N'tipeve_nombre', 1, N'Tipo de Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_tipo_evento', N'tipeve_estatus', 1, N'Activo', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_tipo_asistente', N'agencia_id', 1, N'', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_tipo_asistente', N'tipasist_id', 1, N'Clave', N'', 1, 1, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_tipo_asistente', N'tipasist_nombre', 1, N'Tipo de Asistente', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_tipo_asistente', N'tipasist_estatus', 1, N'Activo', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_sede', N'agencia_id', 1, N'', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_sede', N'sede_id', 1, N'Clave', N'', 1, 1, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_sede', N'sede_nombre', 1, N'Sede', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_sede', N'pais_id', 1, N'País', N'SELECT pais_id AS id, pais_nombre AS nombre FROM pais ORDER BY pais_nombre ASC', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_sede', N'edo_id', 1, N'Estado', N'@', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_sede', N'cd_id', 1, N'Ciudad', N'@', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_sede', N'sede_referencia_web', 1, N'Referencia Web', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_servicio', N'agencia_id', 1, N'', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_servicio', N'serv_id', 1, N'Clave', N'', 1, 1, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_servicio', N'tipserv_id', 1, N'Clasificación', N'SELECT tipserv_id AS id, tipserv_nombre AS nombre FROM telrovik_agencia_tipo_servicio ORDER BY tipserv_ordenamiento ASC', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_servicio', N'serv_nombre', 1, N'Servicio', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_servicio', N'serv_solo_servicio', 1, N'Solo Servicio', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'telrovik_agencia_servicio', N'serv_estatus', 1, N'Activo', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'agencia_usuario', N'agencia_id', 1, N'', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'agencia_usuario', N'ageusr_email', 1, N'E-mail', N'', 1, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'agencia_usuario', N'ageusr_nombre', 1, N'Nombre', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'agencia_usuario', N'ageusr_password', 1, N'Password', N'', 0, 0, 1)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'agencia_usuario', N'agerol_id', 1, N'Rol', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'agencia_usuario', N'ageusr_estatus', 1, N'Activo', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'agencia_usuario', N'ageusr_cambiar_password', 1, N'Cambiar Password', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'agencia_usuario', N'ageusr_password_autorizacion', 1, N'Password Autorización', N'', 0, 0, 1)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'estado', N'pais_id', 1, N'País', N'SELECT pais_id AS id, pais_nombre AS nombre FROM pais ORDER BY pais_nombre ASC', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'estado', N'edo_id', 1, N'Clave', N'', 1, 1, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'estado', N'edo_nombre', 1, N'Estado', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ciudad', N'pais_id', 1, N'País', N'SELECT pais_id AS id, pais_nombre AS nombre FROM pais ORDER BY pais_nombre ASC', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ciudad', N'edo_id', 1, N'Estado', N'@', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ciudad', N'cd_id', 1, N'Clave', N'', 1, 1, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ciudad', N'cd_nombre', 1, N'Ciudad', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'proveedor', N'prov_id', 1, N'Clave', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'proveedor', N'prov_nombre_comercial', 1, N'Nombre Comercial', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'proveedor', N'prov_razon_social', 1, N'Razón Social', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'proveedor', N'prov_rfc', 1, N'RFC', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'proveedor', N'prov_estatus', 1, N'Activo', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'cliente', N'cliente_id', 1, N'Clave', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'cliente', N'cliente_razon_social', 1, N'Razón Social', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'cliente', N'cliente_rfc', 1, N'RFC', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'cliente', N'cliente_estatus', 1, N'Activo', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoEvento', N'ID Evento', 1, N'ID Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoEvento', N'File Evento', 1, N'File Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoEvento', N'Nombre Evento', 1, N'Nombre Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoEvento', N'Cliente', 1, N'Cliente', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoEvento', N'Capturado Por', 1, N'Capturado Por', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoEvento', N'Fecha Captura', 1, N'Fecha Captura', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoEvento', N'Estatus', 1, N'Estatus', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'ID Evento', 1, N'ID Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'ID Cotización', 1, N'ID Cotización', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'DK', 1, N'DK', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'File Evento', 1, N'File Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Inciso Cotización', 1, N'Inciso Cotización', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Evento', 1, N'Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Sub-Evento', 1, N'Sub-Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Cliente', 1, N'Cliente', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Fecha Inicia', 1, N'Fecha Inicia', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Fecha Termina', 1, N'Fecha Termina', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Sede', 1, N'Sede', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Capturado Por', 1, N'Capturado Por', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Fecha Captura', 1, N'Fecha Captura', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Año', 1, N'Año', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Mes', 1, N'Mes', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCotizacion', N'Estatus', 1, N'Estatus', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'ID Evento', 1, N'ID Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'ID Cotización', 1, N'ID Cotización', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Folio', 1, N'Folio', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'DK', 1, N'DK', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Fecha Captura', 1, N'Fecha Captura', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Proveedor', 1, N'Proveedor', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Concepto', 1, N'Concepto', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Moneda', 1, N'Moneda', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Tipo Cambio', 1, N'Tipo Cambio', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Monto MN', 1, N'Monto MN', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Monto Moneda Extranjera', 1, N'Monto Moneda Extranjera', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Pagar Antes De', 1, N'Pagar Antes De', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Monto Pagado', 1, N'Monto Pagado', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Solicitado Por', 1, N'Solicitado Por', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudPago', N'Estatus', 1, N'Estatus', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'ID Evento', 1, N'ID Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'ID Cotización', 1, N'ID Cotización', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Folio', 1, N'Folio', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'DK', 1, N'DK', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Fecha Captura', 1, N'Fecha Captura', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Tipo Documento', 1, N'Tipo Documento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Cliente', 1, N'Cliente', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Moneda', 1, N'Moneda', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Tipo Cambio', 1, N'Tipo Cambio', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Observaciones', 1, N'Observaciones', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Solicitado Por', 1, N'Solicitado Por', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoSolicitudCobro', N'Estatus', 1, N'Estatus', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'ID Evento', 1, N'ID Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'ID Cotización', 1, N'ID Cotización', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'ID Cierre', 1, N'ID Cierre', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'File Evento', 1, N'File Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Inciso Cotización', 1, N'Inciso Cotización', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Evento', 1, N'Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Sub-Evento', 1, N'Sub-Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'DK', 1, N'DK', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Cliente', 1, N'Cliente', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Fecha Inicia', 1, N'Fecha Inicia', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Fecha Termina', 1, N'Fecha Termina', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Capturado Por', 1, N'Capturado Por', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Fecha Cierre', 1, N'Fecha Cierre', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'No Asistentes', 1, N'No Asistentes', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Año', 1, N'Año', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Mes', 1, N'Mes', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoCierre', N'Estatus', 1, N'Estatus', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'ID Evento', 1, N'ID Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'ID Cotización', 1, N'ID Cotización', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'ID Rooming', 1, N'ID Rooming', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'DK', 1, N'DK', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'Evento', 1, N'Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'Sub-Evento', 1, N'Sub-Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'Hotel', 1, N'Hotel', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'Fecha In', 1, N'Fecha In', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'Fecha Out', 1, N'Fecha Out', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'Habitaciones', 1, N'Habitaciones', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'Noches', 1, N'Noches', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewListadoRooming', N'Estatus', 1, N'Estatus', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewUtilidadEvento', N'ID Evento', 1, N'ID Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewUtilidadEvento', N'ID Cotización', 1, N'ID Cotización', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewUtilidadEvento', N'DK', 1, N'DK', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewUtilidadEvento', N'Evento', 1, N'Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewUtilidadEvento', N'Sub-Evento', 1, N'Sub-Evento', N'', 0, 0, 0)
INSERT INTO [columna_descripcion] ([coldesc_tabla], [coldesc_nombre], [idioma_id], [coldesc_descripcion], [coldesc_query_listado], [coldesc_campo_id], [coldesc_readonly], [coldesc_password]) VALUES (N'ecoviewUtilidadEvento', N'Estatus', 1, N'Estatus', N'', 0, 0, 0)
GO
INSERT INTO [telrovik_agencia_clasificacion_evento] ([agencia_id], [claeve_id], [claeve_nombre]) VALUES (1, 1, N'CONGRESO')
INSERT INTO [telrovik_agencia_clasificacion_evento] ([agencia_id], [claeve_id], [claeve_nombre]) VALUES (1, 2, N'EVENTO CORPORATIVO')
GO
INSERT INTO [telrovik_agencia_tipo_funcion] ([agencia_id], [tipofuncion_id], [tipofuncion_nombre]) VALUES (1, 1, N'RESPONSABLE')
INSERT INTO [telrovik_agencia_tipo_funcion] ([agencia_id], [tipofuncion_id], [tipofuncion_nombre]) VALUES (1, 2, N'APOYO')
GO
