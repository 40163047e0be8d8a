-- Stand-in for the IcaavWin back-office database that the program reads over the ODBC DSN "icaavcapa" (DbIW in
-- modTalviVo.vb), for PostgreSQL: only the tables and columns its statements read (frmCaptura.CapturaDoWork.vb after an
-- ICAAV-WIN import, frmReembolsos.NavegacionBSPLink.vb, frmReembolsos.GuardaBSPLink.vb, frmListado.vb, frmBSPLink.vb, modTalviVo.CargaBOUruguay.vb), typed from how they use
-- them. Owner "dba", as the statements name it; the unqualified gds_general is found through the search path.
CREATE SCHEMA IF NOT EXISTS dba;

-- Invoice header: series and number within a branch, the client and the selling agent; id_stat 1 = in force.
CREATE TABLE IF NOT EXISTS dba.datos_factura (
    id_sucursal      integer       NOT NULL,
    id_serie         varchar(10)   NOT NULL,
    fac_numero       numeric(18,0) NOT NULL,
    id_cliente       varchar(20),
    id_vendedor_tit  varchar(20),
    id_stat          integer       NOT NULL DEFAULT 1,
    PRIMARY KEY (id_sucursal, id_serie, fac_numero)
);

-- Invoice lines: the ticket number each line bills (compared with the BSP ticket as a number).
CREATE TABLE IF NOT EXISTS dba.detalle_factura (
    id_sucursal  integer       NOT NULL,
    id_serie     varchar(10)   NOT NULL,
    fac_numero   numeric(18,0) NOT NULL,
    id_boleto    integer,
    numero_bol   numeric(18,0),
    id_stat      integer       NOT NULL DEFAULT 1
);
CREATE INDEX IF NOT EXISTS detalle_factura_numero_bol ON dba.detalle_factura (numero_bol);

-- Ticket stock: the booking class of each issued ticket.
CREATE TABLE IF NOT EXISTS dba.concecutivo_boletos (
    id_boleto   integer       NOT NULL,
    numero_bol  numeric(18,0) NOT NULL,
    cla_fac     varchar(10),
    PRIMARY KEY (id_boleto, numero_bol)
);

-- GDS bookings as received (RecordsIcaav).
CREATE TABLE IF NOT EXISTS dba.gds_general (
    fecha_reservacion  timestamp,
    texto_pnr          text
);

-- The back office's SQL dialect has Month(date); the statements call it unqualified.
CREATE OR REPLACE FUNCTION dba.month(timestamp) RETURNS integer
    LANGUAGE sql IMMUTABLE AS 'SELECT CAST(EXTRACT(MONTH FROM $1) AS integer)';
