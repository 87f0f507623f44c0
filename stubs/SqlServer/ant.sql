-- ant: the back-office database that TELROVIK reads and writes through DbBO (T-SQL).
-- Only the tables and columns its callers use, with the rows the login and the payment and
-- collection requests look up for the seeded user.
CREATE TABLE [dbo].[centro_costo] (
    [cencos_id] numeric(18,0) NOT NULL,
    [cencos_nombre] nvarchar(255) NULL,
    [cencos_iniciales] nvarchar(10) NULL,
    PRIMARY KEY ([cencos_id])
)
GO
CREATE TABLE [dbo].[usuario] (
    [usr_id] numeric(18,0) NOT NULL,
    [usr_email] nvarchar(255) NULL,
    [usr_nombre] nvarchar(255) NULL,
    [cencos_id] numeric(18,0) NULL,
    PRIMARY KEY ([usr_id])
)
GO
CREATE TABLE [dbo].[cuenta_bancaria] (
    [cc_numero] nvarchar(50) NOT NULL,
    [cb_nombre_banco] nvarchar(255) NULL,
    PRIMARY KEY ([cc_numero])
)
GO
CREATE TABLE [dbo].[moneda] (
    [mon_id] numeric(18,0) NOT NULL,
    [mon_nombre] nvarchar(255) NULL,
    [mon_id_universal] nvarchar(10) NULL,
    PRIMARY KEY ([mon_id])
)
GO
CREATE TABLE [dbo].[proveedor] (
    [prov_id] numeric(18,0) NOT NULL,
    [prov_razon_social] nvarchar(255) NULL,
    [prov_default] bit NULL,
    PRIMARY KEY ([prov_id])
)
GO
CREATE TABLE [dbo].[servicio] (
    [serv_id] numeric(18,0) NOT NULL,
    [serv_nombre] nvarchar(255) NULL,
    [serv_cxs] bit NULL,
    PRIMARY KEY ([serv_id])
)
GO
CREATE TABLE [dbo].[cliente] (
    [cte_id] numeric(18,0) NOT NULL,
    [cte_razon_social] nvarchar(255) NULL,
    [cc_numero] nvarchar(50) NULL,
    [cte_clave_reservacion] nvarchar(50) NULL,
    PRIMARY KEY ([cte_id])
)
GO
CREATE TABLE [dbo].[cliente_dk] (
    [cte_id] numeric(18,0) NOT NULL,
    [ctedk_id] nvarchar(50) NOT NULL,
    [ctedk_nombre] nvarchar(255) NULL,
    [ctedk_cerrado] bit NULL,
    [cc_numero] nvarchar(50) NULL,
    [ctedk_estatus] bit NULL,
    [ctedk_referencia_1] nvarchar(255) NULL,
    [ctedk_referencia_2] nvarchar(255) NULL,
    [ctedk_clave] nvarchar(50) NULL,
    [ctedk_comision_agencia] float NULL,
    [ctedk_observaciones] nvarchar(255) NULL,
    PRIMARY KEY ([cte_id], [ctedk_id])
)
GO
CREATE TABLE [dbo].[tipo_documento] (
    [tipdoc_id] nvarchar(10) NOT NULL,
    [tipdoc_nombre] nvarchar(255) NULL,
    PRIMARY KEY ([tipdoc_id])
)
GO
CREATE TABLE [dbo].[documento] (
    [suc_id] numeric(18,0) NOT NULL,
    [tipdoc_id] nvarchar(10) NOT NULL,
    [doc_folio] numeric(18,0) NOT NULL,
    [doc_fecha_emision] datetime NULL,
    PRIMARY KEY ([suc_id], [tipdoc_id], [doc_folio])
)
GO
CREATE TABLE [dbo].[solicitud_pago] (
    [solpag_id] numeric(18,0) NOT NULL,
    [suc_id] numeric(18,0) NULL,
    [solpag_fecha_captura] datetime NULL,
    [cxpc_id] numeric(18,0) NULL,
    [solpag_tipo] numeric(18,0) NULL,
    [solpag_dk] nvarchar(50) NULL,
    [solpag_evento] nvarchar(255) NULL,
    [solpag_pasajero] nvarchar(255) NULL,
    [solpag_tipo_tarjeta] nvarchar(50) NULL,
    [solpag_numero_tarjeta] nvarchar(50) NULL,
    [mon_id] numeric(18,0) NULL,
    [solpag_tipo_cambio] float NULL,
    [solpag_cantidad] numeric(18,2) NULL,
    [solpag_cantidad_extranjero] numeric(18,2) NULL,
    [solpag_pagar_antes] nvarchar(255) NULL,
    [solpag_fecha_servicio] datetime NULL,
    [solpag_concepto] nvarchar(255) NULL,
    [prov_id] numeric(18,0) NULL,
    [solpag_prov_razon_social] nvarchar(255) NULL,
    [solpag_prov_rfc] nvarchar(20) NULL,
    [solpag_prov_direccion] nvarchar(255) NULL,
    [solpag_prov_nombre_banco] nvarchar(255) NULL,
    [solpag_prov_sucursal_banco] nvarchar(255) NULL,
    [solpag_prov_numero_cuenta] nvarchar(50) NULL,
    [solpag_prov_numero_clabe] nvarchar(50) NULL,
    [solpag_prov_aba] nvarchar(50) NULL,
    [solpag_prov_swift] nvarchar(50) NULL,
    [solpag_prov_iban] nvarchar(50) NULL,
    [usr_id] numeric(18,0) NULL,
    [solpag_motivo_cancelacion] nvarchar(255) NULL,
    [solpag_fecha_actualizacion] datetime NULL,
    [solpag_usr_id_actualizacion] numeric(18,0) NULL,
    [solpag_estatus] numeric(18,0) NULL,
    [solpag_ghtltras_tarifa] numeric(18,2) NULL,
    [solpag_ghtltras_otrosimp] numeric(18,2) NULL,
    [solpag_ghtltras_subtotal] numeric(18,2) NULL,
    [solpag_ghtltras_iva] numeric(18,2) NULL,
    [solpag_ghtltras_total] numeric(18,2) NULL,
    [solpag_gotroserv_tarifa] numeric(18,2) NULL,
    [solpag_gotroserv_otrosimp] numeric(18,2) NULL,
    [solpag_gotroserv_subtotal] numeric(18,2) NULL,
    [solpag_gotroserv_iva] numeric(18,2) NULL,
    [solpag_gotroserv_total] numeric(18,2) NULL,
    [solpag_sfhtltras_tarifa] numeric(18,2) NULL,
    [solpag_sfhtltras_otrosimp] numeric(18,2) NULL,
    [solpag_sfhtltras_subtotal] numeric(18,2) NULL,
    [solpag_sfhtltras_iva] numeric(18,2) NULL,
    [solpag_sfhtltras_total] numeric(18,2) NULL,
    [solpag_sfotroserv_tarifa] numeric(18,2) NULL,
    [solpag_sfotroserv_otrosimp] numeric(18,2) NULL,
    [solpag_sfotroserv_subtotal] numeric(18,2) NULL,
    [solpag_sfotroserv_iva] numeric(18,2) NULL,
    [solpag_sfotroserv_total] numeric(18,2) NULL,
    [cencos_id] int NULL,
    [solpag_contabilizada] bit NULL,
    [solpag_numero_factura] nvarchar(50) NULL,
    PRIMARY KEY ([solpag_id])
)
GO
CREATE TABLE [dbo].[solicitud_pago_pago] (
    [solpag_id] numeric(18,0) NOT NULL,
    [solpagpag_id] numeric(18,0) NOT NULL,
    [solpagpag_fecha] datetime NULL,
    [solpagpag_monto] numeric(18,2) NULL,
    [cc_numero] nvarchar(50) NULL,
    [solpagpag_cancelado] bit NULL,
    PRIMARY KEY ([solpag_id], [solpagpag_id])
)
GO
CREATE TABLE [dbo].[solicitud_cobro] (
    [solcob_id] numeric(18,0) NOT NULL,
    [suc_id] numeric(18,0) NULL,
    [solcob_fecha_captura] datetime NULL,
    [solcob_dk] nvarchar(50) NULL,
    [solcob_evento] nvarchar(255) NULL,
    [mon_id] numeric(18,0) NULL,
    [solcob_tipo_cambio] float NULL,
    [cte_id] numeric(18,0) NULL,
    [solcob_cte_razon_social] nvarchar(255) NULL,
    [solcob_cte_rfc] nvarchar(20) NULL,
    [solcob_cte_direccion] nvarchar(255) NULL,
    [solcob_solicitado_por] nvarchar(255) NULL,
    [usr_id] numeric(18,0) NULL,
    [solcob_motivo_cancelacion] nvarchar(255) NULL,
    [solcob_fecha_cancelacion] datetime NULL,
    [solcob_usr_id_cancelacion] numeric(18,0) NULL,
    [solcob_fecha_actualizacion] datetime NULL,
    [solcob_usr_id_actualizacion] numeric(18,0) NULL,
    [solcob_estatus] numeric(18,0) NULL,
    [solcob_motivo_rechazo] nvarchar(255) NULL,
    [cte_clave_reservacion] nvarchar(50) NULL,
    [con_id_titular] nvarchar(50) NULL,
    [con_id_auxiliar] nvarchar(50) NULL,
    [solcob_pctcom_tit] float NULL,
    [solcob_pctcom_aux] float NULL,
    [solpag_id] numeric(18,0) NULL,
    [solcob_no_facturar] bit NULL,
    [solcob_motivo_no_facturar] nvarchar(255) NULL,
    [solcob_orden_compra] nvarchar(255) NULL,
    [solcob_tipo_doc] numeric(18,0) NULL,
    [solcob_cte_calle] nvarchar(255) NULL,
    [solcob_cte_colonia] nvarchar(255) NULL,
    [solcob_cte_cp] nvarchar(10) NULL,
    [solcob_cte_delegacion] nvarchar(255) NULL,
    [solcob_cte_no_exterior] nvarchar(50) NULL,
    [solcob_cte_no_interior] nvarchar(50) NULL,
    [solcob_record] nvarchar(50) NULL,
    [cencos_id] numeric(18,0) NULL,
    [solcob_email] nvarchar(255) NULL,
    [solcob_pais] nvarchar(255) NULL,
    [solcob_estado] nvarchar(255) NULL,
    [solcob_ciudad] nvarchar(255) NULL,
    [tipdoc_id] nvarchar(10) NULL,
    [doc_folio] numeric(18,0) NULL,
    PRIMARY KEY ([solcob_id])
)
GO
CREATE TABLE [dbo].[solicitud_cobro_servicio] (
    [solcob_id] numeric(18,0) NOT NULL,
    [solcobserv_id] numeric(18,0) NOT NULL,
    [prov_id] numeric(18,0) NULL,
    [serv_id] numeric(18,0) NULL,
    [solcobserv_pasajero] nvarchar(255) NULL,
    [solcobserv_concepto] nvarchar(255) NULL,
    [fv_numero] numeric(18,0) NULL,
    [solcobserv_incluir_fecha] bit NULL,
    [solcobserv_entrada] datetime NULL,
    [solcobserv_salida] datetime NULL,
    [solcobserv_tarifa] numeric(18,2) NULL,
    [solcobserv_tarifa_extranjero] numeric(18,2) NULL,
    [solcobserv_impuestos] numeric(18,2) NULL,
    [solcobserv_impuestos_extranjero] numeric(18,2) NULL,
    [solcobserv_costo] numeric(18,2) NULL,
    [mon_id_costo] nvarchar(255) NULL,
    [solcobserv_intnal] nvarchar(10) NULL,
    PRIMARY KEY ([solcob_id], [solcobserv_id])
)
GO
CREATE TABLE [dbo].[solicitud_cobro_impuesto] (
    [solcob_id] numeric(18,0) NOT NULL,
    [solcobserv_id] numeric(18,0) NOT NULL,
    [solcobimp_id] numeric(18,0) NOT NULL,
    [imp_id] numeric(18,0) NULL,
    [solcobimp_monto] numeric(18,2) NULL,
    [solcobimp_monto_extranjero] numeric(18,2) NULL,
    PRIMARY KEY ([solcob_id], [solcobserv_id], [solcobimp_id])
)
GO
INSERT INTO [centro_costo] ([cencos_id], [cencos_nombre], [cencos_iniciales]) VALUES (1, N'DIRECCION GENERAL', N'DG')
GO
INSERT INTO [usuario] ([usr_id], [usr_email], [usr_nombre], [cencos_id]) VALUES (1, N'admin@telrovik.example', N'Administrador Telrovik', 1)
GO
INSERT INTO [cuenta_bancaria] ([cc_numero], [cb_nombre_banco]) VALUES (N'0100200300', N'BANCO EJEMPLO')
GO
INSERT INTO [moneda] ([mon_id], [mon_nombre], [mon_id_universal]) VALUES (1, N'PESO MEXICANO', N'MXN')
INSERT INTO [moneda] ([mon_id], [mon_nombre], [mon_id_universal]) VALUES (2, N'DOLAR AMERICANO', N'USD')
INSERT INTO [moneda] ([mon_id], [mon_nombre], [mon_id_universal]) VALUES (3, N'EURO', N'EUR')
GO
INSERT INTO [proveedor] ([prov_id], [prov_razon_social], [prov_default]) VALUES (1, N'PROVEEDOR GENERAL', 1)
GO
INSERT INTO [servicio] ([serv_id], [serv_nombre], [serv_cxs]) VALUES (1, N'SERVICIOS DE EVENTOS', 1)
GO
INSERT INTO [cliente] ([cte_id], [cte_razon_social], [cc_numero], [cte_clave_reservacion]) VALUES (1, N'CLIENTE GENERAL', N'0100200300', N'GEN')
GO
INSERT INTO [tipo_documento] ([tipdoc_id], [tipdoc_nombre]) VALUES (N'FA', N'FACTURA')
INSERT INTO [tipo_documento] ([tipdoc_id], [tipdoc_nombre]) VALUES (N'NC', N'NOTA DE CREDITO')
GO
