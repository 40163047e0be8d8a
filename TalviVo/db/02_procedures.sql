-- The 41 stored procedures the program calls (CommandType.StoredProcedure on database ant), as PL/pgSQL
-- functions named in lower case; argument names are the SqlParameter names without '@', in lower case.
-- The SQL Server stand-in calls them as SELECT * FROM name(arg => value, ...): every argument has a
-- default, so a caller may leave any of them out, and values sent as untyped literals (or as the types
-- below) resolve the call.
--   InsertaBSP, InsertaBSPConsolid      one row into tsr_conciliacion_bsp (frmCaptura.InfoPDF2/.InfoPDF2Consolid, modTalviVo.CargaPrevioPeru/.CargaPdfCostaRica/.CargaPdfUruguay)
--   InsertaBO, InsertaBOConsolid        one row into tsr_conciliacion_backoffice (frmCaptura.InfoBO/.InfoBOConsolid, modTalviVo.*)
--   GeneraFacturaComisionBSP            a back-office invoice for an airline's BSP commission (frmFacturasComision)
--   SConcilTodos*, SConcilBSP*, SConcilBO*   the reconciliation listings of frmConciliacion.ObtieneSConcilTodos, over the
--                                       reconciliations the caller listed for its user in tsr_conciliacion_consulta

-- InsertaBSP: one BSP line of reconciliation concil_id.
CREATE FUNCTION insertabsp(
    concil_id double precision DEFAULT NULL,
    conbsp_boleto double precision DEFAULT 0,
    conbsp_codigo varchar(255) DEFAULT '',
    conbsp_comision double precision DEFAULT 0,
    conbsp_concil_cant integer DEFAULT 0,
    conbsp_concil_num integer DEFAULT 0,
    conbsp_contado double precision DEFAULT 0,
    conbsp_credito double precision DEFAULT 0,
    conbsp_cupon varchar(255) DEFAULT '',
    conbsp_digito integer DEFAULT 0,
    conbsp_domint varchar(255) DEFAULT '',
    conbsp_estatus varchar(255) DEFAULT '',
    conbsp_fecha_emision timestamp DEFAULT NULL,
    conbsp_gto_anulacion double precision DEFAULT 0,
    conbsp_id integer DEFAULT 0,
    conbsp_impuesto_credito integer DEFAULT 0,
    conbsp_impuestos double precision DEFAULT 0,
    conbsp_iva_comision double precision DEFAULT 0,
    conbsp_marcar integer DEFAULT 0,
    conbsp_neto double precision DEFAULT 0,
    conbsp_numfac double precision DEFAULT 0,
    conbsp_observaciones varchar(255) DEFAULT '',
    conbsp_otro_dos double precision DEFAULT 0,
    conbsp_otro_tres double precision DEFAULT 0,
    conbsp_otro_uno double precision DEFAULT 0,
    conbsp_pagina integer DEFAULT 0,
    conbsp_pct_comision double precision DEFAULT 0,
    conbsp_record varchar(255) DEFAULT '',
    conbsp_seriefac varchar(255) DEFAULT '',
    conbsp_tarjeta varchar(255) DEFAULT '',
    conbsp_tipo_boleto varchar(255) DEFAULT ''
) RETURNS integer LANGUAGE plpgsql AS $$
BEGIN
    INSERT INTO tsr_conciliacion_bsp (
        concil_id,
        conbsp_boleto,
        conbsp_codigo,
        conbsp_comision,
        conbsp_concil_cant,
        conbsp_concil_num,
        conbsp_contado,
        conbsp_credito,
        conbsp_cupon,
        conbsp_digito,
        conbsp_domint,
        conbsp_estatus,
        conbsp_fecha_emision,
        conbsp_gto_anulacion,
        conbsp_id,
        conbsp_impuesto_credito,
        conbsp_impuestos,
        conbsp_iva_comision,
        conbsp_marcar,
        conbsp_neto,
        conbsp_numfac,
        conbsp_observaciones,
        conbsp_otro_dos,
        conbsp_otro_tres,
        conbsp_otro_uno,
        conbsp_pagina,
        conbsp_pct_comision,
        conbsp_record,
        conbsp_seriefac,
        conbsp_tarjeta,
        conbsp_tipo_boleto
    ) VALUES (
        insertabsp.concil_id,
        insertabsp.conbsp_boleto,
        insertabsp.conbsp_codigo,
        insertabsp.conbsp_comision,
        insertabsp.conbsp_concil_cant,
        insertabsp.conbsp_concil_num,
        insertabsp.conbsp_contado,
        insertabsp.conbsp_credito,
        insertabsp.conbsp_cupon,
        insertabsp.conbsp_digito,
        insertabsp.conbsp_domint,
        insertabsp.conbsp_estatus,
        insertabsp.conbsp_fecha_emision,
        insertabsp.conbsp_gto_anulacion,
        insertabsp.conbsp_id,
        insertabsp.conbsp_impuesto_credito,
        insertabsp.conbsp_impuestos,
        insertabsp.conbsp_iva_comision,
        insertabsp.conbsp_marcar,
        insertabsp.conbsp_neto,
        insertabsp.conbsp_numfac,
        insertabsp.conbsp_observaciones,
        insertabsp.conbsp_otro_dos,
        insertabsp.conbsp_otro_tres,
        insertabsp.conbsp_otro_uno,
        insertabsp.conbsp_pagina,
        insertabsp.conbsp_pct_comision,
        insertabsp.conbsp_record,
        insertabsp.conbsp_seriefac,
        insertabsp.conbsp_tarjeta,
        insertabsp.conbsp_tipo_boleto
    );
    RETURN 1;
END $$;

-- InsertaBO: one back-office line of reconciliation concil_id.
CREATE FUNCTION insertabo(
    concil_id double precision DEFAULT NULL,
    conbo_boleto double precision DEFAULT 0,
    conbo_boleto_iwpro varchar(255) DEFAULT '',
    conbo_codigo varchar(255) DEFAULT '',
    conbo_comision double precision DEFAULT 0,
    conbo_concil_cant double precision DEFAULT 0,
    conbo_concil_num double precision DEFAULT 0,
    conbo_contado double precision DEFAULT 0,
    conbo_credito double precision DEFAULT 0,
    conbo_domint varchar(255) DEFAULT '',
    conbo_estatus varchar(255) DEFAULT '',
    conbo_fecha_emision timestamp DEFAULT NULL,
    conbo_id integer DEFAULT 0,
    conbo_impuestos double precision DEFAULT 0,
    conbo_iva_comision double precision DEFAULT 0,
    conbo_marcar double precision DEFAULT 0,
    conbo_neto double precision DEFAULT 0,
    conbo_numfac double precision DEFAULT 0,
    conbo_observaciones varchar(255) DEFAULT '',
    conbo_otro_dos double precision DEFAULT 0,
    conbo_otro_tres double precision DEFAULT 0,
    conbo_otro_uno double precision DEFAULT 0,
    conbo_pct_comision double precision DEFAULT 0,
    conbo_record varchar(255) DEFAULT '',
    conbo_ruta varchar(255) DEFAULT '',
    conbo_seriefac varchar(255) DEFAULT '',
    conbo_tarjeta varchar(255) DEFAULT ''
) RETURNS integer LANGUAGE plpgsql AS $$
BEGIN
    INSERT INTO tsr_conciliacion_backoffice (
        concil_id,
        conbo_boleto,
        conbo_boleto_iwpro,
        conbo_codigo,
        conbo_comision,
        conbo_concil_cant,
        conbo_concil_num,
        conbo_contado,
        conbo_credito,
        conbo_domint,
        conbo_estatus,
        conbo_fecha_emision,
        conbo_id,
        conbo_impuestos,
        conbo_iva_comision,
        conbo_marcar,
        conbo_neto,
        conbo_numfac,
        conbo_observaciones,
        conbo_otro_dos,
        conbo_otro_tres,
        conbo_otro_uno,
        conbo_pct_comision,
        conbo_record,
        conbo_ruta,
        conbo_seriefac,
        conbo_tarjeta
    ) VALUES (
        insertabo.concil_id,
        insertabo.conbo_boleto,
        insertabo.conbo_boleto_iwpro,
        insertabo.conbo_codigo,
        insertabo.conbo_comision,
        insertabo.conbo_concil_cant,
        insertabo.conbo_concil_num,
        insertabo.conbo_contado,
        insertabo.conbo_credito,
        insertabo.conbo_domint,
        insertabo.conbo_estatus,
        insertabo.conbo_fecha_emision,
        insertabo.conbo_id,
        insertabo.conbo_impuestos,
        insertabo.conbo_iva_comision,
        insertabo.conbo_marcar,
        insertabo.conbo_neto,
        insertabo.conbo_numfac,
        insertabo.conbo_observaciones,
        insertabo.conbo_otro_dos,
        insertabo.conbo_otro_tres,
        insertabo.conbo_otro_uno,
        insertabo.conbo_pct_comision,
        insertabo.conbo_record,
        insertabo.conbo_ruta,
        insertabo.conbo_seriefac,
        insertabo.conbo_tarjeta
    );
    RETURN 1;
END $$;

-- InsertaBSPConsolid and InsertaBOConsolid (the consolidator loads, frmCaptura.InfoPDF2Consolid/.InfoBOConsolid) send the same parameters and
-- write the same row: each is its twin above under the program's second name.
DO $$
DECLARE
    par record;
BEGIN
    FOR par IN SELECT * FROM (VALUES ('insertabsp', 'insertabspconsolid'), ('insertabo', 'insertaboconsolid')) v (de, a) LOOP
        EXECUTE replace(pg_get_functiondef(par.de::regproc), par.de, par.a);
    END LOOP;
END $$;

-- GeneraFacturaComisionBSP: one back-office invoice (documento + documento_servicio) in office sucid,
-- charged to the airline provid for the commission monto and its VAT montoiva, at exchange rate tipocambio.
-- The document type is the commission invoice of tipo_documento (seeded in 03_seed.sql); its folio is
-- the next one of that office and type.
CREATE FUNCTION generafacturacomisionbsp(
    provid varchar(15) DEFAULT NULL,
    sucid varchar(15) DEFAULT NULL,
    concepto varchar(255) DEFAULT '',
    monto numeric DEFAULT 0,
    montoiva numeric DEFAULT 0,
    tipocambio numeric DEFAULT 1
) RETURNS integer LANGUAGE plpgsql AS $$
DECLARE
    v_tipdoc varchar(10);
    v_folio integer;
BEGIN
    SELECT tipdoc_id INTO v_tipdoc FROM tipo_documento
     WHERE upper(tipdoc_nombre) LIKE '%COMISION%' ORDER BY tipdoc_id LIMIT 1;
    IF v_tipdoc IS NULL THEN
        RAISE EXCEPTION 'No hay un tipo de documento para facturas de comisión (tipo_documento)';
    END IF;
    IF provid IS NULL OR btrim(provid) = '' THEN
        RAISE EXCEPTION 'Falta el proveedor de la factura de comisión';
    END IF;
    SELECT COALESCE(MAX(doc_folio), 0) + 1 INTO v_folio FROM documento
     WHERE suc_id = sucid AND tipdoc_id = v_tipdoc;
    INSERT INTO documento (suc_id, tipdoc_id, doc_folio, doc_estatus, doc_fecha, doc_tipo_cambio)
    VALUES (sucid, v_tipdoc, v_folio, 1, now(), COALESCE(tipocambio, 1));
    INSERT INTO documento_servicio (suc_id, tipdoc_id, doc_folio, docserv_id, prov_id, docserv_concepto,
                                    docserv_comision_agencia, docserv_ivacom, docserv_pct_ivacom)
    VALUES (sucid, v_tipdoc, v_folio, 1, btrim(provid)::integer, concepto,
            COALESCE(monto, 0), COALESCE(montoiva, 0),
            CASE WHEN COALESCE(monto, 0) <> 0 THEN round(COALESCE(montoiva, 0) / monto * 100, 2) ELSE 0 END);
    RETURN v_folio;
END $$;

-- Readers. Common rules, the same the program applies in its own listings (frmConciliacion.ObtieneConcilTodos):
--   scope      rows of the reconciliations the caller put in tsr_conciliacion_consulta for usrid; the
--              ...Fecha variants further keep tickets issued between fecini and fecfin;
--   pairs      (Todos) a BSP ticket and a back-office ticket with the same number whose amounts differ:
--              conciliado = 1 when cash, credit and taxes agree (and in CC the commission percentage too,
--              in ARG the cancellation fee too), else 2; a pair is listed only when it differs and neither
--              side is marked reconciled (concil_num = 1 and concil_cant = 1, as Conciliados Todos marks);
--   SC / CC    commission differences ignored / the commission percentage must agree;
--   CB         converted tickets: listed with the same rules as without CB;
--   ARG        only tickets recorded in Argentine pesos (ARS) in tsr_informacion_adicional_argentina_bsp/_bo;
--              ARGDolares the same in dollars (USD);
--   BSP / BO   tickets of one side not marked reconciled with no ticket of the same number on the other side.

-- The rows the SConcil* readers return.
CREATE TYPE tsr_sconcil_todos_fila AS (
    concil_id integer,
    conbsp_boleto numeric(18,0),
    conbsp_codigo varchar(255),
    conbsp_comision numeric(18,2),
    conbsp_concil_cant integer,
    conbsp_concil_num integer,
    conbsp_contado numeric(18,2),
    conbsp_credito numeric(18,2),
    conbsp_cupon varchar(255),
    conbsp_digito integer,
    conbsp_domint varchar(255),
    conbsp_estatus varchar(255),
    conbsp_fecha_emision timestamp,
    conbsp_gto_anulacion numeric(18,2),
    conbsp_id integer,
    conbsp_impuesto_credito integer,
    conbsp_impuestos numeric(18,2),
    conbsp_iva_comision numeric(18,2),
    conbsp_marcar integer,
    conbsp_neto numeric(18,2),
    conbsp_numfac numeric(18,0),
    conbsp_observaciones varchar(255),
    conbsp_otro_cuatro numeric(18,2),
    conbsp_otro_dos numeric(18,2),
    conbsp_otro_tres numeric(18,2),
    conbsp_otro_uno numeric(18,2),
    conbsp_pagina integer,
    conbsp_pct_comision numeric(18,4),
    conbsp_record varchar(255),
    conbsp_seriefac varchar(255),
    conbsp_tarjeta varchar(255),
    conbsp_tipo_boleto varchar(255),
    conbo_boleto numeric(18,0),
    conbo_boleto_iwpro varchar(255),
    conbo_codigo varchar(255),
    conbo_comision numeric(18,2),
    conbo_concil_cant integer,
    conbo_concil_num integer,
    conbo_contado numeric(18,2),
    conbo_credito numeric(18,2),
    conbo_domint varchar(255),
    conbo_estatus varchar(255),
    conbo_fecha_emision timestamp,
    conbo_id integer,
    conbo_impuestos numeric(18,2),
    conbo_iva_comision numeric(18,2),
    conbo_marcar integer,
    conbo_neto numeric(18,2),
    conbo_numfac numeric(18,0),
    conbo_observaciones varchar(255),
    conbo_otro_cuatro numeric(18,2),
    conbo_otro_dos numeric(18,2),
    conbo_otro_tres numeric(18,2),
    conbo_otro_uno numeric(18,2),
    conbo_pct_comision numeric(18,4),
    conbo_record varchar(255),
    conbo_ruta varchar(255),
    conbo_seriefac varchar(255),
    conbo_tarjeta varchar(255),
    iaic_agente varchar(255),
    iaic_poliza varchar(255),
    conciliado integer
);

CREATE TYPE tsr_sconcil_bsp_fila AS (
    concil_id integer,
    conbsp_boleto numeric(18,0),
    conbsp_codigo varchar(255),
    conbsp_comision numeric(18,2),
    conbsp_concil_cant integer,
    conbsp_concil_num integer,
    conbsp_contado numeric(18,2),
    conbsp_credito numeric(18,2),
    conbsp_cupon varchar(255),
    conbsp_digito integer,
    conbsp_domint varchar(255),
    conbsp_estatus varchar(255),
    conbsp_fecha_emision timestamp,
    conbsp_gto_anulacion numeric(18,2),
    conbsp_id integer,
    conbsp_impuesto_credito integer,
    conbsp_impuestos numeric(18,2),
    conbsp_iva_comision numeric(18,2),
    conbsp_marcar integer,
    conbsp_neto numeric(18,2),
    conbsp_numfac numeric(18,0),
    conbsp_observaciones varchar(255),
    conbsp_otro_cuatro numeric(18,2),
    conbsp_otro_dos numeric(18,2),
    conbsp_otro_tres numeric(18,2),
    conbsp_otro_uno numeric(18,2),
    conbsp_pagina integer,
    conbsp_pct_comision numeric(18,4),
    conbsp_record varchar(255),
    conbsp_seriefac varchar(255),
    conbsp_tarjeta varchar(255),
    conbsp_tipo_boleto varchar(255)
);

CREATE TYPE tsr_sconcil_bo_fila AS (
    concil_id integer,
    conbo_boleto numeric(18,0),
    conbo_boleto_iwpro varchar(255),
    conbo_codigo varchar(255),
    conbo_comision numeric(18,2),
    conbo_concil_cant integer,
    conbo_concil_num integer,
    conbo_contado numeric(18,2),
    conbo_credito numeric(18,2),
    conbo_domint varchar(255),
    conbo_estatus varchar(255),
    conbo_fecha_emision timestamp,
    conbo_id integer,
    conbo_impuestos numeric(18,2),
    conbo_iva_comision numeric(18,2),
    conbo_marcar integer,
    conbo_neto numeric(18,2),
    conbo_numfac numeric(18,0),
    conbo_observaciones varchar(255),
    conbo_otro_cuatro numeric(18,2),
    conbo_otro_dos numeric(18,2),
    conbo_otro_tres numeric(18,2),
    conbo_otro_uno numeric(18,2),
    conbo_pct_comision numeric(18,4),
    conbo_record varchar(255),
    conbo_ruta varchar(255),
    conbo_seriefac varchar(255),
    conbo_tarjeta varchar(255),
    iaic_agente varchar(255),
    iaic_poliza varchar(255)
);

CREATE FUNCTION tsr_sconcil_todos(p_usrid varchar, p_fecini timestamp, p_fecfin timestamp,
                                   p_cc boolean, p_moneda varchar)
RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE plpgsql STABLE AS $$
BEGIN
    RETURN QUERY
    SELECT a.concil_id, a.conbsp_boleto, a.conbsp_codigo, a.conbsp_comision, a.conbsp_concil_cant, a.conbsp_concil_num, a.conbsp_contado, a.conbsp_credito, a.conbsp_cupon, a.conbsp_digito, a.conbsp_domint, a.conbsp_estatus, a.conbsp_fecha_emision, a.conbsp_gto_anulacion, a.conbsp_id, a.conbsp_impuesto_credito, a.conbsp_impuestos, a.conbsp_iva_comision, a.conbsp_marcar, a.conbsp_neto, a.conbsp_numfac, a.conbsp_observaciones, a.conbsp_otro_cuatro, a.conbsp_otro_dos, a.conbsp_otro_tres, a.conbsp_otro_uno, a.conbsp_pagina, a.conbsp_pct_comision, a.conbsp_record, a.conbsp_seriefac, a.conbsp_tarjeta, a.conbsp_tipo_boleto, b.conbo_boleto, b.conbo_boleto_iwpro, b.conbo_codigo, b.conbo_comision, b.conbo_concil_cant, b.conbo_concil_num, b.conbo_contado, b.conbo_credito, b.conbo_domint, b.conbo_estatus, b.conbo_fecha_emision, b.conbo_id, b.conbo_impuestos, b.conbo_iva_comision, b.conbo_marcar, b.conbo_neto, b.conbo_numfac, b.conbo_observaciones, b.conbo_otro_cuatro, b.conbo_otro_dos, b.conbo_otro_tres, b.conbo_otro_uno, b.conbo_pct_comision, b.conbo_record, b.conbo_ruta, b.conbo_seriefac, b.conbo_tarjeta, b.iaic_agente, b.iaic_poliza, x.conciliado
    FROM tsr_conciliacion_bsp a
    JOIN tsr_conciliacion_backoffice b ON b.conbo_boleto = a.conbsp_boleto
    CROSS JOIN LATERAL (SELECT
        CASE WHEN b.conbo_contado = a.conbsp_contado
                  AND b.conbo_credito = a.conbsp_credito
                  AND b.conbo_impuestos = a.conbsp_impuestos
                  AND (NOT p_cc OR b.conbo_pct_comision = a.conbsp_pct_comision)
                  AND (p_moneda IS NULL OR b.conbo_otro_uno = a.conbsp_gto_anulacion)
             THEN 1 ELSE 2 END AS conciliado) x
    WHERE a.concil_id IN (SELECT q.concil_id FROM tsr_conciliacion_consulta q WHERE q.usr_id = p_usrid)
      AND b.concil_id IN (SELECT q.concil_id FROM tsr_conciliacion_consulta q WHERE q.usr_id = p_usrid)
      AND (p_fecini IS NULL
           OR a.conbsp_fecha_emision BETWEEN p_fecini AND p_fecfin
           OR b.conbo_fecha_emision BETWEEN p_fecini AND p_fecfin)
      AND (p_moneda IS NULL
           OR (EXISTS (SELECT 1 FROM tsr_informacion_adicional_argentina_bsp c
                        WHERE c.boleto_iata = a.conbsp_boleto AND c.moneda = p_moneda)
               AND EXISTS (SELECT 1 FROM tsr_informacion_adicional_argentina_bo d
                            WHERE d.boleto_iata = b.conbo_boleto AND d.moneda = p_moneda)))
      AND x.conciliado = 2
      AND NOT ((b.conbo_concil_num = 1 AND b.conbo_concil_cant = 1)
               OR (a.conbsp_concil_num = 1 AND a.conbsp_concil_cant = 1))
    ORDER BY a.conbsp_boleto ASC, b.conbo_concil_num DESC, b.conbo_numfac DESC;
END $$;

CREATE FUNCTION tsr_sconcil_bsp(p_usrid varchar, p_fecini timestamp, p_fecfin timestamp, p_moneda varchar)
RETURNS SETOF tsr_sconcil_bsp_fila LANGUAGE plpgsql STABLE AS $$
BEGIN
    RETURN QUERY
    SELECT a.concil_id, a.conbsp_boleto, a.conbsp_codigo, a.conbsp_comision, a.conbsp_concil_cant, a.conbsp_concil_num, a.conbsp_contado, a.conbsp_credito, a.conbsp_cupon, a.conbsp_digito, a.conbsp_domint, a.conbsp_estatus, a.conbsp_fecha_emision, a.conbsp_gto_anulacion, a.conbsp_id, a.conbsp_impuesto_credito, a.conbsp_impuestos, a.conbsp_iva_comision, a.conbsp_marcar, a.conbsp_neto, a.conbsp_numfac, a.conbsp_observaciones, a.conbsp_otro_cuatro, a.conbsp_otro_dos, a.conbsp_otro_tres, a.conbsp_otro_uno, a.conbsp_pagina, a.conbsp_pct_comision, a.conbsp_record, a.conbsp_seriefac, a.conbsp_tarjeta, a.conbsp_tipo_boleto
    FROM tsr_conciliacion_bsp a
    WHERE a.concil_id IN (SELECT q.concil_id FROM tsr_conciliacion_consulta q WHERE q.usr_id = p_usrid)
      AND NOT (a.conbsp_concil_num = 1 AND a.conbsp_concil_cant = 1)
      AND (p_fecini IS NULL OR a.conbsp_fecha_emision BETWEEN p_fecini AND p_fecfin)
      AND (p_moneda IS NULL
           OR EXISTS (SELECT 1 FROM tsr_informacion_adicional_argentina_bsp c
                       WHERE c.boleto_iata = a.conbsp_boleto AND c.moneda = p_moneda))
      AND NOT EXISTS (SELECT 1 FROM tsr_conciliacion_backoffice b
                       WHERE b.conbo_boleto = a.conbsp_boleto
                         AND b.concil_id IN (SELECT q.concil_id FROM tsr_conciliacion_consulta q
                                              WHERE q.usr_id = p_usrid))
    ORDER BY a.conbsp_boleto ASC;
END $$;

CREATE FUNCTION tsr_sconcil_bo(p_usrid varchar, p_fecini timestamp, p_fecfin timestamp, p_moneda varchar)
RETURNS SETOF tsr_sconcil_bo_fila LANGUAGE plpgsql STABLE AS $$
BEGIN
    RETURN QUERY
    SELECT b.concil_id, b.conbo_boleto, b.conbo_boleto_iwpro, b.conbo_codigo, b.conbo_comision, b.conbo_concil_cant, b.conbo_concil_num, b.conbo_contado, b.conbo_credito, b.conbo_domint, b.conbo_estatus, b.conbo_fecha_emision, b.conbo_id, b.conbo_impuestos, b.conbo_iva_comision, b.conbo_marcar, b.conbo_neto, b.conbo_numfac, b.conbo_observaciones, b.conbo_otro_cuatro, b.conbo_otro_dos, b.conbo_otro_tres, b.conbo_otro_uno, b.conbo_pct_comision, b.conbo_record, b.conbo_ruta, b.conbo_seriefac, b.conbo_tarjeta, b.iaic_agente, b.iaic_poliza
    FROM tsr_conciliacion_backoffice b
    WHERE b.concil_id IN (SELECT q.concil_id FROM tsr_conciliacion_consulta q WHERE q.usr_id = p_usrid)
      AND NOT (b.conbo_concil_num = 1 AND b.conbo_concil_cant = 1)
      AND (p_fecini IS NULL OR b.conbo_fecha_emision BETWEEN p_fecini AND p_fecfin)
      AND (p_moneda IS NULL
           OR EXISTS (SELECT 1 FROM tsr_informacion_adicional_argentina_bo d
                       WHERE d.boleto_iata = b.conbo_boleto AND d.moneda = p_moneda))
      AND NOT EXISTS (SELECT 1 FROM tsr_conciliacion_bsp a
                       WHERE a.conbsp_boleto = b.conbo_boleto
                         AND a.concil_id IN (SELECT q.concil_id FROM tsr_conciliacion_consulta q
                                              WHERE q.usr_id = p_usrid))
    ORDER BY b.conbo_boleto ASC, b.conbo_numfac DESC;
END $$;

CREATE FUNCTION sconciltodossc(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, false, NULL)
$$;

CREATE FUNCTION sconciltodosscarg(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, false, 'ARS')
$$;

CREATE FUNCTION sconciltodosscargdolares(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, false, 'USD')
$$;

CREATE FUNCTION sconciltodosscfecha(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, false, NULL)
$$;

CREATE FUNCTION sconciltodosscfechaarg(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, false, 'ARS')
$$;

CREATE FUNCTION sconciltodosscfechaargdolares(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, false, 'USD')
$$;

CREATE FUNCTION sconciltodossccb(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, false, NULL)
$$;

CREATE FUNCTION sconciltodossccbarg(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, false, 'ARS')
$$;

CREATE FUNCTION sconciltodossccbargdolares(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, false, 'USD')
$$;

CREATE FUNCTION sconciltodossccbfecha(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, false, NULL)
$$;

CREATE FUNCTION sconciltodossccbfechaarg(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, false, 'ARS')
$$;

CREATE FUNCTION sconciltodossccbfechaargdolares(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, false, 'USD')
$$;

CREATE FUNCTION sconciltodoscc(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, true, NULL)
$$;

CREATE FUNCTION sconciltodosccarg(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, true, 'ARS')
$$;

CREATE FUNCTION sconciltodosccargdolares(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, true, 'USD')
$$;

CREATE FUNCTION sconciltodosccfecha(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, true, NULL)
$$;

CREATE FUNCTION sconciltodosccfechaarg(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, true, 'ARS')
$$;

CREATE FUNCTION sconciltodosccfechaargdolares(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, true, 'USD')
$$;

CREATE FUNCTION sconciltodoscccb(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, true, NULL)
$$;

CREATE FUNCTION sconciltodoscccbarg(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, true, 'ARS')
$$;

CREATE FUNCTION sconciltodoscccbargdolares(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, NULL, NULL, true, 'USD')
$$;

CREATE FUNCTION sconciltodoscccbfecha(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, true, NULL)
$$;

CREATE FUNCTION sconciltodoscccbfechaarg(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, true, 'ARS')
$$;

CREATE FUNCTION sconciltodoscccbfechaargdolares(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_todos_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_todos(usrid, fecini, fecfin, true, 'USD')
$$;

CREATE FUNCTION sconcilbsp(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_bsp_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bsp(usrid, NULL, NULL, NULL)
$$;

CREATE FUNCTION sconcilbsparg(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_bsp_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bsp(usrid, NULL, NULL, 'ARS')
$$;

CREATE FUNCTION sconcilbspargdolares(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_bsp_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bsp(usrid, NULL, NULL, 'USD')
$$;

CREATE FUNCTION sconcilbspfecha(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_bsp_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bsp(usrid, fecini, fecfin, NULL)
$$;

CREATE FUNCTION sconcilbspfechaarg(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_bsp_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bsp(usrid, fecini, fecfin, 'ARS')
$$;

CREATE FUNCTION sconcilbspfechaargdolares(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_bsp_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bsp(usrid, fecini, fecfin, 'USD')
$$;

CREATE FUNCTION sconcilbo(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_bo_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bo(usrid, NULL, NULL, NULL)
$$;

CREATE FUNCTION sconcilboarg(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_bo_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bo(usrid, NULL, NULL, 'ARS')
$$;

CREATE FUNCTION sconcilboargdolares(usrid varchar(15) DEFAULT NULL) RETURNS SETOF tsr_sconcil_bo_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bo(usrid, NULL, NULL, 'USD')
$$;

CREATE FUNCTION sconcilbofecha(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_bo_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bo(usrid, fecini, fecfin, NULL)
$$;

CREATE FUNCTION sconcilbofechaarg(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_bo_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bo(usrid, fecini, fecfin, 'ARS')
$$;

CREATE FUNCTION sconcilbofechaargdolares(usrid varchar(15) DEFAULT NULL, fecini timestamp DEFAULT NULL, fecfin timestamp DEFAULT NULL) RETURNS SETOF tsr_sconcil_bo_fila LANGUAGE sql STABLE AS $$
    SELECT * FROM tsr_sconcil_bo(usrid, fecini, fecfin, 'USD')
$$;
