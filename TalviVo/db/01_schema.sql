-- Schema of database `ant` for PostgreSQL, written from the program's own SQL (TalviVo/src).
-- The program talks T-SQL to the SQL Server stand-in (stubs/SqlServer), which rewrites its statements
-- for PostgreSQL: `ant.dbo.x` -> public.x, `bsp.dbo.x` -> bsp.x, [brackets] removed, TOP n -> LIMIT n.
-- Conventions:
--   * names are lower case and unquoted, so the program's mixed-case names fold onto them;
--   * dates are timestamp (the program compares them with 'yyyyMMdd' literals and parameters);
--   * ticket and invoice numbers are numeric(18,0) (the program puts them unquoted into SQL text and
--     compares them with each other across tables); amounts numeric(18,2), percentages numeric(18,4);
--   * flags compared with 1/0 are integer; mensajero.mjro_lider is boolean (compared with 'TRUE');
--   * the program builds its ids itself (ISNULL(MAX(id),0)+1 or counters), so no column is an identity;
--   * amount and flag columns default to 0 and the text columns of the reconciliation rows to '',
--     because rows are inserted with partial column lists and read back through CDbl/CInt.

CREATE TABLE boleto_informacion (
    bolinfo_estatus                  integer DEFAULT 0,
    bolinfo_fecha_emision            timestamp,
    bolinfo_tarifa_contado           numeric(18,2) DEFAULT 0,
    bolinfo_tarifa_credito           numeric(18,2) DEFAULT 0,
    fv_numero                        numeric(18,0)
);

CREATE TABLE contacto (
    con_id                           integer,
    con_nombre                       varchar(255)
);

CREATE TABLE documento (
    con_id_titular                   integer,
    cte_clave_reservacion            varchar(255),
    doc_estatus                      integer DEFAULT 0,
    doc_folio                        integer,
    doc_iata                         varchar(255),
    doc_record                       varchar(255),
    doc_fecha                        timestamp,
    doc_tipo_cambio                  numeric(18,4) DEFAULT 1,
    suc_id                           varchar(15),
    tipdoc_id                        varchar(10)
);

CREATE TABLE documento_forma_pago (
    doc_folio                        integer,
    docfp_concepto                   varchar(255),
    docfp_monto                      numeric(18,2) DEFAULT 0,
    fp_id                            integer,
    suc_id                           varchar(15),
    tipdoc_id                        varchar(10)
);

CREATE TABLE documento_impuesto (
    doc_folio                        integer,
    docimp_monto                     numeric(18,2) DEFAULT 0,
    docserv_id                       integer,
    imp_id                           integer,
    suc_id                           varchar(15),
    tipdoc_id                        varchar(10)
);

CREATE TABLE documento_servicio (
    doc_folio                        integer,
    docserv_comision_agencia         numeric(18,2) DEFAULT 0,
    docserv_concepto                 varchar(255),
    docserv_id                       integer,
    docserv_intnal                   varchar(255),
    docserv_ivacom                   numeric(18,2) DEFAULT 0,
    docserv_monto_credito            numeric(18,2) DEFAULT 0,
    -- two decimals: the back-office loaders read these through NormalizarCantidad, which takes two
    docserv_pct_ivacom               numeric(18,2) DEFAULT 0,
    docserv_pctcom_agencia           numeric(18,2) DEFAULT 0,
    docserv_tarifa_nacional          numeric(18,2) DEFAULT 0,
    fv_numero                        numeric(18,0),
    prov_id                          integer,
    suc_id                           varchar(15),
    tipdoc_id                        varchar(10)
);

CREATE TABLE dotacion_boleto (
    dotbol_numero_inicia             numeric(18,0),
    dotbol_numero_termina            numeric(18,0),
    iata                             varchar(20)
);

CREATE TABLE estado_ciudad (
    cd_id                            varchar(10),
    cd_nombre                        varchar(255),
    edo_id                           varchar(10),
    pais_id                          varchar(10)
);

CREATE TABLE forma_pago (
    fp_id                            integer,
    fp_tipo                          integer DEFAULT 0
);

CREATE TABLE impuesto (
    imp_id                           integer,
    tipimp_id                        varchar(255)
);

CREATE TABLE mensajeria (
    men_destinatario                 varchar(255),
    men_folio                        varchar(255),
    suc_id                           varchar(15),
    usr_id                           varchar(15)
);

CREATE TABLE mensajeria_asignacion (
    men_folio                        varchar(255),
    suc_id                           varchar(15),
    usr_id_mjro                      varchar(15)
);

CREATE TABLE mensajero (
    mjro_email                       varchar(255),
    mjro_lider                       boolean DEFAULT false,
    mjro_nombre                      varchar(255),
    mjro_paterno                     varchar(255),
    mjro_servidor_smtp               varchar(255),
    suc_id                           varchar(15),
    usr_id_mjro                      varchar(15)
);

CREATE TABLE modulo (
    mod_id                           integer,
    mod_nombre                       varchar(255),
    prod_id                          integer
);

CREATE TABLE modulo_opcion (
    mod_id                           integer,
    op_descripcion                   varchar(255),
    op_id                            integer,
    prod_id                          integer
);

CREATE TABLE modulo_opcion_nivel_dos (
    mod_id                           integer,
    mond_descripcion                 varchar(255),
    mond_id                          integer,
    monu_id                          integer,
    op_id                            integer,
    prod_id                          integer
);

CREATE TABLE modulo_opcion_nivel_tres (
    mod_id                           integer,
    mond_id                          integer,
    mont_descripcion                 varchar(255),
    mont_id                          integer,
    monu_id                          integer,
    op_id                            integer,
    prod_id                          integer
);

CREATE TABLE modulo_opcion_nivel_uno (
    mod_id                           integer,
    monu_descripcion                 varchar(255),
    monu_id                          integer,
    op_id                            integer,
    prod_id                          integer
);

CREATE TABLE pais (
    pais_id                          varchar(10),
    pais_nombre                      varchar(255)
);

CREATE TABLE pais_estado (
    edo_id                           varchar(10),
    edo_nombre                       varchar(255),
    pais_id                          varchar(10)
);

CREATE TABLE personalizacion (
    per_razon_social                 varchar(255),
    per_usuario_tech                 integer
);

CREATE TABLE proveedor (
    prov_codigo_bsp                  varchar(255),
    prov_razon_social                varchar(255),
    prov_id                          integer,
    tiprov_id                        integer
);

CREATE TABLE rol (
    rol_descripcion                  varchar(255),
    rol_estatus                      integer DEFAULT 0,
    rol_id                           integer
);

CREATE TABLE rol_modulo (
    mod_id                           integer,
    prod_id                          integer,
    rm_mostrar                       integer DEFAULT 0,
    rol_id                           integer
);

CREATE TABLE rol_modulo_opcion (
    mod_id                           integer,
    op_id                            integer,
    prod_id                          integer,
    rmo_mostrar                      integer DEFAULT 0,
    rol_id                           integer
);

CREATE TABLE rol_modulo_opcion_nivel_dos (
    mod_id                           integer,
    mond_id                          integer,
    monu_id                          integer,
    op_id                            integer,
    prod_id                          integer,
    rmond_mostrar                    integer DEFAULT 0,
    rol_id                           integer
);

CREATE TABLE rol_modulo_opcion_nivel_tres (
    mod_id                           integer,
    mond_id                          integer,
    mont_id                          integer,
    monu_id                          integer,
    op_id                            integer,
    prod_id                          integer,
    rmont_mostrar                    integer DEFAULT 0,
    rol_id                           integer
);

CREATE TABLE rol_modulo_opcion_nivel_uno (
    mod_id                           integer,
    monu_id                          integer,
    op_id                            integer,
    prod_id                          integer,
    rmonu_mostrar                    integer DEFAULT 0,
    rol_id                           integer
);

CREATE TABLE rol_permiso (
    rol_id                           integer
);

CREATE TABLE sucursal (
    cd_id                            varchar(10),
    edo_id                           varchar(10),
    pais_id                          varchar(10),
    rs_id                            integer,
    suc_callenum                     varchar(255),
    suc_colonia                      varchar(255),
    suc_cp                           varchar(255),
    suc_delegacion                   varchar(255),
    suc_email                        varchar(255),
    suc_estatus                      integer DEFAULT 0,
    suc_fecha_actualizacion          timestamp,
    suc_fecha_captura                timestamp,
    suc_id                           varchar(15),
    suc_logo                         bytea,
    suc_nombre_comercial             varchar(255),
    suc_tel_dos                      varchar(255),
    suc_tel_tres                     varchar(255),
    suc_tel_uno                      varchar(255),
    suc_usr_id_actualizacion         varchar(15),
    usr_id                           varchar(15)
);

CREATE TABLE tipo_documento (
    tipdoc_id                        varchar(10),
    tipdoc_nombre                    varchar(255),
    tipdoc_tipo                      integer DEFAULT 0
);

CREATE TABLE tipo_proveedor (
    tiprov_bsp                       integer DEFAULT 0,
    tiprov_estatus                   integer DEFAULT 0,
    tiprov_id                        integer,
    tiprov_lowcost                   integer DEFAULT 0,
    tiprov_nombre                    varchar(255)
);

CREATE TABLE tsr_acm (
    acm_acredita                     varchar(255),
    acm_codigo                       varchar(255),
    acm_comision_ag                  numeric(18,2) DEFAULT 0,
    acm_comision_la                  numeric(18,2) DEFAULT 0,
    acm_descripcion_razon            varchar(255),
    acm_domint                       varchar(255),
    acm_estatus                      integer DEFAULT 0,
    acm_fecha_emision                timestamp,
    acm_folio_bsplink                numeric(18,0),
    acm_id                           integer,
    acm_id_cliente                   varchar(255),
    acm_impuestos_ag                 numeric(18,2) DEFAULT 0,
    acm_impuestos_la                 numeric(18,2) DEFAULT 0,
    acm_iva_comision_ag              numeric(18,2) DEFAULT 0,
    acm_iva_comision_la              numeric(18,2) DEFAULT 0,
    acm_pasajero                     varchar(255),
    acm_periodo                      varchar(255),
    acm_tarifa_ag                    numeric(18,2) DEFAULT 0,
    acm_tarifa_la                    numeric(18,2) DEFAULT 0,
    iata                             varchar(20)
);

CREATE TABLE tsr_acm_boleto (
    acm_boleto                       numeric(18,0),
    acm_id                           integer,
    iata                             varchar(20)
);

CREATE TABLE tsr_adm (
    adm_codigo                       varchar(255),
    adm_comision_ag                  numeric(18,2) DEFAULT 0,
    adm_comision_la                  numeric(18,2) DEFAULT 0,
    adm_debita                       varchar(255),
    adm_descripcion_razon            varchar(255),
    adm_domint                       varchar(255),
    adm_estatus                      integer DEFAULT 0,
    adm_fecha_emision                timestamp,
    adm_folio_bsplink                numeric(18,0),
    adm_id                           integer,
    adm_id_cliente                   varchar(255),
    adm_impuestos_ag                 numeric(18,2) DEFAULT 0,
    adm_impuestos_la                 numeric(18,2) DEFAULT 0,
    adm_iva_comision_ag              numeric(18,2) DEFAULT 0,
    adm_iva_comision_la              numeric(18,2) DEFAULT 0,
    adm_pasajero                     varchar(255),
    adm_periodo                      varchar(255),
    adm_tarifa_ag                    numeric(18,2) DEFAULT 0,
    adm_tarifa_la                    numeric(18,2) DEFAULT 0,
    iata                             varchar(20)
);

CREATE TABLE tsr_adm_boleto (
    adm_boleto                       numeric(18,0),
    adm_id                           integer,
    iata                             varchar(20)
);

CREATE TABLE tsr_ajuste_backoffice (
    ajbo_ajustado                    integer DEFAULT 0,
    ajbo_boleto                      numeric(18,0),
    ajbo_comision_ajustado           numeric(18,2) DEFAULT 0,
    ajbo_comision_anterior           numeric(18,2) DEFAULT 0,
    ajbo_fecha                       timestamp,
    ajbo_id                          integer,
    ajbo_numfac                      numeric(18,0),
    ajbo_observaciones               varchar(255),
    ajbo_pct_comision_ajustado       numeric(18,4) DEFAULT 0,
    ajbo_pct_comision_anterior       numeric(18,4) DEFAULT 0,
    ajbo_seriefac                    varchar(255),
    concil_id                        integer
);

CREATE TABLE tsr_boletos_revisar_cwt (
    concil_id                        integer
);

CREATE TABLE tsr_campo_filtro (
    cf_campo_sql                     varchar(255),
    cf_idioma                        integer,
    cf_modulo                        integer,
    cf_nombre_campo                  varchar(255),
    cf_tipo_dato                     varchar(20)
);

CREATE TABLE tsr_codigo_bsp (
    codbsp_calcula_prescom           integer DEFAULT 0,
    codbsp_calcula_rteica            integer DEFAULT 0,
    codbsp_calcula_rteiva            integer DEFAULT 0,
    codbsp_clave_la                  varchar(255),
    codbsp_codigo                    varchar(255),
    codbsp_descripcion               varchar(255),
    codbsp_predeterminado            integer DEFAULT 0,
    descripcion                      varchar(255)
);

CREATE TABLE tsr_columnas_modulo (
    colmod_columna                   integer,
    colmod_modulo                    integer,
    colmod_nombre                    varchar(255),
    pais                             varchar(10)
);

CREATE TABLE tsr_conciliacion (
    concil_archivo_bo                varchar(255),
    concil_archivo_bsp               varchar(255),
    concil_bo                        integer DEFAULT 0,
    concil_fecha_captura             timestamp,
    concil_fecha_inicia              timestamp,
    concil_fecha_termina             timestamp,
    concil_id                        integer,
    concil_nombre                    varchar(255),
    concil_periodo_bsp               varchar(255),
    iata                             varchar(20),
    usr_id                           varchar(15)
);

CREATE TABLE tsr_conciliacion_backoffice (
    conbo_boleto                     numeric(18,0),
    conbo_boleto_iwpro               varchar(255) DEFAULT '',
    conbo_codigo                     varchar(255) DEFAULT '',
    conbo_comision                   numeric(18,2) DEFAULT 0,
    conbo_concil_cant                integer DEFAULT 0,
    conbo_concil_num                 integer DEFAULT 0,
    conbo_contado                    numeric(18,2) DEFAULT 0,
    conbo_credito                    numeric(18,2) DEFAULT 0,
    conbo_domint                     varchar(255) DEFAULT '',
    conbo_estatus                    varchar(255) DEFAULT '',
    conbo_fecha_emision              timestamp,
    conbo_id                         integer,
    conbo_impuestos                  numeric(18,2) DEFAULT 0,
    conbo_iva_comision               numeric(18,2) DEFAULT 0,
    conbo_marcar                     integer DEFAULT 0,
    conbo_neto                       numeric(18,2) DEFAULT 0,
    conbo_numfac                     numeric(18,0),
    conbo_observaciones              varchar(255) DEFAULT '',
    conbo_otro_cuatro                numeric(18,2) DEFAULT 0,
    conbo_otro_dos                   numeric(18,2) DEFAULT 0,
    conbo_otro_tres                  numeric(18,2) DEFAULT 0,
    conbo_otro_uno                   numeric(18,2) DEFAULT 0,
    conbo_pct_comision               numeric(18,4) DEFAULT 0,
    conbo_record                     varchar(255) DEFAULT '',
    conbo_ruta                       varchar(255) DEFAULT '',
    conbo_seriefac                   varchar(255) DEFAULT '',
    conbo_tarjeta                    varchar(255) DEFAULT '',
    concil_id                        integer,
    iaic_agente                      varchar(255) DEFAULT '',
    iaic_poliza                      varchar(255) DEFAULT ''
);

CREATE TABLE tsr_conciliacion_backoffice_na (
    concil_id                        integer
);

CREATE TABLE tsr_conciliacion_bsp (
    conbsp_boleto                    numeric(18,0),
    conbsp_codigo                    varchar(255) DEFAULT '',
    conbsp_comision                  numeric(18,2) DEFAULT 0,
    conbsp_concil_cant               integer DEFAULT 0,
    conbsp_concil_num                integer DEFAULT 0,
    conbsp_contado                   numeric(18,2) DEFAULT 0,
    conbsp_credito                   numeric(18,2) DEFAULT 0,
    conbsp_cupon                     varchar(255) DEFAULT '',
    conbsp_digito                    integer DEFAULT 0,
    conbsp_domint                    varchar(255) DEFAULT '',
    conbsp_estatus                   varchar(255) DEFAULT '',
    conbsp_fecha_emision             timestamp,
    conbsp_gto_anulacion             numeric(18,2) DEFAULT 0,
    conbsp_id                        integer,
    conbsp_impuesto_credito          integer DEFAULT 0,
    conbsp_impuestos                 numeric(18,2) DEFAULT 0,
    conbsp_iva_comision              numeric(18,2) DEFAULT 0,
    conbsp_marcar                    integer DEFAULT 0,
    conbsp_neto                      numeric(18,2) DEFAULT 0,
    conbsp_numfac                    numeric(18,0),
    conbsp_observaciones             varchar(255) DEFAULT '',
    conbsp_otro_cuatro               numeric(18,2) DEFAULT 0,
    conbsp_otro_dos                  numeric(18,2) DEFAULT 0,
    conbsp_otro_tres                 numeric(18,2) DEFAULT 0,
    conbsp_otro_uno                  numeric(18,2) DEFAULT 0,
    conbsp_pagina                    integer DEFAULT 0,
    conbsp_pct_comision              numeric(18,4) DEFAULT 0,
    conbsp_record                    varchar(255) DEFAULT '',
    conbsp_seriefac                  varchar(255) DEFAULT '',
    conbsp_tarjeta                   varchar(255) DEFAULT '',
    conbsp_tipo_boleto               varchar(255) DEFAULT '',
    concil_id                        integer
);

CREATE TABLE tsr_conciliacion_consulta (
    concil_id                        integer,
    usr_id                           varchar(15)
);

CREATE TABLE tsr_conciliacion_vista (
    convis_columna                   integer,
    convis_modulo                    integer,
    usr_id                           varchar(15)
);

CREATE TABLE tsr_contabilizacion (
    concil_id                        integer,
    tsrcont_comisiones               numeric(18,2) DEFAULT 0,
    tsrcont_creditos                 numeric(18,2) DEFAULT 0,
    tsrcont_debitos                  numeric(18,2) DEFAULT 0,
    tsrcont_pago_bsp                 numeric(18,2) DEFAULT 0,
    tsrcont_reembolsos               numeric(18,2) DEFAULT 0
);

CREATE TABLE tsr_dotacion_boleto (
    dotbol_cantidad                  integer GENERATED ALWAYS AS (dotbol_numero_termina - dotbol_numero_inicia + 1) STORED,
    dotbol_fecha_entrega             timestamp,
    dotbol_numero_inicia             numeric(18,0),
    dotbol_numero_termina            numeric(18,0),
    iata                             varchar(20),
    tipbol_tipo                      varchar(50)
);

CREATE TABLE tsr_iata (
    iata                             varchar(20),
    iata_centro_costo                varchar(255),
    iata_ciudad                      varchar(255),
    iata_colonia                     varchar(255),
    iata_cp                          varchar(255),
    iata_delegacion                  varchar(255),
    iata_direccion                   varchar(255),
    iata_estado                      varchar(255),
    iata_nombre_comercial            varchar(255),
    iata_pais                        varchar(255),
    iata_pwd_bsplink                 varchar(255),
    iata_razon_social                varchar(255),
    iata_rfc                         varchar(255),
    iata_usr_bsplink                 varchar(255)
);

CREATE TABLE tsr_industry_cwt (
    iata                             varchar(20),
    indcwt_nombre                    varchar(255)
);

CREATE TABLE tsr_informacion_adicional (
    conbsp_id                        integer,
    concil_id                        integer,
    ia_clase                         varchar(50),
    ia_cteid                         varchar(50),
    ia_interlineal                   varchar(50),
    ia_tourcode                      varchar(50)
);

CREATE TABLE tsr_informacion_adicional_argentina_bo (
    boleto_iata                      numeric(18,0),
    moneda                           varchar(255)
);

CREATE TABLE tsr_informacion_adicional_argentina_bsp (
    boleto_iata                      numeric(18,0),
    conbsp_id                        integer,
    concil_id                        integer,
    imp_contado                      numeric(18,2) DEFAULT 0,
    imp_credito                      numeric(18,2) DEFAULT 0,
    moneda                           varchar(255)
);

CREATE TABLE tsr_informacion_adicional_bolivia (
    conbsp_id                        integer,
    concil_id                        integer,
    iabol_boleto                     varchar(20),
    iabol_moneda                     varchar(255)
);

CREATE TABLE tsr_informacion_adicional_callanix (
    conbo_id                         integer,
    concil_id                        integer,
    iacwt_codfp                      integer DEFAULT 0
);

CREATE TABLE tsr_periodo_bsp (
    pbsp_fecha_inicia                timestamp,
    pbsp_fecha_termina               timestamp,
    pbsp_periodo_bsp                 varchar(50)
);

CREATE TABLE tsr_poliza_cwt (
    iata                             varchar(20),
    polcwt_nombre                    varchar(255)
);

CREATE TABLE tsr_reembolso (
    iata                             varchar(20),
    reemb_codigo                     varchar(255),
    reemb_comision                   numeric(18,2) DEFAULT 0,
    reemb_descripcion_razon          varchar(255),
    reemb_domint                     varchar(255),
    reemb_enviado_carta              integer DEFAULT 0,
    reemb_estatus                    integer DEFAULT 0,
    reemb_fecha_emision              timestamp,
    reemb_folio_bsplink              numeric(18,0),
    reemb_id                         integer,
    reemb_id_cliente                 varchar(255),
    reemb_impuesto_penalidad         numeric(18,2) DEFAULT 0,
    reemb_impuestos                  numeric(18,2) DEFAULT 0,
    reemb_iva_comision               numeric(18,2) DEFAULT 0,
    reemb_monto_cash                 numeric(18,2) DEFAULT 0,
    reemb_monto_tc_dos               numeric(18,2) DEFAULT 0,
    reemb_monto_tc_uno               numeric(18,2) DEFAULT 0,
    reemb_numero_tc_dos              varchar(50),
    reemb_numero_tc_uno              varchar(50),
    reemb_pago_cash                  integer DEFAULT 0,
    reemb_pago_tc                    integer DEFAULT 0,
    reemb_pasajero                   varchar(255),
    reemb_pct_comision               numeric(18,4) DEFAULT 0,
    reemb_penalidad                  numeric(18,2) DEFAULT 0,
    reemb_periodo                    varchar(255),
    reemb_solicita                   varchar(255),
    reemb_tarifa                     numeric(18,2) DEFAULT 0,
    reemb_tarifa_usada               numeric(18,2) DEFAULT 0,
    reemb_tipo                       varchar(10),
    reemb_tipo_tc_dos                varchar(50),
    reemb_tipo_tc_uno                varchar(50)
);

CREATE TABLE tsr_reembolso_boleto (
    iata                             varchar(20),
    reemb_id                         integer,
    reembol_boleto                   numeric(18,0),
    reembol_ccuatro                  integer DEFAULT 0,
    reembol_cdos                     integer DEFAULT 0,
    reembol_ctres                    integer DEFAULT 0,
    reembol_cuno                     integer DEFAULT 0,
    reembol_doc_folio                integer DEFAULT 0,
    reembol_fecha_emision            timestamp,
    reembol_tipdoc_id                varchar(10),
    reembol_tipo_boleto              varchar(10)
);

CREATE TABLE tsr_reporte_boleto (
    iata                             varchar(20),
    repbol_numero_inicia             numeric(18,0),
    repbol_numero_termina            numeric(18,0)
);

CREATE TABLE tsr_tipo_boleto (
    tipbol_alerta                    integer DEFAULT 0,
    tipbol_alerta_boletos            integer DEFAULT 0,
    tipbol_pais                      varchar(255),
    tipbol_tipo                      varchar(255)
);

CREATE TABLE update_info (
    prod_id                          integer,
    ui_fecha                         timestamp,
    ui_id                            integer,
    usr_id                           varchar(15)
);

CREATE TABLE usuario (
    rol_id                           integer,
    suc_id                           varchar(15),
    usr_acceso_oficinas              integer DEFAULT 0,
    usr_activo                       integer DEFAULT 0,
    usr_email                        varchar(255),
    usr_id                           varchar(15) PRIMARY KEY,
    usr_materno                      varchar(255),
    usr_nombre                       varchar(255),
    usr_password                     varchar(255),
    usr_paterno                      varchar(255),
    usr_telefono                     varchar(255)
);

-- A user's web sites with their login, as frmSitiosWeb keeps them (frmUsuarios deletes them with the user).
CREATE TABLE usuario_sitio_web (
    usr_id                           varchar(15),
    usw_url                          varchar(255),
    usw_usuario                      varchar(100),
    usw_password                     varchar(100)
);

-- Names the program uses next to the tsr_ tables (conciliacion in frmConciliacion.ObtieneConNumBol,
-- conciliacion_bsp in modTalviVo.CargaBOPeru, codigo_bsp in modTalviVo.CargaPdfDominicana, tipo_boleto in
-- frmCaptura.InfoPDF2): views onto the same rows.
CREATE VIEW conciliacion AS SELECT * FROM tsr_conciliacion;
CREATE VIEW conciliacion_bsp AS SELECT * FROM tsr_conciliacion_bsp;
CREATE VIEW codigo_bsp AS SELECT * FROM tsr_codigo_bsp;
CREATE VIEW tipo_boleto AS SELECT * FROM tsr_tipo_boleto;

-- Commission that each BSP airline owes the agency in one reconciliation (frmFacturasComision lists it
-- and turns each row into a back-office invoice through GeneraFacturaComisionBSP). The airline is the
-- back-office supplier whose BSP code is the BSP row's airline code.
CREATE VIEW comisionaerolineabsp AS
SELECT a.concil_id,
       p.prov_id,
       p.prov_razon_social,
       ('COMISION BSP ' || COALESCE(c.concil_periodo_bsp, c.concil_nombre, ''))::varchar(255) AS concepto,
       SUM(a.conbsp_comision)::numeric(18,2) AS comision,
       SUM(a.conbsp_iva_comision)::numeric(18,2) AS ivacomision
FROM tsr_conciliacion_bsp a
JOIN tsr_conciliacion c ON c.concil_id = a.concil_id
JOIN proveedor p ON p.prov_codigo_bsp = a.conbsp_codigo
JOIN tipo_proveedor t ON t.tiprov_id = p.tiprov_id AND t.tiprov_bsp = 1
GROUP BY a.concil_id, p.prov_id, p.prov_razon_social, c.concil_periodo_bsp, c.concil_nombre;

-- The second catalog `bsp` (frmCargarInfoAdicional and frmReembolsos.NavegacionBSPLink write `bsp.dbo.tsr_*`): schema bsp
-- holds one view per tsr_ table onto the same rows in public; simple views take INSERT/UPDATE/DELETE.
CREATE SCHEMA bsp;
DO $$
DECLARE t text;
BEGIN
    FOR t IN SELECT tablename FROM pg_tables WHERE schemaname = 'public' AND tablename LIKE 'tsr\_%' ORDER BY 1 LOOP
        EXECUTE format('CREATE VIEW bsp.%I AS SELECT * FROM public.%I', t, t);
    END LOOP;
END $$;
