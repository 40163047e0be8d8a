-- Rows the program needs to start and be used on an empty database `ant`:
--   * user ADMIN (password ADMIN; at the first login mdiTalviVo asks to change it) with role 1, which
--     may see every module and option;
--   * the menu tree of product 2 (intProducto = 2 in mdiTalviVo): modulo = a panel of nbMenu (its Tag),
--     modulo_opcion = an item of the panel's menu msOp<Tag> (its Tag), _nivel_uno = an item of that
--     item's drop-down, _nivel_dos = the buttons that frmAlertas, frmPerfiles, frmDotBol, frmCodigosBSP
--     and frmDirIatas show or hide (mond_id 10 New/Save, 20 Edit, 30 Delete; frmPerfiles reads 20 as
--     Delete and 30 as Edit); frmPerfilesMod lists the
--     same tree to edit a role's permissions, which go to rol_modulo* with *_mostrar = 1;
--   * one office, the agency's name (personalizacion), the countries of the office form, the ticket type
--     of its country (tsr_tipo_boleto), the filter
--     fields of frmInfoBoletos, the version row read by frmAcercaDe and the document type of the
--     commission invoices written by GeneraFacturaComisionBSP.

-- Modules and menu options of product 2 -------------------------------------------------------------
INSERT INTO modulo (prod_id, mod_id, mod_nombre) VALUES
    (2, 1, 'Configuración'),
    (2, 8, 'Reportes'),
    (2, 9, 'Utilerías'),
    (2, 20, 'Conciliación'),
    (2, 21, 'Reembolsos'),
    (2, 22, 'Débitos'),
    (2, 23, 'Créditos');

INSERT INTO modulo_opcion (prod_id, mod_id, op_id, op_descripcion) VALUES
    (2, 1, 10, 'Sistema'),
    (2, 1, 20, 'Seguridad'),
    (2, 1, 30, 'Catálogos'),
    (2, 8, 10, 'Reportes'),
    (2, 9, 10, 'Buscar'),
    (2, 9, 20, 'Sitios Web'),
    (2, 9, 50, 'Soporte Remoto'),
    (2, 9, 60, 'Buscar Actualizaciones'),
    (2, 9, 70, 'Cambiar Razón Social'),
    (2, 9, 80, 'Cambiar Oficina'),
    (2, 9, 90, 'Activar licencia'),
    (2, 9, 100, 'Configuración'),
    (2, 9, 110, 'Cambiar Idioma'),
    (2, 9, 120, 'Licenciamiento'),
    (2, 20, 10, 'Conciliación'),
    (2, 21, 10, 'Listado'),
    (2, 21, 20, 'Captura Manual'),
    (2, 21, 30, 'BSPLink'),
    (2, 21, 40, 'Disponibles en BSPLink'),
    (2, 21, 50, 'Por Periodos'),
    (2, 21, 60, 'Conciliación Reembolsos'),
    (2, 22, 10, 'Listado'),
    (2, 22, 20, 'BSPLink'),
    (2, 22, 30, 'Disponibles en BSPLink'),
    (2, 22, 40, 'Por Periodos'),
    (2, 23, 10, 'Listado'),
    (2, 23, 20, 'BSPLink'),
    (2, 23, 30, 'Disponibles en BSPLink'),
    (2, 23, 40, 'Por Periodos');

INSERT INTO modulo_opcion_nivel_uno (prod_id, mod_id, op_id, monu_id, monu_descripcion) VALUES
    (2, 1, 10, 10, 'Base de datos'),
    (2, 1, 10, 20, 'Personalización'),
    (2, 1, 10, 30, 'Alertas'),
    (2, 1, 20, 10, 'Perfiles'),
    (2, 1, 20, 20, 'Usuarios'),
    (2, 1, 20, 30, 'Oficinas'),
    (2, 1, 30, 10, 'Dotación de boletos'),
    (2, 1, 30, 20, 'Directorio código IATA'),
    (2, 1, 30, 30, 'Directorio IATAS');

INSERT INTO modulo_opcion_nivel_dos (prod_id, mod_id, op_id, monu_id, mond_id, mond_descripcion) VALUES
    (2, 1, 10, 30, 10, 'Guardar'),
    (2, 1, 20, 10, 10, 'Nuevo'),
    (2, 1, 20, 10, 20, 'Eliminar'),
    (2, 1, 20, 10, 30, 'Modificar'),
    (2, 1, 30, 10, 10, 'Nuevo'),
    (2, 1, 30, 10, 20, 'Modificar'),
    (2, 1, 30, 10, 30, 'Eliminar'),
    (2, 1, 30, 20, 10, 'Nuevo'),
    (2, 1, 30, 20, 20, 'Modificar'),
    (2, 1, 30, 20, 30, 'Eliminar'),
    (2, 1, 30, 30, 10, 'Modificar');

-- Role 1 sees everything ----------------------------------------------------------------------------
INSERT INTO rol (rol_id, rol_descripcion, rol_estatus) VALUES (1, 'ADMINISTRADOR', 1);

INSERT INTO rol_modulo (rol_id, prod_id, mod_id, rm_mostrar)
SELECT 1, prod_id, mod_id, 1 FROM modulo;
INSERT INTO rol_modulo_opcion (rol_id, prod_id, mod_id, op_id, rmo_mostrar)
SELECT 1, prod_id, mod_id, op_id, 1 FROM modulo_opcion;
INSERT INTO rol_modulo_opcion_nivel_uno (rol_id, prod_id, mod_id, op_id, monu_id, rmonu_mostrar)
SELECT 1, prod_id, mod_id, op_id, monu_id, 1 FROM modulo_opcion_nivel_uno;
INSERT INTO rol_modulo_opcion_nivel_dos (rol_id, prod_id, mod_id, op_id, monu_id, mond_id, rmond_mostrar)
SELECT 1, prod_id, mod_id, op_id, monu_id, mond_id, 1 FROM modulo_opcion_nivel_dos;
INSERT INTO rol_modulo_opcion_nivel_tres (rol_id, prod_id, mod_id, op_id, monu_id, mond_id, mont_id, rmont_mostrar)
SELECT 1, prod_id, mod_id, op_id, monu_id, mond_id, mont_id, 1 FROM modulo_opcion_nivel_tres;

-- Countries of the office form (frmOficinasMod), the one office and the administrator ------------------
INSERT INTO pais (pais_id, pais_nombre) VALUES
    ('AR', 'ARGENTINA'),
    ('BO', 'BOLIVIA'),
    ('CO', 'COLOMBIA'),
    ('CR', 'COSTA RICA'),
    ('EC', 'ECUADOR'),
    ('SV', 'EL SALVADOR'),
    ('HN', 'HONDURAS'),
    ('JM', 'JAMAICA'),
    ('MEX', 'MEXICO'),
    ('PA', 'PANAMA'),
    ('PE', 'PERU'),
    ('UY', 'URUGUAY'),
    ('VE', 'VENEZUELA');

INSERT INTO pais_estado (pais_id, edo_id, edo_nombre) VALUES ('MEX', 'DF', 'CIUDAD DE MEXICO');
INSERT INTO estado_ciudad (pais_id, edo_id, cd_id, cd_nombre) VALUES ('MEX', 'DF', '1', 'CIUDAD DE MEXICO');

INSERT INTO sucursal (suc_id, rs_id, suc_nombre_comercial, suc_callenum, suc_colonia, suc_cp, suc_delegacion,
                      pais_id, edo_id, cd_id, suc_tel_uno, suc_tel_dos, suc_tel_tres, suc_email,
                      suc_fecha_captura, usr_id, suc_estatus, suc_fecha_actualizacion, suc_usr_id_actualizacion)
VALUES ('1', 1, 'MATRIZ', '', '', '', '', 'MEX', 'DF', '1', '', '', '', '',
        now(), 'ADMIN', 1, now(), 'ADMIN');

INSERT INTO usuario (usr_id, suc_id, usr_password, usr_acceso_oficinas, usr_nombre, usr_paterno, usr_materno,
                     usr_telefono, usr_email, rol_id, usr_activo)
VALUES ('ADMIN', '1', 'ADMIN', 1, 'ADMINISTRADOR', '', '', '', '', 1, 1);

INSERT INTO personalizacion (per_razon_social, per_usuario_tech) VALUES ('AGENCIA DE VIAJES', 0);

-- Version row of the self-updater (frmAcercaDe reads it for product 2) ----------------------------------
INSERT INTO update_info (ui_id, prod_id, ui_fecha, usr_id) VALUES (0, 2, now(), 'ADMIN');

-- Ticket type of the seeded office's country, whose stock frmDotBolMod records and frmAlertas watches ---
INSERT INTO tsr_tipo_boleto (tipbol_tipo, tipbol_pais, tipbol_alerta, tipbol_alerta_boletos) VALUES ('TKTT', 'MEXICO', 0, 0);

-- Document type of the commission invoices (GeneraFacturaComisionBSP) -----------------------------------
INSERT INTO tipo_documento (tipdoc_id, tipdoc_nombre, tipdoc_tipo) VALUES ('FCB', 'FACTURA DE COMISION BSP', 1);

-- Filter fields of frmInfoBoletos (Tag 6), per language (1 Spanish, 2 English, 3 Portuguese). The SQL
-- column is of the BSP side `a` or the back-office side `b` of its query; the type code (DBL, INT, STR,
-- BLN, DTT) decides how the value is bound. "Serie Documento" and "Número Documento" are also the names
-- the form matches to narrow the back-office join.
INSERT INTO tsr_campo_filtro (cf_modulo, cf_idioma, cf_nombre_campo, cf_campo_sql, cf_tipo_dato) VALUES
    (6, 1, 'Boleto', 'a.conbsp_boleto', 'DBL'),
    (6, 1, 'Línea aérea', 'a.conbsp_codigo', 'STR'),
    (6, 1, 'Tipo de boleto', 'a.conbsp_tipo_boleto', 'STR'),
    (6, 1, 'Fecha de emisión', 'a.conbsp_fecha_emision', 'DTT'),
    (6, 1, 'Conciliación', 'a.concil_id', 'INT'),
    (6, 1, 'Serie Documento', 'b.conbo_seriefac', 'STR'),
    (6, 1, 'Número Documento', 'b.conbo_numfac', 'DBL'),
    (6, 2, 'Ticket', 'a.conbsp_boleto', 'DBL'),
    (6, 2, 'Airline', 'a.conbsp_codigo', 'STR'),
    (6, 2, 'Ticket type', 'a.conbsp_tipo_boleto', 'STR'),
    (6, 2, 'Issue date', 'a.conbsp_fecha_emision', 'DTT'),
    (6, 2, 'Reconciliation', 'a.concil_id', 'INT'),
    (6, 2, 'Document series', 'b.conbo_seriefac', 'STR'),
    (6, 2, 'Document number', 'b.conbo_numfac', 'DBL'),
    (6, 3, 'Bilhete', 'a.conbsp_boleto', 'DBL'),
    (6, 3, 'Companhia aérea', 'a.conbsp_codigo', 'STR'),
    (6, 3, 'Tipo de bilhete', 'a.conbsp_tipo_boleto', 'STR'),
    (6, 3, 'Data de emissão', 'a.conbsp_fecha_emision', 'DTT'),
    (6, 3, 'Conciliação', 'a.concil_id', 'INT'),
    (6, 3, 'Série do documento', 'b.conbo_seriefac', 'STR'),
    (6, 3, 'Número do documento', 'b.conbo_numfac', 'DBL');

-- Columns that Personalizar vista (frmVista) offers to hide, for the seeded office's country: colmod_modulo is
-- the view (frmConciliacion's intModulo) whose grid reads the choice back, colmod_columna the grid column and
-- colmod_nombre its caption as the Configura* routines set it. Sólo BSP and the lists built like it (1, 3-7, 14,
-- 15) share ConfiguraBSP, the BSP y BackOffice views (2, 13) ConfiguraConcil; 10 is Sin Conciliar Todos.
INSERT INTO tsr_columnas_modulo (colmod_modulo, colmod_columna, colmod_nombre, pais)
SELECT m.modulo, c.columna, c.nombre, 'MEXICO' FROM (VALUES (1), (3), (4), (5), (6), (7), (14), (15)) AS m (modulo), (VALUES
    (0, 'Boleto BSP'), (1, 'Dígito'), (2, 'Cupón'), (3, 'L.A.'), (4, 'Fecha Emisión'), (5, 'Origen-Clave'),
    (6, 'Contado'), (7, 'Crédito'), (8, 'Impuestos'), (9, 'Total'), (10, '% Comisión'), (11, 'Comisión'),
    (12, 'I.V.A. Comisión'), (13, 'Otro 1'), (14, 'Neto'), (15, 'Tarjeta'), (16, 'Estatus'), (17, 'DomInt')) AS c (columna, nombre);
INSERT INTO tsr_columnas_modulo (colmod_modulo, colmod_columna, colmod_nombre, pais)
SELECT m.modulo, c.columna, c.nombre, 'MEXICO' FROM (VALUES (2), (13)) AS m (modulo), (VALUES
    (0, 'Boleto BSP'), (1, 'Boleto BO'), (2, 'Marcar'), (3, 'Observaciones'), (4, 'L.A. BSP'), (5, 'L.A. BO'),
    (6, 'Fecha Emision BSP'), (7, 'Fecha Emision BO'), (8, 'Tipo Boleto'), (9, 'Contado BSP'),
    (10, 'Contado BO'), (11, 'Dif. Contado'), (12, 'Credito BSP'), (13, 'Credito BO'), (14, 'Dif. Credito'),
    (15, 'Impuestos BSP'), (16, 'Impuestos BO'), (17, 'Dif. Impuestos'), (21, '% Comision BSP'),
    (22, '% Comision BO'), (23, 'Comision BSP'), (24, 'Comision BO'), (25, 'Dif. Comision'),
    (26, 'I.V.A. Comision BSP'), (27, 'I.V.A. Comision BO'), (28, 'Dif. I.V.A. Com.'),
    (29, 'Gastos Anul. BSP'), (30, 'Gastos Anul. BO'), (31, 'Dif. Gastos Anul.'), (32, 'Neto BSP'),
    (33, 'Neto BO'), (34, 'Dif. Neto'), (35, 'Tarjeta BSP'), (36, 'Tarjeta BO'), (37, 'Estatus BSP'),
    (38, 'Estatus BO'), (39, 'DomInt BSP'), (40, 'DomInt BO'), (44, 'Serie Docto.'), (45, 'Documento'),
    (47, 'Ruta'), (48, 'Moneda')) AS c (columna, nombre);
INSERT INTO tsr_columnas_modulo (colmod_modulo, colmod_columna, colmod_nombre, pais)
SELECT 10, c.columna, c.nombre, 'MEXICO' FROM (VALUES
    (0, 'Boleto BSP'), (1, 'Conciliado BSP'), (2, 'Boleto BO'), (3, 'Conciliado BO'), (4, 'L.A. BSP'),
    (5, 'L.A. BO'), (6, 'Fecha Emision BSP'), (7, 'Fecha Emision BO'), (8, 'Tipo Boleto'), (9, 'Contado BSP'),
    (10, 'Contado BO'), (11, 'Dif. Contado'), (12, 'Credito BSP'), (13, 'Credito BO'), (14, 'Dif. Credito'),
    (15, 'Impuestos BSP'), (16, 'Impuestos BO'), (17, 'Dif. Impuestos'), (21, '% Comision BSP'),
    (22, '% Comision BO'), (23, 'Comision BSP'), (24, 'Comision BO'), (25, 'Dif. Comision'),
    (26, 'I.V.A. Comision BSP'), (27, 'I.V.A. Comision BO'), (28, 'Dif. I.V.A. Com.'),
    (29, 'Gastos Anul. BSP'), (30, 'Gastos Anul. BO'), (31, 'Dif. Gastos Anul.'), (32, 'Neto BSP'),
    (33, 'Neto BO'), (34, 'Dif. Neto'), (35, 'Tarjeta BSP'), (36, 'Tarjeta BO'), (37, 'Estatus BSP'),
    (38, 'Estatus BO'), (39, 'DomInt BSP'), (40, 'DomInt BO'), (44, 'Serie Docto.'), (45, 'Documento'),
    (47, 'Observaciones')) AS c (columna, nombre);
